''' <summary>
''' Rolls a repeating appointment forward by one day, month or year in the shared collections of
''' form1.cMind, which all use one string key per entry. The copy methods compute the next date from
''' the entry's saveTermin and ask searchDouble whether an entry with that date text and the same
''' saveBemerkung already exists. Only if none exists do they call copySatz, which adds a new key to
''' all six collections. The get methods use the same date step and match, but write nothing and
''' return a class_objekt for the existing follow-up entry.
''' </summary>
Public Class class_copy_zeile
    Implements IDisposable

    ''' <summary>
    ''' Set by Dispose(Boolean) so that a second call skips its body; nothing else in the class
    ''' reads it.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function copyTaeglich(ByVal tmpI As String) As Boolean

        ' A trace entry is added to Form1's ListBox1 before any check, so it appears even when no
        ' copy is made.
        Form1.ListBox1.Items.Add("cTäglich")
        ' The stored saveTermin value is converted to a Date here, so it must hold text that
        ' converts to a date.
        Dim dateI As Date = form1.cMind.saveTermin(tmpI)
        ' AddDays keeps the time of day, so the copy falls at the same hour and minute on the
        ' following day.
        Dim dateNew As Date = dateI.AddDays(1)

        ' The date is turned into its default string with the last three characters cut off, the
        ' same form copySatz writes into saveTermin, so the comparison in searchDouble can match
        ' earlier copies. True means the next occurrence already exists, and nothing is added.
        If searchDouble(dateNew.ToString.Substring(0, dateNew.ToString.Length - 3), form1.cMind.saveBemerkung(tmpI)) = True Then
            Return False
        Else
            copySatz(tmpI, dateNew)
            Return True
        End If


    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function copyMonatlich(ByVal tmpI As String)

        ' Same flow as copyTaeglich; only the date step differs.
        Form1.ListBox1.Items.Add("cMonatlich")
        Dim dateI As Date = form1.cMind.saveTermin(tmpI)
        ' AddMonths clamps to the last valid day, so an entry on the 31st moves to the 30th, or to
        ' the 28th or 29th in February, and later monthly copies keep that shorter day.
        Dim dateNew As Date = dateI.AddMonths(1)

        If searchDouble(dateNew.ToString.Substring(0, dateNew.ToString.Length - 3), form1.cMind.saveBemerkung(tmpI)) = True Then
            Return False
        Else
            copySatz(tmpI, dateNew)
            Return True
        End If


    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function copyJaerlich(ByVal tmpI As String)

        Form1.ListBox1.Items.Add("cJährlich")
        Dim dateI As Date = form1.cMind.saveTermin(tmpI)
        ' AddYears turns February 29 into February 28 when the target year is not a leap year.
        Dim dateNew As Date = dateI.AddYears(1)

        If searchDouble(dateNew.ToString.Substring(0, dateNew.ToString.Length - 3), form1.cMind.saveBemerkung(tmpI)) = True Then
            Return False
        Else
            copySatz(tmpI, dateNew)
            Return True
        End If


    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function searchDouble(ByVal terminI As Object, ByVal bemerkungI As Object) As Boolean

        ' Linear scan over every key of saveMind. The first entry whose saveTermin and
        ' saveBemerkung both equal the arguments ends the search, so the cost grows with the
        ' number of stored entries.
        For Each key As String In form1.cMind.saveMind.Keys


            ' Both sides are compared as Object, so = is resolved at run time. And is not
            ' short-circuiting, so both lookups run even when the date already differs.
            If form1.cMind.saveTermin(key) = terminI And form1.cMind.saveBemerkung(key) = bemerkungI Then
                Return True
            End If


        Next


        Return False

    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Private Sub copySatz(ByVal mindOld As String, ByVal dateNew As DateTime)

        ' The key joins the year and the zero-padded month, day, hour and minute of the new date
        ' with the current second (two digits) and millisecond (three digits). For example, month
        ' 3 gives "03" and millisecond 7 gives "007".
        Dim timeStamp As String = dateNew.Year.ToString + fuelleNull2(dateNew.Month).ToString + fuelleNull2(dateNew.Day).ToString & fuelleNull2(dateNew.Hour) & fuelleNull2(dateNew.Minute) & fuelleNull2(Now.Second) & fuelleNull3(Now.Millisecond)
        ' The same key is added to all six collections, so it must not already exist in any of
        ' them. saveMind receives the moment of copying, not the appointment date.
        form1.cMind.saveMind.Add(timeStamp, Now)
        form1.cMind.saveTermin.Add(timeStamp, dateNew.ToString.Substring(0, dateNew.ToString.Length - 3))
        ' Note, done flag, alarm and repeat setting are taken from the source entry, so the copy
        ' repeats the same way when it is rolled forward in turn.
        form1.cMind.saveBemerkung.Add(timeStamp, form1.cMind.saveBemerkung(mindOld))
        form1.cMind.saveErledigt.Add(timeStamp, form1.cMind.saveErledigt(mindOld))
        form1.cMind.saveAlarm.Add(timeStamp, form1.cMind.saveAlarm(mindOld))
        form1.cMind.saveWiederholung.Add(timeStamp, form1.cMind.saveWiederholung(mindOld))


        ' Whatever the source had, the new entry ends with its done flag False.
        If form1.cMind.saveErledigt(timeStamp) Then
            form1.cMind.saveErledigt(timeStamp) = False
        End If

    End Sub

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function wandelDateToMind(ByVal dateI As DateTime) As String

        Dim timeStamp As String = ""


        Return timeStamp

    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Private Function fuelleNull2(ByVal wert As String)

        ' Prepends zeros until the text is at least two characters long, so 5 becomes "05", while
        ' 12 is returned unchanged. The Integer arguments from copySatz are converted to String on
        ' the way in. Any exception is shown in a message box, and the text is returned as it
        ' stands.
        Try

            Do While wert.Length < 2

                wert = "0" + wert

            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return wert

    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Private Function fuelleNull3(ByVal wert As String)

        Try

            ' Same padding to three characters, used for the millisecond: 7 becomes "007" and 45
            ' becomes "045".
            Do While wert.Length < 3

                wert = "0" + wert

            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return wert

    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function getTaeglich(ByVal tmpI As String)

        ' Unlike copyTaeglich, this writes nothing and adds no ListBox trace; it only looks up the
        ' next day's entry.
        Dim dateI As Date = form1.cMind.saveTermin(tmpI)
        Dim dateNew As Date = dateI.AddDays(1)
        ' Counts the keys passed before the match, which gives the entry's position in saveMind's
        ' key order.
        Dim zeile As Integer = 0

        For Each key As String In form1.cMind.saveMind.Keys


            ' Matches on the same cut date text and note that searchDouble uses.
            If form1.cMind.saveTermin(key) = dateNew.ToString.Substring(0, dateNew.ToString.Length - 3) And form1.cMind.saveBemerkung(key) = form1.cMind.saveBemerkung(tmpI) Then
                Return New class_objekt(key, form1.cMind.getFarbe(key), zeile)
            End If



            zeile += 1


        Next

        ' No match is reported with an empty key. The row index 0 is then the same as for a match
        ' on the first key, so callers must test the key.
        Return New class_objekt("", Color.White, 0)

    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function getMonatlich(ByVal tmpI As String)

        Dim dateI As Date = form1.cMind.saveTermin(tmpI)
        ' Same month clamping as copyMonatlich, so both find the same follow-up entry.
        Dim dateNew As Date = dateI.AddMonths(1)
        Dim zeile As Integer = 0

        For Each key As String In form1.cMind.saveMind.Keys


            If form1.cMind.saveTermin(key) = dateNew.ToString.Substring(0, dateNew.ToString.Length - 3) And form1.cMind.saveBemerkung(key) = form1.cMind.saveBemerkung(tmpI) Then

                Return New class_objekt(key, form1.cMind.getFarbe(key), zeile)

            End If

            zeile += 1
        Next

        ' Empty key and White mean no follow-up entry was found.
        Return New class_objekt("", Color.White, 0)

    End Function

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function getJaerlich(ByVal tmpI As String)

        Dim dateI As Date = form1.cMind.saveTermin(tmpI)
        ' Same year step as copyJaerlich.
        Dim dateNew As Date = dateI.AddYears(1)
        Dim zeile As Integer = 0

        For Each key As String In form1.cMind.saveMind.Keys


            If form1.cMind.saveTermin(key) = dateNew.ToString.Substring(0, dateNew.ToString.Length - 3) And form1.cMind.saveBemerkung(key) = form1.cMind.saveBemerkung(tmpI) Then

                Return New class_objekt(key, form1.cMind.getFarbe(key), zeile)

            End If

            zeile += 1
        Next

        ' Empty key and White mean no follow-up entry was found.
        Return New class_objekt("", Color.White, 0)

    End Function

    '#####################################################################################################################################
    ' The following code was added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Nothing is released here. The call only marks the object as disposed, and repeated calls
        ' change nothing.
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
