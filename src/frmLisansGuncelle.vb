''' <summary>
''' Shows the saved license number and this machine's serial, then checks a typed registration code
''' against both with IsKeyOK. On success the code, serial and license number are saved to the
''' settings that frmMain_Load reads at start-up, and the window closes. MySrn must already be
''' filled by fncSrn.
''' </summary>
Public Class frmLisansGuncelle

    Private Sub frmLisansGuncelle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLisansNo.Text = GetSetting("FormMatik", "Settings", "LicNo", "")
        txtSeriNo.Text = MySrn
        txtKayitKodu.Text = ""
    End Sub

    Private Sub cmdGuncelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGuncelle.Click
        On Error Resume Next
        Dim keyPart() As String = Trim(txtKayitKodu.Text).Split(New Char() {CChar("-"c)})
        Dim Own As New COwnerRegistration
        ' Only the first four dash-separated parts are joined, so A-B-C-D-E checks as ABCD.
        Dim Str As String = keyPart(0) & keyPart(1) & keyPart(2) & keyPart(3)
        If Own.IsKeyOK(Str, Trim(txtLisansNo.Text), MySrn) = True Then
            MsgBox("Doğru kayıt kodu." & vbCrLf & "Lisansınız güncellendi.", vbOKOnly, "Lisanslama")
            ' The code is saved as typed, dashes included, because frmMain_Load splits it on
            ' dashes in the same way.
            SaveSetting("FormMatik", "Settings", "Kyt", txtKayitKodu.Text)
            SaveSetting("FormMatik", "Settings", "Srn", MySrn)
            SaveSetting("FormMatik", "Settings", "LicNo", txtLisansNo.Text)
            Me.Close()
        Else
            MsgBox("Yanlış kayıt kodu.", vbOKOnly, "Lisanslama")
        End If
        Own = Nothing
    End Sub

    Private Sub cmdIptal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIptal.Click
        Me.Close()
    End Sub
End Class
