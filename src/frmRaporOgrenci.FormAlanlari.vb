' Loads a chosen form's record and its field definitions from the database into the dgvAlanlar
' grid, one row per field in alan_no order, and enables cmdOptik only when both queries return
' rows. Two helper functions then read that grid together with the student rows in dgvRapor,
' taking 1-based field and student numbers and subtracting one to get grid row indexes.
' fncKodlamaVar tests whether one position of a field matches the student's value and leaves the
' shared MyYazilacakDeger set for the caller. fncMetinBul returns the student text that a field
' displays. The grid must be filled by the selection handler before either function can find any
' field.
Partial Public Class frmRaporOgrenci
    Inherits Form

    Private Sub cmbFormAdi_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFormAdi.SelectedIndexChanged
        ' Any failing step is skipped and the next one runs, so a missing column leaves its cell
        ' empty without notice. A failed query leaves no table, and the print button is disabled.
        On Error Resume Next

        ' Reloads only when the combo box has focus, so selection changes made while it lacks
        ' focus, such as those from data binding, don't query the database.
        If cmbFormAdi.Focused = False Then Exit Sub

        ' The first query only confirms that the selected form exists; its columns are not read
        ' here.
        Sorgu = "Select * from Formlar where Id=@Id"
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        sdaGenel.SelectCommand.Parameters.AddWithValue("@Id", cmbFormAdi.SelectedValue)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)

        If dsGenel.Tables.Count > 0 AndAlso dsGenel.Tables(0).Rows.Count > 0 Then
            cmdOptik.Enabled = True
        Else
            cmdOptik.Enabled = False
            Exit Sub
        End If

        ' Clearing happens only after the form is found, so an early exit above leaves the
        ' previous form's fields in the grid.
        dgvAlanlar.Rows.Clear()

        ' Ordering by alan_no makes grid row position follow alan_no, and the helper functions
        ' index fields by that row position, not by alan_no itself.
        Sorgu = "Select * from Alanlar where form_id=@FormId " & _
         "order by alan_no"
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        sdaGenel.SelectCommand.Parameters.AddWithValue("@FormId", cmbFormAdi.SelectedValue)
        dsGenel = New DataSet
        ' The DataSet is new, so the table named "Alanlar" is still Tables(0), which the checks
        ' and the loop below use.
        sdaGenel.Fill(dsGenel, "Alanlar")

        If dsGenel.Tables.Count > 0 AndAlso dsGenel.Tables(0).Rows.Count > 0 Then
            cmdOptik.Enabled = True
        Else
            cmdOptik.Enabled = False
            Exit Sub
        End If

        ' The loop counts from 1, so each data row is Rows(x - 1), and the grid row just added is
        ' addressed as Rows.Count - 1.
        For x = 1 To dsGenel.Tables(0).Rows.Count
            dgvAlanlar.Rows.Add()

            dgvAlanlar("AlanNo", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("alan_no")
            dgvAlanlar("AlanAdi", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("alan_adi")
            dgvAlanlar("AlanTuru", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("alan_turu")
            dgvAlanlar("IlkSatir", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("ilk_satir")
            dgvAlanlar("IlkSutun", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("ilk_sutun")
            dgvAlanlar("SatirSayisi", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("satir_sayisi")
            dgvAlanlar("SutunSayisi", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("sutun_sayisi")
            dgvAlanlar("Degerler", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("degerler")
            dgvAlanlar("SatirdanOku", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("satirdan_oku")
            dgvAlanlar("Baslik", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("baslik")
            dgvAlanlar("Logo", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("logo")
            dgvAlanlar("FontSize", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("font_size")
            dgvAlanlar("FontName", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("font_name")
            dgvAlanlar("FontBold", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("font_bold")
            dgvAlanlar("MetinAlan", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("metin_alan")
            dgvAlanlar("IlkNumara", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("ilk_numara")
            ' Only golge_kaydir has DBNull replaced with 0; every other column copies DBNull into
            ' the cell as it is.
            dgvAlanlar("GolgeKaydir", dgvAlanlar.Rows.Count - 1).Value = IIf(IsDBNull(dsGenel.Tables(0).Rows(x - 1).Item("golge_kaydir")) = True, 0, dsGenel.Tables(0).Rows(x - 1).Item("golge_kaydir"))
            dgvAlanlar("BaslikFontSize", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("baslik_font_size")
            dgvAlanlar("BaslikFontName", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("baslik_font_name")
            dgvAlanlar("BaslikFontBold", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(x - 1).Item("baslik_font_bold")
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the student's character at one position equals the character of the
    ''' field's Degerler at the other. For example, with SatirdanOku "Hayir", Numara "42" and
    ''' SutunSayisi 4, the value becomes "0042"; column 3 gives "4", and Degerler "0123456789" at
    ''' row 5 gives "4", so the result is True.
    ''' </summary>
    Private Function fncKodlamaVar(ByVal fAlanNo As Integer, _
                                   ByVal fOgrenciSatirNo As Integer, _
                                   ByVal fAlanSatirNo As Integer, _
                                   ByVal fAlanSutunNo As Integer) As Boolean
        On Error Resume Next

        Dim vMetin As String = ""
        Dim vEleman() As String

        ' With two words the first is the name; with three, the first two are, so "Ali Can Yılmaz"
        ' gives "Ali Can". Other word counts leave the text empty, and a double space adds an
        ' empty element that changes the count.
        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Adı" Then
            vEleman = Split(Trim(dgvRapor("adisoyadi", fOgrenciSatirNo - 1).Value.ToString), " ")
            If vEleman.Count = 2 Then
                vMetin = vEleman(0)
            End If
            If vEleman.Count = 3 Then
                vMetin = vEleman(0) + " " + vEleman(1)
            End If
        End If

        ' The surname is the last word for two- or three-word names, "Yılmaz" in the example
        ' above.
        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Soyadı" Then
            vEleman = Split(Trim(dgvRapor("adisoyadi", fOgrenciSatirNo - 1).Value.ToString), " ")
            If vEleman.Count = 2 Then
                vMetin = vEleman(1)
            End If
            If vEleman.Count = 3 Then
                vMetin = vEleman(2)
            End If
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Adı Soyadı" Then
            vMetin = Trim(dgvRapor("adisoyadi", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Kimlik No" Then
            vMetin = Trim(dgvRapor("kimlik_no", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Tel. No" Then
            vMetin = Trim(dgvRapor("tel_no", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Numara" Then
            vMetin = Trim(dgvRapor("no", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Sınıf" Then
            vMetin = Trim(dgvRapor("sinif", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Şube" Then
            vMetin = Trim(dgvRapor("sube", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("AlanAdi", fAlanNo - 1).Value = "Okul" Then
            ' AlanTuru 0 reads the school code and 5 reads the school name; any other type leaves
            ' the text empty.
            If dgvAlanlar("AlanTuru", fAlanNo - 1).Value = 0 Then
                vMetin = Trim(dgvRapor("okul_kodu", fOgrenciSatirNo - 1).Value.ToString)
            End If
            If dgvAlanlar("AlanTuru", fAlanNo - 1).Value = 5 Then
                vMetin = Trim(dgvRapor("okul_adi", fOgrenciSatirNo - 1).Value.ToString)
            End If
        End If

        ' Numeric text read by column is left-padded with zeros to SutunSayisi, so "42" in four
        ' columns becomes "0042" and lines up digit by digit; text already that long is unchanged.
        If IsNumeric(vMetin) Then
            If dgvAlanlar("SatirdanOku", fAlanNo - 1).Value = "Hayir" Then
                If Len(vMetin) < dgvAlanlar("SutunSayisi", fAlanNo - 1).Value Then
                    Do Until Len(vMetin) = dgvAlanlar("SutunSayisi", fAlanNo - 1).Value
                        vMetin = "0" + vMetin
                    Loop
                End If
            End If
        End If

        ' Reset on every call so a value from an earlier call is not left behind for the caller.
        MyYazilacakDeger = ""

        ' With "Evet" the student's character is picked by the row position and the Degerler
        ' character by the column; otherwise the two roles swap.
        If dgvAlanlar("SatirdanOku", fAlanNo - 1).Value = "Evet" Then
            If Mid(vMetin, fAlanSatirNo, 1) = Mid(dgvAlanlar("Degerler", fAlanNo - 1).Value.ToString, fAlanSutunNo, 1) Then
                MyYazilacakDeger = ""
                Return True
            End If
        Else
            If Mid(vMetin, fAlanSutunNo, 1) = Mid(dgvAlanlar("Degerler", fAlanNo - 1).Value.ToString, fAlanSatirNo, 1) Then
                ' The matched character is recorded only when the field has a title; in VB an
                ' empty Baslik string also compares equal to Nothing and records nothing.
                If Not dgvAlanlar("Baslik", fAlanNo - 1).Value = Nothing Then
                    MyYazilacakDeger = Mid(vMetin, fAlanSutunNo, 1)
                End If
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Uses the same name-splitting rules as fncKodlamaVar but keys on MetinAlan, adds no zero
    ''' padding, and always reads okul_adi for "Okul". A MetinAlan value not listed here returns an
    ''' empty string.
    ''' </summary>
    Private Function fncMetinBul(ByVal fAlanNo As Integer, _
                                 ByVal fOgrenciSatirNo As Integer) As String

        On Error Resume Next

        Dim vMetin As String = ""
        Dim vEleman() As String

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Adı" Then
            vEleman = Split(Trim(dgvRapor("adisoyadi", fOgrenciSatirNo - 1).Value.ToString), " ")
            If vEleman.Count = 2 Then
                vMetin = vEleman(0)
            End If
            If vEleman.Count = 3 Then
                vMetin = vEleman(0) + " " + vEleman(1)
            End If
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Soyadı" Then
            vEleman = Split(Trim(dgvRapor("adisoyadi", fOgrenciSatirNo - 1).Value.ToString), " ")
            If vEleman.Count = 2 Then
                vMetin = vEleman(1)
            End If
            If vEleman.Count = 3 Then
                vMetin = vEleman(2)
            End If
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Adı Soyadı" Then
            vMetin = Trim(dgvRapor("adisoyadi", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Numara" Then
            vMetin = Trim(dgvRapor("no", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Sınıf" Then
            vMetin = Trim(dgvRapor("sinif", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Şube" Then
            vMetin = Trim(dgvRapor("sube", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Okul" Then
            vMetin = Trim(dgvRapor("okul_adi", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Kimlik No" Then
            vMetin = Trim(dgvRapor("kimlik_no", fOgrenciSatirNo - 1).Value.ToString)
        End If

        If dgvAlanlar("MetinAlan", fAlanNo - 1).Value = "Tel. No" Then
            vMetin = Trim(dgvRapor("tel_no", fOgrenciSatirNo - 1).Value.ToString)
        End If

        Return vMetin
    End Function

End Class
