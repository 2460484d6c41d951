Imports System.Reflection

' What the list forms' tests share: toolbar buttons, taps, dialogs answered as they open, and the
' CD list as the menu CDs opens it.
Friend Module Toques

    Private Const Oculto As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    'A toolbar button pressed, as the form's ToolBar_ButtonClick receives it
    Sub Botao(ByVal tb As ToolBar, ByVal i As Integer)
        GetType(ToolBar).GetMethod("OnButtonClick", Oculto).Invoke(tb, New Object() {New ToolBarButtonClickEventArgs(tb.Buttons(i))})
    End Sub

    'A tap (OnClick, OnMouseDown, OnGotFocus, OnKeyUp...) on a control
    Sub Tocar(ByVal c As Control, ByVal Evento As String, Optional ByVal e As EventArgs = Nothing)
        GetType(Control).GetMethod(Evento, Oculto).Invoke(c, New Object() {If(e, EventArgs.Empty)})
    End Sub

    'Runs Accao on the next form of type T that opens (the dialogs the forms show with ShowDialog).
    'The program leaves some of these undisposed; Mono's finalizer would then touch their owner,
    'which the next test's BaseDadosNova has disposed.
    Sub Quando(Of T As Form)(ByVal Accao As Action(Of T))
        Dim r As New Timer With {.Interval = 50}
        AddHandler r.Tick, Sub()
                               Dim f As T = Aberto(Of T)()
                               If f Is Nothing OrElse Not f.Visible Then Exit Sub
                               r.Stop()
                               GC.SuppressFinalize(f)
                               Accao(f)
                           End Sub
        r.Start()
    End Sub

    'The last open form of type T
    Function Aberto(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T Then Aberto = CType(f, T)
        Next
    End Function

    'Pesquisar in the list: the search form filled by Preencher, then its OK
    Sub Pesquisar(Of T As Form)(ByVal Preencher As Action(Of T))
        Quando(Of T)(Sub(p)
                         Preencher(p)
                         Botao(Barra(p), 3)
                     End Sub)
        Botao(fListar.ToolBar, 0)
    End Sub

    'The form's toolbar
    Function Barra(ByVal f As Form) As ToolBar
        For Each c As Control In f.Controls
            If TypeOf c Is ToolBar Then Return c
        Next
    End Function

    'Ver Detalhe of the list's row i: the form it opens
    Function Detalhe(Of T As Form)(ByVal i As Integer) As T
        fListar.lst_Main.SelectedIndex = i
        Botao(fListar.ToolBar, 6)
        Detalhe = Aberto(Of T)()
    End Function

    'fListar as a menu opens it
    Sub Listar(ByVal Tipo As String, ByVal Tabela As String, ByVal Pre As String, ByVal Extra As String)
        fListar = New F_Listar
        fListar.TipoInfo = Tipo
        fListar.CarregarInfo(0, "SELECT " & Pre & "Cod, " & Pre & "Titulo" & If(Extra = "", "", ", " & Extra) & " FROM " & Tabela & " WHERE del=0 ORDER BY " & Pre & "Titulo", Pre & "Cod", Pre & "Titulo", Extra, Tabela)
        fListar.Show()
    End Sub

    'A fresh database with three CDs (two with a genre) and their list
    Sub Cds()
        BaseDadosNova()
        Dim Cd As String = "INSERT INTO CDS (cd_Cod, cd_Titulo, cd_Artista, cd_Ano, cd_Preco) VALUES ('"
        Valor("INSERT INTO Aux_Generos (gen_Cod, gen_Tipo, gen_Desc) VALUES ('" & Rock & "', 2, 'Rock')")
        Valor("INSERT INTO Aux_Generos (gen_Cod, gen_Tipo, gen_Desc) VALUES ('" & Jazz & "', 2, 'Jazz')")
        Valor(Cd & Kind & "', 'Kind of Blue', 'Miles Davis', 1959, 12.5)")
        Valor(Cd & Abbey & "', 'Abbey Road', 'The Beatles', 1969, 10.25)")
        Valor(Cd & Guid.NewGuid.ToString & "', 'Blue Train', 'John Coltrane', 1957, 9)")
        Valor("INSERT INTO GeneroCD (gCd_CD, gCd_Genero) VALUES ('" & Kind & "', '" & Jazz & "')")
        Valor("INSERT INTO GeneroCD (gCd_CD, gCd_Genero) VALUES ('" & Abbey & "', '" & Rock & "')")
        Listar("C", "CDS", "cd_", "cd_Ano")
    End Sub
    Public ReadOnly Rock As String = Guid.NewGuid.ToString, Jazz As String = Guid.NewGuid.ToString
    Public ReadOnly Kind As String = Guid.NewGuid.ToString, Abbey As String = Guid.NewGuid.ToString

    Function Itens(ByVal l As ListBox) As String
        Itens = ""
        For Each i As Object In l.Items
            Itens &= i.ToString & ";"
        Next
    End Function

End Module

' The list form (F_Listar), the article tree (F_Listas) and the sort (F_Ordenacoes), driven
' through their toolbars as the menus open them.
Public Class ListasTests

    <Fact>
    Public Sub ListaProcuraAoEscreverApagaComConfirmacaoEMostraTudo()
        NaUI(Sub()
                 Cds()
                 fListar.txb_Procura.Text = "ki"
                 Tocar(fListar.txb_Procura, "OnKeyUp", New KeyEventArgs(Keys.I))
                 Assert.Equal("Kind of Blue (1959)", fListar.lst_Main.SelectedItem.ToString)
                 fListar.lst_Main.SelectedIndex = -1
                 Responder()
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal(LoadResGlobal.GetString("pt_SelRegisto"), Mensagens(0))
                 'lent: the question after the confirmation; No keeps it
                 Valor("INSERT INTO Emprestimos (emp_Titulo, emp_Nome, emp_Data, emp_Tipo, emp_CodCD) VALUES ('Kind of Blue', 'Ana', '12-01-2008', 2, '" & Kind & "')")
                 fListar.lst_Main.SelectedIndex = 2
                 Responder(MsgBoxResult.Yes, MsgBoxResult.No)
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal(2, Mensagens.Count)
                 Assert.Equal(3, fListar.lst_Main.Items.Count)
                 Responder(MsgBoxResult.Yes, MsgBoxResult.Yes)
                 Botao(fListar.ToolBar, 4)
                 Assert.Equal("Abbey Road (1969);Blue Train (1957);", Itens(fListar.lst_Main))
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM Emprestimos WHERE del=0") + Valor("SELECT COUNT(1) FROM GeneroCD WHERE del=0 AND gCd_CD='" & Kind & "'"))
                 Valor("UPDATE CDS SET del=0 WHERE cd_Cod='" & Kind & "'")
                 Tocar(fListar.chk_Todos, "OnClick")
                 Assert.Equal(3, fListar.lst_Main.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub ArvorePorGeneroContaSomaEmprestaEDevolve()
        NaUI(Sub()
                 Cds()
                 Dim a As New F_Listas
                 a.Show()
                 a.cmb_Tipos.SelectedIndex = 1
                 Assert.Equal(3, a.trv_Main.Nodes.Count)
                 Assert.Equal("Abbey Road", a.trv_Main.Nodes(0).Nodes(0).Text)
                 Assert.Equal("Blue Train", a.trv_Main.Nodes(2).Nodes(0).Text)
                 Assert.Equal("3", a.lbl_TotalReg.Text)
                 Assert.Equal(CStr(31.75), a.lbl_Custo.Text)
                 a.trv_Main.SelectedNode = a.trv_Main.Nodes(0)
                 Responder()
                 Botao(a.ToolBar, 0)
                 Assert.Equal(LoadResGlobal.GetString("pt_SelRegisto"), Mensagens(0))
                 a.trv_Main.SelectedNode = a.trv_Main.Nodes(1).Nodes(0)
                 Quando(Of F_Emprest)(Sub(e)
                                          e.txb_Nome.Text = "Ana"
                                          Botao(e.ToolBar, 1)
                                      End Sub)
                 Botao(a.ToolBar, 0)
                 Assert.Equal(True, Valor("SELECT cd_Emprest FROM CDS WHERE cd_Cod='" & Kind & "'"))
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
                                        Tocar(Cmb(i), "OnGotFocus")
                                        Cmb(i).SelectedIndex = Math.Abs(c(i)) - 1
                                        Desc(i).Checked = c(i) < 0
                                    Next
                                    Botao(o.ToolBar, If(c.Length = 0, 1, 0))
                                End Sub)
        Botao(fListar.ToolBar, 1)
    End Sub

    <Fact>
    Public Sub OrdenarPorUmaDuasETresColunas()
        NaUI(Sub()
                 Cds()
                 Valor("UPDATE CDS SET cd_Emprest=1, cd_Artista='Miles Davis' WHERE cd_Titulo='Blue Train'")
                 Ordenar(-1)
                 Assert.Equal("CDS.cd_titulo Desc", strOrdenacao)
                 Assert.Equal("Kind of Blue (1959);Blue Train (1957);Abbey Road (1969);", Itens(fListar.lst_Main))
                 Ordenar(-2, 1)
                 Assert.Equal("CDS.cd_Artista Desc ,CDS.cd_titulo", strOrdenacao)
                 Assert.Equal("Abbey Road (1969);Blue Train (1957);Kind of Blue (1959);", Itens(fListar.lst_Main))
                 Ordenar(-3, 2, 1)
                 Assert.Equal("CDS.cd_emprest Desc ,CDS.cd_Artista,CDS.cd_titulo", strOrdenacao)
                 Assert.Equal("Blue Train (1957);Kind of Blue (1959);Abbey Road (1969);", Itens(fListar.lst_Main))
                 Ordenar()
                 Assert.Equal("", strOrdenacao)
                 Assert.Equal("Blue Train (1957);Kind of Blue (1959);Abbey Road (1969);", Itens(fListar.lst_Main))
             End Sub)
    End Sub

End Class
