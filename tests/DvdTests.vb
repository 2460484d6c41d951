Imports System.Linq
Imports System.Reflection

' The DVD record form (F_DVDs), driven as F_Listar drives it: Novo (Iniform), Ver detalhe
' (VerDetalhe), Pesquisar (bt_Pesquisar_Click + EntraPesq), its toolbar and its pickers.
Public Class DvdTests

    'What the device sends a control: a tap, a tap on toolbar button bt, or a press (OnMouseDown)
    Private Shared Sub Tocar(ByVal c As Control, Optional ByVal bt As ToolBarButton = Nothing, Optional ByVal Metodo As String = "OnClick")
        Dim a As EventArgs = If(bt Is Nothing, EventArgs.Empty, New ToolBarButtonClickEventArgs(bt))
        If bt IsNot Nothing Then Metodo = "OnButtonClick"
        If Metodo = "OnMouseDown" Then a = New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        c.GetType.GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {a})
    End Sub

    'Taps a link button; in the F_Auxiliar it opens, the chosen values become Valores (new ones through Novo)
    Private Shared Sub Escolher(ByVal bt As PictureBox, ByVal ParamArray Valores() As String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each fa As F_Auxiliar In Application.OpenForms.OfType(Of F_Auxiliar).ToList
                                   t.Stop()
                                   Tocar(fa.bt_UnSelAll, , "OnMouseDown")
                                   For Each v As String In Valores
                                       Dim i As C_ListBox = fa.lst_Dispon.Items.OfType(Of C_ListBox).FirstOrDefault(Function(x) x.LstText = v)
                                       If i Is Nothing Then
                                           Tocar(fa.ToolBar, fa.bt_Novo)
                                           fa.txb_Novo.Text = v
                                           Tocar(fa.ToolBar, fa.bt_Gravar)
                                       Else
                                           fa.lst_Dispon.SelectedItem = i
                                           Tocar(fa.bt_SelOne, , "OnMouseDown")
                                       End If
                                   Next
                                   fa.Close()
                               Next
                           End Sub
        t.Start()
        Tocar(bt)
        t.Dispose()
    End Sub

    Private Shared Function Lista() As String
        Return String.Join("|", fListar.lst_Main.Items.OfType(Of C_CombosGUID).Select(Function(x) x.Descricao).ToArray)
    End Function

    'A fresh database, the DVD list and a new DVD, as Menu > DVDs > Novo opens them
    Private Shared Function Novo() As F_DVDs
        BaseDadosNova()
        fListar = New F_Listar
        fListar.TipoInfo = "D"
        fDVDs = New F_DVDs
        fDVDs.Iniform()
        fDVDs.Show()
        Return fDVDs
    End Function

    <Fact>
    Public Sub NovoDvdGravaFichaELigacoesEVoltaNoDetalhe()
        NaUI(Sub()
                 Dim f As F_DVDs = Novo()
                 f.txb_Titulo.Text = "O'Matrix"
                 f.txb_Ano.Text = "1999"
                 f.chk_Data.Checked = True
                 f.txb_Custo.Text = "12" & DecSep & "5"
                 For Each p As Object() In New Object()() {New Object() {f.bt_InserirRea, "Lana"}, New Object() {f.bt_InserirEst, "Warner"}}
                     Tocar(p(0))
                     f.txb_Inserir.Text = p(1)
                     Tocar(f.pic_Gravar)
                 Next
                 f.mnu_Classif.PerformClick()
                 f.cmb_Classif.SelectedIndex = 3
                 Tocar(f.pic_Gravar)
                 Escolher(f.bt_Genero, "Acção")
                 Escolher(f.bt_Legenda, "PT", "EN")
                 Escolher(f.bt_Regiao, "2")
                 Escolher(f.bt_Caract, "Extras")
                 Tocar(f.ToolBar, f.bt_Gravar)
                 f.Close()
                 Assert.Equal("O´Matrix (1999)", Lista)
                 Dim Cod As Guid = CType(fListar.lst_Main.Items(0), C_CombosGUID).Codigo
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM DVDS d JOIN Aux_Realiz ON AuxRea_Cod = dvd_Realiz JOIN Aux_Estudios ON AuxEst_Cod = dvd_Estudio " & _
                                        "WHERE AuxRea_Nome = 'Lana' AND AuxEst_Desc = 'Warner' AND dvd_Classif = 4 AND dvd_Preco = 12.5 AND d.ins = 1 AND dvd_Cod = '" & Cod.ToString & "'"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM GeneroDVD JOIN Aux_Generos ON gen_Cod = gDvd_Genero WHERE gen_Tipo = 1 AND gDvd_DVD = '" & Cod.ToString & "'"))
                 Assert.Equal("2|2|1", Valor("SELECT (SELECT COUNT(1) FROM LegendaDVD) || '|' || (SELECT AuxReg_Desc FROM RegiaoDVD JOIN Aux_Regioes ON AuxReg_Cod = rDvd_Regiao) || '|' || (SELECT COUNT(1) FROM CaractDVD)"))
                 'Ver detalhe shows what was saved; an edit is saved and written back to the list
                 Assert.True(f.VerDetalhe(Cod))
                 f.Show()
                 Assert.False(CType(GetType(F_DVDs).GetField("_dtp_Data", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Control).Enabled)
                 Assert.Equal("Lana|Warner|Acção|EN, PT|2|Extras|4", String.Join("|", New String() {f.cmb_Realiz.Text, f.cmb_Estudio.Text, f.txb_Genero.Text, f.txb_Legendas.Text, f.txb_Regiao.Text, f.txb_Caract.Text, f.pic_Classif.Text}))
                 f.txb_Ano.Text = "2000"
                 Escolher(f.bt_Caract)
                 Tocar(f.ToolBar, f.bt_Gravar)
                 f.Close()
                 Assert.Equal("O´Matrix (2000)", Lista)
                 Assert.Equal("2000 1 0", Valor("SELECT dvd_Ano || ' ' || upd || ' ' || (SELECT COUNT(1) FROM CaractDVD WHERE del = 0) FROM DVDS"))
                 'Novo after it: no director, no studio; so it shows again after it
                 f.Iniform()
                 Assert.Equal("", f.cmb_Realiz.Text & f.cmb_Estudio.Text)
                 f.txb_Titulo.Text = "Vazio"
                 Tocar(f.ToolBar, f.bt_Gravar)
                 f.VerDetalhe(Cod)
                 f.VerDetalhe(Valor("SELECT dvd_Cod FROM DVDS WHERE dvd_Titulo = 'Vazio'"))
                 Assert.Equal("", f.cmb_Realiz.Text & f.cmb_Estudio.Text)
                 'the picker offers the removed feature again
                 Dim fa As New F_Auxiliar
                 Assert.True(fa.Iniform("C", "", 1, False, Cod.ToString, 1, 60))
                 Assert.Equal("0 1", fa.lst_Select.Items.Count & " " & fa.lst_Dispon.Items.Count)
                 fa.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub SemTituloNaoGravaEPesquisaPorTituloEGenero()
        NaUI(Sub()
                 Dim f As F_DVDs = Novo()
                 Responder(MsgBoxResult.Ok, MsgBoxResult.No)
                 Tocar(f.ToolBar, f.bt_Gravar)
                 Assert.Equal("Campos obrigatórios: Título", Mensagens(0))
                 f.Close()
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM DVDS"))
                 For Each t As String In New String() {"Matrix", "Speed", "O'Brother"}
                     f.Iniform()
                     f.txb_Titulo.Text = t
                     If t = "Speed" Then Escolher(f.bt_Genero, "Thriller")
                     Tocar(f.ToolBar, f.bt_Gravar)
                     f.Close()
                 Next
                 'Pesquisar as F_Listar opens it: by title (a quote is only text), by genre, then nothing found
                 For Each p As Object() In New Object()() {New Object() {"'B", "", "O´Brother (-)"}, New Object() {"", "Thriller", "Speed (-)"}}
                     f.bt_Pesquisar_Click(Nothing, Nothing)
                     f.EntraPesq = True
                     f.Show()
                     f.txb_Titulo.Text = p(0)
                     If p(1) <> "" Then Escolher(f.bt_Genero, p(1))
                     Tocar(f.ToolBar, f.bt_OK)
                     Assert.False(f.Visible)
                     Assert.Equal(p(2), Lista)
                 Next
                 f.bt_Pesquisar_Click(Nothing, Nothing)
                 f.Show()
                 f.txb_Titulo.Text = "zzz"
                 Responder(MsgBoxResult.No)
                 Tocar(f.ToolBar, f.bt_OK)
                 Assert.Equal("Nenhum registo encontrado. Pesquisar de novo?", Mensagens(0))
                 Assert.False(f.Visible)
                 Assert.Equal("Speed (-)", Lista)
             End Sub)
    End Sub

End Class
