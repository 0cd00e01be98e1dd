''' <summary>
''' Keeps every appointment in parallel SortedLists that all use the same key, so one key joins the
''' parts of one entry. setWerte and loescheWerte add, replace or drop a key in the lists. saveWerte
''' writes the entries in key order as INI-style sections to savedaten.ini in the current directory,
''' and ladeWerte rebuilds the lists from that text. Only saveMind's keys decide which entries are
''' written. Colours stay in memory and are never saved.
''' </summary>
Public Class class_save_eintraege

    ' Alle Termine, jeweils unter dem Zeitstempel yyyyMMddHHmmssfff als Schlüssel (aufsteigend sortiert).
    Public saveMind As New SortedList
    Public saveTermin As New SortedList
    Public saveBemerkung As New SortedList
    Public saveErledigt As New SortedList
    Public saveAlarm As New SortedList
    Public saveWiederholung As New SortedList
    ''' <summary>
    ''' setWerte never fills this list; an entry has a colour only after setFarbe.
    ''' </summary>
    Private saveFarbe As New SortedList

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Sub setWerte(ByVal key As String, ByVal termin As String, ByVal bemerkung As String, ByVal erledigt As Boolean, ByVal alarm As Boolean, ByVal wiederholung As String)

        ' Only the key is used here, since saveWerte walks saveMind.Keys and never reads the
        ' stored time. The indexer adds a new key or overwrites an existing one, so a repeated key
        ' replaces the whole entry.
        saveMind(key) = Now
        saveTermin(key) = termin
        saveBemerkung(key) = bemerkung
        saveErledigt(key) = erledigt
        saveAlarm(key) = alarm
        saveWiederholung(key) = wiederholung

    End Sub

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Sub loescheWerte(ByVal key As String)

        ' SortedList.Remove ignores a missing key, so this also works for entries that never got a
        ' colour.
        saveMind.Remove(key)
        saveTermin.Remove(key)
        saveBemerkung.Remove(key)
        saveErledigt.Remove(key)
        saveAlarm.Remove(key)
        saveWiederholung.Remove(key)
        saveFarbe.Remove(key)

    End Sub

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Function getFarbe(ByVal key As String) As Color

        ' A key without setFarbe yields Nothing from the SortedList, which becomes the default
        ' Color (Color.Empty) on return.
        Return saveFarbe(key)

    End Function

    Public Sub setFarbe(ByVal key As String, ByVal farbe As Color)

        saveFarbe(key) = farbe

    End Sub

    '#####################################################################################################################################
    '#####################################################################################################################################

    ' Schreibt alle Termine als Abschnitte [Schlüssel] nach savedaten.ini; Zeilenumbrüche und % der Bemerkung werden als %0D, %0A und %25 geschrieben.
    Public Sub saveWerte()

        Dim inhalt As New System.Text.StringBuilder

        For Each key As String In saveMind.Keys
            inhalt.Append("[" & key & "]" & vbCrLf)
            inhalt.Append("termin=" & saveTermin(key) & vbCrLf)
            ' % is escaped first, because otherwise the % in %0D and %0A would itself turn into
            ' %25. Example: "50%" followed by CRLF is written as 50%25%0D%0A, so each note stays
            ' on one line for ladeWerte.
            inhalt.Append("bemerkung=" & saveBemerkung(key).Replace("%", "%25").Replace(vbCr, "%0D").Replace(vbLf, "%0A") & vbCrLf)
            inhalt.Append("erledigt=" & saveErledigt(key) & vbCrLf)
            inhalt.Append("alarm=" & saveAlarm(key) & vbCrLf)
            inhalt.Append("wiederholung=" & saveWiederholung(key) & vbCrLf)
        Next

        IO.File.WriteAllText("savedaten.ini", inhalt.ToString)

    End Sub

    '#####################################################################################################################################
    '#####################################################################################################################################

    Public Sub ladeWerte(ByVal inhalt As String)

        Dim key As String = ""

        For Each zeile As String In Split(inhalt, vbLf)
            ' Splitting at LF and trimming CR accepts both the CRLF that saveWerte writes and
            ' plain LF.
            zeile = zeile.TrimEnd(ControlChars.Cr)

            If zeile.StartsWith("[") And zeile.EndsWith("]") Then
                key = zeile.Substring(1, zeile.Length - 2)
                saveMind(key) = Now
            ElseIf zeile.IndexOf("=") > 0 And key <> "" Then
                ' Only the first '=' splits the line, so a note like a=b keeps its own '='.
                Dim wert As String = zeile.Substring(zeile.IndexOf("=") + 1)

                Select Case zeile.Substring(0, zeile.IndexOf("="))
                    Case "termin"
                        saveTermin(key) = wert
                    Case "bemerkung"
                        ' Unescaping runs in reverse with %25 last: a saved %250A contains no %0A,
                        ' so it is left alone and then becomes the literal text %0A.
                        saveBemerkung(key) = wert.Replace("%0A", vbLf).Replace("%0D", vbCr).Replace("%25", "%")
                    Case "erledigt"
                        saveErledigt(key) = CBool(wert)
                    Case "alarm"
                        saveAlarm(key) = CBool(wert)
                    Case "wiederholung"
                        saveWiederholung(key) = wert
                End Select
            End If
        Next

    End Sub

End Class
