' The CD form (F_CD) as Menu > CDs opens it: a new CD with publisher, genre and tracks, its detail,
' then required fields, the search, the track list and the keys the number fields take.
Public Class CdTests

    'Keys typed: those the form's KeyPress lets through reach the text box
    Private Shared Sub Teclar(ByVal t As TextBox, ByVal Teclas As String)
        ' Each character goes to the form's KeyPress through Tocar and is added to the end of the
        ' text only when the handler leaves Handled false. The box therefore ends up holding the
        ' accepted keys in the order typed. The caret position is never used.
        For Each c As Char In Teclas
            Dim e As New KeyPressEventArgs(c)
            Tocar(t, "OnKeyPress", e)
            If Not e.Handled Then t.Text &= c
        Next
    End Sub

    'The CD list as Menu > CDs opens it, on a fresh database with the CD genres Jazz and Modal
    Private Shared Sub Lista()
        BaseDadosNova()
        Valor("INSERT INTO Aux_Generos (gen_Desc, gen_Tipo) VALUES ('Jazz', 2)")
        Valor("INSERT INTO Aux_Generos (gen_Desc, gen_Tipo) VALUES ('Modal', 2)")
        ' The two genres are inserted into the fresh database before the menu opens the list, so
        ' both are in place when the form is first shown.
        Principal.mnu_CDs.PerformClick()
    End Sub

    'Novo in the list, title, artist, year, price and genres, Gravar
    Private Shared Function NovoCd(ByVal Titulo As String, ByVal Ano As String, ByVal ParamArray Gen() As String) As F_CD
        ' NovoCd keeps fCDs as its result, so the caller holds the same form instance after
        ' Gravar. The genre picker is skipped when no genre is passed; for example, NovoCd("Kind
        ' of Blue", "1959") saves a CD with no GeneroCD row.
        Botao(fListar.ToolBar, 3)
        NovoCd = fCDs
        NovoCd.txb_Titulo.Text = Titulo : NovoCd.txb_Artista.Text = "Miles Davis" : NovoCd.txb_Ano.Text = Ano : NovoCd.txb_Custo.Text = "12.5"
        If Gen.Length > 0 Then Escolher(NovoCd.bt_Genero, Gen)
        ' Gravar leaves the form open: callers either close it at once or go on to the track tab
        ' with it.
        Botao(NovoCd.ToolBar, 1)
    End Function

    <Fact>
    Public Sub NovoCdComEditoraGeneroEMusicaFicaNaListaEEmDetalhe()
        NaUI(Sub()
                 Lista()
                 Botao(fListar.ToolBar, 3)
                 Dim f As F_CD = fCDs
                 f.txb_Titulo.Text = "Kind of Blue" : f.txb_Artista.Text = "Miles Davis" : f.txb_Ano.Text = "1959" : f.txb_Custo.Text = "12.5"
                 ' The publisher is added through the Inserir panel: bt_Inserir opens it, the name
                 ' goes in txb_Inserir, and pic_Gravar stores it. The detail check below expects
                 ' cmb_Editora to show that name.
                 Tocar(f.bt_Inserir) : f.txb_Inserir.Text = "Columbia" : Tocar(f.pic_Gravar)
                 Escolher(f.bt_Genero, "Jazz")
                 Botao(f.ToolBar, 1)
                 ' Tracks are added on tab 1 only after Gravar. The query below then expects
                 ' cd_NMusicas = 1, so saving a track must also update the CD's track count.
                 f.Tabs.SelectedIndex = 1
                 Tocar(f.bt_NovoM) : f.txb_Musica.Text = "So What" : f.txb_Tempo.Text = "9:22" : Tocar(f.pic_GravarM)
                 f.Close()
                 ' The expected list text is the title followed by the year in brackets, with each
                 ' item ended by a semicolon.
                 Assert.Equal("Kind of Blue (1959);", Itens(fListar.lst_Main))
                 Botao(fListar.ToolBar, 6)
                 Assert.Equal("Columbia", f.cmb_Editora.Text)
                 Assert.Equal("Jazz", f.txb_Genero.Text)
                 Assert.Equal(1, f.lsv_Musicas.Items.Count)
                 ' One query checks every saved field of the new CD through its publisher join. It
                 ' also requires CDS.ins = 1 on the new row.
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM CDS INNER JOIN Aux_EditCD ON cd_Editora = AuxEdCD_Cod WHERE cd_Titulo = 'Kind of Blue' AND cd_Artista = 'Miles Davis' AND cd_Ano = 1959 AND cd_Preco = 12.5 AND cd_NMusicas = 1 AND AuxEdCD_Desc = 'Columbia' AND CDS.ins = 1"))
                 ' The genre link must be live (del = 0) and must join to the Jazz row of
                 ' Aux_Generos.
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM GeneroCD INNER JOIN Aux_Generos ON gCd_Genero = gen_Cod WHERE GeneroCD.del = 0 AND gen_Desc = 'Jazz'"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Musicas INNER JOIN CDS ON mus_CD = cd_Cod WHERE mus_Nome = 'So What' AND mus_Numero = 1 AND mus_Tempo = '9:22'"))
                 'Novo after it: no label
                 f.Close()
                 ' Novo on the reused form must clear the publisher combo that the previous detail
                 ' filled.
                 Botao(fListar.ToolBar, 3)
                 Assert.Equal("", f.cmb_Editora.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SemTituloEArtistaOuSemNumeroNadaSeGrava()
        NaUI(Sub()
                 Lista()
                 Dim Obrig As String = LoadResGlobal.GetString("pt_Obrig") & " "
                 Botao(fListar.ToolBar, 3)
                 Dim f As F_CD = fCDs
                 Responder()
                 Botao(f.ToolBar, 1)
                 ' With both title and artist empty, a single message names the two fields, joined
                 ' by ", " after the pt_Obrig text and a space. No CDS row is written.
                 Assert.Equal(New String() {Obrig & "Título, Artista"}, Mensagens.ToArray)
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM CDS"))
                 f.txb_Titulo.Text = "Kind of Blue" : f.txb_Artista.Text = "Miles Davis"
                 Botao(f.ToolBar, 1)
                 f.Tabs.SelectedIndex = 1
                 ' The track number box is emptied after Novo, so the track save meets the Nº rule
                 ' even though the CD itself was saved.
                 Tocar(f.bt_NovoM) : f.txb_Musica.Text = "So What" : f.txb_NumeroM.Text = ""
                 Responder()
                 Tocar(f.pic_GravarM)
                 Assert.Equal(New String() {Obrig & "Nº"}, Mensagens.ToArray)
                 Assert.Equal(0L, Valor("SELECT COUNT(1) FROM Musicas"))
             End Sub)
    End Sub

    <Fact>
    Public Sub PesquisaPorTituloAnoEGeneroEAvisaQuandoNadaEncontra()
        NaUI(Sub()
                 Lista()
                 'search mode on the form's first use: Imagem shows the empty picture, Músicas is out of reach
                 Botao(fListar.ToolBar, 0)
                 Responder()
                 fCDs.Tabs.SelectedIndex = 2
                 fCDs.Tabs.SelectedIndex = 1
                 ' Asking for tab 2 and then tab 1 ends on tab 2: in search mode the form refuses
                 ' the move to Músicas and stays where it was, without a message.
                 Assert.Equal(2, fCDs.Tabs.SelectedIndex)
                 Assert.NotNull(fCDs.pic_Foto.Image)
                 Assert.Empty(Mensagens)
                 Botao(fCDs.ToolBar, 4)
                 NovoCd("Kind of Blue", "1959", "Modal").Close()
                 NovoCd("Jazz at Massey Hall", "1953", "Jazz").Close()
                 ' Each search starts again from the list's Pesquisar, lets the lambda fill the
                 ' criteria on fCDs, presses OK and returns the list text. This way every
                 ' criterion is tried on its own.
                 Dim Procurar = Function(Criterios As Action(Of F_CD)) As String
                                    Botao(fListar.ToolBar, 0)
                                    Criterios(fCDs)
                                    Botao(fCDs.ToolBar, 3)
                                    Return Itens(fListar.lst_Main)
                                End Function
                 ' The criterion "blue" finds "Kind of Blue", so the title match ignores case and
                 ' accepts part of a word.
                 Assert.Equal("Kind of Blue (1959);", Procurar(Sub(f) f.txb_Titulo.Text = "blue"))
                 Assert.Equal("Jazz at Massey Hall (1953);", Procurar(Sub(f) f.txb_Ano.Text = "1953"))
                 ' Only the first CD was given the genre Modal, so a genre search for Modal
                 ' returns that CD alone.
                 Assert.Equal("Kind of Blue (1959);", Procurar(Sub(f) Escolher(f.bt_Genero, "Modal")))
                 'the genre of the last search is not kept as a hidden criterion
                 Assert.Equal("Jazz at Massey Hall (1953);", Procurar(Sub(f) f.txb_Titulo.Text = "massey"))
                 ' Answering Yes to "search again?" keeps fCDs visible for new criteria. Answering
                 ' No at 158 hides it and leaves the list showing the last successful result, the
                 ' Massey Hall search.
                 Responder(MsgBoxResult.Yes)
                 Procurar(Sub(f) f.txb_Titulo.Text = "zzz")
                 Assert.Equal(New String() {LoadResGlobal.GetString("pt_ResultPesq")}, Mensagens.ToArray)
                 Assert.True(fCDs.Visible)
                 Responder(MsgBoxResult.No)
                 fCDs.txb_Titulo.Text = "zzz"
                 Botao(fCDs.ToolBar, 3)
                 Assert.False(fCDs.Visible)
                 Assert.Equal("Jazz at Massey Hall (1953);", Itens(fListar.lst_Main))
             End Sub)
    End Sub

    <Fact>
    Public Sub MusicasNumeramSeEditamSeEApagamSe()
        NaUI(Sub()
                 Lista()
                 Dim f As F_CD = NovoCd("Kind of Blue", "1959")
                 f.Tabs.SelectedIndex = 1
                 ' Each Novo on the track tab pre-fills the track artist from the CD's artist.
                 ' Each save takes the next number, so three saves give numbers 1 to 3 and
                 ' cd_NMusicas 3.
                 For Each Nome As String In New String() {"So What", "Freddie Freeloader", "Blue in Green"}
                     Tocar(f.bt_NovoM)
                     Assert.Equal("Miles Davis", f.txb_ArtistaM.Text)
                     f.txb_Musica.Text = Nome
                     Tocar(f.pic_GravarM)
                 Next
                 Assert.Equal(3L, Valor("SELECT MAX(mus_Numero) FROM Musicas"))
                 Assert.Equal(3L, Valor("SELECT cd_NMusicas FROM CDS"))
                 ' Item 1 is the second track. The detail below must load it by name, and
                 ' SubItems(2) holds the track name shown in the list.
                 f.lsv_Musicas.Items(1).Selected = True
                 Tocar(f.bt_DetalheM)
                 Assert.Equal("Freddie Freeloader", f.txb_Musica.Text)
                 f.txb_Musica.Text = "Freddie"
                 Tocar(f.pic_GravarM)
                 Assert.Equal("Freddie", f.lsv_Musicas.Items(1).SubItems(2).Text)
                 f.lsv_Musicas.Items(1).Selected = True
                 Responder(MsgBoxResult.Yes)
                 ' Deleting marks the row del = 1 instead of removing it, and the list drops it.
                 ' The next Novo still proposes 4, not 3 (the count of the two tracks left), so
                 ' numbering follows the highest number ever used.
                 Tocar(f.bt_ApagarM)
                 Assert.Equal(2, f.lsv_Musicas.Items.Count)
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Musicas WHERE del = 1 AND mus_Nome = 'Freddie'"))
                 Tocar(f.bt_NovoM)
                 Assert.Equal("4", f.txb_NumeroM.Text)
                 'the hidden form reused: another CD's tracks, then this CD's track picked and edited
                 Tocar(f.pic_CancelarM)
                 f.Close()
                 ' This CD is saved with no tracks. Its detail at the end must show an empty track
                 ' list, not tracks left over on the reused form.
                 NovoCd("Sem Faixas", "2000").Close()
                 NovoCd("Birth of the Cool", "1957")
                 f.Tabs.SelectedIndex = 1
                 Tocar(f.bt_NovoM) : f.txb_Musica.Text = "Move" : Tocar(f.pic_GravarM)
                 f.Close()
                 ' List index 0 is expected to be Kind of Blue and index 1 Sem Faixas, as the
                 ' track assertions that follow show.
                 fListar.lst_Main.SelectedIndex = 0
                 Botao(fListar.ToolBar, 6)
                 f.lsv_Musicas.Items(1).Selected = True
                 ' With Freddie deleted, item 1 is now Blue in Green. Only the time is edited, and
                 ' the query finds the name still attached to the new time.
                 Tocar(f.bt_DetalheM)
                 Assert.Equal("Blue in Green", f.txb_Musica.Text)
                 f.txb_Tempo.Text = "5:37"
                 Tocar(f.pic_GravarM)
                 Assert.Equal("Blue in Green", Valor("SELECT mus_Nome FROM Musicas WHERE mus_Tempo = '5:37'"))
                 f.Close()
                 fListar.lst_Main.SelectedIndex = 1
                 Botao(fListar.ToolBar, 6)
                 Assert.Equal(0, f.lsv_Musicas.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrecoAnoTempoEDataAceitamSoOQueLhesCabeEMarcamAAlteracao()
        NaUI(Sub()
                 Lista()
                 Dim f As F_CD = NovoCd("Kind of Blue", "1959")
                 ' bt_Gravar is hidden right after a save and shows again on any change, including
                 ' changes made by typed keys.
                 Assert.False(f.bt_Gravar.Visible)
                 f.txb_Custo.Text = "" : f.txb_Ano.Text = ""
                 ' From "1x3" + DecSep + "5" + DecSep + "0", the x is refused and so is the second
                 ' decimal separator. The box is left with "13" + DecSep + "50", which is saved as
                 ' cd_Preco 13.5.
                 Teclar(f.txb_Custo, "1x3" & DecSep & "5" & DecSep & "0")
                 ' The letter in "19a5" is refused and "195" remains. It is saved as cd_Ano 195,
                 ' as the query below checks.
                 Teclar(f.txb_Ano, "19a5")
                 Assert.Equal("13" & DecSep & "50", f.txb_Custo.Text)
                 Assert.Equal("195", f.txb_Ano.Text)
                 Assert.True(f.bt_Gravar.Visible)
                 Botao(f.ToolBar, 1)
                 Assert.False(f.bt_Gravar.Visible)
                 ' Ticking chk_Data counts as a change. Saving with it ticked leaves cd_Data NULL.
                 f.chk_Data.Checked = True
                 Assert.True(f.bt_Gravar.Visible)
                 Botao(f.ToolBar, 1)
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM CDS WHERE cd_Preco = 13.5 AND cd_Ano = 195 AND cd_Data IS NULL"))
                 f.Close()
                 Dim g As F_CD = NovoCd("Birth of the Cool", "1957")
                 g.Close()
                 ' The closed form loads Kind of Blue, saved dateless, and then Birth of the Cool.
                 ' The date picker, read through Campo, must be enabled again for the second CD,
                 ' so the first CD's disabled state is not carried over.
                 g.VerDetalhe(Valor("SELECT cd_Cod FROM CDS WHERE cd_Titulo = 'Kind of Blue'"))
                 g.VerDetalhe(Valor("SELECT cd_Cod FROM CDS WHERE cd_Titulo = 'Birth of the Cool'"))
                 Assert.True(CType(Campo(g, "_dtp_Data").GetValue(g), Control).Enabled)
                 g.Tabs.SelectedIndex = 1
                 Tocar(g.bt_NovoM) : g.txb_Tempo.Text = ""
                 ' In "9:2x2:" the x and the second colon are both refused, which leaves "9:22".
                 Teclar(g.txb_Tempo, "9:2x2:")
                 Assert.Equal("9:22", g.txb_Tempo.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub DepoisDeUmaPesquisaFechadaODetalheMarcaEGravaAAlteracaoEMostraAFoto()
        NaUI(Sub()
                 Cds()
                 Dim Png As New IO.MemoryStream
                 Using Foto As New Drawing.Bitmap(7, 5)
                     Foto.Save(Png, Drawing.Imaging.ImageFormat.Png)
                 End Using
                 ' A 7×5 PNG is written straight into cd_Foto as a hex blob literal, with a file
                 ' name set. The Imagem tab must decode those bytes, which the width check of 7
                 ' confirms.
                 Valor("UPDATE CDS SET cd_FileName = 'foto.png', cd_Foto = X'" & BitConverter.ToString(Png.ToArray).Replace("-", "") & "' WHERE cd_Cod = '" & Kind & "'")
                 'search mode left by the close box, not by OK or Cancelar
                 Botao(fListar.ToolBar, 0)
                 ' The search form is left by its close box, yet the detail opened next must act
                 ' as a normal detail that can mark and save changes.
                 fCDs.Close()
                 Dim f As F_CD = Detalhe(Of F_CD)(fListar.lst_Main.FindString("Kind of Blue"))
                 f.Tabs.SelectedIndex = 2
                 Assert.Equal(7, f.pic_Foto.Image.Width)
                 f.Tabs.SelectedIndex = 0
                 ' Typing one "!" marks a change. Closing with Yes queued saves it, so the title
                 ' becomes "Kind of Blue!" with upd = 1.
                 Teclar(f.txb_Titulo, "!")
                 Assert.True(f.bt_Gravar.Visible)
                 Responder(MsgBoxResult.Yes)
                 f.Close()
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM CDS WHERE cd_Titulo = 'Kind of Blue!' AND upd = 1"))
             End Sub)
    End Sub

End Class
