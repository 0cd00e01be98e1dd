Public Class CryptTests

    <Fact>
    Public Sub Crypt_und_Decrypt_mit_Rueckstrich_im_Geheimtext()
        Using c As New class_crypt
            Assert.Equal("Termin 15.12.2026", c.crypt_decrypt("decrypt", c.crypt_decrypt("crypt", "Termin 15.12.2026", False), False))
            ' "a\b" mit dem Zufallswert 0: das "\" des Textes steht verschlüsselt vor dem Trennzeichen.
            Assert.Equal("a\b", c.crypt_decrypt("decrypt", "a\\\b\0", False))
        End Using
    End Sub

    <Fact>
    Public Sub Crypt2_entschluesselt_auch_aus_der_Datei()
        NeuerOrdner()
        Using c As New class_crypt
            ' Der Geheimtext von "Termin 6" enthält das Byte 0A (Zeilenvorschub).
            For Each klartext In {"Hallo Welt", "Termin 6"}
                Assert.Equal(klartext, c.crypt_decrypt2("decrypt", c.crypt_decrypt2("crypt", klartext, False), False))
                c.crypt_decrypt2("crypt", klartext, True)
                Assert.Equal(klartext, c.crypt_decrypt2("decrypt", "", True))
            Next
        End Using
    End Sub

End Class
