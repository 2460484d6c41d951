' Windows Forms screen for entries of the ListaCompras table in a SQL Server CE database: a title,
' a type picked from a combo and stored as its index + 1, and genres linked through the
' GeneroCompra table. Dt_Main holds the rows loaded by Adp_Main, whose select text is rewritten by
' VerDetalhe, Iniform, SavInfo and Pesquisar, and RegNum picks the row that MostraRegistos copies
' into the controls. Edits raise InfoAlt and unsaved new records raise RegNovo, and SavRegTest
' asks to save while either is set before the form is cleared, searched or closed. A caller opens
' the form through VerDetalhe for one entry or Iniform for a new one, and on closing the form
' updates the fListar list box or asks it to reload. Adicionar copies the shown entry and its
' genres into the DVD, CD or book tables and then marks it deleted here with del=1.
Imports System.ComponentModel
Imports System.Text
Imports OpenNETCF
Imports QuerieNETCF

Public Class F_ListaCompras
    Inherits System.Windows.Forms.Form

#Region " Variáveis "
    'Main Table
    Private Const MainTable As String = ("ListaCompras") ' Tabela principal
    ''' <summary>
    ''' Key column name, used in every WHERE built from a row key and to read the key of row RegNum
    ''' from Dt_Main.
    ''' </summary>
    Private MainTableKeys As String = ("lst_Cod") 'Chave primária da tabela
    Private MainTableDesc As String = ("lst_Titulo") 'Harmazena o "Título"
    ''' <summary>
    ''' Appended to every select; the two field initialisers below take its value when the form is
    ''' created, so changing it later does not reach them.
    ''' </summary>
    Private MainTableSort As String = ("")
    ''' <summary>
    ''' Set by the first key press, type change or genre change outside search mode; cleared after a
    ''' save, a discard or a redisplay.
    ''' </summary>
    Private InfoAlt As Boolean = False
    ''' <summary>
    ''' True while the form holds a record not yet inserted; SavInfo then builds an INSERT with a
    ''' new GUID instead of an UPDATE.
    ''' </summary>
    Private RegNovo As Boolean = False
    ''' <summary>
    ''' Index into Dt_Main of the row shown; VerDetalhe and a successful search reset it to 0 and
    ''' MostraRegistos raises negatives to 0.
    ''' </summary>
    Private RegNum As Integer = 0
    Private Dt_Main As New DataTable
    ''' <summary>
    ''' Its select text is replaced by each mode, and after a search Form_Closing hands that text to
    ''' fListar.CarregarInfo.
    ''' </summary>
    Private Adp_Main As New SqlServerCe.SqlCeDataAdapter("SELECT * FROM ListaCompras WHERE del=0 " & MainTableSort, QuerieDBCE)
    ''' <summary>
    ''' Unfiltered select that Pesquisar puts back into Adp_Main when a search finds nothing and the
    ''' user chooses to search again.
    ''' </summary>
    Private strAdp_Main As String = "SELECT ListaCompras.* FROM ListaCompras WHERE ListaCompras.del=0 " & MainTableSort
    Private Bldr_Main As SqlServerCe.SqlCeCommandBuilder
    ''' <summary>
    ''' While true, Form_Closing cancels every close; SavRegTest sets it back to False after any
    ''' answer to its prompt.
    ''' </summary>
    Private Disparou As Boolean
    Private ModoPesquisa As Boolean

    'TXBs
    Private aGenero(1) As String
    'PBXs
    Private GenAlt As Boolean

    'Form
    Private EmPesq As Boolean
    ''' <summary>
    ''' Set by VerDetalhe; keeps MostraRegistos from touching the save buttons and makes
    ''' Form_Closing replace the fListar item.
    ''' </summary>
    Private ModoDet As Boolean = False
    ''' <summary>
    ''' Set by Iniform; on closing, the saved key goes to CodArtigo and the new item is appended to
    ''' the fListar list.
    ''' </summary>
    Private ModoNovo As Boolean = False
    ''' <summary>
    ''' When set and ModoNovo is not, SavInfo resets the adapter to the unfiltered select before
    ''' reloading.
    ''' </summary>
    Private EntraNovo As Boolean = False
    ''' <summary>
    ''' When true, cancelling a search closes the form instead of redisplaying the current record.
    ''' </summary>
    Public EntraPesq As Boolean = False
    ''' <summary>
    ''' Tells Form_Closing that fListar must be updated: set by a save or a successful search,
    ''' cleared on close.
    ''' </summary>
    Public Recarrega As Boolean
    Private MostraReg As Boolean

    ''' <summary>
    ''' Filled on closing in new-entry mode with the saved key, or Guid.Empty when Dt_Main has no
    ''' rows.
    ''' </summary>
    Public CodArtigo As Guid
#End Region


#Region " New """
    ''' <summary>
    ''' ConfigToolbar must follow InitializeComponent, because it adds the designer-made buttons to
    ''' the toolbar.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Esta chamada é necessária para o Windows Form Designer.
        InitializeComponent()

        'Adicionar as quaisquer inicializações depois da chamada a InitializeComponent()
        ConfigToolbar()
    End Sub
#End Region

#Region " Load "
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The three localised types fill indexes 0 to 2, which map to stored lst_Tipo values 1 to
        ' 3.
        cmb_Tipo.Items.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo1"))
        cmb_Tipo.Items.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo2"))
        cmb_Tipo.Items.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo3"))
        ' A fourth row of dashes works as a "clear" entry: picking it makes
        ' cmb_Alt_SelectedIndexChanged reset the selection to -1.
        cmb_Tipo.Items.Add(New String("-", 100))
        Recarrega = False
        ' VerDetalhe skips MostraRegistos while the combo is still empty, so a detail record is
        ' shown here once the type items exist.
        If ModoDet Then MostraRegistos()
        FormIdiomas()
    End Sub
#End Region

#Region " Closing "
    Private Sub Form_Closing(ByVal eventSender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        'Se veio do botao Pesquisar
        If Disparou Then
            ' A close attempted while Disparou is set is refused outright.
            e.Cancel = True
            Exit Sub
        End If

        ' SavRegTest returns True when the user cancels the prompt or the save fails, so the form
        ' stays open and is shown again.
        If SavRegTest() Then
            e.Cancel = True
            Me.Refresh()
            Show()
            Exit Sub
        End If

        If ModoNovo Then
            If Dt_Main.Rows.Count > 0 Then
                CodArtigo = CType(Dt_Main.Rows(RegNum).Item(MainTableKeys), System.Guid)
            Else
                CodArtigo = System.Guid.Empty
            End If
        End If

        ' The list form is only touched if the reference exists; new and detail modes edit its
        ' items, a search asks it to reload.
        If Not IsNothing(fListar) Then
            If ModoNovo OrElse ModoDet Then
                If Recarrega Then
                    With fListar
                        Dim linha As New C_CombosGUID
                        linha.Codigo = CType(Dt_Main.Rows(RegNum).Item(MainTableKeys), System.Guid)
                        linha.Descricao = CType(Dt_Main.Rows(RegNum).Item("lst_Titulo"), String)

                        ' A new entry is appended and selected; in detail mode the edited entry is
                        ' inserted after the selected item and the selected one removed, e.g.
                        ' selected 3: insert at 4, remove 3, the new item ends at 3.
                        If ModoNovo Then
                            .lst_Main.Items.Add(linha)
                            .lst_Main.SelectedIndex = .lst_Main.Items.Count - 1
                        Else
                            .lst_Main.Items.Insert(.lst_Main.SelectedIndex + 1, linha)
                            .lst_Main.Items.RemoveAt(.lst_Main.SelectedIndex)
                        End If
                    End With
                End If
            Else
                If Recarrega Then
                    ' After a search neither mode is set, and the adapter holds the filtered
                    ' select that Pesquisar built, so the list reloads with it.
                    fListar.CarregarInfo(0, Adp_Main.SelectCommand.CommandText, "lst_Cod", "lst_Titulo", "", LoadResGlobal.GetString(AppIdioma & "_" & MainTable))
                End If
            End If
        End If

        ' Modes are reset so the next VerDetalhe or Iniform starts from a clean state.
        ModoDet = False
        ModoNovo = False
        Recarrega = False

        QuerieDBCE.Close()

    End Sub
#End Region

#Region " MostraRegistos """
    ''' <summary>
    ''' Copies row RegNum of Dt_Main into the controls and loads its genres; with no rows the row
    ''' access throws and the error is only shown.
    ''' </summary>
    Private Sub MostraRegistos()
        ShowWaitCursor(True)
        MostraReg = True

        If RegNum < 0 Then RegNum = 0

        Try
            With Dt_Main.Rows(RegNum)
                txb_Titulo.Text = .Item("lst_Titulo").ToString
                ' lst_Tipo is 1-based and the combo 0-based, e.g. stored 2 selects index 1; this
                ' raises SelectedIndexChanged, which sets InfoAlt.
                cmb_Tipo.SelectedIndex = CType(.Item("lst_Tipo") - 1, Integer)
            End With

            CarregarTxb()

            '--- Se estiver no modo Detalhe, os botões não são alterados ---
            If Not ModoDet Then
                BotoesVisible(True)
            End If

            '--- Faz reset às variáveis auxiliares ---
            InfoAlt = False
            ' InfoAlt must be cleared after the controls are filled, since the type change above
            ' marked the record as edited.
            MostraReg = False
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            ' CarregarTxb closes the shared connection too; closing again here leaves it closed
            ' whether or not loading failed.
            QuerieDBCE.Close()
        End Try

        ShowWaitCursor(False)
    End Sub
#End Region

#Region " LimpaForm """
    Private Sub LimpaForm()
        ' Each following step still runs if one fails.
        On Error Resume Next
        ' Clearing the type raises SelectedIndexChanged, which can set InfoAlt, so InfoAlt is
        ' reset last; aGenero and GenAlt are left unchanged.
        cmb_Tipo.SelectedIndex = -1
        txb_Titulo.Text = ""
        txb_Genero.Text = ""
        InfoAlt = False
    End Sub
#End Region

#Region " Validar """
    ''' <summary>
    ''' Returns True when the form is invalid, i.e. type not chosen or title blank; callers treat
    ''' True as "stop".
    ''' </summary>
    Private Function Validar() As Boolean
        Dim ErrorString As String = ""
        Dim ErrorBol As Boolean

        If cmb_Tipo.SelectedIndex = -1 Then
            ErrorString &= LoadResGlobal.GetString(AppIdioma & "_Tipo") & ", "
            ErrorBol = True
            cmb_Tipo.Focus()
        End If

        If txb_Titulo.Text.Trim = "" Then
            ErrorString &= LoadResGlobal.GetString(AppIdioma & "_Titulo") & ", "
            ErrorBol = True
            ' Focus ends on the last failing field, so the title when both are missing.
            txb_Titulo.Focus()
        End If

        If Len(ErrorString) > 0 Then
            ' Drops the trailing separator, e.g. "Tipo, Titulo, " becomes "Tipo, Titulo".
            ErrorString = Mid(ErrorString, 1, Len(ErrorString) - 2)
        End If

        If ErrorBol Then
            'Sinaliza o erro
            Beep()
            Beep()
            ShowWaitCursor(False)
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & ErrorString, MsgBoxStyle.Information, Nothing)
        End If

        Return ErrorBol
    End Function
#End Region

#Region " SavInfo """
    ''' <summary>
    ''' Returns True on failure (failed validation or any exception) and False once the record is
    ''' saved and reloaded.
    ''' </summary>
    Private Function SavInfo() As Boolean
        If Validar() Then Return True

        Dim GravErr As Boolean
        Dim cod As Guid

        Try
            ShowWaitCursor(True)

            Dim SqlCommand As New SqlServerCe.SqlCeCommand("", QuerieDBCE)

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            ' RegNovo picks an INSERT with a fresh GUID; otherwise the key of row RegNum
            ' identifies the row to update.
            If RegNovo Then
                cod = PocketGuid.NewGuid()
                ' Single quotes in the title are replaced by an acute accent so the text fits
                ' inside the quoted SQL literal.
                SqlCommand.CommandText = "INSERT INTO ListaCompras" & _
                             "(lst_Cod, lst_Titulo, lst_Tipo, ins) " & _
                             "VALUES ('" & _
                             cod.ToString & "', '" & _
                             Replace(txb_Titulo.Text, "'", "´") & "', " & _
                             cmb_Tipo.SelectedIndex + 1 & _
                             ", 1)"
            Else
                cod = CType(Dt_Main.Rows(RegNum).Item(MainTableKeys), System.Guid)
                SqlCommand.CommandText = "UPDATE ListaCompras SET " & _
                                "lst_Titulo='" & Replace(txb_Titulo.Text, "'", "´") & "', lst_Tipo=@Tipo, upd=1 " & _
                                "WHERE lst_Cod= '" & cod.ToString & "'"
                ' The type goes in as a parameter, its index + 1, while the title is built into
                ' the text.
                SqlCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@Tipo", cmb_Tipo.SelectedIndex + 1))
            End If

            SqlCommand.ExecuteNonQuery()

            'Sempre que um registo é alterado (e existem tabelas auxiliares) estas devem ser actualizadas
            'para não existirem registos auxiliares de registos apagados
            If GenAlt Then SavAuxs("GeneroCompra", "gCmp_Compra", "gCmp_Genero", aGenero, cod.ToString)

            QuerieDBCE.Close()

            GravErr = False
            InfoAlt = False

            RegNovo = False

            GenAlt = False

            ' In new-entry mode only the just-saved row is reloaded, so Dt_Main holds that one
            ' row; otherwise the current select is kept unless EntraNovo is set.
            If ModoNovo Then
                Adp_Main.SelectCommand.CommandText = "SELECT ListaCompras.* FROM ListaCompras WHERE ListaCompras.del=0 AND " & MainTableKeys & _
                                    " = '" & cod.ToString & "' " & MainTableSort
            ElseIf EntraNovo Then
                Adp_Main.SelectCommand.CommandText = "SELECT ListaCompras.* FROM ListaCompras WHERE ListaCompras.del=0 " & MainTableSort
            End If

            ' Makes Form_Closing push the saved entry into the fListar list.
            Recarrega = True

            ' Reload and redisplay so the controls show what the database now holds.
            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)
            QuerieDBCE.Close()
            MostraRegistos()

            BotoesVisible(True)
            InPanel.Enabled = False

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError.ToString & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
            GravErr = True
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
            GravErr = True
        Finally
            QuerieDBCE.Close()

            ShowWaitCursor(False)
        End Try

        Return GravErr
    End Function
#End Region

#Region " SavRegTest -> Testa se há algo para Gravar """
    'Retorna TRUE se os dados foram alterados
    Private Function SavRegTest() As Boolean
        ' Returns True when the caller must stop: the user cancelled or a save failed; False when
        ' nothing was pending, the save worked or the edits were discarded.
        Dim ret As Integer
        Dim regOK As Boolean

        Try
            If InfoAlt Or RegNovo Then
                ' Yes saves, No discards, Cancel keeps editing.
                ret = (MsgBox(LoadResGlobal.GetString(AppIdioma & "_SavRegTest"), MsgBoxStyle.Question + vbYesNoCancel, Nothing))
                If ret = MsgBoxResult.Yes Then
                    regOK = SavInfo()
                    Disparou = False
                ElseIf ret = MsgBoxResult.No Then
                    InfoAlt = False
                    regOK = False
                    RegNovo = False
                    Disparou = False
                    ' After discarding, an existing row is redisplayed; with none, a new blank
                    ' record starts, and since the flags are now cleared the nested SavRegTest
                    ' returns False.
                    If Dt_Main.Rows.Count > 0 Then
                        MostraRegistos()
                    Else
                        bt_Novo_Click(Nothing, Nothing)
                    End If
                Else
                    ' Cancel keeps the edit pending and returns True, so clearing, searching or
                    ' closing does not go ahead.
                    InfoAlt = True
                    regOK = True
                    Disparou = False
                End If
            End If
        Catch ex As Exception
            ShowWaitCursor(False)
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
        End Try

        Return regOK
    End Function
#End Region

#Region " BotoesVisible """
    ''' <summary>
    ''' True means a record is only being viewed, so Gravar and Cancelar are hidden; False shows
    ''' them for editing.
    ''' </summary>
    Private Sub BotoesVisible(ByRef ActivarNovo As Boolean)
        bt_Cancelar.Visible = Not (ActivarNovo)
        bt_Gravar.Visible = Not (ActivarNovo)
    End Sub
#End Region

#Region " HideBts """
    ''' <summary>
    ''' True switches to search entry, showing only OK and Cancel; False restores the normal
    ''' buttons, with Gravar and Cancelar shown only while edits are pending.
    ''' </summary>
    Private Sub HideBts(ByVal Novo As Boolean)
        bt_Cancel.Visible = Novo
        bt_OK.Visible = Novo
        bt_Adicionar.Visible = Not (Novo)
        bt_Pesquisar.Visible = Not (Novo)
        bt_Sep2.Visible = Not (Novo)

        If Novo Then
            bt_Cancelar.Visible = False
            bt_Gravar.Visible = False
        Else
            bt_Cancelar.Visible = InfoAlt
            bt_Gravar.Visible = InfoAlt
        End If
    End Sub
#End Region

#Region " Pesquisar -> Monta o SQL """
    'Retorna 0 - Se a pesquisa cria uma nova tableAdapter (fecha o formulário e retorna ao browse)
    '        1 - Se validou a pesquisa (fecha formulário e retorna à listagem)
    '        2 - Se a pesquisa retorna 0 registos (retorna ao início da pesquisa)
    Private Function Pesquisar() As Short
        ' Builds a WHERE fragment in which each condition ends with " AND ", then counts matches
        ' before handing the filter to Adp_Main.
        Dim Str_Generos As String
        Dim sSQL As New System.Text.StringBuilder()

        'Título
        If txb_Titulo.Text.Trim <> "" Then
            sSQL.Append(MainTable)
            sSQL.Append(".lst_titulo LIKE '%")
            sSQL.Append(Replace(txb_Titulo.Text.Trim, "'", "´"))
            sSQL.Append("%' AND ")
        End If

        'Tipo
        If cmb_Tipo.SelectedIndex <> -1 Then
            sSQL.Append(MainTable)
            sSQL.Append(".lst_Tipo =")
            sSQL.Append(cmb_Tipo.SelectedIndex + 1)
            sSQL.Append(" AND ")
        End If

        Str_Generos = ""
        Dim I As Short = 0

        'Se foram alterados Géneros e algum foi Seleccionado.
        If GenAlt = True AndAlso aGenero.Length > 0 Then
            sSQL.Append("ListaCompras." & MainTableKeys & " IN (SELECT gCmp_Compra FROM GeneroCompra WHERE del=0 AND gCmp_Genero IN (")

            ' Quotes and joins the genre codes, e.g. {a, b} gives "'a','b',"; the last comma is
            ' cut next.
            While I <= aGenero.GetUpperBound(0)
                Str_Generos &= "'" & aGenero(I) & "',"
                I += 1
            End While
            Str_Generos = Mid(Str_Generos, 1, Str_Generos.Length - 1)
            sSQL.Append(Str_Generos)
            sSQL.Append(")) AND ")
        End If

        ShowWaitCursor(False)

        '------ Verifica se retorna Registos ---------------------

        If sSQL.Length = 0 Then
            Return 1
        End If

        ' A count that fails ends the search as declining it does.
        Pesquisar = 1
        Try
            Dim sqlcmd As New SqlServerCe.SqlCeCommand("", QuerieDBCE)

            ' Cria "sqlcmd" com o TEXTO SQL que irá ser inserido no TableAdapter da pesquisa
            ' Obtem número de registos verificando se a pesquisa é válida...
            sqlcmd.CommandText = "SELECT COUNT(1) FROM ListaCompras WHERE ListaCompras.del=0 AND " & Mid(sSQL.ToString, 1, sSQL.Length - 4)

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            ' No match: No returns 1 (close), Yes restores the unfiltered select and returns 2 so
            ' the user can change the criteria.
            If sqlcmd.ExecuteScalar = 0 Then
                '-> "Nenhum Artigo encontrado com os parametros Indicados...!")
                If MsgBox(LoadResGlobal.GetString(AppIdioma & "_ResultPesq"), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.No Then
                    Return 1
                Else
                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                    Adp_Main.SelectCommand.CommandText = strAdp_Main
                    Return 2
                End If
            Else

                ' Matches exist: the filtered select goes into the adapter and Recarrega is set,
                ' so Form_Closing has fListar reload with it.
                Adp_Main.SelectCommand.CommandText = "SELECT ListaCompras.* FROM ListaCompras WHERE ListaCompras.del=0 AND " & Mid(sSQL.ToString, 1, sSQL.Length - 4) & MainTableSort

                'Sai do ciclo
                RegNum = 0
                Recarrega = True
                Pesquisar = 0
                ' Closes from inside the search; the caller then only clears EmPesq for result 0.
                Close()

            End If

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError.ToString & "-" & ex.Message, MsgBoxStyle.Critical, Nothing)
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)
            ' The search leaves no pending edit, whatever the outcome.
            InfoAlt = False
        End Try
    End Function
#End Region

#Region " VerDetalhe """
    ''' <summary>
    ''' Loads the single entry with key Cod for viewing, leaving only Adicionar on the toolbar;
    ''' returns False after showing a database or other error.
    ''' </summary>
    Public Function VerDetalhe(ByVal Cod As Guid) As Boolean
        Try
            With Adp_Main.SelectCommand
                .CommandText = "SELECT ListaCompras.* FROM ListaCompras WHERE ListaCompras.del=0 AND " & MainTableKeys & " = '" & Cod.ToString & "' " & MainTableSort
            End With

            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)

            bt_Pesquisar.Visible = False
            bt_Gravar.Visible = False
            bt_Cancelar.Visible = False
            bt_Sep2.Visible = False
            bt_Adicionar.Visible = True
            bt_Cancel.Visible = False
            bt_OK.Visible = False

            ModoDet = True
            RegNum = 0

            ' Before the form has loaded the type combo is empty, so display is left to Form_Load.
            If cmb_Tipo.Items.Count > 0 Then MostraRegistos()
            Return True
        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError.ToString & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
            Return False
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
            Return False
        Finally
            ShowWaitCursor(False)
        End Try
    End Function
#End Region

#Region " Iniform """
    ''' <summary>
    ''' Fills Dt_Main from a select keyed on Guid.Empty, hides the search and add buttons and starts
    ''' a new record in ModoNovo.
    ''' </summary>
    Public Function Iniform() As Boolean
        Try
            With Adp_Main.SelectCommand
                .CommandText = "SELECT ListaCompras.* FROM ListaCompras WHERE ListaCompras.del=0 AND " & MainTableKeys & "='" & Guid.Empty.ToString & "' " & MainTableSort
            End With

            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)

            bt_Pesquisar.Visible = False
            bt_Adicionar.Visible = False
            bt_Cancel.Visible = False
            bt_OK.Visible = False
            bt_Sep2.Visible = False

            ModoNovo = True

            ' With no pending flags, SavRegTest lets bt_Novo_Click clear the form and set RegNovo.
            bt_Novo_Click(Nothing, Nothing)
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            ShowWaitCursor(False)
        End Try
    End Function
#End Region

#Region " CarregarTxb -> Carrega um genero """
    ''' <summary>
    ''' Loads the genres of row RegNum: codes go into aGenero and descriptions, joined by ", ", into
    ''' txb_Genero.
    ''' </summary>
    Private Sub CarregarTxb()
        Dim SqlCommand As New SqlServerCe.SqlCeCommand()
        Dim SQLReader As SqlServerCe.SqlCeDataReader
        Dim i As Integer
        Dim Reading As Boolean
        SqlCommand.Connection = QuerieDBCE
        Dim aux As String
        Dim Count As Integer

        Try
            ' The count takes every live link, while the join below skips genres deleted in
            ' Aux_Generos, so fewer than Count entries of aGenero may be filled.
            SqlCommand.CommandText = "SELECT DISTINCT count(1) As Total FROM GeneroCompra WHERE del=0 AND " & _
                                        "gCmp_Compra = '" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            Count = CType(SqlCommand.ExecuteScalar(), Integer)

            If Count > 0 Then
                ' aGenero is resized to hold one code per counted link.
                ReDim aGenero(Count - 1)
                SqlCommand.CommandText = "SELECT DISTINCT Aux_Generos.gen_Cod, Aux_Generos.gen_Desc " & _
                                         "FROM GeneroCompra INNER JOIN Aux_Generos ON GeneroCompra.gCmp_Genero = Aux_Generos.gen_Cod " & _
                                         "WHERE Aux_Generos.del=0 AND GeneroCompra.del=0 AND GeneroCompra.gCmp_Compra = '" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"

                SQLReader = SqlCommand.ExecuteReader()
                Reading = SQLReader.Read()

                If Reading Then
                    i = 0
                    While Reading
                        aGenero(i) = SQLReader.Item("gen_Cod").ToString
                        aux = aux & SQLReader.Item("gen_Desc").ToString & ", "

                        Reading = SQLReader.Read()
                        i = i + 1
                    End While

                    ' Cuts the final separator, e.g. "Rock, Pop, " becomes "Rock, Pop".
                    txb_Genero.Text = Mid(aux, 1, aux.Length - 2)
                Else
                    ' Every linked genre was deleted from the genre table.
                    txb_Genero.Text = ""
                End If
                SQLReader.Close()
            Else
                ' With no links the text is cleared but aGenero keeps its earlier contents.
                txb_Genero.Text = ""
            End If

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError.ToString & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            QuerieDBCE.Close()
        End Try
    End Sub
#End Region

#Region " Lst2Txb -> Transporta dados de uma listBox para uma Textbox """
    ''' <summary>
    ''' Copies ids into a new array and texts into the text box; the array argument names which
    ''' field receives the ids, and only "aGenero" is handled.
    ''' </summary>
    Private Sub Lst2Txb(ByVal array As String, ByVal txb As TextBox, ByVal lst_Seleccionados As ListBox)
        Dim k As Integer = 0
        Dim strTxb As String
        ' Sized from the item count, so the list must hold at least one item for the trim below;
        ' bt_Genero_Click only calls this when it does.
        Dim strLst(lst_Seleccionados.Items.Count - 1) As String

        While k < lst_Seleccionados.Items.Count
            strLst(k) = DirectCast(lst_Seleccionados.Items(k), C_ListBox).LstID
            ' strTxb starts as Nothing, which concatenation treats as an empty string.
            strTxb &= DirectCast(lst_Seleccionados.Items(k), C_ListBox).LstText & ", "
            k += 1
        End While

        strTxb = Mid(strTxb, 1, strTxb.Length - 2)
        txb.Text = strTxb

        Select Case array
            Case "aGenero"
                aGenero = strLst
        End Select
    End Sub
#End Region

#Region " SavAux -> Grava um Género, um SubTipo ou uma Língua """
    'Grava os Auxiliares correspondentes
    Private Sub SavAuxs(ByVal Tabela As String, ByVal campoCodCmp As String, ByVal campoCod As String, ByVal array() As String, ByVal Codigo As String)
        ' Rewrites the link rows of one record: existing records first get every link marked
        ' deleted, then one row is inserted per code in the array.
        Dim i As Short
        Dim SqlCommand As New SqlServerCe.SqlCeCommand("", QuerieDBCE)

        ' The connection is opened before the Try, and the Finally closes it again.
        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
        Try
            '--- Remove AUXS (SE NAO FOR NOVO REGISTO)----
            If Not RegNovo Then
                SqlCommand.CommandText = "UPDATE " & Tabela & " SET del=1 WHERE " & campoCodCmp & "= '" & Codigo & "'"
                SqlCommand.ExecuteNonQuery()
            End If

            For i = array.GetLowerBound(0) To array.GetUpperBound(0)
                SqlCommand.CommandText = "INSERT INTO " & Tabela & "(" & campoCodCmp & "," & campoCod & ", ins) " & _
                              "VALUES ('" & Codigo & _
                              "','" & array(i) & "', 1)"

                SqlCommand.ExecuteNonQuery()
            Next

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError.ToString & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try
    End Sub
#End Region

#Region " Botões """
    ''' <summary>
    ''' Discards pending edits; with no rows loaded a blank new record starts, since the cleared
    ''' flags let SavRegTest pass.
    ''' </summary>
    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InfoAlt = False
        RegNovo = False

        If Dt_Main.Rows.Count = 0 Then
            QuerieDBCE.Close()
            bt_Novo_Click(Nothing, Nothing)
        Else
            BotoesVisible(True)
            MostraRegistos()
        End If

        ShowWaitCursor(False)
    End Sub

    Private Sub bt_Gravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The result is not used; SavInfo already shows its own errors and keeps the edit buttons
        ' visible on failure.
        SavInfo()
    End Sub

    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' A new record starts only when SavRegTest reports nothing to stop; RegNovo and InfoAlt
        ' are then set so closing will prompt to save.
        If Not SavRegTest() Then
            LimpaForm()
            RegNovo = True
            InfoAlt = True
            txb_Titulo.Focus()
            BotoesVisible(False)

        End If

    End Sub

    Private Sub bt_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EmPesq Then
            ' Acts on the Pesquisar result: 0 has already closed the form, 1 closes without
            ' reloading the list, 2 clears the fields to search again.
            Select Case Pesquisar()
                Case 0 'Fecha o formulário e inicia a nova pesquisa
                    EmPesq = False
                Case 1 'Fecha o formulário e retorna ao browse
                    EmPesq = False
                    'Sai do ciclo
                    RegNum = 0
                    ' Recarrega is cleared so Form_Closing does not reload the fListar list for a
                    ' search that was declined.
                    Recarrega = False

                    Close()
                    Exit Sub
                Case 2 'Recomeça a pesquisa
                    'Limpa a form
                    LimpaForm()
                    'Põe o foco no controlo de Título
                    txb_Titulo.Focus()
                    Exit Sub
            End Select
            EntraPesq = False
        End If

        '-- Desabilita Barra de Entrada --
        HideBts(False)
        ' The search button stays hidden in new-entry mode.
        bt_Pesquisar.Visible = Not (ModoNovo)

        InPanel.Enabled = False

    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EmPesq Then
            EmPesq = False
            ' A form opened for searching closes when the search is cancelled; otherwise the
            ' current record is shown again.
            If EntraPesq Then
                Close()
                Exit Sub
            Else
                MostraRegistos()
            End If
        End If

        HideBts(False)

        InPanel.Enabled = False
    End Sub

    'Declarado como public para ser usado no teclado
    Public Sub bt_Pesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Search mode starts only if no pending edit blocks it; EmPesq keeps typing and type
        ' changes from marking the record as edited.
        If Not SavRegTest() Then
            ShowWaitCursor(True)

            LimpaForm()
            InfoAlt = False
            RegNovo = False
            EmPesq = True
            txb_Titulo.Focus()
            HideBts(True)
            ShowWaitCursor(False)
        End If
    End Sub

    ''' <summary>
    ''' Copies the shown entry into the table for its type, copies its genre links, then marks the
    ''' entry and its links deleted and closes.
    ''' </summary>
    Private Sub bt_Adicionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Dt_Main.Rows.Count = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        ' The "_Tipos" key with lst_Tipo appended names the
        ' item's type in the message.
        If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_Adicionar").ToString, _
                                  CStr(Dt_Main.Rows(RegNum).Item("lst_Titulo")), _
                                  LoadResGlobal.GetString(AppIdioma & "_Tipos" & Dt_Main.Rows(RegNum).Item("lst_Tipo"))), MsgBoxStyle.YesNo + MsgBoxStyle.Question, Nothing) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ShowWaitCursor(True)
        Dim codNovo As Guid
        Dim sqlcmd As New SqlServerCe.SqlCeCommand("", QuerieDBCE)

        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

        codNovo = PocketGuid.NewGuid
        Try
            Dim strTab, strID, strTitulo, strAux, strTabAux, strIDAux As String
            ' lst_Tipo 1, 2 and 3 choose the DVD, CD or book table and their genre link tables.
            Select Case Dt_Main.Rows(RegNum).Item("lst_tipo")
                Case 1
                    strTab = "DVDS"
                    strID = "dvd_Cod"
                    strTitulo = "dvd_titulo"
                    strAux = "GeneroDVD"
                    strTabAux = "gDvd_DVD"
                    strIDAux = "gDvd_Genero"
                Case 2
                    strTab = "CDS"
                    strID = "cd_Cod"
                    strTitulo = "cd_titulo"
                    strAux = "GeneroCD"
                    strTabAux = "gCd_CD"
                    strIDAux = "gCd_Genero"
                Case 3
                    strTab = "Livros"
                    strID = "liv_Cod"
                    strTitulo = "liv_titulo"
                    strAux = "GeneroLiv"
                    strTabAux = "gLiv_Livro"
                    strIDAux = "gLiv_Genero"
            End Select

            ' The title's single quotes are doubled here to fit the quoted literal.
            sqlcmd.CommandText = "INSERT INTO " & strTab & " (" & strID & ", " & strTitulo & ", ins) " & _
                           "VALUES ('" & codNovo.ToString & "', '" & Replace(Dt_Main.Rows(RegNum).Item("lst_titulo").ToString, "'", "''") & "', 1)"
            sqlcmd.ExecuteNonQuery()

            'Vai adicionar os géneros seleccionados
            sqlcmd.CommandText = "SELECT gCmp_Genero FROM GeneroCompra WHERE del=0 AND gCmp_Compra='" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"

            Dim ReaderDB As SqlServerCe.SqlCeDataReader
            ' The genre links are written with their own command while sqlcmd's reader is open.
            Dim sqlcmdGen As New SqlServerCe.SqlCeCommand("", QuerieDBCE)

            ReaderDB = sqlcmd.ExecuteReader()

            While ReaderDB.Read
                sqlcmdGen.CommandText = "INSERT INTO " & strAux & "(" & strTabAux & "," & strIDAux & ", ins) " & _
                              "VALUES ('" & codNovo.ToString & _
                              "','" & ReaderDB.Item("gCmp_Genero").ToString & "',1)"
                sqlcmdGen.ExecuteNonQuery()
            End While
            ReaderDB.Close()

            ' Only after the copy succeeds are the source links and the entry marked deleted.
            sqlcmd.CommandText = "UPDATE GeneroCompra SET del=1 WHERE gCmp_Compra='" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"
            sqlcmd.ExecuteNonQuery()

            sqlcmd.CommandText = "UPDATE ListaCompras SET del=1 WHERE lst_Cod='" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"
            sqlcmd.ExecuteNonQuery()

            ' Removes the selected list item, and Recarrega is cleared so Form_Closing does not
            ' touch the list again.
            fListar.lst_Main.Items.RemoveAt(fListar.lst_Main.SelectedIndex)
            Recarrega = False
            Close()

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError.ToString & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical, Nothing)
        Catch
            MsgBox(Err.Number & " - " & ErrorToString, MsgBoxStyle.Exclamation)
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try
    End Sub
#End Region

#Region " Género, Material """
    ''' <summary>
    ''' Opens the F_Auxiliar genre picker, which is given the title, the type index + 1 and, for a
    ''' saved record outside search, its key.
    ''' </summary>
    Private Sub bt_Genero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Genero.Click
        ' A type must be chosen first, since its value is passed to the picker.
        If cmb_Tipo.SelectedIndex = -1 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_TipoGen").ToString, MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        ShowWaitCursor(True)

        Dim frmAux As New F_Auxiliar, _
        campoCod As String, _
        Novo As Boolean
        With frmAux
            If RegNovo OrElse EmPesq Then
                campoCod = ""
                Novo = True
            Else
                campoCod = Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString
                Novo = False
            End If

            If .Iniform("G", txb_Titulo.Text, 4, Novo, campoCod, cmb_Tipo.SelectedIndex + 1, 30) Then
                .Text = LoadResGlobal.GetString(AppIdioma & "_Generos")
                .lbl_Form.Text = .Text
                ShowWaitCursor(False)
                .ShowDialog()

                ' A change sets GenAlt; outside search it also marks the record as edited and
                ' shows the save buttons.
                If .InfoAlt Then
                    GenAlt = True
                    If Not EmPesq Then
                        InfoAlt = True
                        BotoesVisible(False)
                    End If
                End If

                ' An empty selection marks a saved record's links deleted at once, not at save
                ' time, and clears GenAlt, the text and the codes.
                If .lst_Select.Items.Count = 0 Then
                    If Not (RegNovo) AndAlso Not (EmPesq) Then
                        Dim sqlcmd As New SqlServerCe.SqlCeCommand("UPDATE GeneroCompra SET del=1 WHERE gCmp_Compra = '" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'", QuerieDBCE)
                        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                        sqlcmd.ExecuteNonQuery()
                        QuerieDBCE.Close()
                    End If
                    GenAlt = False
                    txb_Genero.Text = ""
                    ' Array.Clear keeps the length of aGenero and sets each entry to Nothing.
                    Array.Clear(aGenero, 0, aGenero.Length)
                Else
                    Lst2Txb("aGenero", txb_Genero, .lst_Select)
                End If
            End If

            .Dispose()
        End With

        ShowWaitCursor(False)
    End Sub
#End Region

#Region "cmb_Alt_SelectedIndexChanged"
    ''' <summary>
    ''' Picking the last item, the dash row, clears the selection; that change raises this event
    ''' again with index -1.
    ''' </summary>
    Private Sub cmb_Alt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Tipo.SelectedIndexChanged
        'Se for para limpar o campo
        If cmb_Tipo.SelectedIndex = cmb_Tipo.Items.Count - 1 Then
            cmb_Tipo.SelectedIndex = -1
        End If

        If EmPesq Then Exit Sub

        ' Outside search, the first change marks the record as edited; MostraRegistos and
        ' LimpaForm reset InfoAlt after their own changes.
        If Not (InfoAlt) Then
            InfoAlt = True
            BotoesVisible(False)
        End If
    End Sub
#End Region

#Region "KeyPress"
    Private Sub txb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Titulo.KeyPress

        ' In search mode typing only sets criteria, so nothing is marked as edited.
        If EmPesq Then Exit Sub

        If Not (InfoAlt) Then
            InfoAlt = True
            BotoesVisible(False)
        End If
    End Sub
#End Region

#Region " Toolbar """
    Private Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' The index follows the order in which ConfigToolbar adds the buttons; changing that order
        ' changes which handler each button runs.
        Select Case ToolBar.Buttons.IndexOf(e.Button)
            Case 0 'Pesquisar
                bt_Pesquisar_Click(Nothing, Nothing)
            Case 1 'Gravar
                bt_Gravar_Click(Nothing, Nothing)
            Case 2 'Cancelar
                bt_Cancelar_Click(Nothing, Nothing)
            Case 3 'OK
                bt_Ok_Click(Nothing, Nothing)
            Case 4 'Cancel
                bt_Cancel_Click(Nothing, Nothing)
            Case 5 'Separador
            Case 6 'Adicionar
                bt_Adicionar_Click(Nothing, Nothing)
            Case 7 ' Ajuda
                Try
                    ' Opens the help page for the current language, built from the application
                    ' path and AppIdioma.
                    WinAPI.Core.ShellExecute(GetAppPath() & "Shop_" & AppIdioma & ".htm", "")
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, Nothing)
                End Try
        End Select
    End Sub
#End Region

#Region "Focos TXBs, PBXs, LStBoxs """
    Private Sub txb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Titulo.GotFocus
        'Enable the InputPanel when the TextBox has focus
        Try
            ' Shows the input panel while the title box has focus; any error from the panel is
            ' ignored.
            Me.InPanel.Enabled = True
        Catch
        End Try
    End Sub

    Private Sub txb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Titulo.LostFocus
        Try
            ' Hides the input panel again once the title box loses focus, ignoring errors the same
            ' way.
            Me.InPanel.Enabled = False
        Catch
        End Try
    End Sub
#End Region

#Region " FormIdiomas "
    ''' <summary>
    ''' Each resource key is the language prefix AppIdioma plus "_" and the label's name.
    ''' </summary>
    Sub FormIdiomas()
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_ListaCompras").ToString
        lbl_Tipo.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo") & ":"
        lbl_Genero.Text = LoadResGlobal.GetString(AppIdioma & "_Genero") & ":"
        lbl_Titulo.Text = LoadResGlobal.GetString(AppIdioma & "_Titulo") & ":"
    End Sub
#End Region

#Region " ConfigToolbar "
    ''' <summary>
    ''' The order of Add sets the indexes used by ToolBar_ButtonClick; save, cancel, OK and
    ''' search-cancel start hidden until a mode shows them.
    ''' </summary>
    Private Sub ConfigToolbar()
        ToolBar.Buttons.Add(bt_Pesquisar)
        ToolBar.Buttons.Add(bt_Gravar)
        ToolBar.Buttons.Add(bt_Cancelar)
        ToolBar.Buttons.Add(bt_OK)
        ToolBar.Buttons.Add(bt_Cancel)
        ToolBar.Buttons.Add(bt_Sep2)
        ToolBar.Buttons.Add(bt_Adicionar)
        ToolBar.Buttons.Add(bt_Ajuda)
        ToolBar.ImageList = Me.ImageList
        BarraCE(Me, ToolBar)

        ' Image indexes refer to entries of the form's ImageList.
        bt_Pesquisar.ImageIndex = 3

        bt_Gravar.ImageIndex = 0
        bt_Gravar.Visible = False

        bt_Cancelar.ImageIndex = 1
        bt_Cancelar.Visible = False

        bt_OK.ImageIndex = 4
        bt_OK.Visible = False

        bt_Cancel.ImageIndex = 1
        bt_Cancel.Visible = False

        bt_Sep2.Style = ToolBarButtonStyle.Separator

        bt_Adicionar.ImageIndex = 2

        bt_Ajuda.ImageIndex = 5
    End Sub
#End Region

End Class
