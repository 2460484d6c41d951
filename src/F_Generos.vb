''' <summary>
''' F_TabAux for Aux_Generos: the combo picks the type (gen_Tipo 1 DVD, 2 CD, 3 Livro) and the
''' list shows that type's genres.
''' </summary>
Public Class F_Generos
    Inherits F_TabAux

    Protected Overrides Sub CarregarTabelas()
        ' Items are added in gen_Tipo order 1, 2, 3, so each combo index plus one equals its type;
        ' Inserir depends on this order.
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Tipo1"), "Aux_Generos", "gen_Cod", "gen_Desc", 30, "", "", "GeneroDVD", "gDvd_Genero", "gen_Tipo=1"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Tipo2"), "Aux_Generos", "gen_Cod", "gen_Desc", 30, "", "", "GeneroCD", "gCd_Genero", "gen_Tipo=2"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Tipo3"), "Aux_Generos", "gen_Cod", "gen_Desc", 30, "", "", "GeneroLiv", "gLiv_Genero", "gen_Tipo=3"))
    End Sub

    Protected Overrides Sub Inserir(ByVal cmdCE As SqlServerCE.SqlCeCommand, ByVal t As C_CombosTabAux)
        cmdCE.CommandText = "INSERT INTO Aux_Generos(gen_Cod, gen_Desc, gen_Tipo, ins) VALUES (@Cod, @Desc, @Tipo, 1)"
        ' Index 0 stores gen_Tipo 1 and index 2 stores 3, so reordering the items in
        ' CarregarTabelas would file new genres under the wrong type.
        cmdCE.Parameters.Add(New SqlServerCE.SqlCeParameter("@Tipo", cmb_Tabela.SelectedIndex + 1))
    End Sub

    'A lista de compras guarda géneros de todos os tipos
    Protected Overrides Sub ApagarLigacoes(ByVal cmdCE As SqlServerCE.SqlCeCommand, ByVal t As C_CombosTabAux)
        MyBase.ApagarLigacoes(cmdCE, t)
        ' No @Cod is added here: the statement uses the parameter already on cmdCE after the base
        ' call and reuses that command for a second soft delete (del=1).
        cmdCE.CommandText = "UPDATE GeneroCompra SET del=1 WHERE gCmp_Genero=@Cod"
        cmdCE.ExecuteNonQuery()
    End Sub

    Public Overrides Sub FormIdiomas()
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_Generos")
        lbl_Form.Text = Me.Text
        lbl_Tabela.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo") & ":"
        lbl_Desc.Text = LoadResGlobal.GetString(AppIdioma & "_Genero") & ":"
    End Sub

End Class
