' Loans (F_Emprest from the lists), the overdue question of the start, and the main menu's
' language, about, help and exit, as a user reaches them.
Public Class EmprestimosTests

    Private Shared Sub Emprestimos()
        Principal.mnu_Emprestimos.PerformClick()
    End Sub

    <Fact>
    Public Sub EmprestaComPrazoVeEditaPesquisaEDevolve()
        NaUI(Sub()
                 Cds()
                 ' List index 2 is expected to be the CD keyed by Kind, as the queries by
                 ' emp_CodCD below assume.
                 fListar.lst_Main.SelectedIndex = 2
                 Dim l As F_Emprest = Nothing
                 ' The loan form is filled inside the Quando callback, which keeps it in l so that
                 ' CodArtigo can still be read after the form closes.
                 Quando(Of F_Emprest)(Sub(f)
                                          l = f
                                          f.txb_Nome.Text = "Ana"
                                          f.chk_Dev.Checked = False
                                          f.cmb_Dias.SelectedIndex = 2
                                          Botao(f.ToolBar, 1)
                                      End Sub)
                 Botao(fListar.ToolBar, 7)
                 Assert.Equal(Today.AddDays(15), Valor("SELECT emp_Devolucao FROM Emprestimos WHERE emp_CodCD='" & Kind & "'"))
                 Assert.Equal(True, Valor("SELECT cd_Emprest FROM CDS WHERE cd_Cod='" & Kind & "'"))
                 'the closed form tells its caller the new loan's key
                 Assert.Equal(Valor("SELECT emp_Cod FROM Emprestimos WHERE emp_CodCD='" & Kind & "'").ToString, l.CodArtigo.ToString)
                 Valor("UPDATE CDS SET cd_Emprest=1 WHERE cd_Cod='" & Abbey & "'")
                 ' A second loan is inserted directly, with the CD flagged as lent, so the loans
                 ' list holds two entries.
                 Valor("INSERT INTO Emprestimos (emp_Titulo, emp_Nome, emp_Data, emp_Tipo, emp_CodCD) VALUES ('Abbey Road', 'Rui', '12-01-2008', 2, '" & Abbey & "')")
                 Emprestimos()
                 ' The loans list hides the Apagar menu item.
                 Assert.False(fListar.mnu_Apagar.Visible)
                 ' List index 1 is expected to be the loan of Kind of Blue.
                 Dim d As F_Emprest = Detalhe(Of F_Emprest)(1)
                 Assert.Equal("Kind of Blue", d.cmb_Titulo.Text)
                 d.txb_Obs.Text = "capa riscada"
                 d.cmb_Dias.SelectedIndex = 0
                 Botao(d.ToolBar, 1)
                 Assert.Equal("capa riscada", Valor("SELECT emp_Obs FROM Emprestimos WHERE emp_CodCD='" & Kind & "'"))
                 'the first period, 5 days, reloads as such (not as no period)
                 Assert.Equal("5", d.cmb_Dias.Text)
                 'search by title (the titles are those lent)
                 Responder(MsgBoxResult.No)
                 ' Type index 1 limits the title combo to lent CD titles, and FindStringExact
                 ' picks the one loan to search for.
                 Pesquisar(Of F_Emprest)(Sub(p)
                                             p.cmb_Tipo.SelectedIndex = 1
                                             p.cmb_Titulo.SelectedIndex = p.cmb_Titulo.FindStringExact("Kind of Blue")
                                         End Sub)
                 Assert.StartsWith("Kind of Blue (", Itens(fListar.lst_Main))
                 Assert.Equal(1, fListar.lst_Main.Items.Count)
                 Responder(MsgBoxResult.Yes)
                 ' Button 6 on the loan form returns the loan. It clears cd_Emprest, drops the
                 ' loan from the live count (only Abbey's remains), and empties the list, which
                 ' held only that loan.
                 Botao(d.ToolBar, 6)
                 Assert.Equal(False, Valor("SELECT cd_Emprest FROM CDS WHERE cd_Cod='" & Kind & "'"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Emprestimos WHERE del=0"))
                 Assert.Equal(0, fListar.lst_Main.Items.Count)
             End Sub)
    End Sub

    'A loan of each CD, due yesterday, today and with no date
    Private Shared Sub TresEmprestimos()
        Cds()
        Dim i As Integer
        ' Dates are written as MM-dd-yyyy. Each loan was made 20 days ago with emp_NDias 0, and
        ' list index i gives CD i its loan titled "T" followed by i.
        For Each Dev As String In New String() {"'" & Format(Today.AddDays(-1), "MM-dd-yyyy") & "'", "'" & Format(Today, "MM-dd-yyyy") & "'", "NULL"}
            fListar.lst_Main.SelectedIndex = i
            Dim Cod As String = CType(fListar.lst_Main.SelectedItem, C_CombosGUID).Codigo.ToString
            Valor("INSERT INTO Emprestimos (emp_Titulo, emp_Nome, emp_Data, emp_Devolucao, emp_Tipo, emp_NDias, emp_CodCD) VALUES ('T" & i & "', 'Rui', '" & Format(Today.AddDays(-20), "MM-dd-yyyy") & "', " & Dev & ", 2, 0, '" & Cod & "')")
            i += 1
        Next
        ' The list is disposed and cleared, so the list the next start shows is a new one.
        fListar.Dispose()
        fListar = Nothing
    End Sub

    <Fact>
    Public Sub AtrasadoOferecidoNoArranqueMarcadoAVermelhoESairFecha()
        NaUI(Sub()
                 TresEmprestimos()
                 ' Yes answers the pt_DataDev question at start. The list then holds only T0: a
                 ' loan due today is not overdue, and one with no date never is.
                 Responder(MsgBoxResult.Yes)
                 Dim m As New F_MenuPrincipal
                 m.Show()
                 Bombear(4500)
                 Assert.Equal(LoadResGlobal.GetString("pt_DataDev"), Mensagens(0))
                 Assert.StartsWith("T0 (", Itens(fListar.lst_Main))
                 Assert.Equal(1, fListar.lst_Main.Items.Count)
                 Assert.True(fListar.chk_Todos.Visible)
                 'the red label: due yesterday only
                 For i As Integer = 0 To 2
                     Dim d As New F_Emprest
                     d.VerDetalhe(Valor("SELECT emp_Cod FROM Emprestimos WHERE emp_Titulo='T" & i & "'"))
                     d.Show()
                     ' The overdue label shows for i = 0 only, the loan due yesterday.
                     Assert.Equal(i = 0, d.lbl_EmAtraso.Visible)
                     d.Dispose()
                 Next
                 'the loans menu shows every loan, not that list again; Tudo keeps them all
                 m.mnu_Emprestimos.PerformClick()
                 Assert.Equal(3, fListar.lst_Main.Items.Count)
                 Tocar(fListar.chk_Todos, "OnClick")
                 Assert.Equal(3, fListar.lst_Main.Items.Count)
                 ' Sair removes the menu at once, but the form is disposed only after the message
                 ' pump runs.
                 m.mnu_Sair.PerformClick()
                 Assert.Null(m.Menu)
                 Assert.False(m.IsDisposed)
                 Bombear(4500)
                 Assert.True(m.IsDisposed)
             End Sub)
    End Sub

    <Fact>
    Public Sub PesquisaPorNomeEObsEAvisaQuandoNadaEncontra()
        NaUI(Sub()
                 TresEmprestimos()
                 ' T2 gets the name Eva and the note "Sem capa". Both criteria below must hold,
                 ' and "capa" matches part of the note.
                 Valor("UPDATE Emprestimos SET emp_Nome='Eva', emp_Obs='Sem capa' WHERE emp_Titulo='T2'")
                 Emprestimos()
                 Pesquisar(Of F_Emprest)(Sub(p)
                                             p.txb_Nome.Text = "Eva"
                                             p.txb_Obs.Text = "capa"
                                         End Sub)
                 Assert.StartsWith("T2 (", Itens(fListar.lst_Main))
                 Assert.Equal(1, fListar.lst_Main.Items.Count)
                 Responder(MsgBoxResult.No)
                 ' Answering No to the nothing-found question keeps the one-item result of the
                 ' previous search.
                 Pesquisar(Of F_Emprest)(Sub(p) p.txb_Nome.Text = "Ninguém")
                 Assert.Equal(LoadResGlobal.GetString("pt_ResultPesq"), Mensagens(0))
                 Assert.Equal(1, fListar.lst_Main.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub IdiomaInglesReetiquetaOsFormsAbertosEMoeda()
        NaUI(Sub()
                 Cds()
                 Dim m As F_MenuPrincipal = Principal
                 Responder(MsgBoxResult.Ok, MsgBoxResult.Yes)
                 Quando(Of F_Idiomas)(Sub(i)
                                          Tocar(i.pic_ES, "OnMouseDown")
                                          ' Spanish is touched before English, and the saved
                                          ' language is "en", so the last pick is the one kept.
                                          Tocar(i.pic_UK, "OnMouseDown")
                                      End Sub)
                 m.mnu_Idioma.PerformClick()
                 Assert.Equal(LoadResGlobal.GetString("pt_IdiomaInd"), Mensagens(0))
                 Assert.Equal("en", Valor("SELECT AppCon_Idioma FROM App_Config"))
                 Assert.Equal(LoadResGlobal.GetString("en_Livros"), m.mnu_Livros.Text)
                 ' The help page follows the language: Help_en.htm.
                 Assert.Equal(GetAppPath() & "Help_en.htm", PaginaAberta(Sub() m.mnu_Ajuda.PerformClick()))
                 ' The list that was already open is relabelled in English too.
                 Assert.Equal(LoadResGlobal.GetString("en_Tudo"), fListar.chk_Todos.Text)
                 Responder(MsgBoxResult.Yes)
                 Quando(Of F_Idiomas)(Sub(i)
                                          ' The currency is chosen and the form closed. The new
                                          ' symbol then reaches both SymbMoeda and App_Config.
                                          i.cmb_Moeda.SelectedItem = "$"
                                          i.Close()
                                      End Sub)
                 m.mnu_Idioma.PerformClick()
                 Assert.Equal("$", SymbMoeda)
                 Assert.Equal("$", Valor("SELECT AppCon_Moeda FROM App_Config"))
                 Responder(MsgBoxResult.Yes)
                 Quando(Of F_Idiomas)(Sub(i) Tocar(i.pic_PT, "OnMouseDown"))
                 m.mnu_Idioma.PerformClick()
                 Assert.Equal(LoadResGlobal.GetString("pt_Tudo"), fListar.chk_Todos.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SobreMostraOsCodigosEAjudaAbreAPaginaDeCadaFormNoIdioma()
        NaUI(Sub()
                 BaseDadosNova()
                 Dim m As F_MenuPrincipal = Principal
                 Dim Pda As String = ""
                 Quando(Of F_Registo)(Sub(r)
                                          Pda = r.lbl_PPCID.Text
                                          r.Close()
                                      End Sub)
                 m.mnu_About.PerformClick()
                 ' The code label is six digits, a dash, then four digits.
                 Assert.Matches("^\d{6}-\d{4}$", Pda)
                 'help: the main menu's, then that of each form the lists' Novo opens, and Sincronizar's
                 Dim Paginas As New List(Of String) From {PaginaAberta(Sub() m.mnu_Ajuda.PerformClick())}
                 For Each Item As MenuItem In New MenuItem() {m.mnu_CDs, m.mnu_DVDs, m.mnu_Livros, m.mnu_Emprestimos, m.mnu_Compras}
                     Item.PerformClick()
                     Botao(fListar.ToolBar, 3)
                     Dim f As Form = Aberto(Of Form)()
                     ' Barra returns the toolbar of the form Novo opened, and its button 7 opens
                     ' that form's help page.
                     Paginas.Add(PaginaAberta(Sub() Botao(Barra(f), 7)))
                     f.Close()
                 Next
                 Quando(Of F_Sincronizacao)(Sub(s)
                                                Paginas.Add(PaginaAberta(Sub() Botao(s.ToolBar, 2)))
                                                s.Close()
                                            End Sub)
                 m.mnu_Sincronizar.PerformClick()
                 For i As Integer = 0 To Paginas.Count - 1
                     ' The app path is stripped so that only file names are compared. CDs, DVDs
                     ' and Livros share Help_pt, while loans, shopping and sync each have their
                     ' own page.
                     Paginas(i) = Paginas(i).Replace(GetAppPath(), "")
                 Next
                 Assert.Equal("Help_pt.htm Help_pt.htm Help_pt.htm Help_pt.htm Loans_pt.htm Shop_pt.htm Utils_pt.htm", String.Join(" ", Paginas.ToArray))
             End Sub)
    End Sub

End Class
