' Sets up a dialog where the user picks up to three sort columns, each ascending or descending,
' for one of eight record kinds. Iniform fills the first list with items that pair a localized
' label with a "Table.column" name. The second and third lists are rebuilt on focus from the list
' before them, leaving out the item already chosen there. When the form closes, the Closing
' handler turns the chosen items into a comma-separated ordering string and stores it in
' M_Principal.strOrdenacao.
Imports System.Text
Public Class F_Ordenacoes

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Tipo picks the column set (1 to 8). Any other value leaves only the blank item, so no
    ''' ordering can be chosen. All three lists are cleared, and only the first is filled here.
    ''' </summary>
    Public Function Iniform(ByVal Tipo As Short) As Boolean

        'Carrega as opções de ordeanação para o primeiro criterio
        'As restantes são preenchidas no gotfocus desses controlos

        cmb_Criterio1.Items.Clear()
        cmb_Criterio2.Items.Clear()
        cmb_Criterio3.Items.Clear()
        Select Case Tipo
            Case 1  'Filmes
                ' Each item is the label, then 100 spaces, then the column name. The label is what
                ' the user sees, and the Closing handler later cuts out the column name.
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Titulo") & New String(" "c, 100) & "DVDS.dvd_titulo")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Ano") & New String(" "c, 100) & "DVDS.dvd_ano")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Emprestado") & New String(" "c, 100) & "DVDS.dvd_emprest")
            Case 2  'CDS
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Titulo") & New String(" "c, 100) & "CDS.cd_titulo")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Artista") & New String(" "c, 100) & "CDS.cd_Artista")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Emprestado") & New String(" "c, 100) & "CDS.cd_emprest")

            Case 3  'Livros
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Titulo") & New String(" "c, 100) & "Livros.liv_titulo")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Ano") & New String(" "c, 100) & "Livros.liv_ano")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Emprestado") & New String(" "c, 100) & "Livros.liv_emprest")

            Case 4  'Emprestimos
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Data") & New String(" "c, 100) & "Emprestimos.emp_Data")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipo") & New String(" "c, 100) & "Emprestimos.emp_Tipo")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Titulo") & New String(" "c, 100) & "Emprestimos.emp_titulo")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Nome") & New String(" "c, 100) & "Emprestimos.emp_Nome")

            Case 5  'Lista Compras
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Titulo") & New String(" "c, 100) & "ListaCompras.lst_titulo")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipo") & New String(" "c, 100) & "ListaCompras.lst_Tipo")
                ' Only two columns exist for this kind, so the third criterion panel is hidden.
                pnl_Criterio3.Visible = False

            Case 6  'Autores
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Nome") & New String(" "c, 100) & "Aux_Autores.auxAut_nome")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Nacionalidade") & New String(" "c, 100) & "Aux_Autores.AuxAut_Nacionalidade")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_DataNasc") & New String(" "c, 100) & "Aux_Autores.AuxAut_Data")
            Case 7  'Realizadores
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Nome") & New String(" "c, 100) & "Aux_Realiz.auxrea_nome")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Nacionalidade") & New String(" "c, 100) & "Aux_Realiz.AuxRea_Nacionalidade")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_DataNasc") & New String(" "c, 100) & "Aux_Realiz.AuxRea_Data")
            Case 8  'Musicas
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_N") & New String(" "c, 100) & "Musicas.mus_Numero")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Musica") & New String(" "c, 100) & "Musicas.mus_Nome")
                cmb_Criterio1.Items.Add(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Artista") & New String(" "c, 100) & "Musicas.mus_Artista")

        End Select
        ' This blank item always ends the list. Picking it in any criterion list clears that
        ' selection, because each SelectedIndexChanged handler treats the last index as "none".
        cmb_Criterio1.Items.Add("  ")
        ' The result is True on every path.
        Return True

    End Function

    Private Sub F_Ordenacoes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormIdiomas()
    End Sub

    Private Sub F_Ordenacoes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' strOrdenacao is reset first, so an empty selection leaves an empty ordering.
        Dim strTemp As New StringBuilder

        M_Principal.strOrdenacao = ""

        If cmb_Criterio1.SelectedIndex > -1 Then
            ' Mid starts at character 100. For "Ano" (3 chars), the spaces fill positions 4 to
            ' 103, so the cut returns 4 spaces plus "DVDS.dvd_ano", and Trim keeps only the column
            ' name. This holds for labels under 100 characters.
            strTemp.Append(Mid(cmb_Criterio1.SelectedItem, 100).Trim)
            If rb_Desc1.Checked Then strTemp.Append(" Desc ")
            ' A later criterion is only read when the one before it is set, so a gap ends the
            ' list.
            If cmb_Criterio2.SelectedIndex <> -1 Then
                strTemp.Append(",")
                strTemp.Append(Mid(cmb_Criterio2.SelectedItem, 100).Trim)
                If rb_Desc2.Checked Then strTemp.Append(" Desc ")
                If cmb_Criterio3.SelectedIndex <> -1 Then
                    strTemp.Append(",")
                    strTemp.Append(Mid(cmb_Criterio3.SelectedItem, 100).Trim)
                    If rb_Desc3.Checked Then strTemp.Append(" Desc ")
                End If
            End If
        End If
        ' For example, Ano descending and then Titulo gives "DVDS.dvd_ano Desc ,DVDS.dvd_titulo".
        ' Trim removes the trailing space a final " Desc " leaves.
        M_Principal.strOrdenacao = strTemp.ToString.Trim

    End Sub

    Private Sub cmb_Criterio1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Criterio1.SelectedIndexChanged

        ' Setting SelectedIndex to -1 raises this event again, and that second call runs the -1
        ' branch below. So this call just exits.
        If cmb_Criterio1.SelectedIndex = cmb_Criterio1.Items.Count - 1 Then
            cmb_Criterio1.SelectedIndex = -1
            Exit Sub
        End If

        ' Clearing criterion 1 disables and clears both later criteria, so no ordering can start
        ' at the second or third list.
        If cmb_Criterio1.SelectedIndex = -1 Then
            pnl_Criterio2.Enabled = False
            cmb_Criterio2.SelectedIndex = -1
            pnl_Criterio3.Enabled = False
            cmb_Criterio3.SelectedIndex = -1
        Else
            pnl_Criterio2.Enabled = True
            ' Each new pick of a column resets its direction to ascending.
            rb_Asc1.Checked = True
        End If
    End Sub

    Private Sub cmb_Criterio2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Criterio2.SelectedIndexChanged

        If cmb_Criterio2.SelectedIndex = cmb_Criterio2.Items.Count - 1 Then
            cmb_Criterio2.SelectedIndex = -1
            Exit Sub
        End If

        ' This mirrors criterion 1 one level down: clearing criterion 2 also disables and clears
        ' criterion 3.
        If cmb_Criterio2.SelectedIndex = -1 Then
            pnl_Criterio3.Enabled = False
            cmb_Criterio3.SelectedIndex = -1
        Else
            pnl_Criterio3.Enabled = True
            rb_Asc2.Checked = True
        End If

    End Sub

    Private Sub cmb_Criterio3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Criterio3.SelectedIndexChanged
        ' Only the blank last item is cleared here, since no later criterion depends on this one.
        If cmb_Criterio3.SelectedIndex = cmb_Criterio3.Items.Count - 1 Then
            cmb_Criterio3.SelectedIndex = -1
        Else
            If cmb_Criterio3.SelectedIndex > -1 Then
                rb_Asc3.Checked = True
            End If
        End If
    End Sub

    Private Sub cmb_Criterio2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Criterio2.GotFocus

        If cmb_Criterio1.SelectedIndex = -1 Then Exit Sub

        ' The list is rebuilt on each focus from criterion 1, leaving out its selected entry, so
        ' the same column can't be chosen twice. The blank item is never the selection, so it is
        ' always copied and stays last. For example, Filmes with Ano chosen gives Titulo,
        ' Emprestado and the blank item.
        cmb_Criterio2.Items.Clear()
        For i As Short = 0 To cmb_Criterio1.Items.Count - 1
            If cmb_Criterio1.SelectedIndex <> i Then
                cmb_Criterio2.Items.Add(cmb_Criterio1.Items(i))
            End If
        Next
    End Sub

    Private Sub cmb_Criterio3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Criterio3.GotFocus

        If cmb_Criterio2.SelectedIndex = -1 Then Exit Sub

        cmb_Criterio3.Items.Clear()
        ' This is the same rebuild one level down. It excludes the criterion 2 choice, and the
        ' criterion 1 choice is already absent from criterion 2.
        For i As Short = 0 To cmb_Criterio2.Items.Count - 1
            If cmb_Criterio2.SelectedIndex <> i Then
                cmb_Criterio3.Items.Add(cmb_Criterio2.Items(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' No Handles clause is given. These button handlers run through ToolBar_ButtonClick.
    ''' </summary>
    Private Sub bt_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Clearing criterion 1 cascades through its change handler to clear all criteria. The
        ' Closing handler then stores an empty ordering.
        cmb_Criterio1.SelectedIndex = -1
        Me.Close()
    End Sub

    Private Sub ToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' The indexes match the order in which ConfigToolbar adds the buttons: 0 for OK and 1 for
        ' Cancel.
        Select Case ToolBar.Buttons.IndexOf(e.Button)
            Case 0 : bt_Ok_Click(Nothing, Nothing)
            Case 1 : bt_Cancelar_Click(Nothing, Nothing)
        End Select
    End Sub

    Public Sub FormIdiomas()
        ' Captions come from the global resources, keyed by the current language prefix plus a
        ' fixed suffix.
        lbl_Criterios.Text = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Criterios1")
        Me.Text = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_mnuOrdenar")
        ' The header label repeats the window title.
        lbl_Form.Text = Me.Text
    End Sub

    Private Sub ConfigToolbar()
        ' The order of these adds sets the button indexes that ToolBar_ButtonClick relies on.
        ToolBar.Buttons.Add(bt_Ok)
        ToolBar.Buttons.Add(bt_Cancelar)
        ToolBar.ImageList = iLst_Botoes
        BarraCE(Me, ToolBar)
        bt_Ok.ImageIndex = 0
        bt_Cancelar.ImageIndex = 1
    End Sub

    ''' <summary>
    ''' ConfigToolbar runs after InitializeComponent, as the comment inside asks, so the toolbar
    ''' buttons are added once per form instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ConfigToolbar()
    End Sub
End Class
