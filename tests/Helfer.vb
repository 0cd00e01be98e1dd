Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Jeder Test läuft auf einem eigenen UI-Thread, also mit einer eigenen Standardinstanz von Form1
' (My.Forms führt sie je Thread), in einem eigenen Arbeitsverzeichnis für savedaten.ini.
Module Helfer

    ''' <summary>
    ''' Collects the text of each MessageBox that Antworte answers; Starte clears it before every
    ''' test.
    ''' </summary>
    Public Meldungen As New List(Of String)

    Sub NeuerOrdner()
        ' A fresh random folder under the temp path becomes the working directory, so every
        ' relative access to savedaten.ini lands there.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    End Sub

    ' Ohne Netz wartet jede Testabfrage von class_checkip auf die Namensauflösung; über einen
    ' geschlossenen Port dieses Rechners als Proxy scheitert sie sofort: kein Server erreichbar.
    Function OhneServer() As Net.WebProxy
        ' Port 0 lets the system pick a free port. Stopping the listener at once leaves nothing
        ' listening there, so any connection through this proxy is refused.
        Dim frei As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        frei.Start()
        Dim port As Integer = CType(frei.LocalEndpoint, Net.IPEndPoint).Port
        frei.Stop()
        Return New Net.WebProxy("http://127.0.0.1:" & port)
    End Function

    Sub Starte(ini As String, test As Action(Of Form1))
        ' The proxy is set and the ini file written before Form1 exists, so the form's start-up
        ' already uses both.
        Net.WebRequest.DefaultWebProxy = OhneServer()
        NeuerOrdner()
        If ini IsNot Nothing Then IO.File.WriteAllText("savedaten.ini", ini)
        Meldungen.Clear()
        Dim fehler As Exception = Nothing
        ' Form1's default instance is created on this thread. An exception is kept and rethrown
        ' after Join through ExceptionDispatchInfo, which keeps its stack trace.
        Dim ui As New Threading.Thread(Sub()
                                           Dim f As Form1 = Global.WindowsApplication1.My.MyProject.Forms.Form1
                                           Try
                                               f.Show()
                                               Pumpe(300)
                                               test(f)
                                           Catch ex As Exception
                                               fehler = ex
                                           Finally
                                               f.Dispose()
                                           End Try
                                       End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        IO.Directory.Delete(Environment.CurrentDirectory, True)
        If fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fehler).Throw()
    End Sub

    Sub Pumpe(ms As Integer)
        Dim bis As Date = Now.AddMilliseconds(ms)
        Do While Now < bis
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Sub WarteBis(bedingung As Func(Of Boolean), Optional ms As Integer = 5000)
        Dim bis As Date = Now.AddMilliseconds(ms)
        Do Until bedingung()
            Assert.True(Now < bis, "Zeit abgelaufen")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Beantwortet die nächste MessageBox mit dem Knopf dieser Aufschrift und merkt sich ihren Text.
    Sub Antworte(knopf As String)
        ' Must be called before the action that opens the box. The box is modal and blocks that
        ' call, but this Forms timer still ticks every 50 ms inside the box's message loop.
        Dim uhr As New Timer With {.Interval = 50}
        AddHandler uhr.Tick, Sub()
                                 For Each box As Form In Application.OpenForms
                                     If box.GetType().Name = "MessageBoxForm" Then
                                         uhr.Stop()
                                         ' The private field msgbox_text is read by reflection,
                                         ' and then the first control whose Text equals knopf is
                                         ' clicked.
                                         Meldungen.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                         CType(box.Controls.Cast(Of Control)().First(Function(c) c.Text = knopf), Button).PerformClick()
                                         Return
                                     End If
                                 Next
                             End Sub
        uhr.Start()
    End Sub

    Sub Klick(steuerelement As Control)
        ' Raises Click through the protected OnClick; CheckBox and ContextMenuStrip have no public
        ' PerformClick.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(steuerelement, {EventArgs.Empty})
    End Sub

    Sub ZellKlick(f As Form1, spalte As Integer, zeile As Integer)
        ' Raises CellClick for cell (spalte, zeile). The tests use column 3 for done, 4 for alarm,
        ' 6 for edit and 7 for delete.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.DataGridView1, {New DataGridViewCellEventArgs(spalte, zeile)})
    End Sub

    ' Ein Abschnitt von savedaten.ini; der Schlüssel ist der Zeitstempel des Termins.
    Function Eintrag(termin As Date, bemerkung As String, Optional erledigt As Boolean = False, Optional alarm As Boolean = False, Optional wiederholung As String = "---------") As String
        ' The key is the minute timestamp plus 00000 for seconds and milliseconds. Booleans are
        ' written as True/False, the text ladeWerte reads with CBool.
        Return "[" & termin.ToString("yyyyMMddHHmm") & "00000]" & vbCrLf & "termin=" & termin.ToString("dd.MM.yyyy HH:mm") & vbCrLf &
               "bemerkung=" & bemerkung & vbCrLf & "erledigt=" & erledigt & vbCrLf & "alarm=" & alarm & vbCrLf & "wiederholung=" & wiederholung & vbCrLf
    End Function

    Function Datei() As String
        Return IO.File.ReadAllText("savedaten.ini")
    End Function

End Module
