''' <summary>
''' Lets the user enter and check a registration key through COwnerRegistration.IsKeyOK, using the
''' owner text, the key and MySrn. On load it shows any stored key that still validates, and a valid
''' new key is saved to the FormMatik settings.
''' </summary>
Public Class frmKyt

  Private Sub frmKyt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    ' Re-enables the main form on every close, whether or not a key was accepted.
    frmMain.Enabled = True
  End Sub

  Private Sub frmKyt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    On Error Resume Next
    txtOwnerApp.Text = MySrn
    Dim Own As New COwnerRegistration
    Dim sKt As String = GetSetting("FormMatik", "Settings", "Kyt", "")
    Dim sLic As String = GetSetting("FormMatik", "Settings", "LicNo", "")
    ' Dashes are removed first, matching the joined form cmdKayit passes to IsKeyOK.
    If Own.IsKeyOK(Replace(sKt, "-", ""), sLic, MySrn) = True Then
      txtOwner.Text = sLic
      txtKayitKodu.Text = sKt
      GroupBox1.Text = "Lisans Bilgileri (Kayıtlı Kullanıcı)"
    End If
  End Sub

  Private Sub cmdKayit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKayit.Click
    On Error Resume Next
    Dim keyPart() As String = Trim(txtKayitKodu.Text).Split(New Char() {CChar("-"c)})
    Dim Own As COwnerRegistration
    ' Joins the first four dash-separated parts, so "AB-CD-EF-GH" becomes "ABCDEFGH"; any further
    ' parts are ignored.
    Dim Str As String = keyPart(0) & keyPart(1) & keyPart(2) & keyPart(3)
    Own = New COwnerRegistration
    With Own
      If .IsKeyOK(Str, Trim(txtOwner.Text).ToString, Trim(txtOwnerApp.Text).ToString) = True Then
        MsgBox("Doğru kayıt kodu." & vbCrLf & "Programı tam sürüm olarak kullanmaya devam edebilirsiniz.", vbOKOnly, "Lisanslama")
        ' Stored as typed, with dashes, which the load step strips again.
        SaveSetting("FormMatik", "Settings", "Kyt", txtKayitKodu.Text)
        SaveSetting("FormMatik", "Settings", "Srn", txtOwnerApp.Text)
        SaveSetting("FormMatik", "Settings", "LicNo", txtOwner.Text)
        Own = Nothing
        Me.Close()
      Else
        MsgBox("Yanlış kayıt kodu.", vbOKOnly, "Lisanslama")
      End If
    End With
    Own = Nothing
  End Sub

  Private Sub cmdLisansGuncelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLisansGuncelle.Click
    ' Shown modally with this form as its owner.
    frmLisansGuncelle.ShowDialog(Me)
  End Sub
End Class
