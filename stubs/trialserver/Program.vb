' Stand-in for the trial server that class_checkip asks (no network here). It listens on
' 127.0.0.1 only and, like every stand-in for a licence server, always refuses: each check
' "...incom_user.php?mac=ADDRESS" is answered "ADDRESS|-1", days below zero, and the address
' asked for is logged. The program reaches it through http_proxy=http://127.0.0.1:PORT.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module Program

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8377)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Testserver-Ersatz auf 127.0.0.1:" & port)

        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim anfrage As String = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop

                Dim mac As String = ""
                If anfrage IsNot Nothing AndAlso anfrage.IndexOf("mac=") > -1 Then
                    mac = anfrage.Substring(anfrage.IndexOf("mac=") + 4).Split(" "c, "&"c)(0)
                End If
                Console.WriteLine("Anfrage: " & anfrage & " -> MAC " & mac)

                Dim antwort As Byte() = Text.Encoding.ASCII.GetBytes(
                    "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & mac & "|-1")
                stream.Write(antwort, 0, antwort.Length)
            End Using
        Loop
    End Sub

End Module
