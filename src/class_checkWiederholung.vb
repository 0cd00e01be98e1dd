''' <summary>
''' Works out whether the entry at Form1.saveEdit needs a follow-up appointment and, if it does,
''' records one in Form1.merkeAlle. merkeFolgetermin first asks checkW, then reads the entry's
''' repetition value through Form1.cMind.saveWiederholung. For "täglich", "monatlich" or "jährlich"
''' it asks class_copy_zeile for the next key and colour. checkW compares that same repetition value
''' with the form's radio buttons and ComboBox2. Both methods rely on shared state on Form1.
''' </summary>
Public Class class_checkWiederholung
    Implements IDisposable

    Sub merkeFolgetermin()
        Dim merke As Boolean = False

        Dim wert1 As New class_objekt("", Color.White, 0)
        Using wert2 As New class_checkWiederholung()
            ' checkW is used only as a gate here; a False result means no follow-up is added at
            ' all.
            merke = wert2.checkW(Form1.saveEdit)
            MsgBox(merke.ToString)
        End Using
        ' The follow-up needs both a True gate and a repetition value other than
        ' Form1.leerZeichen. Any value other than the three recognised strings falls through and
        ' adds nothing.
        If merke And Form1.cMind.saveWiederholung(Form1.aktWerte(Form1.saveEdit)) <> Form1.leerZeichen Then
            If Form1.cMind.saveWiederholung(Form1.aktWerte(Form1.saveEdit)) = "täglich" Then

                Using wert As New class_copy_zeile()
                    wert1 = wert.getTaeglich(Form1.aktWerte(Form1.saveEdit))
                    ' An empty key from the getter means no follow-up was produced, so nothing is
                    ' added.
                    If wert1.key <> "" Then
                        Form1.merkeAlle.Add(wert1.key, wert1.farbe)
                    End If
                End Using
            Else
                If Form1.cMind.saveWiederholung(Form1.aktWerte(Form1.saveEdit)) = "monatlich" Then
                    Using wert As New class_copy_zeile()
                        wert1 = wert.getMonatlich(Form1.aktWerte(Form1.saveEdit))
                        If wert1.key <> "" Then
                            Form1.merkeAlle.Add(wert1.key, wert1.farbe)
                        End If
                    End Using

                Else
                    If Form1.cMind.saveWiederholung(Form1.aktWerte(Form1.saveEdit)) = "jährlich" Then
                        Using wert As New class_copy_zeile()
                            wert1 = wert.getJaerlich(Form1.aktWerte(Form1.saveEdit))
                            If wert1.key <> "" Then
                                Form1.merkeAlle.Add(wert1.key, wert1.farbe)
                            End If
                        End Using

                    End If
                End If
            End If
        Else
        End If

    End Sub
#Region "IDisposable Support"

    Public Function checkW(ByVal rowsOld As Object) As Boolean

        ' With no repetition set and RadioButton1 checked, the answer is False.
        If Form1.cMind.saveWiederholung(Form1.aktWerte(rowsOld)) = Form1.leerZeichen And Form1.RadioButton1.Checked = True Then
            Return False
        End If
        ' With repetition "monatlich", RadioButton2 checked and ComboBox2.Text "monatlich", the
        ' answer is False. If ComboBox2.Text is "täglich" instead, it returns True.
        If Form1.cMind.saveWiederholung(Form1.aktWerte(rowsOld)) <> Form1.leerZeichen And Form1.RadioButton2.Checked = True And Form1.cMind.saveWiederholung(Form1.aktWerte(rowsOld)) = Form1.ComboBox2.Text Then
            Return False
        Else
            Return True
        End If
    End Function

    'Flag zum Erkennen von überflüssigen Aufrufen.
    Private disposedValue As Boolean = False        ' So ermitteln Sie überflüssige Aufrufe

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' The flag is set on every call, so later Dispose calls do nothing more.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Diese Codezeile wird von Visual Basic hinzugefügt, um die Disposable-Musterimplementierung richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Geben Sie nicht verwalteten Code in der Dispose(ByVal disposing As Boolean)-Überladung weiter oben ein.
        Dispose(True)
        ' The object needs no finalizer pass once it has been disposed explicitly.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
