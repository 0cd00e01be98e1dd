''' <summary>
''' Checks the delete path for repeated entries. A click in column 7 opens Dialog1 and marks the
''' related row red, and then each answer is tried. Cancelling by button or by closing the window
''' keeps all four rows and the countdown timer. Button 1 removes only the clicked entry, and button
''' 2 removes every marked one; each deletion rewrites savedaten.ini.
''' </summary>
Public Class Dialog1Tests

    <Fact>
    Public Sub Loeschen_einer_Wiederholung_fragt_mit_Dialog1()
        Dim a As Date = Now.Date.AddDays(1).AddHours(8)
        Dim b As Date = Now.Date.AddDays(3).AddHours(8)
        Starte(Eintrag(a, "A", wiederholung:="täglich") & Eintrag(a.AddDays(1), "A", wiederholung:="täglich") &
               Eintrag(b, "B", wiederholung:="täglich") & Eintrag(b.AddDays(1), "B", wiederholung:="täglich"), Sub(f)
                   Dim d As Dialog1 = Global.WindowsApplication1.My.MyProject.Forms.Dialog1
                   ZellKlick(f, 7, 0)
                   Assert.True(d.Visible)
                   ' Row 1 holds the second A entry, marked together with the clicked row 0.
                   Assert.Equal(Color.Red, f.DataGridView1.Rows(1).Cells(0).Style.BackColor)
                   d.Button3.PerformClick()
                   Assert.False(d.Visible)
                   Assert.True(f.timer_remind.Enabled)
                   Assert.Equal(4, f.DataGridView1.Rows.Count)
                   Assert.NotEqual(Color.Red, f.DataGridView1.Rows(0).Cells(0).Style.BackColor)

                   ' Schließen ohne Antwort bricht ab.
                   ZellKlick(f, 7, 0)
                   d.Close()
                   Assert.False(d.Visible)
                   Assert.True(f.timer_remind.Enabled)
                   Assert.Equal(4, f.DataGridView1.Rows.Count)

                   ZellKlick(f, 7, 0)
                   d.Button1.PerformClick()
                   Assert.True(f.timer_remind.Enabled)
                   Assert.Equal(3, f.DataGridView1.Rows.Count)
                   Assert.DoesNotContain("[" & a.ToString("yyyyMMddHHmm"), Datei())
                   Assert.Contains("[" & a.AddDays(1).ToString("yyyyMMddHHmm"), Datei())

                   ' After the single delete the rows are A (next day), B, B, so row 1 is now the
                   ' first B entry.
                   ZellKlick(f, 7, 1)
                   Assert.True(d.Visible)
                   d.Button2.PerformClick()
                   Assert.True(f.timer_remind.Enabled)
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.DoesNotContain("bemerkung=B", Datei())
                   Assert.Contains("[" & a.AddDays(1).ToString("yyyyMMddHHmm"), Datei())
               End Sub)
    End Sub

End Class
