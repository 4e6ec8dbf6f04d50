''' <summary>
''' Lets the user maintain the Okullar table of schools in a grid: adding a code, changing codes and
''' names, deleting schools and saving. Each handler reassigns the shared Sorgu, dsGenel, sdaGenel
''' and scGenel before using them and runs every query on Baglanti. After each add, delete or code
''' change, the table is reread and sbAdlariKoru carries unsaved names across. Names reach the
''' database only when cmdKaydet writes every row and closes the form, and the close handler then
''' refreshes the main form.
''' </summary>
Public Class frmOkullar

    Private Sub frmOkullar_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Runs on every close, including the one cmdKaydet triggers, so the main form's school and
        ' class lists are rebuilt from the edited table.
        frmMain.sbOkulYenile()
        frmMain.sbSinifYenile(True)
        frmMain.sbSinifGoster("Tümü", "Tümü")

    End Sub

    Private Sub frmOkullar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid's columns are addressed by position below, which relies on Select * returning
        ' Id, okul_kodu and okul_adi in that order; Id is hidden but kept for updates and deletes.
        Sorgu = "Select * from Okullar order by okul_adi"
        dsGenel = New DataSet
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        sdaGenel.Fill(dsGenel)
        dgvOkullar.DataSource = dsGenel.Tables(0)
        dgvOkullar.Columns(0).Visible = False
        dgvOkullar.Columns(1).HeaderText = "Okul Kodu"
        dgvOkullar.Columns(2).HeaderText = "Okul Adı"
    End Sub

    Private Sub cmdEkle_Click(sender As Object, e As EventArgs) Handles cmdEkle.Click
        Dim OkulKodu As String = InputBox("Eklemek istediğiniz okul kodunu yazınız.", "Okul Kodu Ekleme")
        ' A cancelled InputBox returns an empty string, so nothing is added, but the grid is still
        ' reloaded, keeping the names typed but not yet saved.
        If OkulKodu.Length > 0 Then
            ' The count query returns one row with one column; any value above zero means the code
            ' is taken, and the handler exits before the insert and without reloading.
            Sorgu = "Select count(*) from Okullar where okul_kodu=@okul_kodu"
            sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
            sdaGenel.SelectCommand.Parameters.AddWithValue("@okul_kodu", OkulKodu)
            dsGenel = New DataSet
            sdaGenel.Fill(dsGenel)
            If dsGenel.Tables(0).Rows(0)(0) > 0 Then
                MsgBox("Daha önce aynı okul kodunu eklemişsiniz.", MsgBoxStyle.OkOnly, "Uyarı")
                Exit Sub
            End If
            ' The new school gets a single-space name, to be typed in the grid and written by
            ' cmdKaydet.
            Sorgu = "Insert into Okullar(okul_kodu,okul_adi) values(@okul_kodu,' ')"
            scGenel = New SqlClient.SqlCommand(Sorgu, Baglanti)
            scGenel.Parameters.AddWithValue("@okul_kodu", OkulKodu)
            scGenel.ExecuteNonQuery()
        End If

        Sorgu = "Select * from Okullar order by okul_adi"
        dsGenel = New DataSet
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        sdaGenel.Fill(dsGenel)
        ' Must run while the grid still shows the old table, because it reads the typed names from
        ' the grid before DataSource is replaced.
        sbAdlariKoru(dsGenel.Tables(0))
        dgvOkullar.DataSource = dsGenel.Tables(0)
        If dgvOkullar.Rows.Count > 0 Then dgvOkullar.Rows(dgvOkullar.Rows.Count - 1).Selected = True


    End Sub

    Private Sub cmdKaydet_Click(sender As Object, e As EventArgs) Handles cmdKaydet.Click
        Dim i As Integer
        ' Counting from 1 to Rows.Count and reading Rows(i - 1) covers indexes 0 to Count-1; with
        ' 3 rows, rows 0, 1 and 2 are updated. Every row is written, whether or not it was edited.
        For i = 1 To dgvOkullar.Rows.Count
            Sorgu = "Update Okullar set okul_kodu=@okul_kodu, okul_adi=@okul_adi where Id=@Id"
            Dim scGenel As New SqlClient.SqlCommand(Sorgu, Baglanti)
            ' Appending an empty string sends a blank cell as an empty string rather than a null.
            scGenel.Parameters.AddWithValue("@okul_kodu", dgvOkullar.Rows(i - 1).Cells(1).Value & "")
            scGenel.Parameters.AddWithValue("@okul_adi", dgvOkullar.Rows(i - 1).Cells(2).Value & "")
            scGenel.Parameters.AddWithValue("@Id", dgvOkullar.Rows(i - 1).Cells(0).Value)
            scGenel.ExecuteNonQuery()
        Next
        Me.Close()
    End Sub

    Private Sub cmdSil_Click(sender As Object, e As EventArgs) Handles cmdSil.Click
        ' Both checks must pass; if rows are shown but none is selected, the warning appears and
        ' nothing is deleted.
        If dgvOkullar.CurrentRow Is Nothing Or dgvOkullar.SelectedRows.Count = 0 Then
            MsgBox("Lütfen önce silmek istediğiniz okulları seçiniz.", MsgBoxStyle.OkOnly, "Uyarı")
            Exit Sub
        End If

        If MsgBox("Seçili okulları ve bu okullardaki öğrencileri silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Uyarı") = MsgBoxResult.No Then
            Exit Sub
        End If

        For Each dgv As DataGridViewRow In dgvOkullar.SelectedRows
            ' Students are matched by the school code read from the grid row, and they are removed
            ' before the school row itself is deleted by Id.
            Sorgu = "Delete from Ogrenciler where okul_kodu=@okul_kodu"
            scGenel = New SqlClient.SqlCommand(Sorgu, Baglanti)
            scGenel.Parameters.AddWithValue("@okul_kodu", dgv.Cells("okul_kodu").Value & "")
            scGenel.ExecuteNonQuery()


            Sorgu = "Delete from Okullar where Id=@Id"
            scGenel = New SqlClient.SqlCommand(Sorgu, Baglanti)
            scGenel.Parameters.AddWithValue("@Id", dgv.Cells("Id").Value)
            scGenel.ExecuteNonQuery()

        Next


        ' If the delete emptied the table, a placeholder school with code 0 and a blank name is
        ' inserted, so this path never leaves Okullar empty.
        Sorgu = "Select count(*) from Okullar"
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)

        If dsGenel.Tables(0).Rows(0)(0) = 0 Then
            Sorgu = "Insert into Okullar (okul_kodu, okul_adi) values ('" & 0 & "',' ')"
            Dim scGenel As New SqlClient.SqlCommand(Sorgu, Baglanti)
            scGenel.ExecuteNonQuery()
        End If

        Sorgu = "Select * from Okullar order by okul_adi"
        dsGenel = New DataSet
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        sdaGenel.Fill(dsGenel)
        sbAdlariKoru(dsGenel.Tables(0))
        dgvOkullar.DataSource = dsGenel.Tables(0)
        If dgvOkullar.Rows.Count > 0 Then dgvOkullar.Rows(dgvOkullar.Rows.Count - 1).Selected = True

    End Sub

    Private Sub dgvOkullar_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOkullar.CellContentClick

    End Sub

    Private Sub dgvOkullar_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOkullar.CellDoubleClick
        ' Names are edited in place, but codes go through a prompt, because a code change must
        ' also be applied to the students that carry that code.
        If e.ColumnIndex = 2 Then
            dgvOkullar.BeginEdit(True)
        End If
        If e.ColumnIndex = 1 Then
            Dim OkulKodu As String = InputBox("Lütfen yeni okul kodunu giriniz.", "Okul Kodu", dgvOkullar.CurrentRow.Cells(1).Value)
            ' A cancelled or blank prompt and an unchanged code both leave without running any
            ' query.
            If OkulKodu.Length = 0 Then Exit Sub
            If OkulKodu = dgvOkullar.CurrentRow.Cells(1).Value Then Exit Sub
            Sorgu = "Select count(*) from Okullar where okul_kodu=@okul_kodu"
            sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
            sdaGenel.SelectCommand.Parameters.AddWithValue("@okul_kodu", OkulKodu)
            dsGenel = New DataSet
            sdaGenel.Fill(dsGenel)
            If dsGenel.Tables(0).Rows(0)(0) > 0 Then
                MsgBox("Daha önce aynı okul kodunu eklemişsiniz.", MsgBoxStyle.OkOnly, "Uyarı")
                Exit Sub
            End If

            ' Students are moved to the new code first, using the old code that the current row
            ' still shows; after the school row is updated, the reload replaces that cell.
            Sorgu = "Update Ogrenciler set okul_kodu=@yeni_kod where okul_kodu=@eski_kod"
            scGenel = New SqlClient.SqlCommand(Sorgu, Baglanti)
            scGenel.Parameters.AddWithValue("@yeni_kod", OkulKodu)
            scGenel.Parameters.AddWithValue("@eski_kod", dgvOkullar.CurrentRow.Cells(1).Value & "")
            scGenel.ExecuteNonQuery()

            Sorgu = "Update Okullar set okul_kodu=@yeni_kod where Id=@Id"
            scGenel = New SqlClient.SqlCommand(Sorgu, Baglanti)
            scGenel.Parameters.AddWithValue("@yeni_kod", OkulKodu)
            scGenel.Parameters.AddWithValue("@Id", dgvOkullar.CurrentRow.Cells(0).Value)
            scGenel.ExecuteNonQuery()


            Sorgu = "Select * from Okullar order by okul_adi"
            dsGenel = New DataSet
            sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
            sdaGenel.Fill(dsGenel)
            sbAdlariKoru(dsGenel.Tables(0))
            dgvOkullar.DataSource = dsGenel.Tables(0)
            dgvOkullar.Rows(dgvOkullar.Rows.Count - 1).Selected = True
        End If
    End Sub

    ' When the schools are read again, names typed in the grid but not yet saved are carried into
    ' the new table by Id.
    Private Sub sbAdlariKoru(ByVal Yeni As DataTable)
        ' Every grid row is compared with every new row, and a name is copied even if it was not
        ' edited. Grid rows whose Id no longer exists, such as deleted schools, find no match and
        ' their names are dropped.
        For Each Satir As DataGridViewRow In dgvOkullar.Rows
            For Each YeniSatir As DataRow In Yeni.Rows
                If YeniSatir(0).Equals(Satir.Cells(0).Value) Then YeniSatir(2) = Satir.Cells(2).Value
            Next
        Next
    End Sub

    Private Sub dgvOkullar_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOkullar.CellEndEdit

    End Sub
End Class
