Imports System.Data.SqlServerCe

Partial Public Class F_DVDs
    Inherits System.Windows.Forms.Form

#Region " BASE DE DADOS "

    '* MainTable [DVDS]
    Private Const MainTable As String = "DVDS"
    '* MainTableKeys :   Primary Keys
    Private MainTableKeys As String = "dvd_Cod"
    '* MainTableDesc :   Descrição (campo mais importante)
    Private MainTableDesc As String = "dvd_Titulo"

    '* Tabelas de ligação (F_Auxiliar): letra, tabela, campo DVD, campo código, tabela auxiliar,
    '  código, descrição, título (ResGlobal) e tamanho de um valor novo
    Private Ligacoes(,) As String = { _
        {"G", "GeneroDVD", "gDvd_DVD", "gDvd_Genero", "Aux_Generos", "gen_Cod", "gen_Desc", "_Generos", "30"}, _
        {"L", "LegendaDVD", "lDvd_DVD", "lDvd_Legenda", "Aux_Legendas", "AuxLeg_Cod", "AuxLeg_Desc", "_Legendas", "30"}, _
        {"R", "RegiaoDVD", "rDvd_DVD", "rDvd_Regiao", "Aux_Regioes", "AuxReg_Cod", "AuxReg_Desc", "_Regioes", "2"}, _
        {"C", "CaractDVD", "cDvd_DVD", "cDvd_Caract", "Aux_Caract", "AuxCar_Cod", "AuxCar_Desc", "_Extras", "60"}}
    '* Combos com valor novo (pnl_Inserir): tabela, código, descrição, título (ResGlobal) e tamanho
    Private Combos(,) As String = { _
        {"Aux_Realiz", "AuxRea_Cod", "AuxRea_Nome", "_Realiz", "50"}, _
        {"Aux_Estudios", "AuxEst_Cod", "AuxEst_Desc", "_Estudio", "30"}}

#End Region

#Region " VARIAVEIS "

    ''' <summary>
    ''' Set by Alterou when the user edits a shown record, and cleared after a save, a discard or a
    ''' redisplay. Together with RegNovo it decides whether SavRegTest asks to save before the form
    ''' is cleared or closed.
    ''' </summary>
    Dim InfoAlt As Boolean
    ''' <summary>
    ''' True while the form holds a DVD that is not yet in the database. SavInfo then inserts with a
    ''' fresh Guid instead of updating, SavAuxs skips deleting old links, and bt_Lig_Click offers
    ''' F_Auxiliar no parent code.
    ''' </summary>
    Dim RegNovo As Boolean
    ''' <summary>
    ''' Row of Dt_Main being shown. Carregar loads at most one DVD, so Preparar, SavInfo and
    ''' Pesquisar all reset it to 0.
    ''' </summary>
    Dim RegNum As Integer
    ''' <summary>
    ''' Holds the rows read by Adp_Main. Carregar fills it with the single DVD being edited, and
    ''' bt_Emprestimo_Click refills it with whatever command text the adapter has at that moment.
    ''' </summary>
    Dim Dt_Main As New DataTable
    ''' <summary>
    ''' Base query for rows not marked deleted (del=0). Carregar and Pesquisar append " AND ..." to
    ''' it, so it must keep ending inside a WHERE clause.
    ''' </summary>
    Dim strAdp_Main As String = "SELECT " & MainTable & ".* FROM " & MainTable & " WHERE " & MainTable & ".del=0"
    Dim Adp_Main As New SqlCeDataAdapter(strAdp_Main, QuerieDBCE)

    '* Códigos escolhidos em cada tabela de ligação, e se mudaram
    Dim aLig(3)() As String
    ''' <summary>
    ''' One flag per row of Ligacoes, set when the choice was changed in F_Auxiliar. SavInfo
    ''' rewrites only the flagged link tables, and Pesquisar only uses flagged ones as criteria.
    ''' </summary>
    Dim LigAlt(3) As Boolean
    ''' <summary>
    ''' Filled in New in the row order of Ligacoes (genre, subtitles, region, features), so index i
    ''' of aLig, LigAlt, txbLig and btLig all refer to the same link table.
    ''' </summary>
    Dim txbLig() As TextBox
    ''' <summary>
    ''' bt_Lig_Click finds the Ligacoes row from the position of the clicked picture in this array.
    ''' </summary>
    Dim btLig() As PictureBox
    ''' <summary>
    ''' Same row order as Combos: 0 is the director, 1 is the studio.
    ''' </summary>
    Dim cmbCombos() As ComboBox
    '* Combo a que pnl_Inserir junta um valor (-1: classificação)
    Dim Combo As Integer

    ''' <summary>
    ''' True while the controls hold search criteria rather than a record. Alterou ignores edits
    ''' then, bt_Ok_Click runs Pesquisar, and bt_Lig_Click offers every value.
    ''' </summary>
    Dim EmPesq As Boolean
    ''' <summary>
    ''' Set by VerDetalhe. Form_Load then shows the record, and on closing the saved DVD replaces
    ''' the selected entry of fListar's list.
    ''' </summary>
    Dim ModoDet As Boolean
    ''' <summary>
    ''' Set by Iniform. On closing, the saved DVD is appended to fListar's list and selected, and
    ''' bt_Ok_Click keeps bt_Pesquisar hidden.
    ''' </summary>
    Dim ModoNovo As Boolean
    ''' <summary>
    ''' Read by bt_Cancel_Click: when True, cancelling a search closes the form instead of going
    ''' back to the record. This class only ever clears it, after a search that was run.
    ''' </summary>
    Public EntraPesq As Boolean
    '* Refrescar a lista (fListar) ao fechar
    Public Recarrega As Boolean
    ''' <summary>
    ''' True while MostraRegistos fills the controls, so that the change events those assignments
    ''' raise are not taken by Alterou as user edits.
    ''' </summary>
    Dim MostraReg As Boolean

    ''' <summary>
    ''' Created in New rather than in the designer. Its ValueChanged shares a handler with chk_Data.
    ''' </summary>
    Private WithEvents dtp_Data As QuerieCF_Objs.Querie_DTPicker.Q_DateTimePicker

#End Region

    ''' <summary>
    ''' The control arrays and the date picker are built here, before any handler or Form_Load can
    ''' index them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The order in which ConfigToolbar adds buttons fixes the indices that ToolBar_ButtonClick
        ' switches on.
        ConfigToolbar()
        ' Order must match the rows of Ligacoes.
        txbLig = New TextBox() {txb_Genero, txb_Legendas, txb_Regiao, txb_Caract}
        btLig = New PictureBox() {bt_Genero, bt_Legenda, bt_Regiao, bt_Caract}
        cmbCombos = New ComboBox() {cmb_Realiz, cmb_Estudio}
        '* O DTP toma o lugar de lbl_Data
        dtp_Data = New QuerieCF_Objs.Querie_DTPicker.Q_DateTimePicker
        ' The picker takes the label's position, size and parent, and the label is then removed,
        ' so the layout stays as designed.
        dtp_Data.Location = lbl_Data.Location
        dtp_Data.Size = lbl_Data.Size
        lbl_Data.Parent.Controls.Add(dtp_Data)
        lbl_Data.Parent.Controls.Remove(lbl_Data)
        dtp_Data.Format = QuerieCF_Objs.Querie_DTPicker.DateTimePickerFormat.Short
    End Sub

#Region " Registo "

    ''' <summary>
    ''' Both combos are loaded from their auxiliary tables, skipping deleted rows. If VerDetalhe ran
    ''' before the first Load, the record is shown only now, because FindComboItemGUID needs filled
    ''' combos.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One pass per row of Combos (director, studio).
        For i As Integer = 0 To 1
            CarregarComboGUID(Combos(i, 0), cmbCombos(i), Combos(i, 1), Combos(i, 2), " del=0 ")
        Next
        Recarrega = False
        If ModoDet Then MostraRegistos()
        FormIdiomas()
    End Sub

    ''' <summary>
    ''' The form is only hidden, to be reused. A new or edited DVD is written back into the list;
    ''' after a search the list is reloaded with the DVDs found.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        ' SavRegTest returns True when the user cancelled the prompt or the save failed. The form
        ' then stays open with its state untouched.
        If SavRegTest() Then Exit Sub
        ' Recarrega is set only by a successful SavInfo or Pesquisar, so a plain close leaves the
        ' list as it was.
        If Recarrega AndAlso Not IsNothing(fListar) Then
            If ModoNovo Or ModoDet Then
                Dim gx As New C_CombosGUID
                ' After SavInfo, Dt_Main holds just the saved DVD and RegNum is 0.
                gx.Codigo = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                ' List text is the title plus the year typed in the form, e.g. "Alien (1979)".
                gx.Descricao = Dt_Main.Rows(RegNum).Item(MainTableDesc) & " (" & txb_Ano.Text & ")"
                With fListar.lst_Main
                    If ModoNovo Then
                        .Items.Add(gx)
                        .SelectedIndex = .Items.Count - 1
                    Else
                        ' The new entry goes just below the selected one, which keeps its index;
                        ' removing that index then drops the old entry, so the edited DVD keeps
                        ' its place.
                        .Items.Insert(.SelectedIndex + 1, gx)
                        .Items.RemoveAt(.SelectedIndex)
                    End If
                End With
            Else
                ' After a search, the adapter text is the IN list built by Pesquisar, and the list
                ' is rebuilt from it.
                fListar.CarregarInfo(0, Adp_Main.SelectCommand.CommandText, "dvd_Cod", "dvd_Titulo", "dvd_Ano", LoadResGlobal.GetString(AppIdioma & "_Tipos1"))
            End If
        End If
        ' Every mode flag is reset because the hidden form is reused by the next VerDetalhe,
        ' Iniform or search.
        ModoDet = False
        ModoNovo = False
        EmPesq = False
        Recarrega = False
        RegNovo = False
        InfoAlt = False
        QuerieDBCE.Close()
        Me.Hide()
    End Sub

    '* Lê para Dt_Main só o DVD Cod
    Private Sub Carregar(ByVal Cod As Guid)
        ' Any earlier filter (e.g. a search list) is replaced. The Guid goes in as a string
        ' parameter.
        Adp_Main.SelectCommand.CommandText = strAdp_Main & " AND dvd_Cod=@cod"
        Adp_Main.SelectCommand.Parameters.Clear()
        Adp_Main.SelectCommand.Parameters.Add(New SqlCeParameter("@cod", Cod.ToString))
        ' Fill adds to rows already present, so the table is emptied first to leave only this DVD.
        Dt_Main.Clear()
        Adp_Main.Fill(Dt_Main)
    End Sub

    ''' <summary>
    ''' Fills every control from row RegNum of Dt_Main, then the link text boxes via CarregarTxb.
    ''' The finally block always clears InfoAlt and closes the connection, even on error.
    ''' </summary>
    Private Sub MostraRegistos()
        ShowWaitCursor(True)
        ' Raised before any control changes, so that combo, checkbox and picker events do not mark
        ' the record as altered.
        MostraReg = True
        If RegNum < 0 Then RegNum = 0
        Try
            With Dt_Main.Rows(RegNum)
                txb_Titulo.Text = .Item("dvd_Titulo").ToString
                txb_TituloOrig.Text = .Item("dvd_TituloOrig").ToString
                txb_Actores.Text = .Item("dvd_Actores").ToString
                txb_Audio.Text = .Item("dvd_Audio").ToString
                txb_Video.Text = .Item("dvd_Video").ToString
                txb_Duracao.Text = .Item("dvd_Duracao").ToString
                txb_Ano.Text = .Item("dvd_Ano").ToString
                ' O preço é guardado com "." e mostrado com o separador local
                txb_Custo.Text = Replace(.Item("dvd_Preco").ToString, ".", DecSep)
                txb_Sumario.Text = .Item("dvd_Sumario").ToString
                ' A NULL director or studio is passed as Guid.Empty.
                FindComboItemGUID(cmb_Realiz, If(IsDBNull(.Item("dvd_Realiz")), Guid.Empty, .Item("dvd_Realiz")))
                FindComboItemGUID(cmb_Estudio, If(IsDBNull(.Item("dvd_Estudio")), Guid.Empty, .Item("dvd_Estudio")))
                ' A boolean column gives "True" through ToString; NULL gives "", so a missing
                ' value shows as not lent.
                chk_Emprestado.Checked = .Item("dvd_Emprest").ToString = "True"
                ' Sem data: chk_Data marcado (e dvd_Data a NULL)
                chk_Data.Checked = IsDBNull(.Item("dvd_Data"))
                If Not chk_Data.Checked Then dtp_Data.Value = .Item("dvd_Data")
                ' A NULL rating becomes "0", so the image is "star0.jpg"; a rating of 3 loads
                ' "star3.jpg".
                pic_Classif.Text = CNull(.Item("dvd_Classif"), "0")
                LoadImagem(pic_Classif, "star" & pic_Classif.Text & ".jpg", True, "")
            End With
            CarregarTxb()
            ' Outside detail mode, Gravar and Cancelar are hidden, as nothing is pending.
            If Not ModoDet Then BotoesVisible(True)
            ' The lent state changes only through bt_Emprestimo_Click, so the box is read-only for
            ' a record.
            chk_Emprestado.Enabled = False
        Catch ex As Exception
            ' Errors, such as RegNum beyond the rows of an empty Dt_Main, are reported here
            ' instead of being raised.
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
        Finally
            InfoAlt = False
            MostraReg = False
            QuerieDBCE.Close()
            ShowWaitCursor(False)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form for a new DVD or, in search mode, for the criteria (lent included). Returns
    ''' False when pending changes were kept (SavRegTest).
    ''' </summary>
    Private Function LimpaForm(ByVal Pesquisa As Boolean) As Boolean
        ' Nothing is cleared if the user keeps pending changes or the save fails.
        If SavRegTest() Then Return False
        ' Set before clearing, so the combo and checkbox events raised below are ignored by
        ' Alterou in a search.
        EmPesq = Pesquisa
        Tabs.SelectedIndex = 0
        For Each txb As TextBox In New TextBox() {txb_Titulo, txb_TituloOrig, txb_Actores, txb_Audio, txb_Video, txb_Duracao, txb_Ano, txb_Custo, txb_Sumario}
            txb.Text = ""
        Next
        For i As Integer = 0 To 3
            ' Empty arrays, not Nothing, so SavAuxs can loop over them and Pesquisar can test
            ' Length.
            aLig(i) = New String() {}
            LigAlt(i) = False
            txbLig(i).Text = ""
        Next
        cmb_Realiz.SelectedIndex = -1
        cmb_Estudio.SelectedIndex = -1
        chk_Emprestado.Checked = False
        ' Lent can be used as a search criterion, but not set on a new DVD.
        chk_Emprestado.Enabled = Pesquisa
        dtp_Data.Value = Today
        ' Um DVD novo tem a data de hoje; uma pesquisa começa sem data
        chk_Data.Checked = Pesquisa
        pic_Classif.Text = ""
        LoadImagem(pic_Classif, "star0.jpg", True, "")
        ' A new DVD counts as pending, so closing or clearing prompts to save it; a search never
        ' does.
        RegNovo = Not Pesquisa
        InfoAlt = Not Pesquisa
        txb_Titulo.Focus()
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the title is missing (the only required field).
    ''' </summary>
    Private Function Validar() As Boolean
        ' A title of only spaces counts as missing.
        If txb_Titulo.Text.Trim <> "" Then Return False
        txb_Titulo.Focus()
        Beep()
        ' The wait cursor is turned off before the message box is shown.
        ShowWaitCursor(False)
        MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & LoadResGlobal.GetString(AppIdioma & "_Titulo"), MsgBoxStyle.Information)
        Return True
    End Function

    '* Valor de uma caixa, ou NULL se vazia
    Private Shared Function Valor(ByVal Texto As String) As Object
        ' Trimmed text, or DBNull when empty: "  " becomes NULL, " 120 " becomes "120".
        If Texto.Trim = "" Then Return DBNull.Value
        Return Texto.Trim
    End Function

    '* Código escolhido numa combo, ou NULL
    Private Shared Function Codigo(ByVal cmb As ComboBox) As Object
        ' SelectedIndex is also -1 after the "-----" entry is picked, since
        ' cmb_SelectedIndexChanged resets it. The code is returned as a Guid string.
        If cmb.SelectedIndex = -1 Then Return DBNull.Value
        Return DirectCast(cmb.SelectedItem, C_CombosGUID).Codigo.ToString
    End Function

    ''' <summary>
    ''' Inserts or updates the DVD and the link tables that changed. Returns True on failure,
    ''' including a failed validation.
    ''' </summary>
    Private Function SavInfo() As Boolean
        ' A failed validation also returns True, so SavRegTest keeps the form open.
        If Validar() Then Return True
        ShowWaitCursor(True)
        Dim vCMD As New SqlCeCommand("", QuerieDBCE)
        Dim DVDCod As Guid
        Try
            If RegNovo Then
                DVDCod = PocketGuid.NewGuid
                ' A new row is stored with dvd_Emprest=0 and ins=1; an update sets upd=1 instead.
                vCMD.CommandText = "INSERT INTO DVDS(dvd_Cod, dvd_Titulo, dvd_TituloOrig, dvd_Realiz, dvd_Actores, dvd_Estudio, dvd_Audio, dvd_Video, dvd_Duracao, dvd_Ano, " & _
                    "dvd_Preco, dvd_Sumario, dvd_Data, dvd_Classif, dvd_Emprest, ins) VALUES (@cod, @titulo, @orig, @realiz, @actores, @estudio, @audio, @video, @duracao, @ano, " & _
                    "@preco, @sumario, @data, @classif, 0, 1)"
            Else
                ' The key of the row being shown is reused for the update and for the link tables.
                DVDCod = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                vCMD.CommandText = "UPDATE DVDS SET dvd_Titulo=@titulo, dvd_TituloOrig=@orig, dvd_Realiz=@realiz, dvd_Actores=@actores, dvd_Estudio=@estudio, " & _
                    "dvd_Audio=@audio, dvd_Video=@video, dvd_Duracao=@duracao, dvd_Ano=@ano, dvd_Preco=@preco, dvd_Sumario=@sumario, dvd_Data=@data, " & _
                    "dvd_Classif=@classif, upd=1 WHERE dvd_Cod=@cod"
            End If
            With vCMD.Parameters
                .Add(New SqlCeParameter("@cod", DVDCod.ToString))
                ' Straight apostrophes in the texts are stored as "´", as the search looks for them
                .Add(New SqlCeParameter("@titulo", Replace(txb_Titulo.Text.Trim, "'", "´")))
                .Add(New SqlCeParameter("@orig", Replace(txb_TituloOrig.Text, "'", "´")))
                .Add(New SqlCeParameter("@realiz", Codigo(cmb_Realiz)))
                .Add(New SqlCeParameter("@actores", Replace(txb_Actores.Text, "'", "´")))
                .Add(New SqlCeParameter("@estudio", Codigo(cmb_Estudio)))
                .Add(New SqlCeParameter("@audio", Replace(txb_Audio.Text, "'", "´")))
                .Add(New SqlCeParameter("@video", Replace(txb_Video.Text, "'", "´")))
                ' Empty length or year are stored as NULL rather than as "".
                .Add(New SqlCeParameter("@duracao", Valor(txb_Duracao.Text)))
                .Add(New SqlCeParameter("@ano", Valor(txb_Ano.Text)))
                ' An empty price becomes "0". The local separator goes back to ".", e.g. "12,50"
                ' becomes "12.50".
                .Add(New SqlCeParameter("@preco", Replace(CEmpty(txb_Custo.Text, "0"), DecSep, ".")))
                .Add(New SqlCeParameter("@sumario", Replace(txb_Sumario.Text, "'", "´")))
                ' A data vai no formato mês-dia-ano, ou NULL quando "sem data"
                .Add(New SqlCeParameter("@data", If(chk_Data.Checked, DBNull.Value, Format(dtp_Data.Value, "MM-dd-yyyy"))))
                ' No rating is stored as "0".
                .Add(New SqlCeParameter("@classif", CEmpty(pic_Classif.Text, "0")))
            End With
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            vCMD.ExecuteNonQuery()
            ' Runs while RegNovo still holds its old value, which SavAuxs needs to skip the delete
            ' step for a new DVD. That is why RegNovo is cleared only afterwards.
            For i As Integer = 0 To 3
                If LigAlt(i) Then SavAuxs(i, DVDCod.ToString)
            Next
            InfoAlt = False
            RegNovo = False
            ' O form fica com o DVD gravado (um novo passa a ser o seu único registo)
            Carregar(DVDCod)
            RegNum = 0
            Recarrega = True
            ' This also closes the connection and clears InfoAlt.
            MostraRegistos()
            BotoesVisible(True)
            Return False
        Catch ex As SqlCeException
            MsgBox(ex.NativeError & " - " & ex.Message, MsgBoxStyle.Critical)
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)
        End Try
        ' Reached after any exception; True tells callers the save failed.
        Return True
    End Function

    ''' <summary>
    ''' Links are replaced: the DVD's rows in link table i are marked deleted and the chosen codes
    ''' inserted again (an empty choice leaves none).
    ''' </summary>
    Private Sub SavAuxs(ByVal i As Integer, ByVal DVDCod As String)
        ' Old links are not removed but marked del=1, which CarregarTxb filters out.
        Dim Cmd As New SqlCeCommand("UPDATE " & Ligacoes(i, 1) & " SET del=1 WHERE " & Ligacoes(i, 2) & "=@dvd", QuerieDBCE)
        Cmd.Parameters.Add(New SqlCeParameter("@dvd", DVDCod))
        ' A new DVD has no links yet. The connection is already open, as SavInfo opened it.
        If Not RegNovo Then Cmd.ExecuteNonQuery()
        Cmd.CommandText = "INSERT INTO " & Ligacoes(i, 1) & "(" & Ligacoes(i, 2) & ", " & Ligacoes(i, 3) & ", ins) VALUES (@dvd, @cod, 1)"
        ' The placeholder value is overwritten for each code. Parameters(1) is @cod, the second
        ' one added.
        Cmd.Parameters.Add(New SqlCeParameter("@cod", ""))
        ' One INSERT per chosen code; an empty array leaves the DVD with no links in this table.
        For Each Cod As String In aLig(i)
            Cmd.Parameters(1).Value = Cod
            Cmd.ExecuteNonQuery()
        Next
        ' Cleared so a second save does not rewrite an unchanged table.
        LigAlt(i) = False
    End Sub

    '* Carrega as TextBoxes e os códigos das tabelas de ligação do registo actual
    Private Sub CarregarTxb()
        Dim Cmd As New SqlCeCommand("", QuerieDBCE)
        ' One @cod parameter, the shown DVD's key, serves all four queries; only the command text
        ' changes.
        Cmd.Parameters.Add(New SqlCeParameter("@cod", Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString))
        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
        For i As Integer = 0 To 3
            ' For row 0 this reads "SELECT DISTINCT gen_Cod, gen_Desc FROM GeneroDVD INNER JOIN
            ' Aux_Generos ON gDvd_Genero=gen_Cod WHERE Aux_Generos.del=0 AND GeneroDVD.del=0 AND
            ' gDvd_DVD=@cod ORDER BY gen_Desc". DISTINCT drops repeated links.
            Cmd.CommandText = "SELECT DISTINCT " & Ligacoes(i, 5) & ", " & Ligacoes(i, 6) & " FROM " & Ligacoes(i, 1) & " INNER JOIN " & Ligacoes(i, 4) & " ON " & Ligacoes(i, 3) & "=" & Ligacoes(i, 5) & _
                " WHERE " & Ligacoes(i, 4) & ".del=0 AND " & Ligacoes(i, 1) & ".del=0 AND " & Ligacoes(i, 2) & "=@cod ORDER BY " & Ligacoes(i, 6)
            Dim Lst As New List(Of C_ListBox)
            Dim dr As SqlCeDataReader = Cmd.ExecuteReader
            While dr.Read
                ' The description is passed first and the code second.
                Lst.Add(New C_ListBox(dr(1).ToString, dr(0).ToString))
            End While
            ' The reader is closed before the next query runs on the same connection.
            dr.Close()
            Lst2Txb(i, Lst)
            ' The values just loaded are the stored ones, so nothing is pending for this table.
            LigAlt(i) = False
        Next
    End Sub

    '* Guarda os códigos e mostra as descrições dos C_ListBox escolhidos na ligação i
    Private Sub Lst2Txb(ByVal i As Integer, ByVal Seleccionados As IEnumerable)
        ' Each item must be a C_ListBox. For example, two genres "Drama" and "War" give the text
        ' "Drama, War" and two codes in aLig(i).
        Dim Descs As New List(Of String)
        Dim Cods As New List(Of String)
        For Each Item As C_ListBox In Seleccionados
            Cods.Add(Item.LstID)
            Descs.Add(Item.LstText)
        Next
        aLig(i) = Cods.ToArray
        txbLig(i).Text = String.Join(", ", Descs.ToArray)
    End Sub

    ''' <summary>
    ''' Returns True when the caller must stop: the user chose Cancel or the save failed. It returns
    ''' False when nothing was pending or the changes were saved or discarded.
    ''' </summary>
    Private Function SavRegTest() As Boolean
        If Not (InfoAlt Or RegNovo) Then Return False
        Select Case MsgBox(LoadResGlobal.GetString(AppIdioma & "_SavRegTest"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                Return SavInfo()
            Case MsgBoxResult.No
                InfoAlt = False
                RegNovo = False
                If Dt_Main.Rows.Count > 0 Then
                    ' Discarded changes are undone by redisplaying the stored row; with no row (an
                    ' unsaved new DVD), the form is cleared for a new one.
                    MostraRegistos()
                Else
                    bt_Novo_Click(Nothing, Nothing)
                End If
                Return False
        End Select
        Return True
    End Function

#End Region

#Region " Pesquisa, detalhe e novo "

    ''' <summary>
    ''' Returns 0 when DVDs were found (the form closes and the list shows them), 1 when there is
    ''' no criterion or the user does not search again, 2 when nothing was found and the user
    ''' searches again.
    ''' </summary>
    Private Function Pesquisar() As Int16
        ' Criterio and CriterioLigacao add WHERE conditions to Cmd.CommandText and their
        ' parameters to Cmd. The SELECT is put in front only once all criteria are built.
        Dim Cmd As New SqlCeCommand("", QuerieDBCE)
        Criterio(Cmd, "dvd_Titulo", Replace(txb_Titulo.Text, "'", "´"), True)
        Criterio(Cmd, "dvd_TituloOrig", Replace(txb_TituloOrig.Text, "'", "´"), True)
        Criterio(Cmd, "dvd_Actores", Replace(txb_Actores.Text, "'", "´"), True)
        Criterio(Cmd, "dvd_Audio", Replace(txb_Audio.Text, "'", "´"), True)
        Criterio(Cmd, "dvd_Video", Replace(txb_Video.Text, "'", "´"), True)
        Criterio(Cmd, "dvd_Realiz", CNull(Codigo(cmb_Realiz), ""))
        Criterio(Cmd, "dvd_Estudio", CNull(Codigo(cmb_Estudio), ""))
        Criterio(Cmd, "dvd_Duracao", txb_Duracao.Text)
        Criterio(Cmd, "dvd_Ano", txb_Ano.Text)
        Criterio(Cmd, "dvd_Preco", Replace(txb_Custo.Text, DecSep, "."))
        Criterio(Cmd, "dvd_Emprest", If(chk_Emprestado.Checked, "1", ""))
        ' The date is a criterion only when "no date" is unchecked; it uses the same month-first
        ' text as SavInfo.
        If Not chk_Data.Checked Then Criterio(Cmd, "dvd_Data", Format(dtp_Data.Value, "MM-dd-yyyy"))
        Criterio(Cmd, "dvd_Classif", pic_Classif.Text)
        ' Nas ligações, o DVD tem de ter um dos valores escolhidos
        For i As Integer = 0 To 3
            ' A link table counts only if the user changed it and chose at least one value.
            If LigAlt(i) AndAlso aLig(i).Length > 0 Then CriterioLigacao(Cmd, "dvd_Cod", Ligacoes(i, 1), Ligacoes(i, 2), Ligacoes(i, 3), aLig(i))
        Next
        ShowWaitCursor(False)
        ' No parameter means no criterion was given, so nothing is searched.
        If Cmd.Parameters.Count = 0 Then Return 1
        Try
            ' For example, "SELECT dvd_Cod FROM DVDS WHERE del=0" followed by the conditions built
            ' above.
            Cmd.CommandText = "SELECT dvd_Cod FROM DVDS WHERE del=0" & Cmd.CommandText
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            Dim Cods As String = CodigosPesquisa(Cmd)
            If Cods = "" Then
                ' "No" is the default button, so a quick confirm ends the search.
                If MsgBox(LoadResGlobal.GetString(AppIdioma & "_ResultPesq"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Return 1
                Return 2
            End If
            ' F_Listar.CarregarInfo só recebe texto: leva os códigos encontrados
            Adp_Main.SelectCommand.Parameters.Clear()
            Adp_Main.SelectCommand.CommandText = strAdp_Main & " AND dvd_Cod IN (" & Cods & ") ORDER BY dvd_Titulo"
            RegNum = 0
            Recarrega = True
            ' Closing runs Form_Closing, which sees Recarrega and rebuilds the list from this
            ' adapter text.
            Me.Close()
            Return 0
        Catch ex As SqlCeException
            MsgBox(ex.NativeError & " - " & ex.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
            ' Cleared so Form_Closing does not prompt to save the criteria.
            InfoAlt = False
        End Try
        Return 1
    End Function

    '* Prepara o form para mostrar o DVD Cod (Guid.Empty: nenhum, para um novo)
    Private Function Preparar(ByVal Cod As Guid) As Boolean
        Try
            ' Guid.Empty loads no rows, leaving Dt_Main empty for a new DVD.
            Carregar(Cod)
            HideBts(False)
            bt_Pesquisar.Visible = False
            bt_Sep2.Visible = False
            ' Loans apply only to a DVD that already exists.
            bt_Emprestimo.Visible = Not Cod.Equals(Guid.Empty)
            bt_InserirRea.Visible = True
            bt_InserirEst.Visible = True
            pnl_Tabs.Enabled = True
            pnl_Inserir.Visible = False
            RegNum = 0
            Return True
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            ShowWaitCursor(False)
        End Try
    End Function

    ''' <summary>
    ''' Entry point for showing one DVD. It returns False if loading failed, with the error already
    ''' shown.
    ''' </summary>
    Public Function VerDetalhe(ByVal Cod As Guid) As Boolean
        If Not Preparar(Cod) Then Return False
        ModoDet = True
        ' Antes do Load as combos estão vazias: o Load mostra o registo
        If cmb_Realiz.Items.Count > 0 Then MostraRegistos()
        Return True
    End Function

    ''' <summary>
    ''' Entry point for a new DVD: an empty Dt_Main, ModoNovo set and the form cleared.
    ''' </summary>
    Public Function Iniform() As Boolean
        If Not Preparar(Guid.Empty) Then Return False
        ModoNovo = True
        bt_Novo_Click(Nothing, Nothing)
        Return True
    End Function

#End Region

#Region " Botões "

    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Save and cancel are shown only if the form was really cleared.
        If LimpaForm(False) Then BotoesVisible(False)
    End Sub

    ''' <summary>
    ''' Drops pending changes. With no stored row (a new DVD never saved) the form is cleared again;
    ''' otherwise the stored values are shown.
    ''' </summary>
    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InfoAlt = False
        RegNovo = False
        If Dt_Main.Rows.Count = 0 Then
            bt_Novo_Click(Nothing, Nothing)
        Else
            BotoesVisible(True)
            MostraRegistos()
        End If
    End Sub

    Private Sub bt_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EmPesq Then
            ' Result 0 needs no handling here, as the form has already closed itself.
            Select Case Pesquisar()
                Case 1 'Fechar Form
                    EmPesq = False
                    RegNum = 0
                    ' No reload, so the list keeps what it showed before the search.
                    Recarrega = False
                    Me.Close()
                    Exit Sub
                Case 2 'Não encontrou nada
                    ' Nothing found and the user wants to retry: the criteria are cleared for a
                    ' new search.
                    LimpaForm(True)
                    Exit Sub
            End Select
            EmPesq = False
            EntraPesq = False
        End If
        HideBts(False)
        ' In new mode, bt_Pesquisar stays hidden after the search toolbar is left.
        bt_Pesquisar.Visible = Not ModoNovo
    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EmPesq Then
            EmPesq = False
            ' A search opened straight from the list has no record to return to, so the form
            ' closes.
            If EntraPesq Then
                Me.Close()
                Exit Sub
            End If
            MostraRegistos()
        End If
        HideBts(False)
    End Sub

    Public Sub bt_Pesquisar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If LimpaForm(True) Then HideBts(True)
    End Sub

    ''' <summary>
    ''' A lent DVD is returned after confirmation; otherwise F_Emprest lends it.
    ''' </summary>
    Private Sub bt_Emprestimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A new DVD not yet saved has no row and cannot be lent.
        If Dt_Main.Rows.Count = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim Cod As String = Dt_Main.Rows(RegNum)(MainTableKeys).ToString
        Try
            If chk_Emprestado.Checked Then
                If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_NaoEmprest"), Dt_Main.Rows(RegNum)(MainTableDesc)), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
                ' Returning marks the DVD's loan rows deleted and clears its lent flag; both
                ' statements use the same @cod.
                Dim Cmd As New SqlCeCommand("UPDATE Emprestimos SET del=1 WHERE emp_CodDVD=@cod", QuerieDBCE)
                Cmd.Parameters.Add(New SqlCeParameter("@cod", Cod))
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                Cmd.ExecuteNonQuery()
                Cmd.CommandText = "UPDATE DVDS SET dvd_Emprest=0, upd=1 WHERE dvd_Cod=@cod"
                Cmd.ExecuteNonQuery()
                QuerieDBCE.Close()
            Else
                Dim fEmprest As New F_Emprest
                fEmprest.Iniform(1, Cod)
                fEmprest.ShowDialog()
                fEmprest.Dispose()
            End If
            ' Dt_Main is reread with the adapter's current text (the single-DVD query) to show the
            ' new lent state.
            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)
            chk_Emprestado.Checked = Dt_Main.Rows(RegNum)("dvd_Emprest").ToString = "True"
        Catch ex As SqlCeException
            MsgBox(ex.NativeError & " - " & ex.Message, MsgBoxStyle.Critical)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Genres, subtitles, regions and features are chosen in F_Auxiliar; a new DVD or a search
    ''' has no code yet, so all values are offered.
    ''' </summary>
    Private Sub bt_Lig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Genero.Click, bt_Legenda.Click, bt_Regiao.Click, bt_Caract.Click
        ' The position of the clicked picture in btLig gives the Ligacoes row.
        Dim i As Integer = Array.IndexOf(btLig, sender)
        Dim CodPai As String = ""
        ' A new DVD or a search has no key yet, so CodPai stays "".
        If Not (RegNovo OrElse EmPesq) Then CodPai = Dt_Main.Rows(RegNum)(MainTableKeys).ToString
        ShowWaitCursor(True)
        Dim F_Aux As New F_Auxiliar
        ' Tipo 1 e TipoCompra 1: géneros de DVD (gen_Tipo 1)
        If F_Aux.Iniform(Ligacoes(i, 0), txb_Titulo.Text, 1, CodPai = "", CodPai, 1, CShort(Ligacoes(i, 8))) Then
            F_Aux.Text = LoadResGlobal.GetString(AppIdioma & Ligacoes(i, 7))
            F_Aux.lbl_Form.Text = F_Aux.Text
            ShowWaitCursor(False)
            F_Aux.ShowDialog()
            ' The choice is taken only when F_Auxiliar reports a change. LigAlt is set even in a
            ' search, where Alterou does nothing, so Pesquisar can use it.
            If F_Aux.InfoAlt Then
                LigAlt(i) = True
                Lst2Txb(i, F_Aux.lst_Select.Items)
                Alterou()
            End If
        End If
        F_Aux.Dispose()
        ShowWaitCursor(False)
    End Sub

    ''' <summary>
    ''' One panel adds a director or a studio to its combo, or sets the rating (mnu_Classif).
    ''' </summary>
    Private Sub bt_Inserir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_InserirRea.Click, bt_InserirEst.Click, mnu_Classif.Click
        ' mnu_Classif is not in the array, so IndexOf gives -1, which selects the rating mode.
        Combo = Array.IndexOf(New Object() {bt_InserirRea, bt_InserirEst}, sender)
        pnl_Tabs.Enabled = False
        pnl_Inserir.Visible = True
        pnl_Inserir.BringToFront()
        cmb_Classif.Visible = Combo = -1
        txb_Inserir.Visible = Combo > -1
        If Combo = -1 Then
            ' A rating "3" selects index 2; an empty rating gives "0" and index -1, which is no
            ' selection.
            cmb_Classif.SelectedIndex = CInt(CEmpty(pic_Classif.Text, "0")) - 1
            cmb_Classif.Focus()
            lbl_Inserir.Text = LoadResGlobal.GetString(AppIdioma & "_Classificar") & ":"
        Else
            txb_Inserir.Text = ""
            ' For example, 50 characters for a director and 30 for a studio.
            txb_Inserir.MaxLength = CInt(Combos(Combo, 4))
            txb_Inserir.Focus()
            InPanel.Enabled = True
            lbl_Inserir.Text = LoadResGlobal.GetString(AppIdioma & Combos(Combo, 3)) & ":"
        End If
    End Sub

    ''' <summary>
    ''' Handles both panel buttons. Cancel only closes the panel.
    ''' </summary>
    Private Sub pic_Gravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Gravar.Click, pic_Cancelar.Click
        If sender Is pic_Cancelar Then
        ElseIf Combo = -1 Then
            ' O índice da combo começa em 0 e a classificação em 1
            pic_Classif.Text = (cmb_Classif.SelectedIndex + 1).ToString
            LoadImagem(pic_Classif, "star" & pic_Classif.Text & ".jpg", True, "")
            Alterou()
        ElseIf txb_Inserir.Text.Trim <> "" Then
            Try
                ' The new auxiliary row gets its own Guid and ins=1; the combo is then reloaded
                ' and the new item selected.
                Dim Cod As Guid = PocketGuid.NewGuid
                Dim Cmd As New SqlCeCommand("INSERT INTO " & Combos(Combo, 0) & "(" & Combos(Combo, 1) & ", " & Combos(Combo, 2) & ", ins) VALUES (@cod, @desc, 1)", QuerieDBCE)
                Cmd.Parameters.Add(New SqlCeParameter("@cod", Cod.ToString))
                Cmd.Parameters.Add(New SqlCeParameter("@desc", Replace(txb_Inserir.Text.Trim, "'", "´")))
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                Cmd.ExecuteNonQuery()
                QuerieDBCE.Close()
                CarregarComboGUID(Combos(Combo, 0), cmbCombos(Combo), Combos(Combo, 1), Combos(Combo, 2), " del=0 ")
                FindComboItemGUID(cmbCombos(Combo), Cod)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        ' The panel closes in every case, including an empty text or an error.
        pnl_Tabs.Enabled = True
        pnl_Inserir.Visible = False
        InPanel.Enabled = False
    End Sub

#End Region

#Region " Ações Interface "

    '* Marca o registo como alterado (não numa pesquisa nem enquanto se mostra um registo)
    Private Sub Alterou()
        ' Once InfoAlt is set, further edits change nothing.
        If EmPesq Or MostraReg Or InfoAlt Then Exit Sub
        InfoAlt = True
        ' False shows Gravar and Cancelar.
        BotoesVisible(False)
    End Sub

    ''' <summary>
    ''' Picking the last entry ("-----") clears the choice.
    ''' </summary>
    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Realiz.SelectedIndexChanged, cmb_Estudio.SelectedIndexChanged
        Dim cmbCtl As ComboBox = CType(sender, ComboBox)
        ' Resetting to -1 leaves Codigo returning NULL.
        If cmbCtl.SelectedIndex = cmbCtl.Items.Count - 1 Then cmbCtl.SelectedIndex = -1
        Alterou()
    End Sub

    Private Sub chk_Data_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Data.CheckedChanged, dtp_Data.ValueChanged
        ' The picker is usable only when "no date" is unchecked. A change to either counts as an
        ' edit.
        dtp_Data.Enabled = Not chk_Data.Checked
        Alterou()
    End Sub

    ''' <summary>
    ''' Length and year take digits only, the price also one decimal separator.
    ''' </summary>
    Private Sub txb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Titulo.KeyPress, txb_TituloOrig.KeyPress, txb_Actores.KeyPress, _
            txb_Audio.KeyPress, txb_Video.KeyPress, txb_Sumario.KeyPress, txb_Duracao.KeyPress, txb_Ano.KeyPress, txb_Custo.KeyPress
        ' Only length, year and price are filtered, and Backspace always passes. For the price
        ' with DecSep ",", "12" accepts "," but a second "," is rejected.
        If (sender Is txb_Duracao Or sender Is txb_Ano Or sender Is txb_Custo) AndAlso Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Or _
                (sender Is txb_Custo AndAlso e.KeyChar = DecSep AndAlso Not txb_Custo.Text.Contains(DecSep))) Then
            Beep()
            e.Handled = True
        Else
            ' Any accepted key, in any of these boxes, marks the record as changed.
            Alterou()
        End If
    End Sub

#End Region

#Region " Toolbar / Idiomas "

    Private Sub BotoesVisible(ByVal ActivarNovo As Boolean)
        ' True hides Gravar and Cancelar (nothing pending); False shows them.
        bt_Cancelar.Visible = Not ActivarNovo
        bt_Gravar.Visible = Not ActivarNovo
    End Sub

    '* Pesquisa: só OK e Cancel
    Private Sub HideBts(ByVal Novo As Boolean)
        ' True is the search layout: only OK and Cancel. False is the record layout, where Gravar
        ' and Cancelar appear only if InfoAlt.
        bt_Cancel.Visible = Novo
        bt_OK.Visible = Novo
        bt_Emprestimo.Visible = Not Novo
        bt_Pesquisar.Visible = Not Novo
        bt_Sep2.Visible = Not Novo
        bt_Cancelar.Visible = InfoAlt And Not Novo
        bt_Gravar.Visible = InfoAlt And Not Novo
    End Sub

    Private Sub ConfigToolbar()
        ' This order sets the indices used by ToolBar_ButtonClick; index 5 is the separator.
        For Each bt As ToolBarButton In New ToolBarButton() {bt_Pesquisar, bt_Gravar, bt_Cancelar, bt_OK, bt_Cancel, bt_Sep2, bt_Emprestimo, bt_Ajuda}
            ToolBar.Buttons.Add(bt)
        Next
        ToolBar.ImageList = ImageList
        BarraCE(Me, ToolBar)
        bt_Pesquisar.ImageIndex = 3
        bt_Gravar.ImageIndex = 0
        bt_Cancelar.ImageIndex = 1
        bt_OK.ImageIndex = 4
        bt_Cancel.ImageIndex = 1
        bt_Sep2.Style = ToolBarButtonStyle.Separator
        bt_Emprestimo.ImageIndex = 2
        bt_Ajuda.ImageIndex = 5
        ' The form starts in the record layout.
        HideBts(False)
    End Sub

    Private Sub ToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' Pela ordem de ConfigToolbar
        Select Case ToolBar.Buttons.IndexOf(e.Button)
            Case 0
                bt_Pesquisar_Click(Nothing, Nothing)
            Case 1
                ' The result is ignored here; a failed save leaves InfoAlt set and the form
                ' unchanged.
                SavInfo()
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
                    ' One help page per language in the application folder, "Help_" followed by
                    ' AppIdioma and ".htm".
                    OpenNETCF.WinAPI.Core.ShellExecute(GetAppPath() & "Help_" & AppIdioma & ".htm", "")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
    End Sub

    Public Sub FormIdiomas()
        ' Lbls and Chaves are parallel arrays of 15 entries; each label gets its resource text
        ' followed by ":".
        Dim Lbls() As Label = {lbl_Titulo, lbl_TituloOrig, lbl_Realiz, lbl_Actores, lbl_Estudio, lbl_Genero, lbl_Ano, lbl_Duracao, lbl_Aquisicao, _
                               lbl_Audio, lbl_Video, lbl_Legendas, lbl_Regiao, lbl_Caract, lbl_Sumario}
        Dim Chaves() As String = {"_Titulo", "_TituloOrig", "_Realiz", "_Actores", "_Estudio", "_Genero", "_Ano", "_Duracao", "_Aquisicao", _
                                  "_Audio", "_Video", "_Legendas", "_Regioes", "_Extras", "_Sumario"}
        For i As Integer = 0 To Lbls.Length - 1
            Lbls(i).Text = LoadResGlobal.GetString(AppIdioma & Chaves(i)) & ":"
        Next
        ' The price label adds the currency symbol in brackets.
        lbl_Custo.Text = LoadResGlobal.GetString(AppIdioma & "_Preco") & " (" & SymbMoeda & "):"
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo1")
        TabDvd.Text = Me.Text
        chk_Data.Text = LoadResGlobal.GetString(AppIdioma & "_SemData")
        chk_Emprestado.Text = LoadResGlobal.GetString(AppIdioma & "_Emprestado")
        mnu_Classif.Text = LoadResGlobal.GetString(AppIdioma & "_Classificar")
    End Sub

#End Region

End Class
