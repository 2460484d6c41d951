' F_Livros as Menu > Livros opens it, driven through the toolbars:
' F_Listar Pesquisar 0, Novo 3, Detalhe 6; F_Livros Gravar 1, OK 3; F_Auxiliar Novo 0, Gravar 1.
Public Class LivroTests

    ''' <summary>
    ''' A new database, then Menu &gt; Livros, after which fListar is the book list.
    ''' </summary>
    Private Shared Sub ListaDeLivros()
        BaseDadosNova()
        Principal.mnu_Livros.PerformClick()
    End Sub

    <Fact>
    Public Sub LivroNovoGravaComAutoresGenerosEditoraEVoltaNoDetalhe()
        NaUI(Sub()
                 ListaDeLivros()
                 ' Novo on the list shows the shared fLivros form, kept in f for the rest of the
                 ' test.
                 Botao(fListar.ToolBar, 3)
                 Dim f As F_Livros = fLivros
                 f.txb_Titulo.Text = "Levantado do Chão"
                 ' Two authors are chosen through the author button; the detail later shows them
                 ' sorted, "Pessoa, Saramago".
                 Escolher(f.bt_Autor, "Saramago", "Pessoa")
                 Escolher(f.bt_Genero, "Romance")
                 ' bt_Inserir opens a box for a new publisher, and pic_Gravar adds "Caminho",
                 ' which becomes the book's publisher.
                 Tocar(f.bt_Inserir)
                 f.txb_Inserir.Text = "Caminho"
                 Tocar(f.pic_Gravar)
                 f.txb_ISBN.Text = "972-21-0001"
                 f.txb_Coleccao.Text = "Obras"
                 f.chk_Data.Checked = True
                 Botao(f.ToolBar, 1)
                 f.Close()
                 ' With no year, the list shows "(-)" after the title.
                 Assert.Equal("Levantado do Chão (-);", Itens(fListar.lst_Main))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Livros INNER JOIN Aux_EditLiv ON liv_Editora = AuxEdLiv_Cod WHERE AuxEdLiv_Desc='Caminho' AND liv_Coleccao='Obras' AND Livros.ins=1"))
                 Assert.Equal(2L, Valor("SELECT COUNT(1) FROM AutorLiv INNER JOIN Livros ON aLiv_Livro = liv_Cod WHERE AutorLiv.del=0 AND liv_ISBN='972-21-0001'"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM GeneroLiv INNER JOIN Aux_Generos ON gLiv_Genero = gen_Cod WHERE gen_Tipo=3 AND gen_Desc='Romance'"))
                 'the detail shows what was saved; an edit is saved as such and patches the list
                 Botao(fListar.ToolBar, 6)
                 ' Detalhe reuses the same form instance and shows it again.
                 Assert.Same(f, fLivros)
                 Assert.True(f.Visible)
                 Assert.Equal("Pessoa, Saramago", f.txb_Autor.Text)
                 Assert.Equal("Romance", f.txb_Genero.Text)
                 Assert.Equal("Caminho", f.cmb_Editora.Text)
                 Assert.Equal("972-21-0001", f.txb_ISBN.Text)
                 ' The date picker is private, so it is read by reflection; in the detail it is
                 ' disabled.
                 Assert.False(CType(Campo(f, "_dtp_Data").GetValue(f), Control).Enabled)
                 ' Gravar stays hidden until a field changes; the new year and author choice bring
                 ' it back.
                 Assert.False(f.bt_Gravar.Visible)
                 f.txb_Ano.Text = "1980"
                 ' Choosing only Saramago replaces the author set, so Pessoa's link ends up
                 ' deleted and a single live link remains.
                 Escolher(f.bt_Autor, "Saramago")
                 Assert.True(f.bt_Gravar.Visible)
                 Botao(f.ToolBar, 1)
                 f.Close()
                 Assert.Equal("Levantado do Chão (1980);", Itens(fListar.lst_Main))
                 ' The edited row stays selected at index 0 after the list is patched.
                 Assert.Equal(0, fListar.lst_Main.SelectedIndex)
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Livros WHERE liv_Ano=1980 AND upd=1"))
                 Assert.Equal("Saramago", Valor("SELECT AuxAut_Nome FROM AutorLiv INNER JOIN Aux_Autores ON aLiv_Autor = AuxAut_Cod WHERE AutorLiv.del=0"))
                 'Novo after it: no publisher
                 Botao(fListar.ToolBar, 3)
                 Assert.Equal("", f.cmb_Editora.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SemTituloNaoGravaEPesquisaPorTituloAutorENada()
        NaUI(Sub()
                 ListaDeLivros()
                 Botao(fListar.ToolBar, 3)
                 Dim f As F_Livros = fLivros
                 Responder()
                 ' A title made only of spaces counts as empty: one message is shown and nothing
                 ' is saved.
                 f.txb_Titulo.Text = "  "
                 Botao(f.ToolBar, 1)
                 Assert.Equal("Campos obrigatórios: Título", Assert.Single(Mensagens))
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM Livros"))
                 'a quote in the title is stored and searched alike
                 f.txb_Titulo.Text = "O'Neill"
                 Escolher(f.bt_Autor, "Eugene")
                 Botao(f.ToolBar, 1)
                 f.Close()
                 Botao(fListar.ToolBar, 3)
                 f.txb_Titulo.Text = "Ensaio"
                 Escolher(f.bt_Autor, "Saramago")
                 Botao(f.ToolBar, 1)
                 f.Close()
                 ' Each row is the title text, the author and the expected list. "o'ne" finds the
                 ' title whatever its case, and the list shows the apostrophe as ´.
                 For Each Pesquisa As String() In New String()() {New String() {"o'ne", "", "O´Neill (-);"}, New String() {"", "Saramago", "Ensaio (-);"}}
                     Botao(fListar.ToolBar, 0)
                     f.txb_Titulo.Text = Pesquisa(0)
                     If Pesquisa(1) <> "" Then Escolher(f.bt_Autor, Pesquisa(1))
                     ' OK (button 3) runs the search and hides the form when something is found.
                     Botao(f.ToolBar, 3)
                     Assert.False(f.Visible)
                     Assert.Equal(Pesquisa(2), Itens(fListar.lst_Main))
                 Next
                 'nothing found: Yes stays in the search, No closes it and leaves the list
                 Botao(fListar.ToolBar, 0)
                 f.txb_Titulo.Text = "Memorial"
                 ' Both answers are queued for the two searches. Yes after "Memorial" keeps the
                 ' form open with the title cleared; No after ISBN "0" closes it and keeps the
                 ' previous "Ensaio" result.
                 Responder(MsgBoxResult.Yes, MsgBoxResult.No)
                 Botao(f.ToolBar, 3)
                 Assert.True(f.Visible)
                 Assert.Equal("", f.txb_Titulo.Text)
                 f.txb_ISBN.Text = "0"
                 Botao(f.ToolBar, 3)
                 Assert.Equal(2, Mensagens.Count)
                 Assert.False(f.Visible)
                 Assert.Equal("Ensaio (-);", Itens(fListar.lst_Main))
             End Sub)
    End Sub

    <Fact>
    Public Sub DepoisDeUmaPesquisaFechadaODetalheMarcaEGravaAAlteracao()
        NaUI(Sub()
                 BaseDadosNova()
                 Valor("INSERT INTO Livros (liv_Titulo) VALUES ('Ensaio')")
                 Principal.mnu_Livros.PerformClick()
                 'search mode left by the close box, not by OK
                 Botao(fListar.ToolBar, 0)
                 fLivros.Close()
                 Dim f As F_Livros = Detalhe(Of F_Livros)(0)
                 ' The key press is raised before the text changes, as typing would, after which
                 ' Gravar becomes visible.
                 Tocar(f.txb_Titulo, "OnKeyPress", New KeyPressEventArgs("s"c))
                 f.txb_Titulo.Text = "Ensaios"
                 Assert.True(f.bt_Gravar.Visible)
                 ' Closing with an unsaved edit asks first, and Yes saves it with upd=1.
                 Responder(MsgBoxResult.Yes)
                 f.Close()
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Livros WHERE liv_Titulo = 'Ensaios' AND upd = 1"))
             End Sub)
    End Sub

End Class
