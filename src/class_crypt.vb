Imports System.Security.Cryptography
Imports System.IO

Public Class class_crypt
    Implements IDisposable


    '###############################################################################################################################################
    '###############################################################################################################################################

    Public Function crypt_decrypt(ByVal check As String, ByVal Wort As String, ByVal check2 As Boolean)

        If check = "crypt" Then
            Return Crypt(Wort)
        ElseIf check = "decrypt" Then
            Return Decrypt(Wort)
        Else
            Return ""
        End If

    End Function

    '###############################################################################################################################################
    '###############################################################################################################################################

    Function Crypt(ByVal str As String) As String

        If str.Length = 0 Then
            Return ""
        End If

        Try
            Dim ret As String = [String].Empty
            Dim aChars As Char() = str.ToCharArray()
            Dim rand As New Random()
            Dim iRand As Integer = rand.[Next](0, 256)


            For Each aChar As Char In aChars
                Dim iChar As Integer = Microsoft.VisualBasic.Asc(aChar)
                ret = ret & Microsoft.VisualBasic.Chr(iChar Xor iRand).ToString() + "\"
            Next

            ret = ret + iRand.ToString()

            Return ret
        Catch
        End Try

        Return ""
    End Function

    Function Decrypt(ByVal str As String) As String
        If str.IndexOf("\") = -1 Or str.Length = 0 Then
            Return ""
        End If

        Try
            Dim ret As String = [String].Empty
            Dim iRand As Integer = Integer.Parse(str.Substring(str.LastIndexOf("\") + 1))
            str = str.Substring(0, str.LastIndexOf("\"))
            ' Jedes verschlüsselte Zeichen steht vor einem "\", auch wenn es selbst ein "\" ist.
            For i As Integer = 0 To str.Length - 1 Step 2
                Dim iChar As Integer = Microsoft.VisualBasic.Asc(str(i))
                Dim c As Char = Microsoft.VisualBasic.Chr(iChar Xor iRand)
                ret += c.ToString()
            Next

            Return ret
        Catch
        End Try

        Return ""
    End Function


    '###############################################################################################################################################
    '###############################################################################################################################################

    Public Property ThisProperty() As Integer
        Get
            CheckIfDisposed()

            Return ThisPropertyValue
        End Get
        Set(ByVal value As Integer)
            CheckIfDisposed()

            ThisPropertyValue = value
        End Set
    End Property

    Private ThisPropertyValue As Integer

    '###############################################################################################################################################
    '###############################################################################################################################################

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Public Sub CheckIfDisposed()

        If disposed Then
            Throw New ObjectDisposedException(Me.GetType().ToString(), "This object has been disposed.")
        End If
    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            If disposing Then
            End If


            MyBase.Finalize()
        End If

        disposed = True
    End Sub

    Private disposed As Boolean = False


    '------------------------------------------------------------------------

    Public Function crypt_decrypt2(ByVal check As String, ByVal Wort As String, ByVal check2 As Boolean)

        If check <> "crypt" And check <> "decrypt" Then
            Return ""
        End If

        Try

            'Kryptographie zur Ver- und Entschlüsselung initialisieren... 
            Dim mobjDESProvider As DESCryptoServiceProvider = DES.Create()

            mobjDESProvider.Key = System.Text.Encoding.Default.GetBytes("KEY_HERE")
            mobjDESProvider.IV = System.Text.Encoding.Default.GetBytes("KEY_HERE")

            'Transformation- bzw. Ver- und Entschlüsselung-Instanz vom DES-Provider mobjDESProvider werden erzeugt... 

            Dim mobjICryptoTransform As ICryptoTransform = mobjDESProvider.CreateEncryptor()

            'Verschlüsselung erfolgt durch CryptoStreamMode.Write und Entschlüsselung durch CryptoStreamMode.Read... 


            'Verschlüsselung : Durch einen eigenen Stream für die verschlüsselte Daten (MemoryStream) wird die Transformation-Instanz an einem 
            'kryptographischen Strom CryptoStream übergeben. Kryptographischer Strom werden dann mit unverschlüsselte Daten im Klartext gefüllt... 

            Dim mobjMemoryStream As New MemoryStream()
            Dim mobjCryptoStream As New CryptoStream(mobjMemoryStream, mobjICryptoTransform, CryptoStreamMode.Write)


            'Falls der String verschlüsselt werden muss... 
            If check = "crypt" Then

                'Die unverschlüsselte Daten können entweder durch einem StreamWriter oder mit der CryptoStream-Methode Write in 
                'den CryptoStream versenden... 

                Dim mobjStreamWriter As New StreamWriter(mobjCryptoStream)
                mobjStreamWriter.WriteLine(Wort)
                mobjStreamWriter.Close()

                'Die verschlüsselte Daten werden dann als Klartext-Daten aus dem Speicherstrom mobjMemoryStreams entnommen... 

                ' Codepage 1252 macht aus jedem Byte genau ein Zeichen und wieder dasselbe Byte.
                Dim cryptstring As String = System.Text.Encoding.GetEncoding(1252).GetString(mobjMemoryStream.ToArray())

                If check2 = True Then
                    mobjStreamWriter = New StreamWriter("webcam_ge.ini")
                    mobjStreamWriter.WriteLine(cryptstring)
                    mobjStreamWriter.Close()
                End If

                mobjMemoryStream = Nothing

                Return cryptstring

            End If

            'Falls der String entschlüsselt werden muss...

            If check = "decrypt" Then

                'Falls der String entschlüsselt werden muss...
                If check2 = True Then
                    Dim objdataReader As New StreamReader("webcam_ge.ini")
                    ' Der Geheimtext kann selbst Zeilenumbrüche enthalten: alles bis auf das Zeilenende von WriteLine lesen.
                    Wort = objdataReader.ReadToEnd
                    Wort = Wort.Remove(Wort.Length - Environment.NewLine.Length)
                    objdataReader.Close()
                End If

                'Im Fall einer Entschlüsselung wird eine Entschlüsselung-Instanz (mobjICryptoTransform) vom DES-Provider "mobjDESProvider" 
                'erzeugt. Verschlüsselte Daten aus einer Datei werden nun in einen Strom MemoryStream eingelesen. Dieser Strom wird in den 
                'kryptographischen Strom CryptoStream eingelesen. Die Entschlüsselung-Transformation-Instanz mobjICryptoTransform wird an 
                'diesem kryptographischen Strom CryptoStream übergeben, wo die Entschlüsselung erfolgt. Die entschlüsselte Daten können aus den 
                'kryptographischen Strom mit z.B. durch einen StreamReader objStreamReader entnommen und als Klartext weiter verarbeitet 
                'werden...

                Dim mobjICryptoTransform2 As  _
                ICryptoTransform = mobjDESProvider.CreateDecryptor()
                mobjMemoryStream = New MemoryStream(System.Text.Encoding.GetEncoding(1252).GetBytes(Wort))

                mobjCryptoStream = New CryptoStream(mobjMemoryStream, mobjICryptoTransform2, CryptoStreamMode.Read)

                Dim mobjStreamReader As New StreamReader(mobjCryptoStream)
                'Klartext aus dem CryptoStream...
                Dim plainstring As String = mobjStreamReader.ReadLine()

                mobjStreamReader.Close()


                mobjMemoryStream = Nothing

                Return plainstring

            End If

        Catch ex As Exception


        End Try

        Return ""

    End Function


    '###############################################################################################################################################
    '###############################################################################################################################################


    Public Function VernamCode(ByVal sOriginal As String, ByVal sPassword As String) As String
        Dim lCountInalt As Long     'Zähler für den Inhalt der Kodierung
        Dim bOriginal As Byte       'Hilfvariable zum:
        Dim bKeyCode As Byte        'Bytecode vlt quasi aus dem Inhalt des Passworts erstellen
        Dim sKeyCode As String      'Funktionsrückgabe vlt aufbereiten
        Dim lZaehlerSchluessel As Long 'Zähler für Schlüssellänge

        'Test ob VerschlüsselungsString und Passwort angegeben wurden!
        If sPassword = "" Or sOriginal = "" Then
            VernamCode = ""         'Keine Verschlüsselung

            'Verschlüsselung kann begonnen werden
        Else
            '------------------------------
            'Codierung durchführen:
            VernamCode = ""         'Funktionsrückgabe säubern
            sKeyCode = ""           'Hilfsvariable säubern
            lZaehlerSchluessel = 1  'Zähler für den Schlüssel = 0...
            '---------------------------------
            'Erst den Schlüssel erstellen:
            '----------------------------
            'Schlüssel solange erweitern, bis Schlüssel größer oder gleich der Länge des zu Verschlüsselnden Textes
            '(Wenn dies erreicht bis die Erweiterung der Verschlüsselung möglich)

            'für jedes Zeichen innerhalb der Nachricht wird...
            For lCountInalt = Len(sPassword) + 1 To Len(sOriginal)
                'Einen Schlüsseltextstring, quasi eine Kette erzeugt
                sPassword = sPassword & Mid$(sPassword, lZaehlerSchluessel, 1)
                'Zähler inkrementieren um aktuelles Zeichen aus Passwort zu lesen...
                lZaehlerSchluessel = lZaehlerSchluessel + 1
                'Wenn Schlüsseltextzähler kleiner der Länge Textzeichen des eingegebenen PWs 
                If lZaehlerSchluessel > Len(sPassword) Then
                    lZaehlerSchluessel = 1
                End If
            Next

            'Anhand des nun im Speicher angelegten vollständigen Schlüsseltextstrings
            'wird nun für jedes Zeichen vom PW ein Shift oder Verschiebungsschlüssel erzeugt
            'und als Kette zusammengefasst
            lZaehlerSchluessel = 1      'Zähler für die Aktuelle Position setzen...
            'für jedes Zeichen innerhalb des Passworts wird nun das ASCII/Dezimalwert ermittelt
            '(wenn A=65, Y=89, Z=90) und von diesem Wert "lZaehlerSchluessel" abgezogen und
            'das Ergebnis an das Ende der "sKeyCode" angehängt
            For lCountInalt = 1 To Len(sPassword)
                'neuen Verschiebungsschlüssel erzeugen
                'durch einzelne hintereinanderhängung mit "&"
                sKeyCode = sKeyCode & Chr(Asc(Mid$(sPassword, lCountInalt, 1)) - lZaehlerSchluessel)
                'Zähler der Veschiebung inkrementieren
                lZaehlerSchluessel = lZaehlerSchluessel + 1
                If lZaehlerSchluessel = 29 Then
                    lZaehlerSchluessel = 1
                End If
            Next

            'Codierung nun vollziehen:
            'für jedes Zeichen des Nachrtichtinhaltes einzeln ausführen und auf funktionsergebnis anfügen...
            For lCountInalt = 1 To Len(sOriginal)
                'Inhalt des Paramterstrings Zeichen für Zeichen einmal durchgehen
                bOriginal = CByte(Asc(Mid$(sOriginal, lCountInalt, 1))) 'Str --> Ascii
                'Keys recyceln um auf die jeweilige Länge zu kommen...
                bKeyCode = CByte(Asc(Mid$(sKeyCode, lCountInalt, 1)))
                If bOriginal = bKeyCode Then
                    VernamCode = VernamCode & Chr(bOriginal)
                Else
                    VernamCode = VernamCode & Chr(bOriginal Xor bKeyCode)
                End If
            Next

        End If

    End Function

    '############################################################################################################################
    '############################################################################################################################

End Class
