''' <summary>
''' Wraps MessageBox calls that use an empty caption: a yes/no question that returns the chosen
''' button as a number, an information box that returns its result, and a warning box with no
''' result. The remaining members keep a disposed flag that ThisProperty checks before every read or
''' write.
''' </summary>
Public Class class_message_dialog
    Implements IDisposable

    '#################################################################################################################################
    '#################################################################################################################################

    Function frage_ja_nein(ByVal anfrage As String) As Integer

        ' An empty question shows no dialog and returns 0, a value that no button of a Yes/No box
        ' produces, so callers can tell it apart.
        If anfrage = "" Then
            Return 0
        Else

            Dim selection As System.Windows.Forms.DialogResult

            selection = MessageBox.Show(anfrage, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' The DialogResult is widened to Integer: Yes gives 6 and No gives 7.
            Return selection

        End If


    End Function

    '#################################################################################################################################
    '#################################################################################################################################

    Function info(ByVal text As Object)

        Dim selection As System.Windows.Forms.DialogResult

        ' text is passed as Object and bound to a MessageBox.Show overload at run time. With only
        ' an OK button, closing the box yields OK (1).
        selection = MessageBox.Show(text, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Return selection

    End Function

    '#################################################################################################################################
    '#################################################################################################################################

    Sub achtung(ByVal info As Object)

        ' Same call as info but with the exclamation icon, and the result is discarded.
        MessageBox.Show(info, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


    End Sub

    '#################################################################################################################################
    '#################################################################################################################################

    Public Property ThisProperty() As Integer
        Get
            ' Every get and set goes through CheckIfDisposed, so using the property after Dispose
            ' throws ObjectDisposedException.
            CheckIfDisposed()

            Return ThisPropertyValue
        End Get
        Set(ByVal value As Integer)
            CheckIfDisposed()

            ThisPropertyValue = value
        End Set
    End Property

    Private ThisPropertyValue As Integer


    '#################################################################################################################################
    '#################################################################################################################################

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Public Sub CheckIfDisposed()

        If disposed Then
            ' Me.GetType reports the runtime type, so a subclass appears under its own name.
            Throw New ObjectDisposedException(Me.GetType().ToString(), "This object has been disposed.")
        End If
    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            If disposing Then
            End If


            MyBase.Finalize()
        End If

        ' The flag is set on every call, including repeated ones.
        disposed = True
    End Sub

    Private disposed As Boolean = False

    '#################################################################################################################################
    '#################################################################################################################################

End Class
