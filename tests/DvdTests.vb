' The DVD form (F_DVDs) as Menu > DVDs opens it, driven through the list's toolbar (Pesquisar 0,
' Novo 3, Detalhe 6) and its own (Gravar 1, OK 3), with its pickers.
Public Class DvdTests

    'A fresh database, the DVD list and a new DVD, as Menu > DVDs > Novo opens them
    Private Shared Function Novo() As F_DVDs
        ' Every test reuses the single fDVDs that Novo returns. Detail later hands back the same
        ' instance, as Assert.Same below shows.
        BaseDadosNova()
        Principal.mnu_DVDs.PerformClick()
        Botao(fListar.ToolBar, 3)
        Return fDVDs
    End Function

    <Fact>
    Public Sub NovoDvdGravaFichaELigacoesEVoltaNoDetalhe()
        NaUI(Sub()
                 Dim f As F_DVDs = Novo()
                 ' The straight quote is stored and listed as an acute accent: "O'Matrix" shows as
                 ' "O´Matrix".
                 f.txb_Titulo.Text = "O'Matrix"
                 f.txb_Ano.Text = "1999"
                 ' The cost is typed with the local decimal separator and saved as dvd_Preco 12.5.
                 f.txb_Custo.Text = "12" & DecSep & "5"
                 ' Ticking chk_Data saves dvd_Data as NULL, and the detail later shows the date
                 ' picker disabled.
                 f.chk_Data.Checked = True
                 ' The director and the studio both go through the shared Inserir panel: their
                 ' button opens it, the name goes in txb_Inserir, and pic_Gravar stores it.
                 For Each p As Object() In New Object()() {New Object() {f.bt_InserirRea, "Lana"}, New Object() {f.bt_InserirEst, "Warner"}}
                     Tocar(p(0))
                     f.txb_Inserir.Text = p(1)
                     Tocar(f.pic_Gravar)
                 Next
                 f.mnu_Classif.PerformClick()
                 ' Classification index 3 is saved as dvd_Classif 4 and shown as "4", which is the
                 ' index plus one.
                 f.cmb_Classif.SelectedIndex = 3
                 Tocar(f.pic_Gravar)
                 Escolher(f.bt_Genero, "Acção")
                 ' The subtitles are picked as PT, EN, but the detail shows "EN, PT". Two
                 ' LegendaDVD rows are expected.
                 Escolher(f.bt_Legenda, "PT", "EN")
                 Escolher(f.bt_Regiao, "2")
                 Escolher(f.bt_Caract, "Extras")
                 Botao(f.ToolBar, 1)
                 f.Close()
                 Assert.Equal("O´Matrix (1999);", Itens(fListar.lst_Main))
                 Dim Cod As String = CType(fListar.lst_Main.Items(0), C_CombosGUID).Codigo.ToString
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM DVDS d JOIN Aux_Realiz ON AuxRea_Cod = dvd_Realiz JOIN Aux_Estudios ON AuxEst_Cod = dvd_Estudio " & _
                                        "WHERE AuxRea_Nome = 'Lana' AND AuxEst_Desc = 'Warner' AND dvd_Classif = 4 AND dvd_Preco = 12.5 AND dvd_Data IS NULL AND d.ins = 1 AND dvd_Cod = '" & Cod & "'"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM GeneroDVD JOIN Aux_Generos ON gen_Cod = gDvd_Genero WHERE gen_Tipo = 1 AND gDvd_DVD = '" & Cod & "'"))
                 ' "2|2|1" stands for the two subtitle rows, the region description "2" and the
                 ' single feature row.
                 Assert.Equal("2|2|1", Valor("SELECT (SELECT COUNT(1) FROM LegendaDVD) || '|' || (SELECT AuxReg_Desc FROM RegiaoDVD JOIN Aux_Regioes ON AuxReg_Cod = rDvd_Regiao) || '|' || (SELECT COUNT(1) FROM CaractDVD)"))
                 'Ver detalhe shows what was saved, dateless; an edit is saved and written back to the list
                 Assert.Same(f, Detalhe(Of F_DVDs)(0))
                 Assert.Equal("Lana|Warner|Acção|EN, PT|2|Extras|4", String.Join("|", New String() {f.cmb_Realiz.Text, f.cmb_Estudio.Text, f.txb_Genero.Text, f.txb_Legendas.Text, f.txb_Regiao.Text, f.txb_Caract.Text, f.pic_Classif.Text}))
                 Assert.False(CType(Campo(f, "_dtp_Data").GetValue(f), Control).Enabled)
                 f.txb_Ano.Text = "2000"
                 ' Escolher with no items clears Extras. After Gravar, no live CaractDVD row is
                 ' left and the DVD has upd 1.
                 Escolher(f.bt_Caract)
                 Botao(f.ToolBar, 1)
                 f.Close()
                 Assert.Equal("O´Matrix (2000);", Itens(fListar.lst_Main))
                 Assert.Equal("2000 1 0", Valor("SELECT dvd_Ano || ' ' || upd || ' ' || (SELECT COUNT(1) FROM CaractDVD WHERE del = 0) FROM DVDS"))
                 'the picker offers the removed feature again
                 Escolher(Detalhe(Of F_DVDs)(0).bt_Caract, "Extras")
                 Botao(f.ToolBar, 1)
                 f.Close()
                 ' Picking Extras again makes one live link and reuses the existing Aux_Caract
                 ' row, so that table still holds 1.
                 Assert.Equal("1 1", Valor("SELECT (SELECT COUNT(1) FROM CaractDVD WHERE del = 0) || ' ' || (SELECT COUNT(1) FROM Aux_Caract)"))
                 'Novo after it: no director, no studio; so it shows again after it
                 Botao(fListar.ToolBar, 3)
                 ' Novo must clear the director and studio combos that the previous detail filled.
                 Assert.Equal("", f.cmb_Realiz.Text & f.cmb_Estudio.Text)
                 f.txb_Titulo.Text = "Vazio"
                 Botao(f.ToolBar, 1)
                 f.Close()
                 Detalhe(Of F_DVDs)(0).Close()
                 ' The second DVD, "Vazio", is opened after the first one's detail, and its combos
                 ' must stay empty.
                 Detalhe(Of F_DVDs)(1)
                 Assert.Equal("Vazio", f.txb_Titulo.Text)
                 Assert.Equal("", f.cmb_Realiz.Text & f.cmb_Estudio.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SemTituloNaoGravaEPesquisaPorTituloEGenero()
        NaUI(Sub()
                 Dim f As F_DVDs = Novo()
                 ' Ok answers the required-fields message. No is queued for the close at 449,
                 ' after which DVDS stays empty.
                 Responder(MsgBoxResult.Ok, MsgBoxResult.No)
                 Botao(f.ToolBar, 1)
                 Assert.Equal("Campos obrigatórios: Título", Mensagens(0))
                 f.Close()
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM DVDS"))
                 For Each t As String In New String() {"Matrix", "Speed", "O'Brother"}
                     Botao(fListar.ToolBar, 3)
                     f.txb_Titulo.Text = t
                     If t = "Speed" Then Escolher(f.bt_Genero, "Thriller")
                     Botao(f.ToolBar, 1)
                     f.Close()
                 Next
                 'Pesquisar in the list: by title (a quote is only text), by genre, then nothing found
                 For Each p As String() In New String()() {New String() {"'B", "", "O´Brother (-);"}, New String() {"", "Thriller", "Speed (-);"}}
                     Botao(fListar.ToolBar, 0)
                     f.txb_Titulo.Text = p(0)
                     If p(1) <> "" Then Escolher(f.bt_Genero, p(1))
                     Botao(f.ToolBar, 3)
                     ' A search that finds something hides the form and fills the list.
                     Assert.False(f.Visible)
                     Assert.Equal(p(2), Itens(fListar.lst_Main))
                 Next
                 Botao(fListar.ToolBar, 0)
                 f.txb_Titulo.Text = "zzz"
                 Responder(MsgBoxResult.No)
                 Botao(f.ToolBar, 3)
                 ' Answering No to the nothing-found question hides the form and leaves the
                 ' previous result, "Speed (-);".
                 Assert.Equal("Nenhum registo encontrado. Pesquisar de novo?", Mensagens(0))
                 Assert.False(f.Visible)
                 Assert.Equal("Speed (-);", Itens(fListar.lst_Main))
             End Sub)
    End Sub

End Class
