Imports System.IO

' Optik Formlar sekmesi: formlar, ızgaradaki alanlar, kaydetme, renk, yazdırma.
Public Class OptikFormTestleri

    ' Ekle ile A4 bir form açar.
    Private Shared Sub FormEkle(ByVal F As frmMain, ByVal ParamArray Yanitlar() As String)
        ' TabPage2 holds the optical forms, so it is selected before Ekle.
        F.TabControl1.SelectedTab = F.TabPage2
        ' Answers are queued before the click because each prompt is modal; "Sınav A4|OK" then
        ' "A4|OK" give the name and the size, and a further answer is needed when a question
        ' follows, as "Yes" does for A5.
        Ortam.Yanitla(Yanitlar)
        F.cmdFormEkle.PerformClick()
    End Sub

    ' (satır, sütun) karesinin ortasına tıklar; orada "satır x sütun" yazısı varsa ona.
    Private Shared Sub KareyeTikla(ByVal F As frmMain, ByVal Satir As Integer, ByVal Sutun As Integer)
        ' sbKareBul leaves the square's corner in SonKareX and SonKareY; the click point is 5
        ' pixels inside it.
        sbKareBul(Satir, Sutun)
        Dim Nokta As New Point(SonKareX + 5, SonKareY + 5)
        Dim Hedef As Control = F.picSecim
        ' The size label lies over picSecim; where it covers the point, the click goes to the
        ' label, with the point moved into the label's own coordinates.
        If F.lblSatirSutun.Visible AndAlso F.lblSatirSutun.Bounds.Contains(Nokta) Then
            Hedef = F.lblSatirSutun
            Nokta.Offset(-F.lblSatirSutun.Left, -F.lblSatirSutun.Top)
        End If
        ' OnClick gets a MouseEventArgs so the handler receives the click position.
        OgrencilerTestleri.Cagir(Hedef, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, Nokta.X, Nokta.Y, 0))
    End Sub

    ''' <summary>
    ''' Marks two corner squares and makes a field from them with Button1.
    ''' </summary>
    Private Shared Sub AlanYap(ByVal F As frmMain, ByVal S1 As Integer, ByVal C1 As Integer, ByVal S2 As Integer, ByVal C2 As Integer)
        KareyeTikla(F, S1, C1)
        KareyeTikla(F, S2, C2)
        F.Button1.PerformClick()
    End Sub

    Private Shared Function Alanlar(ByVal F As frmMain) As String()
        ' Each field as "no:first row,first column,rows x columns:title", for example
        ' "1:2,3,3x4:".
        Return F.dgvAlanlar.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("AlanNo").Value & ":" & r.Cells("IlkSatir").Value & "," & r.Cells("IlkSutun").Value & "," & r.Cells("SatirSayisi").Value & "x" & r.Cells("SutunSayisi").Value & ":" & r.Cells("Baslik").Value)).ToArray
    End Function

    <Fact>
    Public Sub Ekle_A4VeYatayA5FormlarIzgarasiylaAcilir()
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormEkle(F, "Sınav A4|OK", "A4|OK")
                               Assert.Equal("Sınav A4", F.cmbFormAdi.Text)
                               ' The A4 page image is 827 by 1169 pixels, and the grid image must
                               ' match it.
                               Assert.Equal(New Size(827, 1169), F.picForm.Image.Size)
                               Assert.Equal(F.picForm.Image.Size, F.picIzgara.Image.Size)
                               ' MyKareTable has one row per square of the grid.
                               Assert.Equal(MyKareSatirSayisi * MyKareSutunSayisi, MyKareTable.Rows.Count)
                               ' "Yes" answers the orientation question; the landscape A5 page is
                               ' 827 wide and 585 high.
                               FormEkle(F, "Sınav A5|OK", "A5|OK", "Yes")
                               Assert.Equal(New Size(827, 585), F.picForm.Image.Size)
                               Assert.Equal(2, F.cmbFormAdi.Items.Count)
                           End Sub)
            ' Formlar keeps one row per form; boyut and yatay read back as "A4 Hayir" and "A5
            ' Evet".
            Assert.Equal({"A4 Hayir", "A5 Evet"}, O.Sorgula("Select boyut, yatay from Formlar order by Id").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub IkiTiklamaVeButton1_SecilenKareleriKaplayanAlanYapar()
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormEkle(F, "Alanlı|OK", "A4|OK")
                               ' Corners may come in any order: (4,6) then (2,3) give rows 2 to 4
                               ' and columns 3 to 6, which the label shows as "3x4".
                               KareyeTikla(F, 4, 6)
                               KareyeTikla(F, 2, 3)
                               Assert.True(F.Button1.Visible)
                               Assert.Equal("3x4", F.lblSatirSutun.Text)
                               F.Button1.PerformClick()
                               ' Field 1 starts at row 2, column 3, spans 3 by 4 and has no title
                               ' yet.
                               Assert.Equal({"1:2,3,3x4:"}, Alanlar(F))
                               Assert.Equal("Hayir", F.dgvAlanlar.Rows(0).Cells("SatirdanOku").Value)
                               Assert.Equal("Arial", F.dgvAlanlar.Rows(0).Cells("BaslikFontName").Value)
                               ' The field's mark covers the squares that the grid drew for it, and no other.
                               Dim Isaret As Bitmap = F.picAlan.Image
                               ' The centre of every square is tested: only the twelve inside rows
                               ' 2–4 and columns 3–6 may have a non-transparent pixel on the mark
                               ' image.
                               For Each Kare As DataRow In MyKareTable.Rows
                                   Dim Icinde As Boolean = Kare("SatirNo") >= 2 And Kare("SatirNo") <= 4 And Kare("SutunNo") >= 3 And Kare("SutunNo") <= 6
                                   Dim Renk As Color = Isaret.GetPixel(Kare("X") + Kare("W") / 2, Kare("Y") + Kare("H") / 2)
                                   Assert.True(Icinde = (Renk.A > 0), "kare " & Kare("SatirNo") & "," & Kare("SutunNo"))
                               Next
                               ' Button1 is hidden again once the field exists.
                               Assert.False(F.Button1.Visible)
                           End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AlanDuzenleTasiVeSil()
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormEkle(F, "Düzen|OK", "A4|OK")
                               ' Field 1 covers rows 1–2 and columns 1–2; field 2 is the single
                               ' square 5,5.
                               AlanYap(F, 1, 1, 2, 2)
                               AlanYap(F, 5, 5, 5, 5)
                               ' cmdAlanDuzenle puts the current cell, the title of field 1, into
                               ' edit mode, and EndEdit commits the text.
                               F.dgvAlanlar.CurrentCell = F.dgvAlanlar.Rows(0).Cells("Baslik")
                               F.cmdAlanDuzenle.PerformClick()
                               Assert.True(F.dgvAlanlar.IsCurrentCellInEditMode)
                               F.dgvAlanlar.EditingControl.Text = "Numara"
                               F.dgvAlanlar.EndEdit()
                               ' Moving up from row 1 keeps the field at row 1, while moving right
                               ' takes column 1 to 2, giving "1:1,2,2x2:Numara".
                               F.cmdYukariTasi2.PerformClick()
                               F.cmdSagaTasi2.PerformClick()
                               Assert.Equal("1:1,2,2x2:Numara", Alanlar(F)(0))
                               ' Deleting the selected first field leaves the 5,5 field,
                               ' renumbered 1.
                               F.dgvAlanlar.ClearSelection()
                               F.dgvAlanlar.Rows(0).Selected = True
                               F.cmdAlanSil.PerformClick()
                               Assert.Equal({"1:5,5,1x1:"}, Alanlar(F))
                           End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub KaydetFarkliKaydetVeSil()
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormEkle(F, "Asıl|OK", "A4|OK")
                               ' Rows 3–4 and columns 3–7 give a 2 by 5 field.
                               AlanYap(F, 3, 3, 4, 7)
                               ' PerformButtonClick fires the split button's own action, not its
                               ' drop-down.
                               F.cmdFormKaydet.PerformButtonClick()
                               Ortam.Yanitla("Kopya|OK")
                               ' Save As asks for a name and makes the copy the current form.
                               F.mnuFormFarkliKaydet.PerformClick()
                               Assert.Equal("Kopya", F.cmbFormAdi.Text)
                           End Sub)
            ' Each of the two forms stores its one field.
            Assert.Equal(2, O.Sorgula("Select * from Alanlar").Rows.Count)
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               F.TabControl1.SelectedTab = F.TabPage2
                               ' Selecting Asıl loads its field from the database in the new
                               ' window.
                               F.cmbFormAdi.SelectedItem = "Asıl"
                               Assert.Equal({"1:3,3,2x5:"}, Alanlar(F))
                               Ortam.Yanitla("Yes")
                               ' After "Yes" the form is gone from the list and, as checked below,
                               ' from Formlar and Alanlar with its field.
                               F.cmdFormSil.PerformClick()
                               Assert.Equal({"Kopya"}, F.cmbFormAdi.Items.Cast(Of String).ToArray)
                           End Sub)
            Assert.Equal(1, O.Sorgula("Select * from Alanlar").Rows.Count)
            Assert.Equal(1, O.Sorgula("Select * from Formlar").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Kaydet_VeritabaniReddederseFormunAlanlariKalir()
        Using O As New Ortam
            ' The database refuses two fields of one form with the same name.
            O.Calistir("Create unique index AlanAdi on Alanlar (form_id, alan_adi)")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormEkle(F, "Asıl|OK", "A4|OK")
                               ' Both fields start with empty names; the second is then named
                               ' Numara, so the first save is accepted.
                               AlanYap(F, 3, 3, 4, 7)
                               AlanYap(F, 8, 3, 9, 7)
                               F.dgvAlanlar.Rows(1).Cells("AlanAdi").Value = "Numara"
                               F.cmdFormKaydet.PerformButtonClick()
                               F.dgvAlanlar.CurrentCell = F.dgvAlanlar.Rows(0).Cells("AlanAdi")
                               F.cmdAlanDuzenle.PerformClick()
                               ' Giving the first field the same name breaks the unique index on
                               ' the next save, whose error message is answered with OK.
                               F.dgvAlanlar.EditingControl.Text = "Numara"
                               F.dgvAlanlar.EndEdit()
                               Ortam.Yanitla("OK")
                               F.cmdFormKaydet.PerformButtonClick()
                               ' Exactly one message was answered, and it is the save error.
                               Assert.StartsWith("Kayıt sırasında bir hata oluştu.", Ortam.Mesajlar.Single)
                           End Sub)
            ' The table still holds the fields as the first save wrote them, "" and "Numara", in
            ' field-number order.
            Assert.Equal({"", "Numara"}, O.Sorgula("Select alan_adi from Alanlar order by alan_no").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub SekmedenCikinca_KaydetmeyiSorar()
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               F.TabControl1.SelectedTab = F.TabPage2
                               FormEkle(F, "Sorulan|OK", "A4|OK")
                               AlanYap(F, 2, 2, 3, 3)
                               ' Asked once per leave, with the focus inside the tab (Mono raises Leave twice).
                               Ortam.Yanitla("Yes", "No", "No", "No")
                               ' Twice the tab is entered, the focus put in its grid and another
                               ' tab chosen, which raises the leave.
                               For Ayrilis As Integer = 1 To 2
                                   F.TabControl1.SelectedTab = F.TabPage2
                                   F.dgvAlanlar.Focus()
                                   F.TabControl1.SelectedTab = F.Ogrenciler
                                   ' About half a second of message pumping lets the queued
                                   ' answers run before the next round.
                                   For i As Integer = 1 To 5
                                       Application.DoEvents()
                                       Threading.Thread.Sleep(100)
                                   Next
                               Next
                           End Sub)
            ' The "Yes" stored the one field; two answered messages mean one question for each
            ' leave, and the last two queued answers are never used.
            Assert.Equal(1, O.Sorgula("Select * from Alanlar").Rows.Count)
            Assert.Equal(2, Ortam.Mesajlar.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RenkVeFormAdiYaz_SonrakiAcilistaKalir()
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               F.cmbFormRenk.SelectedItem = "Mavi"
                               F.mnuFormAdi.Checked = False
                               F.Close()
                               F.Dispose()
                               ' Reload reads the settings back from storage, so the new window
                               ' sees what was stored.
                               Global.FormMatik.My.MySettings.Default.Reload()
                               F = O.AnaPencere()
                               Assert.Equal("Mavi", F.cmbFormRenk.Text)
                               ' Mavi sets both the drawing colour and the PDF colour to
                               ' DodgerBlue.
                               Assert.Equal(Color.DodgerBlue, MyRenk)
                               Assert.Equal(PdfSharp.Drawing.XColors.DodgerBlue, MyXRenk)
                               Assert.False(F.mnuFormAdi.Checked)
                               ' The option is turned back on, since the value just checked stays
                               ' stored for later openings.
                               F.mnuFormAdi.Checked = True
                           End Sub)
        End Using
    End Sub

End Class
