Imports System.Data.SqlClient

' Programın SQL'i, SQL Server yerine geçen üzerinden.
Public Class VeritabaniTestleri

    ''' <summary>
    ''' Start-up is expected to copy the school kept in the OkulKodu and OkulAdi settings into the
    ''' Okullar table, show it in cmbOkul as "code//name", empty the OkulKodu setting and add the
    ''' listed columns to Alanlar and Formlar.
    ''' </summary>
    <Fact>
    Public Sub Baslangic_GoclerOkullarTablosunuAyarlardakiOkullaKurar()
        Using O As New Ortam
            ' The settings are written before AnaPencere is called, so the window's start-up finds
            ' them.
            SaveSetting("FormMatik", "Rapor", "OkulKodu", "555")
            SaveSetting("FormMatik", "Rapor", "OkulAdi", "Deneme Okulu")
            ' Window work runs inside Ortam.Arayuzde; the table checks that follow run after the
            ' lambda has returned.
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               Assert.Equal("555//Deneme Okulu", F.cmbOkul.Text)
                           End Sub)
            Assert.Equal("Deneme Okulu", O.Sorgula("Select okul_adi from Okullar where okul_kodu='555'").Rows(0)(0))
            ' GetSetting falls back to its "" default when the key is gone, so this passes whether
            ' start-up deleted the setting or blanked it.
            Assert.Equal("", GetSetting("FormMatik", "Rapor", "OkulKodu", ""))
            For Each Sutun As String In {"golge_kaydir", "baslik_font_name", "baslik_font_size", "baslik_font_bold"}
                Assert.True(O.Sorgula("Select * from Alanlar").Columns.Contains(Sutun))
            Next
            Assert.True(O.Sorgula("Select * from Formlar").Columns.Contains("Yukseklik"))
        End Using
    End Sub

    ''' <summary>
    ''' Types a value as a user would: the cell is made current, opened for editing with its text
    ''' selected, given the new text and committed by EndEdit, so the grid's own parsing and change
    ''' events run. The cell must be editable, since EditingControl is Nothing when no edit is in
    ''' progress.
    ''' </summary>
    Private Shared Sub Yaz(ByVal Izgara As DataGridView, ByVal Satir As Integer, ByVal Sutun As String, ByVal Deger As String)
        Izgara.CurrentCell = Izgara.Rows(Satir).Cells(Sutun)
        Izgara.BeginEdit(True)
        Izgara.EditingControl.Text = Deger
        Izgara.EndEdit()
    End Sub

    <Fact>
    Public Sub Kaydet_IzgaradaDegisenVeEklenenOgrencilerVeritabaninaGider()
        Using O As New Ortam
            O.OrnekVeri()
            ' SonOkulKodu 200 makes the window open on school 200; the final query expects every
            ' saved row to carry okul_kodu 200.
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "200")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' Row 0 keeps number 11 and row 1 becomes number 13, as the final
                               ' query expects.
                               Yaz(F.dgvOgrenci, 0, "adisoyadi", "Ali Can Demir")
                               Yaz(F.dgvOgrenci, 1, "no", "13")
                               ' Yeni: a row of the school shown, with its number cell current, typed in like the others.
                               F.Yeni.PerformClick()
                               ' The new row's index is read from the current cell, which Yeni
                               ' leaves on that row's "no" column.
                               Dim Yeni As Integer = F.dgvOgrenci.CurrentCell.RowIndex
                               Assert.Equal("no", F.dgvOgrenci.CurrentCell.OwningColumn.Name)
                               Yaz(F.dgvOgrenci, Yeni, "no", "14")
                               Yaz(F.dgvOgrenci, Yeni, "adisoyadi", "Yeni Öğrenci")
                               Yaz(F.dgvOgrenci, Yeni, "sinif", "5")
                               Yaz(F.dgvOgrenci, Yeni, "sube", "C")
                               F.Ekle.PerformClick()
                               ' Switching to school 100 and back makes the grid show school 200
                               ' again, and the Contains check expects the added student among its
                               ' rows.
                               F.cmbOkul.SelectedItem = "100//Atatürk Lisesi"
                               F.cmbOkul.SelectedItem = "200//Cumhuriyet Ortaokulu"
                               Assert.Contains("Yeni Öğrenci", F.dgvOgrenci.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("adisoyadi").Value)))
                               ' A save that the database refuses (here a number already taken) is reported.
                               O.Calistir("Create unique index OkulNo on Ogrenciler (okul_kodu, no)")
                               ' With the unique index on (okul_kodu, no), a second number 14 in
                               ' school 200 cannot be inserted, so this Ekle fails.
                               F.Yeni.PerformClick()
                               Yaz(F.dgvOgrenci, F.dgvOgrenci.CurrentCell.RowIndex, "no", "14")
                               ' The "OK" answer for the error box is queued before the click;
                               ' Mesajlar.Single needs exactly one message to have been shown.
                               Ortam.Yanitla("OK")
                               F.Ekle.PerformClick()
                               Assert.StartsWith("Kayıt sırasında bir hata oluştu.", Ortam.Mesajlar.Single)
                           End Sub)
            ' Only three rows above number 10 remain, because the refused second 14 left nothing
            ' behind; each row is joined as "no name school".
            Assert.Equal({"11 Ali Can Demir 200", "13 Ayten Er 200", "14 Yeni Öğrenci 200"}, O.Sorgula("Select no, adisoyadi, okul_kodu from Ogrenciler where no > 10 order by no").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & r(2)).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub HataliKomut_ProgramaSqlExceptionOlarakUlasir()
        Using O As New Ortam
            O.Baglan()
            Module1.Baglanti.Open()
            ' The table Yok does not exist, so the command fails on the server.
            Dim Hata As SqlException = Assert.Throws(Of SqlException)(Sub() Call New SqlCommand("Alter table Yok add x int null", Module1.Baglanti).ExecuteNonQuery())
            Assert.Contains("Yok", Hata.Message)
            ' The failure leaves the shared connection open.
            Assert.Equal(ConnectionState.Open, Module1.Baglanti.State)
        End Using
    End Sub

End Class
