Imports System.Reflection

' F_Generos and F_TabAux as the main menu opens them (New, Show), driven through their toolbar:
' Novo 0, Gravar 1, Cancelar 2, Apagar 3.
Public Class GenerosTests

    Private Shared Sub Botao(ByVal f As F_TabAux, ByVal i As Integer)
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ToolBar, New Object() {New ToolBarButtonClickEventArgs(f.ToolBar.Buttons(i))})
    End Sub

    Private Shared Sub Novo(ByVal f As F_TabAux, ByVal Nome As String)
        Botao(f, 0)
        f.txb_Desc.Text = Nome
        Botao(f, 1)
    End Sub

    'Selects the entry and renames it, or deletes it (Nome Nothing) answering Yes
    Private Shared Sub Mudar(ByVal f As F_TabAux, ByVal Entrada As String, ByVal Nome As String)
        f.lst_Main.SelectedIndex = f.lst_Main.FindStringExact(Entrada)
        If Nome Is Nothing Then
            Responder(MsgBoxResult.Yes)
            Botao(f, 3)
        Else
            f.txb_Desc.Text = Nome
            Botao(f, 1)
        End If
    End Sub

    Private Shared Function Lista(ByVal l As ListBox) As String
        Lista = ""
        For Each i As Object In l.Items
            Lista &= i.ToString & ";"
        Next
    End Function

    <Fact>
    Public Sub GenerosDeCadaTipo()
        NaUI(Sub()
                 BaseDadosNova()
                 Dim f As New F_Generos
                 f.Show()
                 Novo(f, "Drama")
                 Novo(f, "Acção")
                 f.cmb_Tabela.SelectedIndex = 1
                 Novo(f, "Jazz")
                 f.cmb_Tabela.SelectedIndex = 0
                 Assert.Equal("Acção;Drama;", Lista(f.lst_Main))
                 Mudar(f, "Acção", "Aventura")
                 Mudar(f, "Drama", Nothing)
                 Assert.Equal("Aventura;", Lista(f.lst_Main))
                 'the records' genre picker, called as F_CD calls it, for DVD and for CD
                 Dim a As New F_Auxiliar
                 a.Iniform("G", "", 1, True, "", 1, 30)
                 Assert.Equal("Aventura;", Lista(a.lst_Dispon))
                 a.Iniform("G", "", 2, True, "", 2, 30)
                 Assert.Equal("Jazz;", Lista(a.lst_Dispon))
                 Assert.Equal(2L, Valor("SELECT COUNT(1) FROM Aux_Generos WHERE ins=1 AND (gen_Desc='Aventura' AND gen_Tipo=1 AND upd=1 OR gen_Desc='Drama' AND del=1)"))
                 Responder()
                 Novo(f, " ")
                 Assert.Equal("Campos obrigatórios: Género", Assert.Single(Mensagens))
                 Assert.Equal(3L, Valor("SELECT COUNT(1) FROM Aux_Generos"))
             End Sub)
    End Sub

    <Fact>
    Public Sub TabelasAuxiliaresEOFormDoRegistoJaAberto()
        NaUI(Sub()
                 BaseDadosNova()
                 Dim f As New F_TabAux
                 f.Show()
                 Novo(f, "Kubrick")
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Aux_Realiz WHERE AuxRea_Nome='Kubrick' AND ins=1"))
                 f.cmb_Tabela.SelectedIndex = 3
                 Assert.Equal("Editora (CD)", f.cmb_Tabela.Text)
                 Novo(f, "Blue Note")
                 Valor("INSERT INTO CDS (cd_Cod, cd_Titulo, cd_Editora) SELECT '" & Guid.NewGuid.ToString & "', 'Somethin Else', AuxEdCD_Cod FROM Aux_EditCD")
                 'the CD form, hidden while the publisher is renamed and then deleted, is dropped: the
                 'next detail shows the new name, then none
                 Dim m As New F_MenuPrincipal
                 m.mnu_CDs.PerformClick()
                 Detalhe(Of F_CD)(0).Close()
                 Mudar(f, "Blue Note", "Verve")
                 Dim c As F_CD = Detalhe(Of F_CD)(0)
                 Assert.Equal("Verve", c.cmb_Editora.Text)
                 c.Close()
                 Mudar(f, "Verve", Nothing)
                 Assert.Equal("", Lista(f.lst_Main))
                 Assert.Equal("", Detalhe(Of F_CD)(0).cmb_Editora.Text)
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM CDS WHERE cd_Editora IS NULL AND upd=1"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Aux_EditCD WHERE del=1"))
             End Sub)
    End Sub

    <Fact>
    Public Sub ApagarUmGeneroMarcaAsSuasLigacoes()
        NaUI(Sub()
                 BaseDadosNova()
                 Dim f As New F_Generos
                 f.Show()
                 Novo(f, "Drama")
                 Novo(f, "Terror")
                 Dim Dvd As String = Guid.NewGuid.ToString, Compra As String = Guid.NewGuid.ToString
                 Valor("INSERT INTO DVDS (dvd_Cod, dvd_Titulo) VALUES ('" & Dvd & "', 'Psico')")
                 Valor("INSERT INTO GeneroDVD (gDvd_DVD, gDvd_Genero) SELECT '" & Dvd & "', gen_Cod FROM Aux_Generos")
                 Valor("INSERT INTO ListaCompras (lst_Cod, lst_Tipo, lst_Titulo) VALUES ('" & Compra & "', 1, 'Vertigo')")
                 Valor("INSERT INTO GeneroCompra (gCmp_Compra, gCmp_Genero) SELECT '" & Compra & "', gen_Cod FROM Aux_Generos")
                 Mudar(f, "Terror", Nothing)
                 Assert.Equal("Drama;", Lista(f.lst_Main))
                 'each link keeps the del of its genre: Terror's are marked, Drama's stay
                 For Each Ligacao As String In New String() {"GeneroDVD.gDvd_Genero", "GeneroCompra.gCmp_Genero"}
                     Dim Tabela As String = Ligacao.Split("."c)(0)
                     Assert.Equal(2L, Valor("SELECT COUNT(1) FROM Aux_Generos INNER JOIN " & Tabela & " ON " & Ligacao & " = gen_Cod WHERE " & Tabela & ".del = Aux_Generos.del"))
                 Next
             End Sub)
    End Sub

End Class
