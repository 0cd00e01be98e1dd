''' <summary>
''' Starts Form1 without savedaten.ini and checks the empty start screen and three option switches,
''' each of which shows a MessageBox that Antworte answers. The SMS option is refused and stays
''' unchecked. Choosing repetition shows ComboBox2. Hiding to the notification area happens only
''' after a Yes, and the tray menu brings the window back.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ohne_Datei_zeigt_leere_Liste()
        Starte(Nothing, Sub(f)
                            Assert.True(f.Visible)
                            Assert.Equal("ixriro_reminder", f.Text)
                            ' The window icon must match the size of PictureBox1's image, and the
                            ' tray icon must be that same object.
                            Assert.Equal(f.PictureBox1.Image.Size, f.Icon.Size)
                            Assert.Same(f.Icon, f.NotifyIcon1.Icon)
                            Assert.Equal(0, f.DataGridView1.Rows.Count)
                            ' Ohne erreichbaren Testserver läuft das Programm weiter.
                            Assert.Equal("0", f.Label11.Text)
                            ' With no entries the countdown settles at all zeros; WarteBis gives
                            ' the timer time to write it.
                            WarteBis(Function() f.Label9.Text = "Tage/Std/Min/Sek 000/00/00/00")
                        End Sub)
    End Sub

    <Fact>
    Public Sub SMS_gibt_es_nur_in_der_Vollversion()
        Starte(Nothing, Sub(f)
                            Antworte("OK")
                            Klick(f.CheckBox3)
                            Assert.Contains("Vollversion", Meldungen.Single())
                            Assert.False(f.CheckBox3.Checked)
                        End Sub)
    End Sub

    <Fact>
    Public Sub Wiederholung_ja_zeigt_die_Auswahl()
        Starte(Nothing, Sub(f)
                            Antworte("OK")
                            f.RadioButton2.PerformClick()
                            Assert.Contains("Wiederholung", Meldungen.Single())
                            Assert.True(f.ComboBox2.Visible)
                            f.RadioButton1.PerformClick()
                            Assert.False(f.ComboBox2.Visible)
                        End Sub)
    End Sub

    <Fact>
    Public Sub Verstecken_in_den_Infobereich_und_zurueck()
        Starte(Nothing, Sub(f)
                            ' Answering No keeps the window shown and the tray icon hidden.
                            Antworte("No")
                            Klick(f.CheckBox2)
                            Assert.True(f.Visible)
                            Assert.False(f.NotifyIcon1.Visible)

                            Antworte("Yes")
                            Klick(f.CheckBox2)
                            ' Both clicks asked a question, so two messages were recorded. Yes
                            ' hides the window, shows the tray icon and unchecks CheckBox2 again.
                            Assert.Equal(2, Meldungen.Count)
                            Assert.False(f.Visible)
                            Assert.True(f.NotifyIcon1.Visible)
                            Assert.False(f.CheckBox2.Checked)

                            ' Ein Klick auf "remind-anzeigen" im Menü des Infobereichs ist unter Mono auch ein Klick auf das Menü.
                            f.ContextMenuStrip1.Show()
                            f.remindanzeigenToolStripMenuItem.PerformClick()
                            Klick(f.ContextMenuStrip1)
                            Assert.True(f.Visible)
                        End Sub)
    End Sub

End Class
