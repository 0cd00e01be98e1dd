''' <summary>
''' Drives Form1 through its main appointment actions against a savedaten.ini built by Eintrag:
''' loading and colouring, creating, editing, deleting, toggling done, bulk deletes, the countdown,
''' alarms and repetitions. The last test is a save/load round trip of class_save_eintraege alone.
''' Most tests check both the grid rows and the file, because each action rewrites the file. Zeile
''' and Farbe read a row's date-and-note text and its colour.
''' </summary>
Public Class TerminTests

    ''' <summary>
    ''' Joins cell 1 (date with time) and cell 2 (note) with one space.
    ''' </summary>
    Private Shared Function Zeile(f As Form1, i As Integer) As String
        Return f.DataGridView1.Rows(i).Cells(1).Value & " " & f.DataGridView1.Rows(i).Cells(2).Value
    End Function

    Private Shared Function Farbe(f As Form1, i As Integer) As Color
        Return f.DataGridView1.Rows(i).Cells(0).Style.BackColor
    End Function

    <Fact>
    Public Sub Laden_zeigt_die_Termine_nach_Zeit_mit_Farben()
        Dim morgen As Date = Now.Date.AddDays(1).AddHours(9)
        ' The entries are given out of order, and the grid shows them by time. Past open entries
        ' are brown and past done ones gray.
        Starte(Eintrag(morgen, "morgen") & Eintrag(Now.AddDays(-2), "alt") & Eintrag(Now.AddDays(-1), "fertig", erledigt:=True), Sub(f)
                   Assert.Equal(3, f.DataGridView1.Rows.Count)
                   Assert.EndsWith("alt", Zeile(f, 0))
                   Assert.EndsWith("fertig", Zeile(f, 1))
                   Assert.Equal(morgen.ToString("dd.MM.yyyy HH:mm") & " morgen", Zeile(f, 2))
                   Assert.Equal(Color.Brown, Farbe(f, 0))
                   Assert.Equal(Color.Gray, Farbe(f, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub Spalte_Wiederholung_zeigt_den_Namen()
        Starte(Eintrag(Now.AddDays(1), "a", wiederholung:="täglich") & Eintrag(Now.AddDays(2), "b"), Sub(f)
                   ' FormattedValue shows the stored repetition name, and '---------' means none.
                   Assert.Equal("täglich", f.DataGridView1.Rows(0).Cells(5).FormattedValue)
                   Assert.Equal("---------", f.DataGridView1.Rows(1).Cells(5).FormattedValue)
               End Sub)
    End Sub

    <Fact>
    Public Sub Neu_legt_einen_Termin_an_und_speichert_ihn()
        Starte(Nothing, Sub(f)
                            f.DateTimePicker1.Value = Now.Date.AddDays(3)
                            f.TextBox1.Text = "14:30"
                            ' The note holds %, = and brackets, all of which must survive saving
                            ' and the grid.
                            f.TextBox3.Text = "Zahnarzt 50% = [x]"
                            f.CheckBox1.Checked = True
                            f.Button4.PerformClick()

                            Dim termin As String = Now.Date.AddDays(3).ToString("dd.MM.yyyy") & " 14:30"
                            Assert.Equal(termin & " Zahnarzt 50% = [x]", Zeile(f, 0))
                            Assert.True(f.DataGridView1.Rows(0).Cells(4).Value)
                            ' The key starts with the date and then 1430 for 14:30.
                            Assert.Contains("[" & Now.Date.AddDays(3).ToString("yyyyMMdd") & "1430", Datei())
                            Assert.Contains("termin=" & termin, Datei())

                            ' Dieselbe Zeit mit derselben Bemerkung ein zweites Mal
                            Antworte("OK")
                            f.Button4.PerformClick()
                            Assert.Contains("existiert bereits", Meldungen.Single())
                            Assert.Equal(1, f.DataGridView1.Rows.Count)
                        End Sub)
    End Sub

    <Fact>
    Public Sub Neu_weist_unvollstaendige_Eingaben_ab()
        Starte(Nothing, Sub(f)
                            ' Each tuple is time, note and expected message part: empty time, no
                            ' colon, hour 25, empty note.
                            Dim versuche = {("", "x", "Uhrzeit HH:MM"), ("1430", "x", "Uhrzeit HH:MM"), ("25:00", "x", "Uhrzeit HH:MM"), ("14:30", "", "Bemerkung")}
                            For Each v In versuche
                                f.TextBox1.Text = v.Item1
                                f.TextBox3.Text = v.Item2
                                Antworte("OK")
                                f.Button4.PerformClick()
                                Assert.Contains(v.Item3, Meldungen.Last())
                            Next

                            ' Choosing repetition adds one message and saving then adds one about
                            ' the repetition, so 4 + 2 = 6 messages, with no row and no file.
                            Antworte("OK")
                            f.RadioButton2.PerformClick()
                            Antworte("OK")
                            f.Button4.PerformClick()
                            Assert.Contains("Wiederholungstermin", Meldungen.Last())

                            Assert.Equal(6, Meldungen.Count)
                            Assert.Equal(0, f.DataGridView1.Rows.Count)
                            Assert.False(IO.File.Exists("savedaten.ini"))
                        End Sub)
    End Sub

    <Fact>
    Public Sub Aendern_fuellt_das_Formular_und_speichert_die_Aenderung()
        Dim tag As Date = Now.Date.AddDays(2)
        Starte(Eintrag(tag.AddHours(10), "Friseur"), Sub(f)
                   ' 10:00 gives 1000, and the 00000 suffix follows it, so the key is the date
                   ' followed by 100000000.
                   Dim alterSchluessel As String = tag.ToString("yyyyMMdd") & "100000000"
                   ZellKlick(f, 6, 0)
                   ' editieren copies cell 1 from its first space on, hence the leading space.
                   Assert.Equal(" 10:00", f.TextBox1.Text)
                   Assert.Equal("Friseur", f.TextBox3.Text)
                   Assert.Equal(tag, f.DateTimePicker1.Value.Date)
                   Assert.Equal("speichern", f.Button4.Text)
                   ' YellowGreen is the edit colour painted over the whole row.
                   Assert.Equal(Color.YellowGreen, Farbe(f, 0))

                   ' Gleiche Minute: der Schlüssel bleibt.
                   f.TextBox3.Text = "Friseur Schmidt"
                   ' Saving resets Button4 to neu and rewrites the section under the old key with
                   ' the new note.
                   f.Button4.PerformClick()
                   Assert.Equal("neu", f.Button4.Text)
                   Assert.Contains("[" & alterSchluessel & "]" & vbCrLf & "termin=" & tag.ToString("dd.MM.yyyy") & " 10:00" & vbCrLf & "bemerkung=Friseur Schmidt", Datei())

                   ' Neue Zeit: neuer Schlüssel, der alte Eintrag ist fort.
                   ZellKlick(f, 6, 0)
                   f.TextBox1.Text = "11:15"
                   ' A new time moves the entry: one row remains, the old key is gone and a 1115
                   ' key appears.
                   f.Button4.PerformClick()
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.Equal(tag.ToString("dd.MM.yyyy") & " 11:15 Friseur Schmidt", Zeile(f, 0))
                   Assert.DoesNotContain(alterSchluessel, Datei())
                   Assert.Contains("[" & tag.ToString("yyyyMMdd") & "1115", Datei())
               End Sub)
    End Sub

    <Fact>
    Public Sub Wiederholung_beim_Aendern_nur_wenn_sie_sich_aendert()
        Dim a As Date = Now.Date.AddDays(1).AddHours(8)
        Starte(Eintrag(a, "A", wiederholung:="täglich") & Eintrag(a.AddDays(1), "A", wiederholung:="täglich"), Sub(f)
                   Antworte("OK")
                   ZellKlick(f, 6, 0)
                   Antworte("OK")
                   Using w As New class_checkWiederholung
                       w.merkeFolgetermin()
                   End Using
                   ' With the repetition left as loaded, merkeFolgetermin collects nothing into
                   ' merkeAlle.
                   Assert.Equal(0, f.merkeAlle.Count)

                   ' After RadioButton1 is checked, the next-day A entry is collected, with its
                   ' key in Eintrag form.
                   f.RadioButton1.Checked = True
                   Antworte("OK")
                   Using w As New class_checkWiederholung
                       w.merkeFolgetermin()
                   End Using
                   Assert.Equal(a.AddDays(1).ToString("yyyyMMddHHmm") & "00000", f.merkeAlle.GetKey(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub Loeschen_nach_Rueckfrage()
        Starte(Eintrag(Now.AddDays(1), "eins") & Eintrag(Now.AddDays(2), "zwei"), Sub(f)
                   Antworte("No")
                   ' No keeps both rows, drops the red mark and leaves the countdown timer
                   ' running; the question names the note in quotes.
                   ZellKlick(f, 7, 0)
                   Assert.Contains("'eins'", Meldungen.Last())
                   Assert.Equal(2, f.DataGridView1.Rows.Count)
                   Assert.NotEqual(Color.Red, Farbe(f, 0))
                   Assert.True(f.timer_remind.Enabled)

                   Antworte("Yes")
                   ZellKlick(f, 7, 0)
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.EndsWith("zwei", Zeile(f, 0))
                   Assert.DoesNotContain("eins", Datei())
               End Sub)
    End Sub

    <Fact>
    Public Sub Ok_schaltet_erledigt_um_und_speichert()
        Starte(Eintrag(Now.AddDays(1), "eins") & Eintrag(Now.AddDays(2), "zwei"), Sub(f)
                   ' Column 3 toggles done: first gray and erledigt=True, then white and False
                   ' again, saved each time.
                   ZellKlick(f, 3, 1)
                   Assert.Equal(Color.Gray, Farbe(f, 1))
                   Assert.Contains("bemerkung=zwei" & vbCrLf & "erledigt=True", Datei())
                   ZellKlick(f, 3, 1)
                   Assert.Equal(Color.White, Farbe(f, 1))
                   Assert.Contains("bemerkung=zwei" & vbCrLf & "erledigt=False", Datei())
               End Sub)
    End Sub

    <Fact>
    Public Sub Alle_ok_loeschen()
        Starte(Eintrag(Now.AddDays(1), "offen") & Eintrag(Now.AddDays(2), "fertig", erledigt:=True), Sub(f)
                   Antworte("Yes")
                   ' Button1 deletes all done entries after asking. A second press with none left
                   ' only reports that and keeps the timer on.
                   f.Button1.PerformClick()
                   Assert.Contains("alle 1 Eintrage", Meldungen.Last())
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.DoesNotContain("fertig", Datei())

                   Antworte("OK")
                   f.Button1.PerformClick()
                   Assert.Contains("keine Einträge", Meldungen.Last())
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.True(f.timer_remind.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub Alle_alten_Termine_loeschen()
        ' An entry five minutes old already counts as past for Button2.
        Starte(Eintrag(Now.AddDays(-3), "alt1") & Eintrag(Now.AddMinutes(-5), "alt2") & Eintrag(Now.AddDays(1), "neu"), Sub(f)
                   Antworte("Yes")
                   f.Button2.PerformClick()
                   Assert.Contains("alle 2 Einträge", Meldungen.Last())
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.EndsWith("neu", Zeile(f, 0))
                   Assert.DoesNotContain("alt", Datei())

                   Antworte("OK")
                   f.Button2.PerformClick()
                   Assert.Contains("keine Einträge", Meldungen.Last())
                   Assert.True(f.timer_remind.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub Countdown_zum_naechsten_Termin()
        Dim naechster As Date = Now.Date.AddDays(2).AddHours(12)
        Starte(Eintrag(Now.AddDays(-1), "alt") & Eintrag(naechster, "naechster") & Eintrag(naechster.AddDays(1), "danach"), Sub(f)
                   ' Row 0 is past, so the next entry is row 1 and turns coral. The rest is
                   ' compared only up to the hours, since minutes and seconds keep changing.
                   WarteBis(Function() Farbe(f, 1) = Color.Coral)
                   Dim rest As TimeSpan = naechster - Now
                   Assert.StartsWith("Tage/Std/Min/Sek " & rest.Days.ToString("000") & "/" & rest.Hours.ToString("00") & "/", f.Label9.Text)
                   Assert.Equal("Termin nicht vergessen", f.Label1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Countdown_nach_dem_Loeschen_eines_frueheren_Termins()
        Starte(Eintrag(Now.AddDays(-2), "alt1") & Eintrag(Now.AddDays(-1), "alt2") & Eintrag(Now.AddDays(1), "naechster"), Sub(f)
                   WarteBis(Function() Farbe(f, 2) = Color.Coral)
                   Antworte("Yes")
                   ZellKlick(f, 7, 0)
                   ' After row 0 is deleted, the next entry moves from row 2 to row 1 and the
                   ' coral mark follows it.
                   WarteBis(Function() Farbe(f, 1) = Color.Coral)
               End Sub)
    End Sub

    <Fact>
    Public Sub Faelliger_Termin_holt_das_Fenster_und_alarmiert_bis_zum_Klick()
        ' Ein Termin der laufenden Minute ist fällig, sobald ihre erste Sekunde vorbei ist.
        If Now.Second > 50 Then Threading.Thread.Sleep((61 - Now.Second) * 1000)
        Dim jetzt As Date = Now
        Starte(Eintrag(jetzt, "Tablette", alarm:=True, wiederholung:="täglich"), Sub(f)
                   ' Hiding the form checks that a due entry brings it back.
                   f.Visible = False
                   WarteBis(Function() f.Label1.Text = "Termin erreicht")
                   Assert.True(f.Visible)
                   Assert.True(f.timer_alarm.Enabled)
                   ' A click in column 4 stops the alarm timer.
                   ZellKlick(f, 4, 0)
                   Assert.False(f.timer_alarm.Enabled)

                   ' Die Wiederholung am nächsten Tag gibt es genau einmal.
                   Pumpe(2000)
                   ' After two more seconds exactly one next-day copy exists, so no second
                   ' follow-up was made.
                   Assert.Equal(2, f.DataGridView1.Rows.Count)
                   Assert.Equal(jetzt.AddDays(1).ToString("dd.MM.yyyy HH:mm") & " Tablette", Zeile(f, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub Vergangene_Wiederholungen_werden_je_einmal_fortgesetzt()
        Dim t As Date = Now.AddHours(-1)
        ' Each kind starts one period before t, which is an hour ago. The loop then adds the
        ' copies expected until one lies in the future.
        Dim arten = {("täglich", t.AddDays(-1), New Func(Of Date, Date)(Function(d) d.AddDays(1))),
                     ("monatlich", t.AddMonths(-1), New Func(Of Date, Date)(Function(d) d.AddMonths(1))),
                     ("jährlich", t.AddYears(-1), New Func(Of Date, Date)(Function(d) d.AddYears(1)))}
        Dim ini As String = ""
        Dim erwartet As New List(Of String)
        For Each art In arten
            ini &= Eintrag(art.Item2, art.Item1, wiederholung:=art.Item1)
            Dim d As Date = art.Item2
            erwartet.Add(d.ToString("dd.MM.yyyy HH:mm") & " " & art.Item1)
            ' For täglich: now minus 1 h minus 1 day, then now minus 1 h (still past), then now
            ' minus 1 h plus 1 day, which ends the loop. That is three rows per kind and nine in
            ' all.
            Do While d < Now
                d = art.Item3(d)
                erwartet.Add(d.ToString("dd.MM.yyyy HH:mm") & " " & art.Item1)
            Loop
        Next
        Starte(ini, Sub(f)
                        WarteBis(Function() f.DataGridView1.Rows.Count = erwartet.Count, 15000)
                        ' Two more seconds show whether extra copies appear after the expected
                        ' count is reached.
                        Pumpe(2000)
                        Dim zeilen = Enumerable.Range(0, f.DataGridView1.Rows.Count).Select(Function(i) Zeile(f, i))
                        ' Compared as sorted text, because grid order by time and string order
                        ' differ.
                        Assert.Equal(erwartet.OrderBy(Function(z) z), zeilen.OrderBy(Function(z) z))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Speichern_und_Laden_behalten_jede_Bemerkung()
        NeuerOrdner()
        Dim alt As New class_save_eintraege
        ' The note mixes %, the literal escapes %0A and %25, a backslash, CRLF, a tab, non-ASCII
        ' text and a lone LF and CR. The second entry has an empty note.
        alt.setWerte("20261215143000123", "15.12.2026 14:30", "a=b [c] 100% %0A %25 \n" & vbCrLf & "zweite" & vbTab & "Zeile äöü €" & vbLf & vbCr, True, False, "jährlich")
        alt.setWerte("20261215090000000", "15.12.2026 09:00", "", False, True, "---------")
        alt.saveWerte()

        Dim neu As New class_save_eintraege
        Using lesen As New class_save_read
            neu.ladeWerte(lesen.leseIniKomplett("savedaten.ini"))
        End Using
        ' saveMind values are load times and differ, so only its keys are compared.
        Assert.Equal(alt.saveMind.Keys, neu.saveMind.Keys)
        ' The public lists are read by name via reflection; the colour list is private and never
        ' saved.
        For Each liste In {"saveTermin", "saveBemerkung", "saveErledigt", "saveAlarm", "saveWiederholung"}
            Dim a As SortedList = GetType(class_save_eintraege).GetField(liste).GetValue(alt)
            Dim b As SortedList = GetType(class_save_eintraege).GetField(liste).GetValue(neu)
            Assert.Equal(a.Values, b.Values)
        Next
    End Sub

End Class
