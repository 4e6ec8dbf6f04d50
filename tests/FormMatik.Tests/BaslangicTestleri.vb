Imports System.Data.SqlClient

Public Class BaslangicTestleri

    <Fact>
    Public Sub AnaPencere_SeciliOkulunOgrencileriyleAcilir()
        Using O As New Ortam
            O.OrnekVeri()
            ' Saving "100" as the last school code before the main window is built makes the
            ' window open with that school selected, which every assertion below depends on.
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "100")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               Assert.Equal("100//Atatürk Lisesi", F.cmbOkul.Text)
                               ' The grid's trailing new-row placeholder is left out, so only the
                               ' three stored students are counted.
                               Assert.Equal(3, F.dgvOgrenci.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                               Assert.Equal("Adı Soyadı", F.dgvOgrenci.Columns(2).HeaderText)
                               ' Sorting makes the check independent of fill order; as strings,
                               ' "10//B" sorts before "9//A".
                               Assert.Equal({"10//B", "9//A", "Tümü"}, F.TsOgrenci_Sinif.Items.Cast(Of String).OrderBy(Function(s) s).ToArray)
                               Assert.Equal("Program demo sürüm olarak çalışmaktadır.", F.lblLisans.Text)
                           End Sub)
        End Using
    End Sub

End Class
