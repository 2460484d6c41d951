' The shopping list (menu Compras: F_Listar "L", F_ListaCompras with F_Auxiliar "G" type 4) and
' moving an entry into the collection from the list, from the entry and from the article tree.
Public Class ComprasTests

    'Novo in the shopping list: type, title, a genre made in the picker, Gravar, close
    Private Shared Sub NovaCompra(ByVal Tipo As Integer, ByVal Titulo As String, ByVal Genero As String)
        Botao(fListar.ToolBar, 3)
        Dim c As F_ListaCompras = Aberto(Of F_ListaCompras)()
        c.cmb_Tipo.SelectedIndex = Tipo
        c.txb_Titulo.Text = Titulo
        Quando(Of F_Auxiliar)(Sub(a)
                                  Botao(a.ToolBar, 0)
                                  a.txb_Novo.Text = Genero
                                  Botao(a.ToolBar, 1)
                                  a.Close()
                              End Sub)
        Tocar(c.bt_Genero, "OnClick")
        Botao(c.ToolBar, 1)
        c.Close()
    End Sub

    <Fact>
    Public Sub ComprasDeCadaTipoComGenerosEditamPesquisamEApagam()
        NaUI(Sub()
                 BaseDadosNova()
                 Principal.mnu_Compras.PerformClick()
                 NovaCompra(0, "Matrix", "Ficção")
                 NovaCompra(1, "Nevermind", "Grunge")
                 NovaCompra(2, "Ensaio", "Romance")
                 Assert.Equal("Matrix;Nevermind;Ensaio;", Itens(fListar.lst_Main))
                 Assert.Equal(3L, Valor("SELECT COUNT(1) FROM GeneroCompra INNER JOIN ListaCompras ON gCmp_Compra = lst_Cod INNER JOIN Aux_Generos ON gCmp_Genero = gen_Cod WHERE gen_Tipo = lst_Tipo"))
                 Dim c As F_ListaCompras = Detalhe(Of F_ListaCompras)(0)
                 Assert.Equal("Ficção", c.txb_Genero.Text)
                 c.txb_Titulo.Text = "Matrix Reloaded"
                 c.cmb_Tipo.SelectedIndex = 2
                 Botao(c.ToolBar, 1)
                 'the entry reloads as saved, with its new type
                 Assert.Equal(2, c.cmb_Tipo.SelectedIndex)
                 c.Close()
                 Assert.Equal("Matrix Reloaded;Nevermind;Ensaio;", Itens(fListar.lst_Main))
                 'search by type, then by a title nothing has (the form asks; No leaves the list)
                 Pesquisar(Of F_ListaCompras)(Sub(p) p.cmb_Tipo.SelectedIndex = 1)
                 Assert.Equal("Nevermind;", Itens(fListar.lst_Main))
                 Responder(MsgBoxResult.No)
                 Pesquisar(Of F_ListaCompras)(Sub(p) p.txb_Titulo.Text = "zzz")
                 Assert.Equal(LoadResGlobal.GetString("pt_ResultPesq"), Mensagens(0))
                 Tocar(fListar.chk_Todos, "OnClick")
                 fListar.lst_Main.SelectedIndex = 0
                 Responder(MsgBoxResult.Yes)
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal("Matrix Reloaded;Nevermind;", Itens(fListar.lst_Main))
                 Assert.Equal(2L, Valor("SELECT COUNT(1) FROM GeneroCompra WHERE del=0"))
             End Sub)
    End Sub

    'The entry has one genre kept and one taken off; the new item gets only the kept one, and the
    'entry and its links leave the list
    Private Shared Sub Compra(ByVal Cod As String, ByVal Tipo As Integer, ByVal Titulo As String)
        Valor("INSERT INTO ListaCompras (lst_Cod, lst_Tipo, lst_Titulo) VALUES ('" & Cod & "', " & Tipo & ", '" & Titulo & "')")
        Valor("INSERT INTO GeneroCompra (gCmp_Compra, gCmp_Genero) VALUES ('" & Cod & "', '" & Jazz & "')")
        Valor("INSERT INTO GeneroCompra (gCmp_Compra, gCmp_Genero, del) VALUES ('" & Cod & "', '" & Rock & "', 1)")
    End Sub
    Private Shared Sub Passou(ByVal Tabela As String, ByVal Condicao As String, ByVal Ligacao As String)
        Assert.Equal(1L, Valor("SELECT COUNT(1) FROM " & Tabela & " INNER JOIN " & Ligacao & " WHERE " & Condicao))
        Assert.Equal(0L, Valor("SELECT COUNT(1) FROM ListaCompras WHERE del=0") + Valor("SELECT COUNT(1) FROM GeneroCompra WHERE del=0"))
    End Sub

    <Fact>
    Public Sub PassarParaAColeccaoLevaSoOsGenerosActivosESaiDaLista()
        NaUI(Sub()
                 Cds()
                 Compra(Guid.NewGuid.ToString, 2, "Nevermind")
                 'the list's close box hides it; the next list item shows it again
                 fListar.Close()
                 Principal.mnu_Compras.PerformClick()
                 Responder(MsgBoxResult.Yes)
                 Botao(fListar.ToolBar, 9)
                 Passou("CDS", "cd_Titulo = 'Nevermind'", "GeneroCD ON gCd_CD = cd_Cod")
                 Assert.Equal(0, fListar.lst_Main.Items.Count)
                 'from the entry's detail
                 Compra(Guid.NewGuid.ToString, 3, "Ensaio")
                 Tocar(fListar.chk_Todos, "OnClick")
                 Responder(MsgBoxResult.Yes)
                 Botao(Detalhe(Of F_ListaCompras)(0).ToolBar, 6)
                 Passou("Livros", "liv_Titulo = 'Ensaio'", "GeneroLiv ON gLiv_Livro = liv_Cod")
                 Assert.Equal(0, fListar.lst_Main.Items.Count)
                 'from the article tree
                 Compra(Guid.NewGuid.ToString, 1, "Matrix")
                 Principal.mnu_Artigos.PerformClick()
                 Dim a As F_Listas = Aberto(Of F_Listas)()
                 a.cmb_Tipos.SelectedIndex = 3
                 a.trv_Main.SelectedNode = a.trv_Main.Nodes(0).Nodes(0)
                 Responder(MsgBoxResult.Yes)
                 Botao(a.ToolBar, 2)
                 Passou("DVDS", "dvd_Titulo = 'Matrix'", "GeneroDVD ON gDvd_DVD = dvd_Cod")
                 Assert.Equal(0, a.trv_Main.Nodes(0).Nodes.Count)
             End Sub)
    End Sub

End Class
