Public Class class_save_read
    Implements IDisposable

    Private disposedValue As Boolean = False        ' To detect redundant calls

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function leseIniKomplett(ByVal datei As String) As String

        Return IO.File.ReadAllText(datei)

    End Function

    '#####################################################################################################################################
    ' The following code was added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
