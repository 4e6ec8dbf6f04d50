' Kayıt (lisans) penceresi ve Okullar penceresi.
Public Class KayitVeOkulTestleri

    ''' <summary>
    ''' Starts unregistered, tries one key in the registration window and again in the licence
    ''' update window, and expects both to be refused, with the program left in demo mode and
    ''' nothing stored.
    ''' </summary>
    <Fact>
    Public Sub Kayit_HerAnahtariReddederProgramDemoKalir()
        Using O As New Ortam
            O.OrnekVeri()
            ' The Kyt setting is emptied first so the last assertion can tell whether a key was
            ' saved: it must still read empty.
            SaveSetting("FormMatik", "Settings", "Kyt", "")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' The serial is read before and after fncSrn, so calling it again
                               ' must give the same, non-empty value.
                               Dim Seri As String = MySrn
                               fncSrn()
                               Assert.Equal(Seri, MySrn)
                               Assert.NotEmpty(MySrn)
                               F.TabControl1.SelectedTab = F.TabPage1
                               Application.DoEvents()
                               ' Kayıt Ol is clicked where it is seen: inside the window.
                               Dim Dugme As Rectangle = F.RectangleToClient(F.cmdKayit.RectangleToScreen(F.cmdKayit.ClientRectangle))
                               ' The button's bounds go from its own client area to screen
                               ' coordinates and back into the main window's, so Contains checks
                               ' that the whole button lies in the window's client area.
                               Assert.True(F.ClientRectangle.Contains(Dugme), Dugme.ToString)
                               F.cmdKayit.PerformClick()
                               Dim K As frmKyt = Global.FormMatik.My.MyProject.Forms.frmKyt
                               Assert.Equal(MySrn, K.txtOwnerApp.Text)
                               K.txtOwner.Text = "12345"
                               K.txtKayitKodu.Text = "ABCD-EFGH-IJKL-MNOP"
                               ' The answer is queued before the click because the refusal message
                               ' is modal, and the click returns only after the timer in Yanitla
                               ' presses OK.
                               Ortam.Yanitla("OK")
                               K.cmdKayit.PerformClick()
                               ' Registered before cmdLisansGuncelle is clicked, so the update
                               ' window is handled when it shows: the same key is entered, its
                               ' refusal is answered and the window is closed.
                               Ortam.Gorununce(Function() Application.OpenForms.OfType(Of frmLisansGuncelle).FirstOrDefault,
                                               Sub(L)
                                                   CType(L, frmLisansGuncelle).txtKayitKodu.Text = "ABCD-EFGH-IJKL-MNOP"
                                                   Ortam.Yanitla("OK")
                                                   CType(L, frmLisansGuncelle).cmdGuncelle.PerformClick()
                                                   L.Close()
                                               End Sub)
                               K.cmdLisansGuncelle.PerformClick()
                               K.Close()
                               ' With both windows closed, the main window must be enabled again
                               ' and still report the demo state.
                               Assert.True(F.Enabled)
                               Assert.Equal("Program demo sürüm olarak çalışmaktadır.", F.lblLisans.Text)
                           End Sub)
            ' Mesajlar holds the text of every message Yanitla answered, in order, so this means
            ' one refusal from each window.
            Assert.Equal({"Yanlış kayıt kodu.", "Yanlış kayıt kodu."}, Ortam.Mesajlar.ToArray)
            Assert.Equal("", GetSetting("FormMatik", "Settings", "Kyt", ""))
        End Using
    End Sub

    ''' <summary>
    ''' Renames school 200 to 250 and deletes school 100, then checks the main list and the students
    ''' table.
    ''' </summary>
    <Fact>
    Public Sub Okullar_KodDegisinceOgrencilerTasinirSilinceOgrencileriyleGider()
        Using O As New Ortam
            O.OrnekVeri()
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' The handler does all the editing once frmOkullar is visible;
                               ' ToolStripButton1 below is what opens it.
                               Ortam.Gorununce(Function() Application.OpenForms.OfType(Of frmOkullar).FirstOrDefault,
                                               Sub(P)
                                                   Dim Ok As frmOkullar = P
                                                   Dim Satir As DataGridViewRow = Ok.dgvOkullar.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value = "200")
                                                   ' A name typed before the code changes stays until Kaydet.
                                                   Ok.dgvOkullar.CurrentCell = Satir.Cells(2)
                                                   ' Cagir calls the private double-click handler with
                                                   ' the name cell's position, which puts that cell
                                                   ' into edit mode.
                                                   OgrencilerTestleri.Cagir(Ok, "dgvOkullar_CellDoubleClick", Ok.dgvOkullar, New DataGridViewCellEventArgs(2, Satir.Index))
                                                   Ok.dgvOkullar.EditingControl.Text = "Cumhuriyet Anadolu Ortaokulu"
                                                   Ok.dgvOkullar.EndEdit()
                                                   Ok.dgvOkullar.CurrentCell = Satir.Cells(1)
                                                   ' The code cell's double-click opens a prompt;
                                                   ' "250|OK" types the new code and confirms, so 200
                                                   ' becomes 250 while the name typed above is still
                                                   ' unsaved.
                                                   Ortam.Yanitla("250|OK")
                                                   OgrencilerTestleri.Cagir(Ok, "dgvOkullar_CellDoubleClick", Ok.dgvOkullar, New DataGridViewCellEventArgs(1, Satir.Index))
                                                   Satir = Ok.dgvOkullar.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value = "100")
                                                   ' Clearing the selection first makes school 100 the
                                                   ' only selected row, so Sil removes just that school
                                                   ' after the "Yes".
                                                   Ok.dgvOkullar.ClearSelection()
                                                   Satir.Selected = True
                                                   Ok.dgvOkullar.CurrentCell = Satir.Cells(1)
                                                   Ortam.Yanitla("Yes")
                                                   Ok.cmdSil.PerformClick()
                                                   Ok.cmdKaydet.PerformClick()
                                               End Sub)
                               F.ToolStripButton1.PerformClick()
                               ' Items read "code//name": 100 is gone, and 250 carries the name
                               ' typed before the code change.
                               Assert.Equal({"250//Cumhuriyet Anadolu Ortaokulu"}, F.cmbOkul.Items.Cast(Of String).ToArray)
                           End Sub)
            ' The sample data has three students in 100 and two in 200; both of 200's now carry
            ' 250, and the three of 100 were deleted with their school, leaving two in all.
            Assert.Equal(2, O.Sorgula("Select * from Ogrenciler where okul_kodu='250'").Rows.Count)
            Assert.Equal(2, O.Sorgula("Select * from Ogrenciler").Rows.Count)
        End Using
    End Sub

End Class
