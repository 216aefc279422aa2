Public Class frmMenu

    ''' <summary>A sorok száma</summary>
    Public SorDb As Byte
    ''' <summary>Az oszlopok száma</summary>
    Public OszlopDb As Byte
    ''' <summary>Számozzon-e?</summary>
    Public Szamozas As Boolean
    ''' <summary>A kép</summary>
    Public Kep As Image
    ''' <summary>A kép fájlneve</summary>
    Public KepFajlNev As String

    Private Sub btnTallozas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTallozas.Click
        'Ha OK-t nyom
        If ofdKepValasztas.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Kimenti a fájlnevet
            KepFajlNev = ofdKepValasztas.FileName
            ' Any load failure, whatever its cause, is reported as "not a picture".
            Try
                'Betölti a képet
                If Kep IsNot Nothing Then Kep.Dispose()
                Kep = Image.FromFile(KepFajlNev)
                'Megnézi, hogy jó méretű-e
                If Kep.Height < 160 Or Kep.Width < 160 Or Kep.Height > 840 Or Kep.Width > 840 Then
                    ' Both sides must be 160–840 inclusive, so a 160*840 picture passes and
                    ' 159*500 does not.
                    MessageBox.Show("Ez a kép " & Kep.Width & "*" & Kep.Height & " méretű. Mindkét méretnek 160 és 840 közé kell esnie!", "Rossz méretű kép", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' The rejected image is released, so only KepFajlNev tells whether a valid
                    ' picture is chosen.
                    Kep.Dispose()
                    KepFajlNev = "-"
                    lblKep.Text = "Kép: nincs kiválasztva"
                Else
                    'Ha jó méretű, akkor kiírja okosan! :)
                    lblKep.Text = "Kép: " & KepFajlNev.Split("/")(KepFajlNev.Split("/").Count - 1).Split("\")(KepFajlNev.Split("\").Count - 1)
                End If
            Catch ex As Exception
                'Ha kép betöltése közben hiba történt, akkor nem kép.
                KepFajlNev = "-"
                MessageBox.Show("A kiválasztott fájl nem kép!", "Rossz fájl", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lblKep.Text = "Kép: nincs kiválasztva"
            End Try
        End If
    End Sub

    Private Sub btnKezdes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKezdes.Click
        'Ha nincsen kép, elmondja
        If KepFajlNev = "-" Then
            MessageBox.Show("Nincsen kiválasztva a kép!", "Hiányzó kép", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            'Ha jó a kép, a megadott értékek kimenése
            SorDb = nudSorDb.Value
            ' The control limits Value to 3–5, so the Decimal fits in a Byte.
            OszlopDb = nudOszlopDb.Value
            Szamozas = chkSzamozas.Checked
            'A menu elrejtése és a játék megjelenítése
            Me.Hide()
            frmTiliToli.Show()
        End If
    End Sub

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' "-" marks that no usable picture is chosen yet; Start checks for exactly this value.
        KepFajlNev = "-"
    End Sub
End Class
