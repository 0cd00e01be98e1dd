Public Class Dialog1

    ' 1 = nur den angeklickten Termin löschen, 2 = alle Termine aus Form1.merkeAlle löschen, 3 = abbrechen
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        antwort(1)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        antwort(2)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        antwort(3)
    End Sub

    ' Schließen ohne Antwort gilt als abbrechen, damit der Countdown weiterläuft.
    Private Sub Dialog1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            antwort(3)
        End If
    End Sub

    Private Sub antwort(ByVal erg As Integer)
        Form1.dialogErg = erg
        Me.Visible = False
        Form1.auswertungDialog()
    End Sub

End Class
