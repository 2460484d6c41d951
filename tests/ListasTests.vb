' The list form (F_Listar), the article tree (F_Listas) and the sort (F_Ordenacoes), driven
' through their toolbars as the menus open them.
Public Class ListasTests

    <Fact>
    Public Sub ListaProcuraAoEscreverApagaComConfirmacaoEMostraTudo()
        NaUI(Sub()
                 Cds()
                 fListar.txb_Procura.Text = "ki"
                 ' The search runs on the key-up event, raised here by hand after the text is set;
                 ' list items read as "Title (year)".
                 Tocar(fListar.txb_Procura, "OnKeyUp", New KeyEventArgs(Keys.I))
                 Assert.Equal("Kind of Blue (1959)", fListar.lst_Main.SelectedItem.ToString)
                 'the place and count, e.g. 2/3, show whole at the list's right edge
                 Assert.InRange(fListar.lbl_Total.Right, 0, fListar.ClientSize.Width)
                 fListar.lst_Main.SelectedIndex = -1
                 Responder()
                 ' Button 4 deletes; with no row selected it only shows the pt_SelRegisto message.
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal(LoadResGlobal.GetString("pt_SelRegisto"), Mensagens(0))
                 'lent: the question after the confirmation; No keeps it
                 Valor("INSERT INTO Emprestimos (emp_Titulo, emp_Nome, emp_Data, emp_Tipo, emp_CodCD) VALUES ('Kind of Blue', 'Ana', '12-01-2008', 2, '" & Kind & "')")
                 ' Sorted by title, index 2 is Kind of Blue, the CD the loan above refers to.
                 fListar.lst_Main.SelectedIndex = 2
                 ' Yes confirms the delete and No answers the lent question, so two messages are
                 ' shown and all 3 CDs stay.
                 Responder(MsgBoxResult.Yes, MsgBoxResult.No)
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal(2, Mensagens.Count)
                 Assert.Equal(3, fListar.lst_Main.Items.Count)
                 Responder(MsgBoxResult.Yes, MsgBoxResult.Yes)
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal("Abbey Road (1969);Blue Train (1957);", Itens(fListar.lst_Main))
                 'nothing selected after the delete: typing still finds
                 fListar.txb_Procura.Text = "bl"
                 Tocar(fListar.txb_Procura, "OnKeyUp", New KeyEventArgs(Keys.L))
                 Assert.Equal("Blue Train (1957)", fListar.lst_Main.SelectedItem.ToString)
                 ' Both counts must be 0, because the loan and Kind of Blue's genre links are
                 ' marked deleted along with the CD.
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM Emprestimos WHERE del=0") + Valor("SELECT COUNT(1) FROM GeneroCD WHERE del=0 AND gCd_CD='" & Kind & "'"))
                 Valor("UPDATE CDS SET del=0 WHERE cd_Cod='" & Kind & "'")
                 ' Setting del=0 back in the table shows in the list only once chk_Todos' click
                 ' reloads it, back to 3 items.
                 Tocar(fListar.chk_Todos, "OnClick")
                 Assert.Equal(3, fListar.lst_Main.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub ArvorePorGeneroContaSomaEmprestaEDevolve()
        NaUI(Sub()
                 Cds()
                 Principal.mnu_Artigos.PerformClick()
                 Dim a As F_Listas = Aberto(Of F_Listas)()
                 ' Index 1 groups the CDs under three genre nodes. The cost total is built with
                 ' CStr so its decimal separator follows the current culture.
                 a.cmb_Tipos.SelectedIndex = 1
                 Assert.Equal(3, a.trv_Main.Nodes.Count)
                 Assert.Equal("Abbey Road", a.trv_Main.Nodes(0).Nodes(0).Text)
                 Assert.Equal("Blue Train", a.trv_Main.Nodes(2).Nodes(0).Text)
                 Assert.Equal("3", a.lbl_TotalReg.Text)
                 Assert.Equal(CStr(31.75), a.lbl_Custo.Text)
                 ' A genre node is not an article, so Emprestar (button 0) refuses with
                 ' pt_SelRegisto.
                 a.trv_Main.SelectedNode = a.trv_Main.Nodes(0)
                 Responder()
                 Botao(a.ToolBar, 0)
                 Assert.Equal(LoadResGlobal.GetString("pt_SelRegisto"), Mensagens(0))
                 a.trv_Main.SelectedNode = a.trv_Main.Nodes(1).Nodes(0)
                 ' The handler is registered before the click because F_Emprest opens inside it;
                 ' it names the borrower and saves with button 1.
                 Quando(Of F_Emprest)(Sub(e)
                                          e.txb_Nome.Text = "Ana"
                                          Botao(e.ToolBar, 1)
                                      End Sub)
                 Botao(a.ToolBar, 0)
                 Assert.Equal(True, Valor("SELECT cd_Emprest FROM CDS WHERE cd_Cod='" & Kind & "'"))
                 ' Under index 4 Kind of Blue again sits at Nodes(1).Nodes(0). Button 1 returns it
                 ' after a Yes, clearing cd_Emprest and marking the loan deleted.
                 a.cmb_Tipos.SelectedIndex = 4
                 a.trv_Main.SelectedNode = a.trv_Main.Nodes(1).Nodes(0)
                 Responder(MsgBoxResult.Yes)
                 Botao(a.ToolBar, 1)
                 Assert.Equal(False, Valor("SELECT cd_Emprest FROM CDS WHERE cd_Cod='" & Kind & "'"))
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM Emprestimos WHERE del=0"))
             End Sub)
    End Sub

    'Ordenar: up to three criteria, each ascending or descending
    Private Shared Sub Ordenar(ByVal ParamArray c() As Integer)
        Quando(Of F_Ordenacoes)(Sub(o)
                                    Dim Cmb() As ComboBox = {o.cmb_Criterio1, o.cmb_Criterio2, o.cmb_Criterio3}
                                    Dim Desc() As RadioButton = {o.rb_Desc1, o.rb_Desc2, o.rb_Desc3}
                                    For i As Integer = 0 To c.Length - 1
                                        ' The focus event is raised before the index is set, in
                                        ' the order a user entering the combo would cause.
                                        Tocar(Cmb(i), "OnGotFocus")
                                        Cmb(i).SelectedIndex = Math.Abs(c(i)) - 1
                                        Desc(i).Checked = c(i) < 0
                                    Next
                                    Botao(o.ToolBar, If(c.Length = 0, 1, 0))
                                End Sub)
        ' List button 1 opens F_Ordenacoes, which the handler set up just above fills in when it
        ' appears.
        Botao(fListar.ToolBar, 1)
    End Sub

    <Fact>
    Public Sub OrdenarPorUmaDuasETresColunas()
        NaUI(Sub()
                 Cds()
                 ' Blue Train becomes lent and gets an artist, so the emprest and artist criteria
                 ' have values to order by.
                 Valor("UPDATE CDS SET cd_Emprest=1, cd_Artista='Miles Davis' WHERE cd_Titulo='Blue Train'")
                 Ordenar(-1)
                 Assert.Equal("CDS.cd_titulo Desc", strOrdenacao)
                 Assert.Equal("Kind of Blue (1959);Blue Train (1957);Abbey Road (1969);", Itens(fListar.lst_Main))
                 Ordenar(-2, 1)
                 ' strOrdenacao lists the chosen columns in criterion order, with Desc after the
                 ' descending ones.
                 Assert.Equal("CDS.cd_Artista Desc ,CDS.cd_titulo", strOrdenacao)
                 Assert.Equal("Abbey Road (1969);Blue Train (1957);Kind of Blue (1959);", Itens(fListar.lst_Main))
                 ' Lent first puts Blue Train at the top; the other two follow by artist, then
                 ' title.
                 Ordenar(-3, 2, 1)
                 Assert.Equal("CDS.cd_emprest Desc ,CDS.cd_Artista,CDS.cd_titulo", strOrdenacao)
                 Assert.Equal("Blue Train (1957);Kind of Blue (1959);Abbey Road (1969);", Itens(fListar.lst_Main))
                 ' With no criteria strOrdenacao is emptied, but the list keeps the order of the
                 ' last sort.
                 Ordenar()
                 Assert.Equal("", strOrdenacao)
                 Assert.Equal("Blue Train (1957);Kind of Blue (1959);Abbey Road (1969);", Itens(fListar.lst_Main))
             End Sub)
    End Sub

End Class
