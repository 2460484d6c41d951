' F_Generos and F_TabAux as Menu > Configurar opens them, driven through their toolbar:
' Novo 0, Gravar 1, Cancelar 2, Apagar 3.
Public Class GenerosTests

    ''' <summary>
    ''' F_Generos is passed here as an F_TabAux. Novo is clicked before the name is typed, so the
    ''' name goes into a new entry rather than onto the selected one, and Gravar then saves it.
    ''' </summary>
    Private Shared Sub Novo(ByVal f As F_TabAux, ByVal Nome As String)
        Botao(f.ToolBar, 0)
        f.txb_Desc.Text = Nome
        Botao(f.ToolBar, 1)
    End Sub

    'Selects the entry and renames it, or deletes it (Nome Nothing) answering Yes
    Private Shared Sub Mudar(ByVal f As F_TabAux, ByVal Entrada As String, ByVal Nome As String)
        ' FindStringExact returns -1 when no item matches, and that clears the selection, so the
        ' Gravar or Apagar that follows would have no entry to act on.
        f.lst_Main.SelectedIndex = f.lst_Main.FindStringExact(Entrada)
        If Nome Is Nothing Then
            ' The answer is queued before Apagar because the confirmation box comes up inside that
            ' click.
            Responder(MsgBoxResult.Yes)
            Botao(f.ToolBar, 3)
        Else
            f.txb_Desc.Text = Nome
            Botao(f.ToolBar, 1)
        End If
    End Sub

    <Fact>
    Public Sub GenerosDeCadaTipoEApagarMarcaAsLigacoes()
        NaUI(Sub()
                 BaseDadosNova()
                 Principal.mnu_Generos.PerformClick()
                 Dim f As F_Generos = Aberto(Of F_Generos)()
                 Novo(f, "Drama")
                 Novo(f, "Acção")
                 ' Jazz goes under the second table only. Index 0 is set back so that the list
                 ' checked next holds just the first table's genres.
                 f.cmb_Tabela.SelectedIndex = 1
                 Novo(f, "Jazz")
                 f.cmb_Tabela.SelectedIndex = 0
                 Assert.Equal("Acção;Drama;", Itens(f.lst_Main))
                 Mudar(f, "Acção", "Aventura")
                 ' The first table's entries are stored with gen_Tipo=1. A rename keeps the ins=1
                 ' set by the insert and adds upd=1.
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Aux_Generos WHERE gen_Desc='Aventura' AND gen_Tipo=1 AND ins=1 AND upd=1"))
                 Responder()
                 ' A name made of one space counts as empty, so the message is collected, no row
                 ' is added and the count stays at 3 (Drama, Aventura, Jazz).
                 Novo(f, " ")
                 Assert.Equal("Campos obrigatórios: Género", Assert.Single(Mensagens))
                 Assert.Equal(3L, Valor("SELECT COUNT(1) FROM Aux_Generos"))
                 'deleting a genre marks its links; the other genre's stay: each link keeps its genre's del
                 Dim Dvd As String = Guid.NewGuid.ToString, Compra As String = Guid.NewGuid.ToString
                 Valor("INSERT INTO DVDS (dvd_Cod, dvd_Titulo) VALUES ('" & Dvd & "', 'Psico')")
                 ' Both gen_Tipo=1 genres, Drama and Aventura, get a link to the DVD, and the
                 ' shopping entry below gets the same two links.
                 Valor("INSERT INTO GeneroDVD (gDvd_DVD, gDvd_Genero) SELECT '" & Dvd & "', gen_Cod FROM Aux_Generos WHERE gen_Tipo=1")
                 Valor("INSERT INTO ListaCompras (lst_Cod, lst_Tipo, lst_Titulo) VALUES ('" & Compra & "', 1, 'Vertigo')")
                 Valor("INSERT INTO GeneroCompra (gCmp_Compra, gCmp_Genero) SELECT '" & Compra & "', gen_Cod FROM Aux_Generos WHERE gen_Tipo=1")
                 Mudar(f, "Drama", Nothing)
                 Assert.Equal("Aventura;", Itens(f.lst_Main))
                 For Each Ligacao As String In New String() {"GeneroDVD.gDvd_Genero", "GeneroCompra.gCmp_Genero"}
                     Dim Tabela As String = Ligacao.Split("."c)(0)
                     ' Tabela is the part before the dot, e.g. GeneroDVD. The count is 2 when
                     ' Drama's link carries Drama's del mark and Aventura's link, like Aventura,
                     ' carries none.
                     Assert.Equal(2L, Valor("SELECT COUNT(1) FROM Aux_Generos INNER JOIN " & Tabela & " ON " & Ligacao & " = gen_Cod WHERE " & Tabela & ".del = Aux_Generos.del"))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub TabelasAuxiliaresEOFormDoRegistoEscondido()
        NaUI(Sub()
                 BaseDadosNova()
                 Principal.mnu_TabAux.PerformClick()
                 Dim f As F_TabAux = Aberto(Of F_TabAux)()
                 Novo(f, "Kubrick")
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Aux_Realiz WHERE AuxRea_Nome='Kubrick' AND ins=1"))
                 f.cmb_Tabela.SelectedIndex = 3
                 Assert.Equal("Editora (CD)", f.cmb_Tabela.Text)
                 Novo(f, "Blue Note")
                 ' Aux_EditCD holds only Blue Note at this point, so exactly one CD is inserted,
                 ' pointing at it.
                 Valor("INSERT INTO CDS (cd_Cod, cd_Titulo, cd_Editora) SELECT '" & Guid.NewGuid.ToString & "', 'Somethin Else', AuxEdCD_Cod FROM Aux_EditCD")
                 'the CD form, hidden while the publisher is renamed and then deleted, is dropped: the
                 'next detail shows the new name, then none
                 Principal.mnu_CDs.PerformClick()
                 Detalhe(Of F_CD)(0).Close()
                 Mudar(f, "Blue Note", "Verve")
                 Dim c As F_CD = Detalhe(Of F_CD)(0)
                 Assert.Equal("Verve", c.cmb_Editora.Text)
                 c.Close()
                 Mudar(f, "Verve", Nothing)
                 Assert.Equal("", Itens(f.lst_Main))
                 Assert.Equal("", Detalhe(Of F_CD)(0).cmb_Editora.Text)
                 ' Deleting a publisher in use clears the CD's cd_Editora and marks the CD
                 ' updated, while the publisher row stays with del=1.
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM CDS WHERE cd_Editora IS NULL AND upd=1"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Aux_EditCD WHERE del=1"))
             End Sub)
    End Sub

End Class
