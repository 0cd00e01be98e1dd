Option Explicit On

Imports System.Net

Public Class class_checkip
    Implements IDisposable

    Public myWebClient As New WebClient
    Private meineip As String
    Public tageBisher As String
    Private ThisPropertyValue As Integer

    Sub checkip()
        Dim address As String
        Dim STR As String = ""
        Dim i As Integer
        Dim meinArray() As String
        Try
            Dim pa As New class_physical_addres
            Try
                address = pa.getAddress
            Finally
                If Not pa Is Nothing Then
                    DirectCast(pa, IDisposable).Dispose()
                End If
            End Try

            Dim rawData As Object = myWebClient.DownloadData("http://www.remindhost.example/remind/php/incom_user.php" & "?mac=" & address)
            For i = 0 To rawData.length - 1
                STR &= Chr(rawData(i))
            Next
            meinArray = STR.Split("|"c)
            meineip = meinArray(0)
            tageBisher = meinArray(1)
            Form1.Label11.Text = tageBisher

            If CDbl(tageBisher) < 0 Then
                Form1.timer_ip.Enabled = False
                Form1.timer_remind.Enabled = False
                MsgBox("Sie haben das Programm jetzt " & (33 - CDbl(tageBisher)).ToString & " Tage getestet." & vbNewLine _
                       & "33 Tage ist der Testzeitraum. Bitte senden Sie " & vbNewLine & _
                       "an remind@remindhost.example eine Email, dann können " & vbNewLine & _
                       "wir Sie als Nutzer eingetragen werden.")

                End
            End If
            myWebClient.Dispose()
            myWebClient = Nothing
        Catch ex As Exception
        End Try
    End Sub


    Public Property ThisProperty() As Integer
        ' Use the Get accessor to define action for property value access.
        Get
            CheckIfDisposed()
            Return Me.ThisPropertyValue
        End Get
        ' Use the Set accessor to define action for property value assignments.
        Set(ByVal Value As Integer)
            CheckIfDisposed()
            Me.ThisPropertyValue = Value
        End Set
    End Property

#Region "IDisposable Support"

    'Flag zum Erkennen von überflüssigen Aufrufen.
    Private disposed As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub CheckIfDisposed()
        If Me.disposed Then
            Throw New ObjectDisposedException(Me.GetType().ToString, "This object has been disposed.")
        End If
    End Sub

    ' DIESER Code wird von Visual Basic hinzugefügt, um das Dispose()-Muster richtig zu implementieren.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then

            If disposing Then
                ' WEITERE BEREINIGUNGSAUFGABEN, die hier ausgeführt werden, wenn das Objekt nicht mehr verwendet wird:
                ' Dispose()-Aufrufe alle weiteren Objekte weiter, mit denen diese Instanz verwaltet wird.
            End If

            ' Weitere UNVERWALTETE Ressourcen, die von dieser Instanz verwaltet werden, 
            ' werden HIER freigegeben, als Beispiel Dateihandles, Verbindungen usw.
            MyBase.Finalize()
        End If
        Me.disposed = True
    End Sub


#End Region

End Class
