Imports System.Data.SqlServerCe

Partial Public Class F_Livros
    Inherits System.Windows.Forms.Form

#Region " BASE DE DADOS "

    '* MainTable [Livros]
    Private Const MainTable As String = "Livros"
    '* MainTableKeys :   Primary Keys
    Private MainTableKeys As String = "liv_Cod"
    '* MainTableDesc :   Descrição (Campo mais importante)
    Private MainTableDesc As String = "liv_Titulo"
    '* MainTableSort :   Ordem de Listagem (Manual)
    Private MainTableSort As String = ""

    '* Tabelas para Alteração
    '  'Editoras' (Aux_EditLiv), 'Autores' (AutorLiv), 'Generos' (GeneroLiv)

#End Region

#Region "CONSTRUCTOR"

    ''' <summary>
    ''' The toolbar is built before the date picker is swapped in, and ConfigToolbar ends with
    ''' HideBts(False), which sets the starting button state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ConfigToolbar()
        '* Instanciar DTP: toma o lugar e o tamanho de lbl_Data
        dtp_Data = New QuerieCF_Objs.Querie_DTPicker.Q_DateTimePicker
        ' The picker copies the label's position and size, joins the same parent and then the
        ' label is removed, so the layout keeps working without the label.
        dtp_Data.Location = lbl_Data.Location
        dtp_Data.Size = lbl_Data.Size
        lbl_Data.Parent.Controls.Add(dtp_Data)
        lbl_Data.Parent.Controls.Remove(lbl_Data)
        dtp_Data.Format = QuerieCF_Objs.Querie_DTPicker.DateTimePickerFormat.Short
    End Sub

#End Region

#Region " LIVROS - VARIAVEIS "

    ''' <summary>
    ''' InfoAlt marks unsaved edits; SavRegTest prompts only when this or RegNovo is set.
    ''' </summary>
    Dim InfoAlt As Boolean = False
    ''' <summary>
    ''' RegNovo means the form holds a book not yet inserted; SavInfo chooses INSERT or UPDATE by
    ''' it, and SavAuxs skips the soft delete of old links while it is set.
    ''' </summary>
    Dim RegNovo As Boolean = False
    ''' <summary>
    ''' RegNum indexes the row of Dt_Main being shown; after LerLivro the table holds at most one
    ''' row.
    ''' </summary>
    Dim RegNum As Integer = 0
    Dim Dt_Main As New DataTable
    ''' <summary>
    ''' Only the starting query; Pesquisar and LerLivro replace the command text with strAdp_Main
    ''' plus their own conditions.
    ''' </summary>
    Dim Adp_Main As New SqlCeDataAdapter("SELECT * FROM " & MainTable & " WHERE del=0 " & MainTableSort, QuerieDBCE)
    Dim strAdp_Main As String = "SELECT " & MainTable & ".* FROM " & MainTable & " WHERE " & MainTable & ".del=0 " & MainTableSort

    '* Autores e géneros do registo (códigos) e se foram alterados
    Dim aAutor() As String = {}
    Dim aGenero() As String = {}
    Dim AutAlt As Boolean
    Dim GenAlt As Boolean

    ''' <summary>
    ''' EmPesq is search mode: Alterado ignores edits and bt_Ok runs Pesquisar instead of leaving.
    ''' </summary>
    Dim EmPesq As Boolean
    ''' <summary>
    ''' ModoDet (set by VerDetalhe) and ModoNovo (set by Iniform) tell Form_Closing to add or
    ''' replace one list item instead of reloading the whole list.
    ''' </summary>
    Dim ModoDet As Boolean = False
    Dim ModoNovo As Boolean = False
    ''' <summary>
    ''' When set, Cancel during search closes the form instead of going back to the shown record.
    ''' </summary>
    Public EntraPesq As Boolean = False
    '* Refrescar a lista (fListar)
    Public Recarrega As Boolean
    '* A mostrar o registo: os valores postos não são alterações
    Dim MostraReg As Boolean

#End Region

#Region " Form "

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The publisher combo is filled before any record is shown, because MostraRegistos looks
        ' up the book's publisher in it.
        CarregarComboGUID("Aux_EditLiv", cmb_Editora, "AuxEdLiv_Cod", "AuxEdLiv_Desc", " del=0 ", False, "", "", "", "")
        Recarrega = False
        ' VerDetalhe skips showing the record while the combo is empty, so a first open in detail
        ' mode shows it here.
        If ModoDet Then MostraRegistos()
        FormIdiomas()
    End Sub

    ''' <summary>
    ''' As in F_CD the form is only hidden, and the list form gets the saved book or the search.
    ''' </summary>
    Private Sub Form_Closing(ByVal eventSender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The close is always cancelled and the form is hidden at the end, so the same instance
        ' and its fields are reused on the next open.
        e.Cancel = True
        ' True means the user cancelled the save prompt or the save failed; the form stays on
        ' screen with its data.
        If SavRegTest() Then
            Me.Refresh()
            Me.Show()
            Exit Sub
        End If
        ' The list is touched only after a save or a search set Recarrega.
        If Not IsNothing(fListar) AndAlso Recarrega Then
            If ModoNovo Or ModoDet Then
                With fListar
                    Dim gx As New C_CombosGUID
                    gx.Codigo = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                    ' The list text is the saved title followed by the year text in parentheses,
                    ' built from the same row the key comes from.
                    gx.Descricao = Dt_Main.Rows(RegNum).Item(MainTableDesc) & " (" & CEmpty(txb_Ano.Text, "-") & ")"
                    If ModoNovo Then
                        .lst_Main.Items.Add(gx)
                        .lst_Main.SelectedIndex = .lst_Main.Items.Count - 1
                    Else
                        ' In detail mode the selected list entry is the book being edited, so it
                        ' is replaced in place.
                        .lst_Main.Items(.lst_Main.SelectedIndex) = gx
                    End If
                End With
            Else
                ' Outside new/detail mode the list reloads with the adapter's command text, which
                ' Pesquisar has set to the search result or the full list.
                fListar.CarregarInfo(0, Adp_Main.SelectCommand.CommandText, "liv_Cod", "liv_Titulo", "liv_Ano", LoadResGlobal.GetString(AppIdioma & "_Livros"))
            End If
        End If
        ' All mode flags are cleared so the next VerDetalhe, Iniform or search starts from a clean
        ' state.
        ModoDet = False
        ModoNovo = False
        EmPesq = False
        Recarrega = False
        RegNovo = False
        InfoAlt = False
        QuerieDBCE.Close()
        Me.Hide()
    End Sub

#End Region

#Region "Registo"

    Private Sub MostraRegistos()
        ShowWaitCursor(True)
        ' MostraReg makes Alterado ignore the control events fired while the fields are filled, so
        ' showing a record never marks it changed.
        MostraReg = True
        ' Keeps a negative index from reaching Rows(); an empty table still fails and ends in the
        ' Catch.
        If RegNum < 0 Then RegNum = 0
        Try
            With Dt_Main.Rows(RegNum)
                txb_Titulo.Text = .Item("liv_Titulo").ToString
                If .Item("liv_Editora").ToString <> "" Then
                    FindComboItemGUID(cmb_Editora, .Item("liv_Editora"))
                Else
                    cmb_Editora.SelectedIndex = -1
                End If
                txb_Ano.Text = .Item("liv_Ano").ToString
                txb_ISBN.Text = .Item("liv_ISBN").ToString
                ' Prices are stored with "." and shown with the local separator; SavInfo and
                ' Pesquisar reverse this before writing or searching.
                txb_Custo.Text = Replace(.Item("liv_Preco").ToString, ".", DecSep)
                txb_Sumario.Text = .Item("liv_Sumario").ToString
                txb_Coleccao.Text = .Item("liv_Coleccao").ToString
                txb_Numero.Text = .Item("liv_Numero").ToString
                txb_Idioma.Text = .Item("liv_Idioma").ToString
                chk_Emprestado.Checked = CNull(.Item("liv_Emprest"), "False")
                ' A checked chk_Data means "no date" (NULL)
                If Not IsDBNull(.Item("liv_Data")) Then dtp_Data.Value = .Item("liv_Data")
                chk_Data.Checked = IsDBNull(.Item("liv_Data"))
                pic_Classif.Text = CNull(.Item("liv_Classif"), "0")
                ' The rating picks the star image, e.g. rating 4 loads star4.jpg.
                LoadImagem(pic_Classif, "star" & pic_Classif.Text & ".jpg", True, "")
                ' Both pickers read links for the current row's key, and the returned codes become
                ' the starting selection.
                aAutor = CarregarTxb("A", txb_Autor)
                aGenero = CarregarTxb("G", txb_Genero)
            End With
            ' In detail mode the button state is left alone here.
            If Not ModoDet Then BotoesVisible(True)
            InfoAlt = False
            ' The loan flag is changed only through bt_Emprestimo; the checkbox is enabled only in
            ' search mode, where it is a criterion.
            chk_Emprestado.Enabled = False
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Reset in Finally so a failed display doesn't leave Alterado muted.
            MostraReg = False
            QuerieDBCE.Close()
        End Try
        ShowWaitCursor(False)
    End Sub

    Private Sub LimpaForm()
        ' Errors in the resets below are skipped and the rest still run.
        On Error Resume Next
        For Each txb As TextBox In New TextBox() {txb_Titulo, txb_Autor, txb_Genero, txb_ISBN, txb_Ano, txb_Coleccao, txb_Numero, txb_Idioma, txb_Custo, txb_Sumario}
            txb.Text = ""
        Next
        cmb_Editora.SelectedIndex = -1
        chk_Emprestado.Checked = False
        ' The picker shows today, but chk_Data checked means the record has no date.
        dtp_Data.Value = Today
        chk_Data.Checked = True
        pic_Classif.Text = ""
        LoadImagem(pic_Classif, "star0.jpg", True, "")
        ' Clearing the code arrays and change flags keeps a new record or search from reusing the
        ' last book's authors or genres.
        aAutor = New String() {}
        aGenero = New String() {}
        AutAlt = False
        GenAlt = False
        InfoAlt = False
    End Sub

    ''' <summary>
    ''' Returns True when the title is missing.
    ''' </summary>
    Private Function Validar() As Boolean
        ' A title of only spaces counts as missing.
        If txb_Titulo.Text.Trim <> "" Then Return False
        Me.txb_Titulo.Focus()
        Beep()
        ShowWaitCursor(False)
        MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & LoadResGlobal.GetString(AppIdioma & "_Titulo"), MsgBoxStyle.Information)
        Return True
    End Function

    ''' <summary>
    ''' Returns True on failure (also a failed validation). The same fields feed the INSERT and
    ''' the UPDATE, each as a parameter named after its column.
    ''' </summary>
    Private Function SavInfo() As Boolean
        Dim ErrDB As Boolean
        ' A failed validation reports failure without touching the database.
        If Validar() Then Return True
        ShowWaitCursor(True)
        Dim vCMD As New SqlCeCommand("", QuerieDBCE)
        Try
            Dim mEditora As Object = DBNull.Value
            ' The publisher goes in as the GUID text of the selected item, or NULL when none is
            ' selected.
            If cmb_Editora.SelectedIndex > -1 Then mEditora = DirectCast(cmb_Editora.SelectedItem, C_CombosGUID).Codigo.ToString
            Dim mAno As Object = DBNull.Value
            If txb_Ano.Text.Trim <> "" Then mAno = txb_Ano.Text
            Dim mData As Object = DBNull.Value
            ' The date is sent as MM-dd-yyyy text, and only when chk_Data is unchecked; otherwise
            ' NULL.
            If Not chk_Data.Checked Then mData = Format(dtp_Data.Value, "MM-dd-yyyy")
            ' Campos and Valores must stay aligned by index: parameter "@" & Campos(i) receives
            ' Valores(i), and both statements are built from Campos.
            Dim Campos() As String = {"liv_Titulo", "liv_Editora", "liv_Ano", "liv_ISBN", "liv_Preco", "liv_Sumario", "liv_Coleccao", "liv_Numero", "liv_Idioma", "liv_Data", "liv_Classif"}
            ' The price text has the local separator replaced by ".", e.g. "12,50" with a comma
            ' separator becomes "12.50".
            Dim Valores() As Object = {txb_Titulo.Text, mEditora, mAno, txb_ISBN.Text, Replace(CEmpty(txb_Custo.Text, "0"), DecSep, "."), _
                                      txb_Sumario.Text, txb_Coleccao.Text, txb_Numero.Text, txb_Idioma.Text, mData, CEmpty(pic_Classif.Text, "0")}
            Dim LivCod As Guid
            If RegNovo Then
                LivCod = PocketGuid.NewGuid
                ' Builds "INSERT INTO Livros(liv_Cod, liv_Titulo, liv_Editora, …) VALUES
                ' (@liv_Cod, @liv_Titulo, @liv_Editora, …, 0, 1)", so a new book starts not lent
                ' and flagged ins.
                vCMD.CommandText = "INSERT INTO Livros(liv_Cod, " & Join(Campos, ", ") & ", liv_Emprest, ins) VALUES (@liv_Cod, @" & Join(Campos, ", @") & ", 0, 1)"
            Else
                LivCod = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                ' Builds "UPDATE Livros SET upd=1, liv_Titulo=@liv_Titulo, … WHERE
                ' liv_Cod=@liv_Cod"; the loan flag is never written here.
                vCMD.CommandText = "UPDATE Livros SET upd=1"
                For Each c As String In Campos
                    vCMD.CommandText &= ", " & c & "=@" & c
                Next
                vCMD.CommandText &= " WHERE liv_Cod=@liv_Cod"
            End If
            vCMD.Parameters.Add(New SqlCeParameter("@liv_Cod", LivCod.ToString))
            ' Straight apostrophes in the texts are stored as "´", as the search looks for them
            For i As Integer = 0 To Campos.Length - 1
                ' Only string values get the replacement; DBNull and other values pass through
                ' unchanged.
                vCMD.Parameters.Add(New SqlCeParameter("@" & Campos(i), If(TypeOf Valores(i) Is String, Replace(Valores(i), "'", "´"), Valores(i))))
            Next
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            vCMD.ExecuteNonQuery()
            ' Links are written only after the book row exists and only when a picker changed;
            ' RegNovo must still be set here so SavAuxs skips the soft delete for a new book.
            If AutAlt Then SavAuxs("A", aAutor, LivCod.ToString)
            If GenAlt Then SavAuxs("G", aGenero, LivCod.ToString)
            ' Flags are cleared only after every write has succeeded; an exception jumps past
            ' this, so the record stays pending.
            InfoAlt = False
            RegNovo = False
            AutAlt = False
            GenAlt = False
            ' The main query is narrowed to the book just saved (in detail mode it already is)
            LerLivro(LivCod)
            ' Recarrega makes Form_Closing update the list with the saved book.
            Recarrega = True
            ' The form is reloaded from the database, so values show as stored, e.g. the price
            ' with the local separator.
            MostraRegistos()
            BotoesVisible(True)
            InPanel.Enabled = False
        Catch ex As SqlCeException
            MsgBox(ex.NativeError & " - " & ex.Message, MsgBoxStyle.Critical)
            ErrDB = True
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
            ErrDB = True
        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)
        End Try
        Return ErrDB
    End Function

    ''' <summary>
    ''' Asks to save pending changes; True when the user cancels or the save fails.
    ''' </summary>
    Private Function SavRegTest() As Boolean
        Dim Cancelou As Boolean
        If InfoAlt Or RegNovo Then
            ' Yes saves, No discards, and Cancel (or closing the box) keeps the pending edits.
            Select Case MsgBox(LoadResGlobal.GetString(AppIdioma & "_SavRegTest"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
                Case MsgBoxResult.Yes
                    ' A failed save counts as cancelled, so the caller doesn't clear the form.
                    Cancelou = SavInfo()
                Case MsgBoxResult.No
                    InfoAlt = False
                    RegNovo = False
                    ' After discarding, the stored record is shown again, or a blank new one when
                    ' nothing is loaded.
                    If Dt_Main.Rows.Count > 0 Then
                        MostraRegistos()
                    Else
                        bt_Novo_Click(Nothing, Nothing)
                    End If
                Case Else
                    ' InfoAlt stays set so the next action prompts again.
                    InfoAlt = True
                    Cancelou = True
            End Select
        End If
        Return Cancelou
    End Function

#End Region

#Region " Pesquisa / Detalhe / Novo "

    'Condição IN sobre uma tabela de ligação (autores, géneros): um dos códigos escolhidos
    Private Sub CondIN(ByVal Cmd As SqlCeCommand, ByVal Alterou As Boolean, ByVal Letra As String, ByVal Codigos() As String)
        ' Runs only if the picker was used in this search and something was selected; otherwise
        ' authors or genres don't restrict the result.
        If Not Alterou OrElse Codigos.Length = 0 Then Exit Sub
        Dim T() As String = TabAux(Letra)
        ' T(0) is the link table, T(1) its book column and T(2) its author/genre column.
        CriterioLigacao(Cmd, "liv_Cod", T(0), T(1), T(2), Codigos)
    End Sub

    ''' <summary>
    ''' As F_CD.Pesquisar: 0 found (the form closes and the list takes the query), 1 no criteria or
    ''' No, 2 nothing found and Yes. The values go in as parameters; F_Listar.CarregarInfo takes
    ''' only text, so the list gets the codes of the books found.
    ''' </summary>
    Private Function Pesquisar() As Int16
        Dim Cmd As New SqlCeCommand("", QuerieDBCE)
        ' Apostrophes are replaced as SavInfo does, so a typed text matches the stored text.
        Criterio(Cmd, "liv_Titulo", Replace(txb_Titulo.Text, "'", "´"), True)
        Criterio(Cmd, "liv_ISBN", Replace(txb_ISBN.Text, "'", "´"), True)
        Criterio(Cmd, "liv_Coleccao", Replace(txb_Coleccao.Text, "'", "´"), True)
        Criterio(Cmd, "liv_Numero", Replace(txb_Numero.Text, "'", "´"), True)
        Criterio(Cmd, "liv_Idioma", Replace(txb_Idioma.Text, "'", "´"), True)
        Criterio(Cmd, "liv_Ano", txb_Ano.Text)
        Criterio(Cmd, "liv_Preco", Replace(txb_Custo.Text, DecSep, "."))
        ' An unchecked box passes an empty value, so only "lent" can be searched for, never "not
        ' lent".
        Criterio(Cmd, "liv_Emprest", If(chk_Emprestado.Checked, "1", ""))
        If cmb_Editora.SelectedIndex > -1 Then Criterio(Cmd, "liv_Editora", CType(cmb_Editora.SelectedItem, C_CombosGUID).Codigo.ToString)
        If Not chk_Data.Checked Then Criterio(Cmd, "liv_Data", Format(dtp_Data.Value, "MM-dd-yyyy"))
        Criterio(Cmd, "liv_Classif", pic_Classif.Text)
        CondIN(Cmd, AutAlt, "A", aAutor)
        CondIN(Cmd, GenAlt, "G", aGenero)

        ShowWaitCursor(False)
        ' Each criterion adds a parameter, so none means the user gave no criteria and the form
        ' closes without searching.
        If Cmd.Parameters.Count = 0 Then Return 1
        Try
            ' The conditions the helpers appended to the command text are prefixed with the base
            ' query.
            Cmd.CommandText = "SELECT liv_Cod FROM Livros WHERE del=0" & Cmd.CommandText
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            ' LerLivro may have left @cod on the adapter's command; the text set below has no
            ' parameters.
            Adp_Main.SelectCommand.Parameters.Clear()
            Dim Cods As String = CodigosPesquisa(Cmd)
            If Cods = "" Then
                ' With nothing found, No leaves search (1) and Yes resets the list query to all
                ' books and keeps searching (2).
                If MsgBox(LoadResGlobal.GetString(AppIdioma & "_ResultPesq"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Return 1
                Adp_Main.SelectCommand.CommandText = strAdp_Main
                Return 2
            End If
            ' The result goes into the list query as a literal code list, because
            ' F_Listar.CarregarInfo receives only the command text.
            Adp_Main.SelectCommand.CommandText = strAdp_Main & " AND liv_Cod IN (" & Cods & ")"
            RegNum = 0
            Recarrega = True
            QuerieDBCE.Close()
            ' Closing runs Form_Closing, which with Recarrega set hands this command text to the
            ' list unless ModoNovo or ModoDet is set.
            Me.Close()
        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & "-" & mySQLExcp.Message, MsgBoxStyle.Critical)
        Catch myEx As Exception
            MsgBox(Err.Number & " - " & myEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)
            InfoAlt = False
        End Try
        Return 0
    End Function

    'Lê para Dt_Main só o livro Cod (Guid.Empty: nenhum)
    Private Sub LerLivro(ByVal Cod As Guid)
        ' Narrows the list query to one key, e.g. Guid.Empty matches no row and leaves Dt_Main
        ' empty.
        Adp_Main.SelectCommand.CommandText = strAdp_Main & " AND " & MainTableKeys & "=@cod"
        ' Cleared first so repeated calls don't add a second @cod.
        Adp_Main.SelectCommand.Parameters.Clear()
        Adp_Main.SelectCommand.Parameters.Add(New SqlCeParameter("@cod", Cod.ToString))
        ' Cleared so Fill replaces the rows instead of adding to them.
        Dt_Main.Clear()
        Adp_Main.Fill(Dt_Main)
    End Sub

    'Detalhe e Novo: o livro Cod e os botões sem Pesquisar
    Private Sub Abrir(ByVal Cod As Guid)
        LerLivro(Cod)
        HideBts(False)
        ' Detail and new modes hide search and its separator; bt_Inserir (add publisher) is shown.
        bt_Pesquisar.Visible = False
        bt_Sep2.Visible = False
        bt_Inserir.Visible = True
        pnl_Tabs.Enabled = True
        pnl_Inserir.Visible = False
    End Sub

    'Procedimento para função Ver registos
    Public Function VerDetalhe(ByVal Cod As Guid) As Boolean
        Try
            Abrir(Cod)
            ' ModoDet is set after Abrir, so an exception in the read leaves the mode unchanged
            ' and returns False.
            ModoDet = True
            RegNum = 0
            ' The first time Form_Load shows the record, once the combo is filled
            If cmb_Editora.Items.Count > 0 Then MostraRegistos()
            Return True
        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message, MsgBoxStyle.Critical)
        Catch myEx As Exception
            MsgBox(Err.Number & " - " & myEx.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
        End Try
        Return False
    End Function

    'Novo livro
    Public Function Iniform() As Boolean
        Try
            ' Guid.Empty gives an empty Dt_Main, which is the state bt_Cancelar and SavRegTest
            ' expect before a first save.
            Abrir(Guid.Empty)
            ' An unsaved book cannot be lent, so the loan button is hidden.
            bt_Emprestimo.Visible = False
            ModoNovo = True
            ' Passes SavRegTest with no prompt when Form_Closing has already cleared InfoAlt and
            ' RegNovo, then clears the form and sets RegNovo.
            bt_Novo_Click(Nothing, Nothing)
            Return True
        Catch myEx As Exception
            MsgBox(Err.Number & " - " & myEx.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
        End Try
    End Function

#End Region

#Region " Autores e Géneros "

    ''' <summary>
    ''' The link table and lookup table of a picker letter: A = authors, G = book genres.
    ''' </summary>
    Private Function TabAux(ByVal Letra As String) As String()
        ' Index order used by callers: 0 link table, 1 book column, 2 author/genre column, 3
        ' lookup table, 4 code column, 5 text column. Any letter other than "A" gives genres.
        If Letra = "A" Then Return New String() {"AutorLiv", "aLiv_Livro", "aLiv_Autor", "Aux_Autores", "AuxAut_Cod", "AuxAut_Nome"}
        Return New String() {"GeneroLiv", "gLiv_Livro", "gLiv_Genero", "Aux_Generos", "gen_Cod", "gen_Desc"}
    End Function

    'Carrega a TextBox com os autores / géneros do registo actual e devolve os códigos
    Private Function CarregarTxb(ByVal Letra As String, ByVal txb As TextBox) As String()
        Dim T() As String = TabAux(Letra)
        Dim Cods As New List(Of String), Descs As New List(Of String)
        ' For "G" this reads "SELECT DISTINCT Aux_Generos.gen_Cod, Aux_Generos.gen_Desc FROM
        ' GeneroLiv INNER JOIN Aux_Generos ON GeneroLiv.gLiv_Genero = Aux_Generos.gen_Cod WHERE …
        ' GeneroLiv.gLiv_Livro = @cod ORDER BY Aux_Generos.gen_Desc"; deleted links and entries
        ' are skipped, and DISTINCT merges repeated links.
        Dim Cmd As New SqlCeCommand("SELECT DISTINCT " & T(3) & "." & T(4) & ", " & T(3) & "." & T(5) & " FROM " & T(0) & " INNER JOIN " & T(3) & " ON " & T(0) & "." & T(2) & " = " & T(3) & "." & T(4) & _
                                    " WHERE " & T(3) & ".del=0 AND " & T(0) & ".del=0 AND " & T(0) & "." & T(1) & " = @cod ORDER BY " & T(3) & "." & T(5), QuerieDBCE)
        ' Uses the current row's key, so Dt_Main must have a row at RegNum.
        Cmd.Parameters.Add(New SqlCeParameter("@cod", Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString))
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            Dim dtr As SqlCeDataReader = Cmd.ExecuteReader
            While dtr.Read
                Cods.Add(dtr(T(4)).ToString)
                Descs.Add(dtr(T(5)).ToString)
            End While
            dtr.Close()
        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message & vbLf & vbLf & mySQLExcp.Source, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        ' Codes and texts are filled in the same loop, so position i of the array matches the i-th
        ' name in the text box.
        txb.Text = Join(Descs.ToArray, ", ")
        Return Cods.ToArray
    End Function

    'Grava as ligações do livro Codigo: as antigas ficam del=1 e as escolhidas são inseridas
    Private Sub SavAuxs(ByVal Letra As String, ByVal array() As String, ByVal Codigo As String)
        Dim T() As String = TabAux(Letra)
        ' Old links are soft-deleted (del=1) and the chosen ones are inserted again; an empty
        ' array only deletes.
        Dim cmdTemp As New SqlCeCommand("UPDATE " & T(0) & " SET del=1 WHERE " & T(1) & "=@liv", QuerieDBCE)
        Dim pCod As New SqlCeParameter("@cod", "")
        cmdTemp.Parameters.Add(New SqlCeParameter("@liv", Codigo))
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            ' A new book has no links yet, so the delete is skipped.
            If Not RegNovo Then cmdTemp.ExecuteNonQuery()
            ' The same command is reused: @liv keeps the book code and only @cod changes per link.
            cmdTemp.CommandText = "INSERT INTO " & T(0) & "(" & T(1) & "," & T(2) & ", ins) VALUES (@liv, @cod, 1)"
            cmdTemp.Parameters.Add(pCod)
            For Each Cod As String In array
                pCod.Value = Cod
                cmdTemp.ExecuteNonQuery()
            Next
        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message & vbLf & vbLf & mySQLExcp.Source, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Authors ("A", AutorLiv) and genres ("G", type 3, GeneroLiv) through F_Auxiliar, as
    ''' F_CD.bt_Genero_Click. An empty choice on a saved book drops its links at once.
    ''' </summary>
    Private Sub bt_Aux_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Autor.Click, bt_Genero.Click
        ShowWaitCursor(True)
        Dim Letra As String = IIf(sender Is bt_Autor, "A", "G")
        Dim txb As TextBox = IIf(sender Is bt_Autor, txb_Autor, txb_Genero)
        Dim F_Aux As New F_Auxiliar
        Dim CodPai As String = ""
        If Not (RegNovo OrElse EmPesq) Then CodPai = Dt_Main.Rows(RegNum)(MainTableKeys).ToString
        ' With no saved book (new record or search), CodPai is empty and that state is passed to
        ' the picker.
        If F_Aux.Iniform(Letra, txb_Titulo.Text, 3, CodPai = "", CodPai, 3, IIf(Letra = "A", 50, 30)) Then
            F_Aux.Text = LoadResGlobal.GetString(AppIdioma & IIf(Letra = "A", "_Autor", "_Generos"))
            F_Aux.lbl_Form.Text = F_Aux.Text
            ShowWaitCursor(False)
            F_Aux.ShowDialog()
            Dim Alt As Boolean = F_Aux.InfoAlt
            ' A change in the picker marks the record as edited, the same as typing in a field.
            If Alt Then Alterado(sender, e)
            Dim Cods As New List(Of String), Descs As New List(Of String)
            For Each it As C_ListBox In F_Aux.lst_Select.Items
                Cods.Add(it.LstID)
                Descs.Add(it.LstText)
            Next
            ' With an empty selection the links are already dropped here, and Alt is cleared so
            ' search adds no IN condition and SavInfo doesn't rewrite them.
            If Cods.Count = 0 Then
                If CodPai <> "" Then SavAuxs(Letra, Cods.ToArray, CodPai)
                Alt = False
            End If
            txb.Text = Join(Descs.ToArray, ", ")
            If Letra = "A" Then
                aAutor = Cods.ToArray
                ' OR keeps a change from an earlier open of the picker when the last one changed
                ' nothing.
                AutAlt = AutAlt Or Alt
            Else
                aGenero = Cods.ToArray
                GenAlt = GenAlt Or Alt
            End If
        End If
        F_Aux.Dispose()
        ShowWaitCursor(False)
    End Sub

#End Region

#Region " Ações Botões "

    ''' <summary>
    ''' This and the other button handlers below without Handles are run by ToolBar_ButtonClick
    ''' through the button's index.
    ''' </summary>
    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InfoAlt = False
        RegNovo = False
        ' With nothing loaded (new book never saved), cancelling starts a fresh new record instead
        ' of showing a row.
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
        SavInfo()
    End Sub

    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs only if no pending edits remain after the save prompt.
        If SavRegTest() = False Then
            Tabs.SelectedIndex = 0
            LimpaForm()
            RegNovo = True
            ' A new record counts as pending at once, so leaving it asks to save.
            InfoAlt = True
            txb_Titulo.Focus()
            chk_Emprestado.Enabled = False
            ' This raises chk_Data_CheckedChanged, which enables the picker; Alterado does nothing
            ' more because InfoAlt is already set.
            chk_Data.Checked = False
            BotoesVisible(False)
        End If
    End Sub

    Private Sub bt_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EmPesq Then
            ' 0: search done and form closing; 1: no criteria or the user declined; 2: nothing
            ' found, clear the fields for a new search.
            Select Case Pesquisar()
                Case 0 'pesquisa ok
                    EmPesq = False
                Case 1 'Fechar Form
                    EmPesq = False
                    RegNum = 0
                    Recarrega = False
                    Me.Close()
                    Exit Sub
                Case 2 'Não Encontrou nada
                    LimpaForm()
                    txb_Titulo.Focus()
                    Exit Sub
            End Select
            EntraPesq = False
        End If
        HideBts(False)
        ' In new mode search stays hidden after OK.
        bt_Pesquisar.Visible = Not ModoNovo
        InPanel.Enabled = False
    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EmPesq Then
            EmPesq = False
            ' The form was opened directly into search, so there is no record to go back to.
            If EntraPesq Then
                Me.Close()
                Exit Sub
            End If
            MostraRegistos()
        End If
        HideBts(False)
        InPanel.Enabled = False
    End Sub

    Public Sub bt_Pesquisar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If SavRegTest() = False Then
            ShowWaitCursor(True)
            Tabs.SelectedIndex = 0
            LimpaForm()
            RegNovo = False
            EmPesq = True
            txb_Titulo.Focus()
            ' Enabled only in search, where the checkbox is a criterion rather than stored data.
            chk_Emprestado.Enabled = True
            HideBts(True)
            ShowWaitCursor(False)
        End If
    End Sub

    ''' <summary>
    ''' A lent book is given back here after confirmation; otherwise F_Emprest lends it.
    ''' </summary>
    Private Sub bt_Emprestimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Dt_Main.Rows.Count = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim Cod As String = Dt_Main.Rows(RegNum)(MainTableKeys).ToString
        Try
            ' The loan state comes from the loaded row, not the checkbox.
            If CNull(Dt_Main.Rows(RegNum)("liv_Emprest"), "False") Then
                If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_NaoEmprest"), Dt_Main.Rows(RegNum)(MainTableDesc)), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
                ShowWaitCursor(True)
                ' Returning soft-deletes the book's loan rows and clears the lent flag on the
                ' book.
                Dim EmprestimoCMD As New SqlCeCommand("UPDATE Emprestimos SET del=1 WHERE emp_CodLivro=@cod", QuerieDBCE)
                EmprestimoCMD.Parameters.Add(New SqlCeParameter("@cod", Cod))
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                EmprestimoCMD.ExecuteNonQuery()
                EmprestimoCMD.CommandText = "UPDATE Livros SET liv_Emprest=0, upd=1 WHERE liv_Cod=@cod"
                EmprestimoCMD.ExecuteNonQuery()
                QuerieDBCE.Close()
            Else
                Dim F_Emprest As New F_Emprest
                ShowWaitCursor(True)
                ' For a book not lent, F_Emprest records the loan; TudoOK tells whether it did.
                F_Emprest.Iniform(3, Cod)
                ShowWaitCursor(False)
                F_Emprest.ShowDialog()
                Dim Ok As Boolean = F_Emprest.TudoOK
                F_Emprest.Dispose()
                If Not Ok Then Exit Sub
            End If
            ' Refills with the adapter's current command to read the new loan flag for the same
            ' RegNum.
            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)
            chk_Emprestado.Checked = CNull(Dt_Main.Rows(RegNum)("liv_Emprest"), "False")
            InfoAlt = False
        Catch ex As SqlCeException
            MsgBox(ex.NativeError.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)
        End Try
    End Sub

#End Region

#Region " Inserir Editora / Classificar "

    Private Sub bt_Inserir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Inserir.Click
        pnl_Tabs.Enabled = False
        pnl_Inserir.Visible = True
        pnl_Inserir.BringToFront()
        cmb_Classif.Visible = False
        txb_Inserir.Visible = True
        txb_Inserir.Text = ""
        txb_Inserir.Focus()
        InPanel.Enabled = True
        lbl_Inserir.Text = LoadResGlobal.GetString(AppIdioma & "_Editora") & ":"
    End Sub

    ''' <summary>
    ''' One panel, two uses: with cmb_Classif visible it sets the rating, otherwise it adds a
    ''' publisher to Aux_EditLiv and selects it.
    ''' </summary>
    Private Sub pic_Gravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Gravar.Click
        If cmb_Classif.Visible Then
            If cmb_Classif.SelectedIndex > -1 Then
                ' The rating is the combo index plus one, e.g. index 2 gives "3" and star3.jpg.
                pic_Classif.Text = (cmb_Classif.SelectedIndex + 1).ToString
                LoadImagem(pic_Classif, "star" & pic_Classif.Text & ".jpg", True, "")
                Alterado(sender, e)
            End If
        ElseIf txb_Inserir.Text.Trim <> "" Then
            ShowWaitCursor(True)
            Try
                Dim tmpGuid As Guid = PocketGuid.NewGuid
                Dim Edicmd As New SqlCeCommand("INSERT INTO Aux_EditLiv(AuxEdLiv_Cod, AuxEdLiv_Desc, ins) VALUES (@cod, @desc, 1)", QuerieDBCE)
                Edicmd.Parameters.Add(New SqlCeParameter("@cod", tmpGuid.ToString))
                Edicmd.Parameters.Add(New SqlCeParameter("@desc", Replace(txb_Inserir.Text.Trim, "'", "´")))
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                Edicmd.ExecuteNonQuery()
                QuerieDBCE.Close()
                ' The combo is reloaded so the new publisher is in it before it is selected by its
                ' GUID.
                CarregarComboGUID("Aux_EditLiv", cmb_Editora, "AuxEdLiv_Cod", "AuxEdLiv_Desc", " del=0 ", False, "", "", "", "")
                FindComboItemGUID(cmb_Editora, tmpGuid)
            Catch ex As SqlCeException
                MsgBox(ex.NativeError.ToString & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
            Finally
                ShowWaitCursor(False)
            End Try
        End If
        ' Both paths close the panel and re-enable the tabs.
        pic_Cancelar_Click(sender, e)
    End Sub

    Private Sub pic_Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Cancelar.Click
        pnl_Tabs.Enabled = True
        pnl_Inserir.Visible = False
        InPanel.Enabled = False
    End Sub

    Private Sub mnu_Classif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Classif.Click
        pnl_Tabs.Enabled = False
        pnl_Inserir.Visible = True
        pnl_Inserir.BringToFront()
        cmb_Classif.Visible = True
        txb_Inserir.Visible = False
        ' Maps the rating back to a combo index: "" gives Val 0 and index -1 (no selection), "4"
        ' gives index 3.
        cmb_Classif.SelectedIndex = CInt(Val(pic_Classif.Text)) - 1
        cmb_Classif.Focus()
        lbl_Inserir.Text = LoadResGlobal.GetString(AppIdioma & "_Classificar") & ":"
    End Sub

#End Region

#Region " Ações Interface "

    ''' <summary>
    ''' The first change outside search, and not while a record is being shown, marks the record
    ''' as changed and shows Gravar / Cancelar.
    ''' </summary>
    Private Sub Alterado(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Titulo.KeyPress, txb_ISBN.KeyPress, txb_Coleccao.KeyPress, txb_Numero.KeyPress, txb_Idioma.KeyPress, txb_Sumario.KeyPress, dtp_Data.ValueChanged
        ' Search input and values set by MostraRegistos are not edits.
        If EmPesq Or MostraReg Then Exit Sub
        If Not InfoAlt Then
            InfoAlt = True
            BotoesVisible(False)
        End If
    End Sub

    'Ano: só algarismos; Preço: algarismos e um separador decimal
    Private Sub txb_Num_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Ano.KeyPress, txb_Custo.KeyPress
        ' Accepts digits, backspace (8) and, for the price only, one decimal separator: with
        ' "12,5" typed and "," as separator a second "," is rejected.
        If e.KeyChar Like "[0-9]" OrElse Asc(e.KeyChar) = 8 OrElse (sender Is txb_Custo AndAlso e.KeyChar = DecSep AndAlso InStr(txb_Custo.Text, DecSep) = 0) Then
            Alterado(sender, e)
        Else
            Beep()
            e.Handled = True
        End If
    End Sub

    Private Sub chk_Data_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Data.CheckedChanged
        ' Checked means "no date", so the picker is disabled.
        dtp_Data.Enabled = Not chk_Data.Checked
        Alterado(sender, e)
    End Sub

    'O último item da combo ("-----") limpa a escolha
    Private Sub cmb_Editora_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Editora.SelectedIndexChanged
        If cmb_Editora.SelectedIndex = cmb_Editora.Items.Count - 1 Then cmb_Editora.SelectedIndex = -1
        Alterado(sender, e)
    End Sub

    Private Sub txb_Focus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Titulo.GotFocus, txb_ISBN.GotFocus, txb_Ano.GotFocus, txb_Coleccao.GotFocus, txb_Numero.GotFocus, txb_Idioma.GotFocus, txb_Custo.GotFocus, txb_Sumario.GotFocus, _
            txb_Titulo.LostFocus, txb_ISBN.LostFocus, txb_Ano.LostFocus, txb_Coleccao.LostFocus, txb_Numero.LostFocus, txb_Idioma.LostFocus, txb_Custo.LostFocus, txb_Sumario.LostFocus
        Try
            ' InPanel is enabled while a field has focus and disabled when it loses it; errors
            ' here are ignored.
            InPanel.Enabled = CType(sender, Control).Focused
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' True hides Gravar and Cancelar.
    ''' </summary>
    Private Sub BotoesVisible(ByVal ActivarNovo As Boolean)
        bt_Cancelar.Visible = Not ActivarNovo
        bt_Gravar.Visible = Not ActivarNovo
    End Sub

    ''' <summary>
    ''' Novo (search) shows only OK and Cancel; otherwise Gravar / Cancelar follow InfoAlt.
    ''' </summary>
    Private Sub HideBts(ByVal Novo As Boolean)
        bt_Cancel.Visible = Novo
        bt_OK.Visible = Novo
        bt_Emprestimo.Visible = Not Novo
        bt_Pesquisar.Visible = Not Novo
        bt_Sep2.Visible = Not Novo
        ' Search mode always hides Gravar/Cancelar; otherwise they show only when edits are
        ' pending.
        BotoesVisible(Novo OrElse Not InfoAlt)
    End Sub

#End Region

#Region " Toolbar / Idiomas "

    Private Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' The index is the order in which ConfigToolbar adds the buttons.
        Select Case Me.ToolBar.Buttons.IndexOf(e.Button)
            ' The indices follow the Add order in ConfigToolbar; index 5 is the separator and does
            ' nothing.
            Case 0
                bt_Pesquisar_Click(Nothing, Nothing)
            Case 1
                bt_Gravar_Click(Nothing, Nothing)
            Case 2
                bt_Cancelar_Click(Nothing, Nothing)
            Case 3
                bt_Ok_Click(Nothing, Nothing)
            Case 4
                bt_Cancel_Click(Nothing, Nothing)
            Case 6
                bt_Emprestimo_Click(Nothing, Nothing)
            Case 7
                Try
                    ' The help page is chosen by the current language, as Help_ followed by
                    ' AppIdioma and .htm in the application folder.
                    OpenNETCF.WinAPI.Core.ShellExecute(GetAppPath() & "Help_" & AppIdioma & ".htm", "")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
    End Sub

    Private Sub ConfigToolbar()
        ' Changing this order changes the indices ToolBar_ButtonClick relies on.
        ToolBar.Buttons.Add(bt_Pesquisar)
        ToolBar.Buttons.Add(bt_Gravar)
        ToolBar.Buttons.Add(bt_Cancelar)
        ToolBar.Buttons.Add(bt_OK)
        ToolBar.Buttons.Add(bt_Cancel)
        ToolBar.Buttons.Add(bt_Sep2)
        ToolBar.Buttons.Add(bt_Emprestimo)
        ToolBar.Buttons.Add(bt_Ajuda)
        ToolBar.ImageList = ImageList
        BarraCE(Me, ToolBar)
        ' Images: 0 Gravar, 1 Cancelar, 2 Empréstimo, 3 Pesquisar, 4 OK, 5 Ajuda
        bt_Pesquisar.ImageIndex = 3
        bt_Gravar.ImageIndex = 0
        bt_Cancelar.ImageIndex = 1
        bt_OK.ImageIndex = 4
        bt_Cancel.ImageIndex = 1
        bt_Sep2.Style = ToolBarButtonStyle.Separator
        bt_Emprestimo.ImageIndex = 2
        bt_Ajuda.ImageIndex = 5
        HideBts(False)
    End Sub

    Public Sub FormIdiomas()
        ' Uses the same "_Tipo3" text F_Generos shows for the book genre type.
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo3")
        TabLivro.Text = Me.Text
        TabSumario.Text = LoadResGlobal.GetString(AppIdioma & "_Sumario")
        lbl_Titulo.Text = LoadResGlobal.GetString(AppIdioma & "_Titulo") & ":"
        lbl_Autor.Text = LoadResGlobal.GetString(AppIdioma & "_Autor") & ":"
        lbl_Genero.Text = LoadResGlobal.GetString(AppIdioma & "_Genero") & ":"
        lbl_Editora.Text = LoadResGlobal.GetString(AppIdioma & "_Editora") & ":"
        lbl_Ano.Text = LoadResGlobal.GetString(AppIdioma & "_Ano") & ":"
        lbl_Coleccao.Text = LoadResGlobal.GetString(AppIdioma & "_Coleccao") & ":"
        lbl_Numero.Text = LoadResGlobal.GetString(AppIdioma & "_N") & ":"
        lbl_Idioma.Text = LoadResGlobal.GetString(AppIdioma & "_Idioma") & ":"
        lbl_Custo.Text = LoadResGlobal.GetString(AppIdioma & "_Preco") & " (" & SymbMoeda & "):"
        lbl_Aquisicao.Text = LoadResGlobal.GetString(AppIdioma & "_Aquisicao") & ":"
        chk_Data.Text = LoadResGlobal.GetString(AppIdioma & "_SemData")
        chk_Emprestado.Text = LoadResGlobal.GetString(AppIdioma & "_Emprestado")
        mnu_Classif.Text = LoadResGlobal.GetString(AppIdioma & "_Classificar")
    End Sub

#End Region

End Class
