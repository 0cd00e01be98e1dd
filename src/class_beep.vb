Imports System.Runtime.InteropServices

Public Class class_beep
    Implements IDisposable

    Declare Function Beep Lib "kernel32.dll" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Integer
    Sub New()
        Beep(500, 500)
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' So ermitteln Sie überflüssige Aufrufe

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Diese Codezeile wird von Visual Basic hinzugefügt, um die Disposable-Musterimplementierung richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Geben Sie nicht verwalteten Code in der Dispose(ByVal disposing As Boolean)-Überladung weiter oben ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
