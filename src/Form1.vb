''' <summary>
''' Keeps a list of dated reminders in a grid, colours each row by its state, counts down to the
''' next open reminder and raises the window and an optional alarm when it falls due. Entries live
''' in cMind, keyed by a timestamp string; fuelleDatagrid rebuilds the bound task list from it and
''' fills aktWerte so that grid row n maps to the n-th key. Every handler that deletes or edits an
''' entry calls cMind.saveWerte and then fuelleDatagrid, so the grid and the row-to-key map always
''' come from the same enumeration of cMind.saveMind.Keys. timer_remind recolours rows and drives
''' the countdown. Handlers that paint rows red for a confirmation stop that timer first with stopT1
''' and restart it with startT1 afterwards, so a tick cannot repaint the rows while the question is
''' open.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Repetition choices for the grid combo column; PopulateLists fills it, and the entry at index
    ''' 3 (leerZeichen) means no repetition.
    ''' </summary>
    Dim wiederholungen As New List(Of Employee)
    ''' <summary>
    ''' Binding source of DataGridView1; fuelleDatagrid replaces it with a new list and rebinds it
    ''' on every refresh.
    ''' </summary>
    Dim tasks As New List(Of Task)
    ''' <summary>
    ''' Due time of the row currently marked as the next appointment; timer_remind_Tick counts down
    ''' to it.
    ''' </summary>
    Dim remind_time As DateTime = Now
    ''' <summary>
    ''' Grid row currently coloured as the next appointment, or -1 for none; delete paths reset it
    ''' so the countdown stops pointing at a removed row.
    ''' </summary>
    Dim remind_time_zeile As Integer = -1
    ''' <summary>
    ''' Colour the highlighted row had before it was coloured as the next appointment, restored when
    ''' another row takes over the highlight.
    ''' </summary>
    Dim remind_time_color As Color
    ''' <summary>
    ''' Holds every entry (termin, bemerkung, erledigt, alarm, repetition, colour) under its
    ''' timestamp key and reads and writes the save file.
    ''' </summary>
    Public cMind As New class_save_eintraege
    ''' <summary>
    ''' Grid row being edited, or -1; while it is 0 or more, Button4_Click replaces that entry
    ''' instead of adding a new one.
    ''' </summary>
    Public saveEdit As Integer = -1
    Public saveEditColor As Color
    ''' <summary>
    ''' Repetition text that stands for "no repetition"; it is stored with entries and compared
    ''' against in CellClick.
    ''' </summary>
    Public leerZeichen As String = "---------"
    ''' <summary>
    ''' Result code from Dialog1 read by auswertungDialog: 1 deletes only the clicked entry, 2
    ''' deletes every entry in merkeAlle, 3 cancels.
    ''' </summary>
    Public dialogErg As Integer = 0
    ''' <summary>
    ''' Row colours by role name; every recolouring step looks them up here so the same role always
    ''' gets the same colour.
    ''' </summary>
    Public farbeZO As New SortedList
    ''' <summary>
    ''' Keys of entries whose alarm fired, with the time they were added; timer_alarm stays on until
    ''' this list is empty.
    ''' </summary>
    Public merkeAlarm As New SortedList
    ''' <summary>
    ''' Grid row index (0-based) to entry key, rebuilt in fuelleDatagrid; all handlers turn a
    ''' clicked row into a cMind key through it.
    ''' </summary>
    Public aktWerte As New SortedList
    Dim merkeFarbe As Color
    ''' <summary>
    ''' Row clicked for deletion, kept for auswertungDialog, which runs after Dialog1 returns.
    ''' </summary>
    Dim merkeRows As Integer
    ''' <summary>
    ''' Entry key to colour for a repeating entry and its linked entry, collected before Dialog1 is
    ''' shown so that choice 2 can delete all of them.
    ''' </summary>
    Public merkeAlle As New SortedList

    ''' <summary>
    ''' Startup order matters: the columns must exist before fuelleDatagrid colours cells, and the
    ''' save file must be loaded into cMind before the grid is filled.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The window icon is the PictureBox image scaled to 16x16, and the tray icon reuses it
        ' below.
        Me.Icon = Me.convBMPtoICO(PictureBox1.Image, New Size(16, 16))

        ListBox1.Visible = False
        PictureBox1.Visible = False

        ' Role names in this table are the keys used everywhere in the form; normalButton keeps
        ' Button4's designer colour so editing can restore it.
        farbeZO.Add("loeschen", Color.Red)
        farbeZO.Add("editieren", Color.YellowGreen)
        farbeZO.Add("normalButton", Button4.BackColor)
        farbeZO.Add("altereintrag", Color.Brown)
        farbeZO.Add("erledigt", Color.Gray)
        farbeZO.Add("naechsterTermin", Color.Coral)
        farbeZO.Add("normal", Color.White)

        With NotifyIcon1
            .Icon = Me.Icon
            .Text = "Rechte Mousetaste - Menü"
            .Visible = False
        End With

        PopulateLists()
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = tasks
        AddColumns()
        Dim inhaltDatei As String = ""

        ' The save file is looked up by relative name, so it is read from the current working
        ' directory; if it is missing, cMind stays empty and the grid starts blank.
        Dim datFile As New IO.FileInfo("savedaten.ini")
        If datFile.Exists Then
            Using rLesen As New class_save_read
                inhaltDatei = rLesen.leseIniKomplett("savedaten.ini")
            End Using
            cMind.ladeWerte(inhaltDatei)
        End If
        ' Builds the rows and colours them before the reminder timer first uses aktWerte.
        fuelleDatagrid()
        Using checkIP As New class_checkip
            checkIP.checkip()
        End Using

    End Sub

    ''' <summary>
    ''' Draws the image scaled onto a new bitmap of the requested size, then wraps the bitmap's
    ''' native icon handle in an Icon.
    ''' </summary>
    Public Function convBMPtoICO(ByVal theBMP As Image, ByVal newSize As Size) As Icon

        Dim tmpBITMAP As New Bitmap(newSize.Width, newSize.Height)
        Graphics.FromImage(tmpBITMAP).DrawImage(theBMP, 0, 0, newSize.Width, newSize.Height)

        ' The handle from GetHicon is not released here, and the returned Icon wraps it directly.
        Return (Icon.FromHandle(tmpBITMAP.GetHicon))

    End Function

    ''' <summary>
    ''' Order matters: fuelleDatagrid falls back to index 3 when a stored repetition text matches
    ''' none of these names.
    ''' </summary>
    Private Sub PopulateLists()
        wiederholungen.Add(New Employee("täglich"))
        wiederholungen.Add(New Employee("monatlich"))
        wiederholungen.Add(New Employee("jährlich"))
        wiederholungen.Add(New Employee(leerZeichen))
    End Sub

    ''' <summary>
    ''' Defines the eight grid columns in a fixed order. CellClick addresses them by position: 3 ok,
    ''' 4 alarm, 6 change button, 7 delete button.
    ''' </summary>
    Private Sub AddColumns()

        Dim oWidth As Integer = 0

        Dim NrCol As New DataGridViewTextBoxColumn
        With NrCol
            .Name = "Nr"
            .DataPropertyName = "Id"
            .ReadOnly = True
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Resizable = DataGridViewTriState.False
            .Width = 25
        End With
        ' oWidth sums the fixed widths so the Bemerkung column can take the rest of the grid's
        ' width.
        oWidth = oWidth + 25
        Dim TerminCol As New DataGridViewTextBoxColumn
        With TerminCol
            .Name = "Termin"
            .DataPropertyName = "termin"
            .ReadOnly = True
            .Resizable = DataGridViewTriState.False
            .Width = 115
        End With
        oWidth = oWidth + 115
        Dim BemerkungCol As New DataGridViewTextBoxColumn
        With BemerkungCol
            .Name = "Bemerkung"
            .DataPropertyName = "bemerkung"
            .ReadOnly = True
            .Resizable = DataGridViewTriState.False
        End With
        Dim ErledigtCol As New DataGridViewCheckBoxColumn
        With ErledigtCol
            .Name = "ok"
            .DataPropertyName = "erledigt"
            .Resizable = DataGridViewTriState.False
            .Width = 40
        End With
        oWidth = oWidth + 40
        Dim AlarmCol As New DataGridViewCheckBoxColumn
        With AlarmCol
            .Name = "alarm"
            .DataPropertyName = "alarm"
            .Resizable = DataGridViewTriState.False
            .ReadOnly = True
            .Width = 40
        End With
        oWidth = oWidth + 40
        Dim WiederholungCol As New DataGridViewComboBoxColumn
        For Each wiederholung In wiederholungen
            WiederholungCol.Items.Add(wiederholung)
        Next
        With WiederholungCol
            .Name = "Wiederholung"
            .DataPropertyName = "AssignedTo"
            .AutoComplete = True
            .DisplayMember = "Name"
            .ValueMember = "Self"
            .ReadOnly = True
            .Resizable = DataGridViewTriState.False
            .Width = 80
        End With
        oWidth = oWidth + 80
        Dim ActCol As New DataGridViewButtonColumn
        With ActCol
            .HeaderText = ""
            .Name = "Status Request"
            .Text = "ändern"
            .UseColumnTextForButtonValue = True
            .Resizable = DataGridViewTriState.False
            .Width = 50
        End With
        oWidth = oWidth + 50
        Dim act2Col As New DataGridViewButtonColumn
        With act2Col
            .HeaderText = ""
            .Name = "del Request"
            .Text = "löschen"
            .UseColumnTextForButtonValue = True
            .Resizable = DataGridViewTriState.False
            .Width = 50
        End With
        oWidth = oWidth + 50


        ' The fixed columns total 25+115+40+40+80+50+50 = 400, so an 800-pixel grid gives
        ' Bemerkung 800-400-3 = 397 pixels.
        BemerkungCol.Width = DataGridView1.Width - oWidth - 3

        DataGridView1.Columns.Add(NrCol)
        DataGridView1.Columns.Add(TerminCol)
        DataGridView1.Columns.Add(BemerkungCol)

        DataGridView1.Columns.Add(ErledigtCol)
        DataGridView1.Columns.Add(AlarmCol)
        DataGridView1.Columns.Add(WiederholungCol)
        DataGridView1.Columns.Add(ActCol)
        DataGridView1.Columns.Add(act2Col)

    End Sub

    ''' <summary>
    ''' Rebuilds the task list and aktWerte from cMind in key enumeration order, then paints past
    ''' entries brown and done entries gray (done wins because it is applied second).
    ''' </summary>
    Private Sub fuelleDatagrid()

        tasks = New List(Of Task)
        Dim i As Integer = 1
        aktWerte.Clear()
        For Each key As String In cMind.saveMind.Keys
            Dim tmpI As Integer = 3
            ' Finds which repetition option matches the stored text; an unknown text keeps tmpI at
            ' 3, the no-repetition entry.
            For ii As Integer = 0 To wiederholungen.Count - 1
                If wiederholungen.Item(ii).Name = cMind.saveWiederholung(key) Then
                    tmpI = ii
                End If
            Next
            ' Id is 1-based for display in the Nr column, while aktWerte below uses the 0-based
            ' row index.
            tasks.Add(New Task(i, cMind.saveTermin(key), cMind.saveBemerkung(key), cMind.saveErledigt(key), cMind.saveAlarm(key), wiederholungen(tmpI)))
            aktWerte.Add(i - 1, key)
            i = i + 1
        Next
        DataGridView1.DataSource = tasks

        Dim zeile As Integer = 0
        Dim datumZ As String
        Dim j As Integer
        ' Second pass over the same key order, so the counter zeile is the grid row that belongs
        ' to key.
        For Each key As String In cMind.saveMind.Keys
            Dim tt(4) As String

            tt(0) = Now.Year
            tt(1) = fuelleNull2(Now.Month).ToString
            tt(2) = fuelleNull2(Now.Day).ToString
            tt(3) = fuelleNull2(Now.Hour).ToString
            tt(4) = fuelleNull2(Now.Minute).ToString

            datumZ = String.Concat(tt)

            ' Each entry's stored colour is reset first and then overwritten by the checks below;
            ' delete dialogs read it back to restore a row.
            cMind.setFarbe(key, Color.White)

            ' datumZ is yyyyMMddHHmm (12 chars) and keys from Button4_Click are 17 chars (with
            ' seconds and ms), so the string comparison marks an entry as past only after its
            ' minute has ended; an entry due in the current minute shares the 12-char prefix and
            ' counts as greater.
            If datumZ > key Then
                cMind.setFarbe(key, farbeZO("altereintrag"))

                For j = 0 To DataGridView1.Rows(zeile).Cells.Count - 1
                    DataGridView1.Rows(zeile).Cells(j).Style.BackColor = farbeZO("altereintrag")
                Next
            End If


            If cMind.saveErledigt(key) Then
                cMind.setFarbe(key, farbeZO("erledigt"))
                For j = 0 To DataGridView1.Rows(zeile).Cells.Count - 1
                    DataGridView1.Rows(zeile).Cells(j).Style.BackColor = farbeZO("erledigt")
                Next
            End If


            zeile = zeile + 1
        Next
    End Sub

    ''' <summary>
    ''' Left-pads the text with zeros to at least two characters, e.g. "5" becomes "05"; longer
    ''' input is returned unchanged.
    ''' </summary>
    Private Function fuelleNull2(ByVal wert As String)
        Try
            While wert.Length < 2
                wert = "0" + wert
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return wert
    End Function

    ''' <summary>
    ''' Same padding to three characters, e.g. 7 ms becomes "007", so the countdown's day field and
    ''' the key's millisecond part have a fixed width.
    ''' </summary>
    Private Function fuelleNull3(ByVal wert As String)
        Try
            While wert.Length < 3
                wert = "0" + wert
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return wert
    End Function


    ''' <summary>
    ''' Expects dialogErg and merkeRows to have been set by the delete click that opened Dialog1;
    ''' whatever the result, the code is reset to 0 and the reminder timer restarted.
    ''' </summary>
    Public Sub auswertungDialog()
        Dim ii As String
        Dim j As Integer

        ' Cancel restores only the clicked row from the colour stored in cMind; the rows are not
        ' rebuilt.
        If dialogErg = 3 Then
            For j = 0 To DataGridView1.Rows(merkeRows).Cells.Count - 1
                DataGridView1.Rows(merkeRows).Cells(j).Style.BackColor = cMind.getFarbe(aktWerte.Item(merkeRows))
            Next j
            startT1()
            dialogErg = 0
        Else
            ' A dialogErg of 0 skips both delete branches but still saves and refreshes below.
            If dialogErg = 1 Then
                If remind_time_zeile = merkeRows Then
                    remind_time_zeile = -1
                End If
                cMind.loescheWerte(aktWerte.Item(merkeRows))
            ElseIf dialogErg = 2 Then
                ' Clears the next-appointment row if any deleted key is the one shown in that row.
                For Each ii In merkeAlle.Keys
                    If aktWerte.Item(remind_time_zeile) = ii Then
                        remind_time_zeile = -1
                    End If
                    cMind.loescheWerte(ii)
                Next

            End If

            ' Saves and rebuilds the grid, because deleting shifts row indexes and aktWerte must
            ' be remade.
            cMind.saveWerte()
            fuelleDatagrid()
            startT1()
            dialogErg = 0
        End If

    End Sub

    ''' <summary>
    ''' Clicks on the header row (index -1) are ignored. The branches below run by column: delete
    ''' button, ok toggle, alarm off, then the change button.
    ''' </summary>
    Private Sub dataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Then
            Return
        End If

        ' Löschen
        If e.ColumnIndex = 7 Then


            ' Delete branch. The timer is stopped first so the red marking stays visible until the
            ' user answers.
            stopT1()

            ' Placeholder with an empty key, so the checks below add nothing when no repetition
            ' branch runs.
            Dim dataI As Object = New class_objekt("", Color.White, 0)

            merkeFarbe = DataGridView1.Rows(e.RowIndex).Cells(0).Style.BackColor
            merkeRows = e.RowIndex
            For i As Integer = 0 To DataGridView1.Rows(e.RowIndex).Cells.Count - 1
                DataGridView1.Rows(e.RowIndex).Cells(i).Style.BackColor = farbeZO("loeschen")
            Next

            ' For a repeating entry, class_copy_zeile is asked for the matching linked entry; if
            ' one is found, the choice goes to Dialog1 instead of a yes/no question.
            If cMind.saveWiederholung(aktWerte(e.RowIndex)) <> leerZeichen Then
                merkeAlle.Clear()

                If cMind.saveWiederholung(aktWerte(e.RowIndex)) = "täglich" Then
                    Using copyI As New class_copy_zeile
                        dataI = copyI.getTaeglich(aktWerte(e.RowIndex))

                        If dataI.key <> "" Then
                            merkeAlle.Add(dataI.key, dataI.farbe)
                        End If

                    End Using
                ElseIf cMind.saveWiederholung(aktWerte(e.RowIndex)) = "monatlich" Then
                    Using copyI As New class_copy_zeile
                        dataI = copyI.getMonatlich(aktWerte(e.RowIndex))

                        If dataI.key <> "" Then
                            merkeAlle.Add(dataI.key, dataI.farbe)
                        End If
                    End Using
                ElseIf cMind.saveWiederholung(aktWerte(e.RowIndex)) = "jährlich" Then
                    Using copyI As New class_copy_zeile
                        dataI = copyI.getJaerlich(aktWerte(e.RowIndex))

                        If dataI.key <> "" Then
                            merkeAlle.Add(dataI.key, dataI.farbe)
                        End If
                    End Using
                End If

                ' merkeAlle then holds the linked entry and the clicked one, and dataI.zeile is
                ' the linked entry's row, which is also painted red.
                If merkeAlle.Count > 0 Then
                    merkeAlle.Add(aktWerte(e.RowIndex), cMind.getFarbe(aktWerte(e.RowIndex)))

                    For j As Integer = 0 To DataGridView1.Rows(dataI.zeile).Cells.Count - 1
                        DataGridView1.Rows(dataI.zeile).Cells(j).Style.BackColor = farbeZO("loeschen")
                    Next

                    ' Returns right away; the deletion finishes in auswertungDialog once Dialog1
                    ' has set dialogErg.
                    Dialog1.Visible = True

                    Return
                End If
            End If

            ' This local variable hides the public field of the same name, so the yes/no result
            ' here does not touch the value Dialog1 uses.
            Dim dialogErg As Integer

            Using nachr As New class_message_dialog
                dialogErg = nachr.frage_ja_nein("Wollen Sie den Eintrag '" & DataGridView1.Rows(e.RowIndex).Cells(2).Value & "' wirklich löschen?")
            End Using


            ' On No, the row gets back the colour cMind stored for it; on Yes, the entry is
            ' removed, saved and the grid rebuilt.
            If dialogErg = DialogResult.No Then

                For j As Integer = 0 To DataGridView1.Rows(e.RowIndex).Cells.Count - 1
                    DataGridView1.Rows(e.RowIndex).Cells(j).Style.BackColor = cMind.getFarbe(aktWerte(e.RowIndex))
                Next
                startT1()
            Else
                If remind_time_zeile = e.RowIndex Then
                    remind_time_zeile = -1
                End If
                cMind.loescheWerte(aktWerte(e.RowIndex))
                cMind.saveWerte()
                fuelleDatagrid()
                startT1()
            End If

        ElseIf e.ColumnIndex = 3 Then
            ' Toggles the done flag and repaints the row at once, then saves; the colour in cMind
            ' is not changed until the next fuelleDatagrid.
            If cMind.saveErledigt(aktWerte(e.RowIndex)) Then


                cMind.saveErledigt(aktWerte(e.RowIndex)) = False
                For j As Integer = 0 To DataGridView1.Rows(e.RowIndex).Cells.Count - 1
                    DataGridView1.Rows(e.RowIndex).Cells(j).Style.BackColor = farbeZO("normal")
                Next
            Else
                cMind.saveErledigt(aktWerte(e.RowIndex)) = True
                For j As Integer = 0 To DataGridView1.Rows(e.RowIndex).Cells.Count - 1
                    DataGridView1.Rows(e.RowIndex).Cells(j).Style.BackColor = farbeZO("erledigt")
                Next

            End If
            cMind.saveWerte()
        ElseIf e.ColumnIndex = 4 And merkeAlarm.IndexOfKey(aktWerte(e.RowIndex)) > -1 Then
            ' Clicking the alarm cell of an entry whose alarm has fired turns its alarm off, and
            ' the sound timer stops once no fired alarms are left.
            cMind.saveAlarm(aktWerte(e.RowIndex)) = False
            merkeAlarm.Remove(aktWerte(e.RowIndex))
            If merkeAlarm.Count = 0 Then
                timer_alarm.Enabled = False
            End If
            fuelleDatagrid()
        Else


            ' Any other column is ignored except the change button column.
            If (e.RowIndex >= 0) AndAlso (e.ColumnIndex = DataGridView1.Columns("Status Request").Index) Then


            Else
                Return
            End If

            ' Cell 0 is the Nr column, i.e. the 1-based Id from fuelleDatagrid.
            Dim taskID As Integer = DataGridView1.Item(0, e.RowIndex).Value


            ' The combo cell's value is the Employee object itself (ValueMember "Self"), so
            ' TryCast returns Nothing when no option is assigned.
            Dim wiederholung As Employee = TryCast(DataGridView1.Rows(e.RowIndex).Cells("Wiederholung").Value, Employee)

            If Not (wiederholung Is Nothing) Then
                wiederholung.editieren(taskID)
            Else
                MessageBox.Show(String.Format("Task {0} is unassigned.", taskID), _
                                "Status Request")

            End If
        End If

    End Sub


    ''' <summary>
    ''' Runs while the reminder timer is on. It repaints each row by priority (being edited, done,
    ''' past, first upcoming, other) and then updates the countdown to the first upcoming entry.
    ''' </summary>
    Private Sub timer_remind_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_remind.Tick


        ' farbe löschen
        Try
            ' zeile follows the key enumeration, the same order fuelleDatagrid used to build the
            ' rows.
            Dim zeile As Integer = 0
            Dim datumZ As String
            Dim j As Integer
            ' Cleared once the first upcoming open entry has been found, so only one row gets the
            ' next-appointment colour.
            Dim remind_timeOK As Boolean = True

            For Each key As String In cMind.saveMind.Keys

                Dim tt(4) As String

                tt(0) = Now.Year
                tt(1) = fuelleNull2(Now.Month).ToString
                tt(2) = fuelleNull2(Now.Day).ToString
                tt(3) = fuelleNull2(Now.Hour).ToString
                tt(4) = fuelleNull2(Now.Minute).ToString

                datumZ = String.Concat(tt)


                ' Rows shown in the edit colour are left alone so the edit marking survives ticks.
                If DataGridView1.Rows(zeile).Cells(0).Style.BackColor = farbeZO("editieren") Then

                ElseIf cMind.saveErledigt(key) Then
                    For j = 0 To DataGridView1.Rows(zeile).Cells.Count - 1
                        DataGridView1.Rows(zeile).Cells(j).Style.BackColor = farbeZO("erledigt")
                    Next
                ElseIf datumZ > key Then

                    For j = 0 To DataGridView1.Rows(zeile).Cells.Count - 1
                        DataGridView1.Rows(zeile).Cells(j).Style.BackColor = farbeZO("altereintrag")
                    Next
                    ' An entry that has just become past is handed to checkCopy, which may add its
                    ' next repetition.
                    checkCopy(key)
                ElseIf datumZ <= key And remind_timeOK = True And cMind.saveErledigt(key) = False Then
                    ' Before moving the highlight, the previously highlighted row gets its old
                    ' colour back, provided that row still exists.
                    If zeile <> remind_time_zeile And remind_time_zeile <> -1 And remind_time_zeile < DataGridView1.Rows.Count Then

                        For j = 0 To DataGridView1.Rows(remind_time_zeile).Cells.Count - 1
                            DataGridView1.Rows(remind_time_zeile).Cells(j).Style.BackColor = remind_time_color
                        Next
                    End If
                    ' The colour is stored before the row is painted coral, so the next move can
                    ' restore it.
                    remind_time_color = DataGridView1.Rows(zeile).Cells(0).Style.BackColor

                    remind_timeOK = False

                    For j = 0 To DataGridView1.Rows(zeile).Cells.Count - 1
                        DataGridView1.Rows(zeile).Cells(j).Style.BackColor = farbeZO("naechsterTermin")
                    Next
                    ' The display string "dd.MM.yyyy HH:mm" is converted to a DateTime here for
                    ' the countdown.
                    remind_time = cMind.saveTermin(key)
                    remind_time_zeile = zeile
                ElseIf cMind.saveErledigt(key) = False Then
                    For j = 0 To DataGridView1.Rows(zeile).Cells.Count - 1
                        DataGridView1.Rows(zeile).Cells(j).Style.BackColor = farbeZO("normal")
                    Next
                End If

                zeile = zeile + 1
            Next


        Catch ex As Exception

        End Try

        Dim tag As Integer = 0
        Dim std As Integer = 0
        Dim min As Integer = 0
        Dim sek As Integer = 0
        Dim secEstimated As Integer = 0
        Dim secTotal As Integer = 0


        ' Seconds until the due time, split into days, hours, minutes and seconds. 90061 s gives 1
        ' day, leaving 3661, which gives 1 hour, leaving 61, which gives 1 minute, leaving 1
        ' second.
        If remind_time_zeile > -1 Then
            ' Positive while the due time is ahead and negative after it. Because the due time has
            ' minute precision, it goes negative up to 59 seconds before the row stops being the
            ' first upcoming one.
            secEstimated = Math.Round(Now.Subtract(remind_time).TotalSeconds) * -1
            secTotal = secEstimated
            tag = getZeitDiff(secEstimated, 86400)
            secEstimated = secEstimated - tag * 60 * 60 * 24

            std = getZeitDiff(secEstimated, 3600)

            secEstimated = secEstimated - std * 60 * 60

            min = getZeitDiff(secEstimated, 60)

            secEstimated = secEstimated - min * 60

            sek = secEstimated
        End If


        Label9.Text = "Tage/Std/Min/Sek " & fuelleNull3(tag) & "/" & _
                      fuelleNull2(std) & "/" & fuelleNull2(min) & "/" & _
                      fuelleNull2(sek)

        ' Due: the window is shown again, the tray icon hidden, the repetition copied and, if the
        ' entry has an alarm flag, the sound timer started.
        If secTotal < 0 And remind_time_zeile > -1 Then
            Label1.Text = "Termin erreicht"

            Label1.ForeColor = Color.Red

            Label4.Text = "vor"

            Label6.Text = ""

            Me.Visible = True
            NotifyIcon1.Visible = False
            checkCopy(aktWerte(remind_time_zeile))
            ' Alarm einschalten für Sound
            If cMind.saveAlarm(aktWerte(remind_time_zeile)) Then
                timer_alarm.Enabled = True
            End If
            ' merken für Alarm ausschalten
            If merkeAlarm.IndexOfKey(aktWerte(remind_time_zeile)) = -1 Then
                ' Each key is recorded only once, with the time it first fired, so repeated ticks
                ' do not add duplicates.
                merkeAlarm.Add(aktWerte(remind_time_zeile), Now)
            End If
        Else
            Label1.Text = "Termin nicht vergessen"

            Label1.ForeColor = Color.YellowGreen

            Label4.Text = "noch"

            Label6.Text = "zum nächsten Termin"

        End If

    End Sub

    ''' <summary>
    ''' Whole-number quotient computed as (x - x Mod d) / d; VB Mod keeps the sign of x, so -90061
    ''' with d = 86400 gives -1.
    ''' </summary>
    Private Function getZeitDiff(ByVal sekI As Object, ByVal diffwert As Object) As Integer
        Dim tmpINT As Integer = sekI
        Dim mod2 As Integer = tmpINT Mod (diffwert)
        Dim abstand As Integer = (tmpINT - mod2) / (diffwert)

        Return abstand
    End Function


    Private Sub ContextMenuStrip1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip1.Click
        Me.Visible = True
    End Sub


    ''' <summary>
    ''' Any click on the tray icon hides the window; a right click opens the menu at the cursor, and
    ''' a left click closes it.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        Me.Visible = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ContextMenuStrip1.Show(Cursor.Position)
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.ContextMenuStrip1.Hide()
        End If

    End Sub

    ''' <summary>
    ''' If the entry repeats and class_copy_zeile reports False, nothing is saved. Otherwise,
    ''' including entries without repetition, the data are saved and the grid rebuilt.
    ''' </summary>
    Private Sub checkCopy(ByVal tmpI As Object)
        If cMind.saveWiederholung(tmpI) = "täglich" Then
            Using copyI As New class_copy_zeile
                If copyI.copyTaeglich(tmpI) = False Then
                    Return
                End If
            End Using
        ElseIf cMind.saveWiederholung(tmpI) = "monatlich" Then
            Using copyI As New class_copy_zeile
                If copyI.copyMonatlich(tmpI) = False Then
                    Return
                End If
            End Using
        ElseIf cMind.saveWiederholung(tmpI) = "jährlich" Then
            Using copyI As New class_copy_zeile
                If copyI.copyJaerlich(tmpI) = False Then
                    Return
                End If
            End Using
        End If


        cMind.saveWerte()
        fuelleDatagrid()
    End Sub

    ''' <summary>
    ''' Checks run in order (repetition chosen, time given as HH:MM, remark present) and the first
    ''' failure shows its message. The entry is then built and either replaces the edited one or is
    ''' added as new.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' The time is checked with pruefeZeit against today's date, so a text like "25:00" fails
        ' there.
        If RadioButton2.Checked And ComboBox2.SelectedIndex = -1 Then
            MsgBox("Bitte wählen Sie einen Wiederholungstermin.")
        ElseIf (TextBox1.Text = "" Or TextBox1.Text.IndexOf(":") = -1 Or pruefeZeit(TextBox1.Text) = False) Then
            MsgBox("Bitte geben Sie eine Uhrzeit HH:MM an.")
        ElseIf TextBox3.Text = "" Then
            MsgBox("Bitte geben Sie eine Bemerkung an.")
        Else

            Try



                Dim datum As String
                Dim datumVoll As String
                Dim neuIO As String
                ' Display form "dd.MM.yyyy H:MM", checked with IsDate before anything is changed.
                datum = fuelleNull2(DateTimePicker1.Value.Day).ToString & "." & _
                        fuelleNull2(DateTimePicker1.Value.Month).ToString & "." & _
                        DateTimePicker1.Value.Year.ToString & " " & _
                        Trim(TextBox1.Text)


                If Not IsDate(datum) Then
                    MsgBox("Bitte prüfen Sie die Uhrzeit.")
                    Return
                End If
                ListBox1.Items.Clear()
                Dim sa() As String
                sa = TextBox1.Text.Split(":")
                ' The key is yyyyMMddHHmm plus the current seconds (2 digits) and milliseconds (3
                ' digits), 17 chars in all. The suffix keeps keys apart for several entries with
                ' the same due minute, and string order matches time order.
                datumVoll = (DateTimePicker1.Value.Year.ToString + _
                            fuelleNull2(DateTimePicker1.Value.Month).ToString) + _
                            fuelleNull2(DateTimePicker1.Value.Day).ToString & _
                            fuelleNull2(Trim(sa(0))) & _
                            fuelleNull2(Trim(sa(1))) & _
                            fuelleNull2(Now.Second) & _
                            fuelleNull3(Now.Millisecond)

                neuIO = ""
                ' Editieren
                If saveEdit > -1 Then
                    ' Dropping the last 5 chars compares only date and minute. If they changed,
                    ' the old entry is deleted and the new key used; otherwise the old key is
                    ' kept, so the entry stays in its place.
                    If datumVoll.Substring(0, datumVoll.Length - 5) <> aktWerte(saveEdit).Substring(0, aktWerte(saveEdit).Length - 5) Then
                        cMind.loescheWerte(aktWerte(saveEdit))
                        neuIO = datumVoll
                    Else
                        neuIO = aktWerte(saveEdit)
                    End If

                    ' Ends edit mode: the row colour, edit index and button text and colour go
                    ' back to normal.
                    For j As Integer = 0 To DataGridView1.Rows(saveEdit).Cells.Count - 1
                        DataGridView1.Rows(saveEdit).Cells(j).Style.BackColor = saveEditColor
                    Next
                    saveEdit = -1
                    Button4.Text = "neu"
                    Button4.BackColor = farbeZO("normalButton")
                Else

                    ' New entries with the same date, time and remark are refused.
                    Dim resI As Boolean = False
                    Using ValSuche As New class_copy_zeile

                        resI = ValSuche.searchDouble(datum, Trim(TextBox3.Text))
                    End Using
                    If resI Then
                        Using dialogI As New class_message_dialog
                            dialogI.achtung("Es existiert bereits ein Eintrag mit der Zeit und der Bemerkung. " & vbCrLf & _
                                            vbTab & "Bitte ändern Sie eines von beiden.")
                        End Using
                        Return
                    End If

                    neuIO = datumVoll
                End If

                ' The combo is visible only while RadioButton2 is checked, so a hidden combo means
                ' no repetition.
                If ComboBox2.Visible Then
                    cMind.setWerte(neuIO, datum, TextBox3.Text, False, CheckBox1.Checked, ComboBox2.Text)
                Else
                    cMind.setWerte(neuIO, datum, TextBox3.Text, False, CheckBox1.Checked, leerZeichen)
                End If

                cMind.saveWerte()

                fuelleDatagrid()
                startT1()

            Catch ex As Exception
                MsgBox("f " & ex.Message)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends the text to today's date and lets IsDate decide, so the accepted time formats follow
    ''' the current culture.
    ''' </summary>
    Private Function pruefeZeit(ByVal zeitI As Object) As Boolean
        If IsDate(Now.Day & "." & Now.Month & "." & Now.Year & " " & zeitI) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub setDeaktiv()
    End Sub

    ''' <summary>
    ''' Deletes all entries marked done after confirmation. Their original colours are kept by row
    ''' index so that No can restore them.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        stopT1()


        Dim tmpDelInt As Integer
        Dim tmpSort As New SortedList
        tmpDelInt = 0
        ' tmpDelInt follows the key order and so matches the grid row of each key.
        For Each key As String In cMind.saveMind.Keys
            If cMind.saveErledigt(key) Then
                tmpSort.Add(tmpDelInt, DataGridView1.Rows(tmpDelInt).Cells(0).Style.BackColor)

                For j As Integer = 0 To DataGridView1.Rows(tmpDelInt).Cells.Count - 1
                    DataGridView1.Rows(tmpDelInt).Cells(j).Style.BackColor = farbeZO("loeschen")
                Next
            End If

            tmpDelInt = tmpDelInt + 1
        Next
        ' With nothing marked, the timer is restarted before returning, because it was stopped on
        ' entry.
        If tmpSort.Count = 0 Then
            MsgBox("Es gibt keine Einträge, welche mit 'ok' markiert sind.")
            startT1()
            Return
        End If


        Dim dialogErg As Integer = 0

        Using nachr As New class_message_dialog
            dialogErg = nachr.frage_ja_nein("Wollen Sie wirklich alle " & tmpSort.Count.ToString & " Eintrage, welche mit 'ok' markiert sind, löschen?")
        End Using


        If dialogErg = DialogResult.No Then
            For Each i As Integer In tmpSort.Keys
                For j As Integer = 0 To DataGridView1.Rows(i).Cells.Count - 1
                    DataGridView1.Rows(i).Cells(j).Style.BackColor = tmpSort(i)
                Next
            Next
            startT1()
        Else


            ' Each chosen row is turned into its key through aktWerte before the grid is rebuilt,
            ' since rebuilding renumbers the rows.
            For Each i As Integer In tmpSort.Keys
                If i = remind_time_zeile Then
                    remind_time_zeile = -1
                End If
                cMind.loescheWerte(aktWerte.Item(i))
            Next

            cMind.saveWerte()
            fuelleDatagrid()
            startT1()
        End If




    End Sub

    ''' <summary>
    ''' Deletes past entries after confirmation, using the same paint, confirm, restore-or-delete
    ''' pattern as Button1_Click.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        stopT1()

        Dim tmpDelInt As Integer
        Dim tmpSort As New SortedList
        Dim tmpColor As New SortedList
        tmpDelInt = 0

        Dim tt(4) As String


        tt(0) = Now.Year
        tt(1) = fuelleNull2(Now.Month).ToString
        tt(2) = fuelleNull2(Now.Day).ToString
        tt(3) = fuelleNull2(Now.Hour).ToString
        tt(4) = fuelleNull2(Now.Minute).ToString

        Dim datumZ As String
        datumZ = String.Concat(tt)


        For Each key As String In cMind.saveMind.Keys

            ' Dropping the 3 millisecond digits leaves yyyyMMddHHmmss (14 chars); the 12-char
            ' datumZ is then greater only once that minute has passed.
            If datumZ > key.Substring(0, key.Length - 3) Then
                tmpSort.Add(tmpDelInt, Now)

                ' tmpSort only collects the chosen row indexes; the colours to restore are kept in
                ' tmpColor.
                tmpColor.Add(tmpDelInt, DataGridView1.Rows(tmpDelInt).Cells(0).Style.BackColor)
                For j As Integer = 0 To DataGridView1.Rows(tmpDelInt).Cells.Count - 1
                    DataGridView1.Rows(tmpDelInt).Cells(j).Style.BackColor = Color.Red
                Next
            End If

            tmpDelInt = tmpDelInt + 1
        Next
        If tmpSort.Count = 0 Then
            MsgBox("Es gibt keine Einträge, welche älter sind.")
            startT1()
            Return
        End If


        Dim dialogErg As Integer = 0

        Using nachr As New class_message_dialog
            dialogErg = nachr.frage_ja_nein("Wollen Sie wirklich alle " & tmpSort.Count.ToString & " Einträge, welche älter sind, löschen?")
        End Using


        If dialogErg = DialogResult.No Then
            For Each i As Integer In tmpSort.Keys
                For j As Integer = 0 To DataGridView1.Rows(i).Cells.Count - 1
                    DataGridView1.Rows(i).Cells(j).Style.BackColor = tmpColor(i)
                Next
            Next
            startT1()
        Else


            For Each i As Integer In tmpSort.Keys
                If i = remind_time_zeile Then
                    remind_time_zeile = -1
                End If
                cMind.loescheWerte(aktWerte.Item(i))
            Next
            cMind.saveWerte()
            fuelleDatagrid()
            startT1()
        End If
    End Sub

    ''' <summary>
    ''' Showing the combo is what makes Button4_Click store a repetition.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboBox2.Visible = True
        Else
            ComboBox2.Visible = False
        End If
    End Sub

    Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        Using nachRicht As New class_message_dialog
            nachRicht.info("Die Wiederholung wird automatisch nach Ablauf nochmals für die nächste Erinnerung angelegt.")
        End Using
    End Sub

    ''' <summary>
    ''' Used as a button: it is unchecked again at once, and on Yes the window goes to the tray
    ''' until a reminder is due or the tray menu reopens it.
    ''' </summary>
    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        Dim iExit As Integer
        Using nachr As New class_message_dialog
            iExit = nachr.frage_ja_nein("Wenn ein Termin fällig ist, wird das Programm wieder sichtbar." & vbCrLf & vbCrLf & _
                        vbTab & "Sie können jederzeit, das Programm " & vbCrLf & _
                        "mit der rechten Mousetaste in der rechten Taskleiste wieder öffnen." & vbCrLf & vbCrLf & _
                        vbTab & "Wollen Sie das Programm jetzt verstecken?")
        End Using
        CheckBox2.Checked = False
        If iExit = DialogResult.No Then
            Return
        End If
        NotifyIcon1.Visible = True
        Me.Visible = False


    End Sub

    ''' <summary>
    ''' Pausing timer_remind keeps ticks from repainting rows while a confirmation is open.
    ''' </summary>
    Public Sub stopT1()
        timer_remind.Enabled = False
    End Sub

    Public Sub startT1()
        timer_remind.Enabled = True
    End Sub

    ''' <summary>
    ''' Each alarm tick only creates and disposes a class_beep. The timer runs from a due alarm
    ''' until merkeAlarm is emptied through the alarm column.
    ''' </summary>
    Private Sub timer_alarm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_alarm.Tick
        Using er As New class_beep

        End Using
    End Sub

    ''' <summary>
    ''' Repeats on a timer the same check that Form1_Load runs at startup.
    ''' </summary>
    Private Sub timer_ip_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_ip.Tick

        Using pIP As New class_checkip
            pIP.checkip()
        End Using

    End Sub

    Private Sub CheckBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.Click
        Using be As New class_message_dialog

            ' If info returns True, the box is unchecked again.
            If be.info("Diesen Dienst können wir Ihnen in der Vollversion gern zur Verfügung stellen." & vbCrLf & "Hier kommen pro SMS zusätzliche Kosten auf Sie zu.") Then
                CheckBox3.Checked = False
            End If
        End Using

    End Sub

    ''' <summary>
    ''' The tray icon is hidden before End, because End stops the process at once without the normal
    ''' form closing.
    ''' </summary>
    Private Sub ProgrammBeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgrammBeendenToolStripMenuItem.Click
        NotifyIcon1.Visible = False
        End
    End Sub
End Class
