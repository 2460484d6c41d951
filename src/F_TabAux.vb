''' <summary>
''' Edits the catalogue's lookup tables (directors, authors, studios, publishers, subtitles,
''' features) in the SQL Server CE database. The table combo holds C_CombosTabAux descriptors built
''' by NovaTabela. Picking a table fills lst_Main through CarregarLista, and picking an entry shows
''' its text in txb_Desc. Typing or Novo puts the form in edit mode; Gravar then inserts or renames
''' according to RegNovo, and Apagar soft-deletes. Both reload the list and drop hidden record
''' forms. Each database step opens the shared QuerieDBCE if it is closed and closes it again in
''' Finally.
''' </summary>
Public Class F_TabAux
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True while Gravar is to insert a new entry; otherwise it renames the selected one.
    ''' </summary>
    Private RegNovo As Boolean
    ''' <summary>
    ''' Only lst_Main_SelectedIndexChanged sets it, and it clears it again before returning.
    ''' </summary>
    Private MostraReg As Boolean 'o texto está a ser posto pelo form e não escrito pelo utilizador

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' ConfigToolbar runs after InitializeComponent because it needs the buttons and the ImageList
    ''' already created; it also leaves Gravar and Cancelar hidden, so the form opens in normal
    ''' mode.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call ConfigToolbar()
    End Sub

#End Region

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormIdiomas()
        CarregarTabelas()
        ' Setting the index raises SelectedIndexChanged, which lists the first table. This needs
        ' CarregarTabelas to have added at least one item.
        cmb_Tabela.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' One item per lookup table. Regions are fixed (seeded on the first start), so they are not
    ''' offered.
    ''' </summary>
    Protected Overridable Sub CarregarTabelas()
        ' Each descriptor gives the table, key column, text column, text length cap and up to two
        ' links. TabelaFK/CampoFK is a column in a record table holding the key directly
        ' (directors, studios, publishers). TabelaFKReg/CampoFKReg is a link table with one row
        ' per record and entry (authors, subtitles, features).
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Realiz"), "Aux_Realiz", "AuxRea_Cod", "AuxRea_Nome", 50, "DVDS", "dvd_Realiz"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Autor"), "Aux_Autores", "AuxAut_Cod", "AuxAut_Nome", 50, "", "", "AutorLiv", "aLiv_Autor"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Estudio"), "Aux_Estudios", "AuxEst_Cod", "AuxEst_Desc", 30, "DVDS", "dvd_Estudio"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Editora") & " (" & LoadResGlobal.GetString(AppIdioma & "_Tipo2") & ")", "Aux_EditCD", "AuxEdCD_Cod", "AuxEdCD_Desc", 30, "CDS", "cd_Editora"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Editora") & " (" & LoadResGlobal.GetString(AppIdioma & "_Tipo3") & ")", "Aux_EditLiv", "AuxEdLiv_Cod", "AuxEdLiv_Desc", 30, "Livros", "liv_Editora"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Legenda"), "Aux_Legendas", "AuxLeg_Cod", "AuxLeg_Desc", 30, "", "", "LegendaDVD", "lDvd_Legenda"))
        cmb_Tabela.Items.Add(NovaTabela(LoadResGlobal.GetString(AppIdioma & "_Caract"), "Aux_Caract", "AuxCar_Cod", "AuxCar_Desc", 60, "", "", "CaractDVD", "cDvd_Caract"))
    End Sub

    ''' <summary>
    ''' The fields are copied as given. An empty Where adds no filter in CarregarLista, and
    ''' MaxLenght later caps txb_Desc.
    ''' </summary>
    Protected Function NovaTabela(ByVal Descricao As String, ByVal Tabela As String, ByVal CampoChave As String, ByVal CampoDesc As String, ByVal MaxLenght As Short, ByVal TabelaFK As String, ByVal CampoFK As String, Optional ByVal TabelaFKReg As String = "", Optional ByVal CampoFKReg As String = "", Optional ByVal Where As String = "") As C_CombosTabAux
        NovaTabela = New C_CombosTabAux
        NovaTabela.Descricao = Descricao
        NovaTabela.Tabela = Tabela
        NovaTabela.CampoChave = CampoChave
        NovaTabela.CampoDesc = CampoDesc
        NovaTabela.MaxLenght = MaxLenght
        NovaTabela.TabelaFK = TabelaFK
        NovaTabela.CampoFK = CampoFK
        NovaTabela.TabelaFKReg = TabelaFKReg
        NovaTabela.CampoFKReg = CampoFKReg
        NovaTabela.Where = Where
    End Function

    'Lista os registos não apagados da tabela escolhida
    Private Sub CarregarLista()
        ' Callers run this only with a table selected; t supplies every table and column name used
        ' below.
        Dim t As C_CombosTabAux = cmb_Tabela.SelectedItem
        Dim cmdCE As New SqlServerCE.SqlCeCommand("", QuerieDBCE)
        Dim drCE As SqlServerCE.SqlCeDataReader

        lst_Main.Items.Clear()
        txb_Desc.MaxLength = t.MaxLenght
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            ' Names are concatenated, not parameterised, and only rows with del=0 are listed. For
            ' the studios item this gives SELECT AuxEst_Cod, AuxEst_Desc FROM Aux_Estudios WHERE
            ' del=0 ORDER BY AuxEst_Desc.
            cmdCE.CommandText = "SELECT " & t.CampoChave & ", " & t.CampoDesc & " FROM " & t.Tabela & " WHERE del=0 " & IIf(t.Where = "", "", " AND " & t.Where) & " ORDER BY " & t.CampoDesc
            drCE = cmdCE.ExecuteReader
            While drCE.Read
                ' The key is kept as text in LstID; Gravar and Apagar turn it back into a Guid,
                ' and Gravar matches it against Cod.ToString to reselect.
                lst_Main.Items.Add(New C_ListBox(drCE.Item(t.CampoDesc).ToString, drCE.Item(t.CampoChave).ToString))
            End While
            drCE.Close()
        Catch excSqlCe As SqlServerCE.SqlCeException
            MsgBox(excSqlCe.NativeError & " - " & excSqlCe.Message & vbLf & vbLf & excSqlCe.Source, vbCritical)
        Catch exc As Exception
            MsgBox(exc.Message, vbCritical)
        Finally
            QuerieDBCE.Close()
        End Try
        ' The reloaded list has no selection, so this empties txb_Desc under MostraReg, and the
        ' change is not taken as typing.
        lst_Main_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub cmb_Tabela_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Tabela.SelectedIndexChanged
        CarregarLista()
    End Sub

    Private Sub lst_Main_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_Main.SelectedIndexChanged
        MostraReg = True
        If lst_Main.SelectedIndex = -1 Then
            txb_Desc.Text = ""
        Else
            txb_Desc.Text = lst_Main.SelectedItem.ToString
        End If
        MostraReg = False
    End Sub

    'Escrever sobre o registo seleccionado muda-lhe o nome; sem nenhum seleccionado cria um novo
    Private Sub txb_Desc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Desc.TextChanged
        ' Programmatic text is ignored. Once edit mode is on (bt_Gravar visible), later keystrokes
        ' do not change RegNovo, so only the first keystroke decides between insert and rename.
        If MostraReg Or bt_Gravar.Visible Then Exit Sub
        ' Typing with an entry selected gives False and renames that entry; typing with nothing
        ' selected gives True and inserts.
        RegNovo = (lst_Main.SelectedIndex = -1)
        BotoesVisible(False)
    End Sub

    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Clearing the selection and text first runs under MostraReg, so the TextChanged handler
        ' stays out and RegNovo is set here instead.
        lst_Main.SelectedIndex = -1
        lst_Main_SelectedIndexChanged(Nothing, Nothing)
        RegNovo = True
        BotoesVisible(False)
        txb_Desc.Focus()
    End Sub

    Private Sub bt_Gravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim t As C_CombosTabAux = cmb_Tabela.SelectedItem
        Dim Cod As Guid

        ' A blank or all-space name is refused. The message names the field from lbl_Desc without
        ' its colon.
        If txb_Desc.Text.Trim = "" Then
            Beep()
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & Replace(lbl_Desc.Text, ":", ""), MsgBoxStyle.Information)
            txb_Desc.Focus()
            Exit Sub
        End If
        ShowWaitCursor(True)
        Dim cmdCE As New SqlServerCE.SqlCeCommand("", QuerieDBCE)
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            If RegNovo Then
                ' Inserir only sets CommandText, so the @Cod and @Desc parameters added below
                ' serve both the INSERT and the UPDATE.
                Cod = PocketGuid.NewGuid
                Inserir(cmdCE, t)
            Else
                Cod = New Guid(CType(lst_Main.SelectedItem, C_ListBox).LstID)
                ' upd=1 flags the row as changed, just as ins=1 in Inserir flags a new one.
                cmdCE.CommandText = "UPDATE " & t.Tabela & " SET " & t.CampoDesc & "=@Desc, upd=1 WHERE " & t.CampoChave & "=@Cod"
            End If
            ' Apostrophes are stored as acute accents, as F_Auxiliar and F_CD store new entries.
            cmdCE.Parameters.Add(New SqlServerCE.SqlCeParameter("@Cod", Cod))
            cmdCE.Parameters.Add(New SqlServerCE.SqlCeParameter("@Desc", Replace(txb_Desc.Text.Trim, "'", "´")))
            cmdCE.ExecuteNonQuery()
        Catch excSqlCe As SqlServerCE.SqlCeException
            MsgBox(excSqlCe.NativeError & " - " & excSqlCe.Message & vbLf & vbLf & excSqlCe.Source, vbCritical)
            ' Leaving on error keeps edit mode on, so the user can retry or cancel; Finally still
            ' restores the cursor and closes the connection.
            Exit Sub
        Catch exc As Exception
            MsgBox(exc.Message, vbCritical)
            Exit Sub
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try

        ' Normal mode is restored before reloading so that the list is enabled again when the
        ' saved entry is reselected.
        RegNovo = False
        BotoesVisible(True)
        RecarregarForms()
        CarregarLista()
        For Each Item As C_ListBox In lst_Main.Items
            ' Selecting the item raises SelectedIndexChanged, which puts its stored text back in
            ' txb_Desc.
            If Item.LstID = Cod.ToString Then lst_Main.SelectedItem = Item
        Next
    End Sub

    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cancelling refills txb_Desc from the current selection, or empties it, discarding what
        ' was typed.
        RegNovo = False
        BotoesVisible(True)
        lst_Main_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A soft delete: the entry and its links get del=1 so that the synchronisation removes them,
    ''' and records pointing at it directly are left with no value.
    ''' </summary>
    Private Sub bt_Apagar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If lst_Main.SelectedIndex = -1 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelRegisto"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If MsgBox(LoadResGlobal.GetString(AppIdioma & "_Apagar"), MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Dim t As C_CombosTabAux = cmb_Tabela.SelectedItem
        ShowWaitCursor(True)
        Dim cmdCE As New SqlServerCE.SqlCeCommand("", QuerieDBCE)
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            ' The single @Cod parameter is reused by every statement this command runs, including
            ' those in ApagarLigacoes.
            cmdCE.Parameters.Add(New SqlServerCE.SqlCeParameter("@Cod", New Guid(CType(lst_Main.SelectedItem, C_ListBox).LstID)))
            ' Links are updated before the entry itself; if one of them fails, the entry keeps
            ' del=0.
            ApagarLigacoes(cmdCE, t)
            cmdCE.CommandText = "UPDATE " & t.Tabela & " SET del=1 WHERE " & t.CampoChave & "=@Cod"
            cmdCE.ExecuteNonQuery()
        Catch excSqlCe As SqlServerCE.SqlCeException
            MsgBox(excSqlCe.NativeError & " - " & excSqlCe.Message & vbLf & vbLf & excSqlCe.Source, vbCritical)
        Catch exc As Exception
            MsgBox(exc.Message, vbCritical)
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try
        ' Runs even after an error, so the list always shows the database as it now stands.
        RecarregarForms()
        CarregarLista()
    End Sub

    Protected Overridable Sub Inserir(ByVal cmdCE As SqlServerCE.SqlCeCommand, ByVal t As C_CombosTabAux)
        ' The new row gets ins=1 and only the key and text columns; overriding forms can change
        ' the statement.
        cmdCE.CommandText = "INSERT INTO " & t.Tabela & "(" & t.CampoChave & ", " & t.CampoDesc & ", ins) VALUES (@Cod, @Desc, 1)"
    End Sub

    Protected Overridable Sub ApagarLigacoes(ByVal cmdCE As SqlServerCE.SqlCeCommand, ByVal t As C_CombosTabAux)
        ' For authors this runs UPDATE AutorLiv SET del=1 WHERE aLiv_Autor=@Cod, marking each link
        ' row for removal.
        If t.TabelaFKReg <> "" Then
            cmdCE.CommandText = "UPDATE " & t.TabelaFKReg & " SET del=1 WHERE " & t.CampoFKReg & "=@Cod"
            cmdCE.ExecuteNonQuery()
        End If
        If t.TabelaFK <> "" Then
            ' For directors this runs UPDATE DVDS SET dvd_Realiz=NULL, upd=1 WHERE
            ' dvd_Realiz=@Cod, so the DVDs keep no reference to the deleted entry.
            cmdCE.CommandText = "UPDATE " & t.TabelaFK & " SET " & t.CampoFK & "=NULL, upd=1 WHERE " & t.CampoFK & "=@Cod"
            cmdCE.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' The record forms are hidden, not closed, and fill their combos only on Load: the hidden
    ''' ones are dropped so that the next record they show is read with the changed table.
    ''' </summary>
    Private Sub RecarregarForms()
        ' A visible form is left as it is, and a disposed one is set to Nothing.
        If Not IsNothing(fCDs) AndAlso Not fCDs.Visible Then fCDs.Dispose() : fCDs = Nothing
        If Not IsNothing(fDVDs) AndAlso Not fDVDs.Visible Then fDVDs.Dispose() : fDVDs = Nothing
        If Not IsNothing(fLivros) AndAlso Not fLivros.Visible Then fLivros.Dispose() : fLivros = Nothing
    End Sub

    Private Sub ToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' Buttons are matched by position, in the order used in ConfigToolbar.
        Select Case ToolBar.Buttons.IndexOf(e.Button)
            Case 0 ' Novo
                Call bt_Novo_Click(Nothing, Nothing)
            Case 1 'Gravar
                Call bt_Gravar_Click(Nothing, Nothing)
            Case 2 'Cancelar
                Call bt_Cancelar_Click(Nothing, Nothing)
            Case 3 'Apagar
                Call bt_Apagar_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub txb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Desc.GotFocus
        Try
            ' The soft keyboard is shown only while txb_Desc has focus; any error from it is
            ' ignored.
            InPanel.Enabled = True
        Catch
        End Try 'ignora erro
    End Sub

    Private Sub txb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Desc.LostFocus
        Try
            InPanel.Enabled = False
        Catch
        End Try 'ignora erro
    End Sub

#Region " Metodos Locais "

    ''' <summary>
    ''' False is edit mode: only Gravar and Cancelar are shown, and the table combo and list are
    ''' disabled, so the selection cannot change mid-edit. bt_Gravar.Visible doubles as the
    ''' edit-mode flag read by txb_Desc_TextChanged.
    ''' </summary>
    Private Sub BotoesVisible(ByVal Normal As Boolean)
        bt_Novo.Visible = Normal
        bt_Apagar.Visible = Normal
        bt_Gravar.Visible = Not Normal
        bt_Cancelar.Visible = Not Normal
        cmb_Tabela.Enabled = Normal
        lst_Main.Enabled = Normal
    End Sub

    ''' <summary>
    ''' Resource keys are the language prefix AppIdioma plus a suffix. lbl_Desc's text is reused in
    ''' Gravar's warning.
    ''' </summary>
    Public Overridable Sub FormIdiomas()
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_TabAux")
        lbl_Form.Text = Me.Text
        lbl_Tabela.Text = LoadResGlobal.GetString(AppIdioma & "_Tabela") & ":"
        lbl_Desc.Text = LoadResGlobal.GetString(AppIdioma & "_Nome") & ":"
    End Sub

    Private Sub ConfigToolbar()
        ' The insertion order sets the indexes that ToolBar_ButtonClick switches on.
        ToolBar.Buttons.Add(bt_Novo)
        ToolBar.Buttons.Add(bt_Gravar)
        ToolBar.Buttons.Add(bt_Cancelar)
        ToolBar.Buttons.Add(bt_Apagar)
        ToolBar.ImageList = ImageList

        bt_Novo.ImageIndex = 0
        bt_Gravar.ImageIndex = 1
        bt_Gravar.Visible = False
        bt_Cancelar.ImageIndex = 2
        bt_Cancelar.Visible = False
        bt_Apagar.ImageIndex = 3
        BarraCE(Me, ToolBar)
    End Sub

#End Region

End Class
