' A partial form class that searches CD records and edits their genre links and tracks. Pesquisar
' turns the filled-in controls into one AND-joined filter and counts the matching CDS rows. If any
' match, it rewrites Adp_Main's select command and closes the form. VerDetalhe and Iniform refill
' Dt_Main with one key and switch the toolbar to detail or new-record mode. The genre code array
' aGenero is written by CarregarTxb and Lst2Txb and read by Pesquisar's genre subquery, while
' RegNum indexes Dt_Main and RegNumM indexes both Dt_Musicas and lsv_Musicas. Most methods open
' QuerieDBCE only when it is closed and close it again in Finally.
Imports System.Data.SqlServerCe
Imports System.Drawing
Imports System.Globalization
Imports System.Text

Partial Public Class F_CD
    Inherits System.Windows.Forms.Form

    'Converte texto numérico para literal SQL
    Private Shared Function NumeroSQL(ByVal Texto As String) As String
        ' Parses with invariant culture and NumberStyles.Float, so "12.5" returns "12.5" and "1e2"
        ' returns "100", whatever the device's culture. Text that does not parse returns the
        ' literal NULL, so the SQL still has a value after the operator.
        Dim Valor As Decimal
        If Decimal.TryParse(Texto.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, Valor) Then
            Return Valor.ToString(CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    'Pesquisar em tabela principal
    Private Function Pesquisar() As Int16
        ' Each criterion is appended with a trailing " AND ". Before use, the last four characters
        ' are cut off, so "CDS.cd_ano =1999 AND " becomes "CDS.cd_ano =1999 " with a harmless
        ' trailing space.
        Dim strSQL As New StringBuilder
        Dim Str_Generos As String = ""
        Dim Cont_loop As Int16 = 0

        'Constroi instrução SQL
        If txb_Titulo.Text.Trim <> "" Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_titulo LIKE '%")
            ' Single quotes are swapped for an acute accent so a title such as O'Neil stays inside
            ' the quoted LIKE literal as O´Neil.
            strSQL.Append(Replace(txb_Titulo.Text.Trim, "'", "´"))
            strSQL.Append("%' AND ")
        End If
        If txb_Custo.Text <> "" Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Preco =")
            ' The comma is swapped for a dot before parsing, so a price typed as "12,50" becomes
            ' the literal 12.50.
            strSQL.Append(NumeroSQL(Replace(txb_Custo.Text, ",", ".")))
            strSQL.Append(" AND ")
        End If
        If txb_Ano.Text.Trim <> "" Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_ano =")
            strSQL.Append(NumeroSQL(txb_Ano.Text))
            strSQL.Append(" AND ")
        End If
        If txb_Artista.Text <> "" Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Artista LIKE '%")
            strSQL.Append(Replace(txb_Artista.Text, "'", "´"))
            strSQL.Append("%' AND ")
        End If
        If chk_Varios.Checked = True Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Varios = 1 AND ")
        End If
        If chk_Emprestado.Checked = True Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Emprest = 1 AND ")
        End If
        ' A selected index above -1 means a publisher was chosen; its Codigo is compared as a
        ' quoted string.
        If cmb_Editora.SelectedIndex > -1 Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Editora ='")
            strSQL.Append(CType(cmb_Editora.Items(cmb_Editora.SelectedIndex), C_CombosGUID).Codigo.ToString)
            strSQL.Append("' AND ")
        End If
        If txb_NMusicas.Text.Trim <> "" Then
            strSQL.Append(MainTable)
            strSQL.Append(".Cd_NMusicas =")
            strSQL.Append(NumeroSQL(txb_NMusicas.Text))
            strSQL.Append(" AND ")
        End If
        ' The date filter is added when chk_Data is unchecked, with the date written month first,
        ' then day, then a four-digit year.
        If chk_Data.Checked = False Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Data ='")
            strSQL.Append(Format(dtp_Data.Value, "MM-dd-yyyy"))
            strSQL.Append("' AND ")
        End If
        If pic_Classif.Text <> "" Then
            strSQL.Append(MainTable)
            strSQL.Append(".cd_Classif =")
            strSQL.Append(NumeroSQL(pic_Classif.Text))
            strSQL.Append(" AND ")
        End If

        '------------------------------------------------------------
        'Cria condição generos
        Str_Generos = ""
        Cont_loop = 0
        ' The genre filter is added only when GenAlt is set and aGenero has elements. It keeps CDs
        ' that have a live GeneroCD row for any listed code, for example aGenero {"A","B"}
        ' produces IN ('A','B').
        If GenAlt = True AndAlso aGenero.Length > 0 Then
            strSQL.Append("CDS." & MainTableKeys & " IN (SELECT gCd_CD FROM GeneroCD WHERE del=0 AND gCd_Genero IN (")
            While Cont_loop <= aGenero.GetUpperBound(0)
                Str_Generos = Str_Generos & "'" & aGenero(Cont_loop) & "',"
                Cont_loop += 1
            End While
            ' Drops the trailing comma left by the loop, turning "'A','B'," into "'A','B'".
            Str_Generos = Mid(Str_Generos, 1, Str_Generos.Length - 1)
            strSQL.Append(Str_Generos)
            strSQL.Append(")) AND ")
        End If
        '------------------------------------------------------------

        ShowWaitCursor(False)
        'Se não foram definidos critérios
        'Devolve 1
        If strSQL.Length = 0 Then
            ' The function returns 0 when rows were found and the form closed. It returns 1 when
            ' there are no criteria or the user answers No. It returns 2 when nothing matched and
            ' the user answers Yes, which restores the adapter to strAdp_Main. An exception caught
            ' below returns 1.
            Pesquisar = 1
            Exit Function
        Else
            Try
                'Conta quantos registos existem
                Dim cmdTemp As New SqlCeCommand("", QuerieDBCE)
                ' The count uses the same filter as the final select, plus del=0 to skip
                ' soft-deleted rows, so it predicts whether that select returns anything.
                cmdTemp.CommandText = "SELECT COUNT(1) FROM CDS WHERE CDS.del=0 AND " & Mid(strSQL.ToString, 1, strSQL.Length - 4)
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                'Se não existem registos
                'Devolve 2 e repõe strADP_Main
                If cmdTemp.ExecuteScalar = 0 Then
                    ' DefaultButton2 preselects No. Exit
                    ' Function still runs Finally, which closes the connection and clears InfoAlt.
                    If MsgBox(LoadResGlobal.GetString(AppIdioma & "_ResultPesq"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                        Pesquisar = 1
                        Exit Function
                    Else
                        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                        Adp_Main.SelectCommand.CommandText = strAdp_Main
                        Pesquisar = 2
                        Exit Function
                    End If
                End If

                'Se existem registos
                'Mostra registos, fecha formulário e devolve 0
                Adp_Main.SelectCommand.CommandText = "SELECT CDS.* FROM CDS WHERE CDS.del=0 AND " & Mid(strSQL.ToString, 1, strSQL.Length - 4) & MainTableSort
                RegNum = 0
                Recarrega = True
                Pesquisar = 0
                Me.Close()
                Exit Function

            Catch mySQLExcp As SqlCeException
                MsgBox(mySQLExcp.NativeError & "-" & mySQLExcp.Message, MsgBoxStyle.Critical)
                Pesquisar = 1
            Catch myEx As Exception
                MsgBox(Err.Number & " - " & myEx.Message, MsgBoxStyle.Critical)
                Pesquisar = 1
            Finally
                ' This runs on every way out of the Try, including the Exit Function paths and
                ' Me.Close, so the connection is always closed and InfoAlt always cleared
                ' afterwards.
                QuerieDBCE.Close()

                ShowWaitCursor(False)

                InfoAlt = False
            End Try
        End If

    End Function


    'Procedimento para função Ver registos
    Public Function VerDetalhe(ByVal Cod As Guid) As Boolean
        ' Loads only the CD whose key matches Cod, then switches the toolbar to detail mode:
        ' search, save and cancel are hidden, loan and insert are shown, and the tracks tab is
        ' made visible. It returns True on success and False after showing any exception.
        Try
            Adp_Main.SelectCommand.CommandText = "SELECT CDS.* FROM CDS WHERE CDS.del=0 AND " & MainTableKeys & " = '" & Cod.ToString & "' " & MainTableSort
            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)

            bt_Pesquisar.Visible = False
            bt_Gravar.Visible = False
            bt_Cancelar.Visible = False
            bt_Sep2.Visible = False
            bt_Emprestimo.Visible = True
            bt_Cancel.Visible = False
            bt_OK.Visible = False
            bt_Inserir.Visible = True
            TabMusicas.Visible = True
            MusicasOcultas = False
            pnl_Tabs.Enabled = True
            pnl_Inserir.Visible = False

            ModoDet = True
            RegNum = 0

            ' The record is displayed only when the publisher combo already has items.
            If cmb_Editora.Items.Count > 0 Then MostraRegistos()

            Return True

        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message, MsgBoxStyle.Critical)
            VerDetalhe = False
        Catch myEx As Exception
            MsgBox(Err.Number & " - " & myEx.Message, MsgBoxStyle.Critical)
            VerDetalhe = False
        Finally
            ShowWaitCursor(False)
        End Try
    End Function

    'Função para ir buscar ultima referencia inserida
    Public Function Iniform() As Boolean
        ' Fills Dt_Main with rows keyed by Guid.Empty, puts the form in new-record mode with the
        ' tracks tab hidden, and then runs the new-record button handler with no sender. If an
        ' exception occurs, the function ends without assigning a value and so returns False.
        Try
            Adp_Main.SelectCommand.CommandText = "SELECT CDS.* FROM CDS WHERE CDS.del=0 AND " & MainTableKeys & "='" & Guid.Empty.ToString & "' " & MainTableSort

            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)

            bt_Pesquisar.Visible = False
            bt_Emprestimo.Visible = False

            bt_Cancel.Visible = False
            bt_OK.Visible = False
            bt_Sep2.Visible = False
            bt_Inserir.Visible = True

            pnl_Tabs.Enabled = True
            pnl_Inserir.Visible = False
            TabMusicas.Visible = False
            MusicasOcultas = True

            ModoNovo = True
            Call bt_Novo_Click(Nothing, Nothing)
            Return True

        Catch myEx As Exception
            MsgBox(Err.Number & " - " & myEx.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
        End Try
    End Function


    'Carrega TextBox com os generos do registo actual
    Private Sub CarregarTxb()
        ' Reads the genre links for the Dt_Main row at RegNum. A count first sizes aGenero, then a
        ' join with Aux_Generos fills aGenero with codes and txb_Genero with a comma-separated
        ' list of descriptions.
        Dim Cmd_Generos As New SqlCeCommand
        Dim dtrResults As SqlCeDataReader
        Dim Cont_loop As Integer
        Dim more As Boolean

        Cmd_Generos.Connection = QuerieDBCE

        Dim Str_Generos As String

        Try
            'Conta quantos generos existem 
            Cmd_Generos.CommandText = "SELECT DISTINCT count(1) As Total FROM GeneroCD WHERE del=0 AND gCd_CD = '" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            Dim iTotal_Generos As Integer = CInt(Cmd_Generos.ExecuteScalar)

            'Se existem géneros associados a este CD
            'Executa query para ir buscar info
            If iTotal_Generos > 0 Then
                ' The array has exactly as many slots as live links counted, so index Cont_loop
                ' below runs from 0 to that count minus 1.
                ReDim aGenero(iTotal_Generos - 1)
                Cmd_Generos.CommandText = "SELECT DISTINCT Aux_Generos.gen_Cod, Aux_Generos.gen_Desc FROM GeneroCD INNER JOIN Aux_Generos ON GeneroCD.gCd_Genero = Aux_Generos.gen_Cod WHERE Aux_Generos.del=0 AND GeneroCD.del=0 AND GeneroCD.gCd_CD = '" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"
                dtrResults = Cmd_Generos.ExecuteReader
                'Le o resultado da query
                more = dtrResults.Read
                If more = True Then
                    Cont_loop = 0
                    'Carrega Arrays e string
                    While more = True
                        aGenero(Cont_loop) = dtrResults("gen_Cod").ToString
                        Str_Generos = Str_Generos & dtrResults("gen_Desc").ToString & ", "
                        more = dtrResults.Read
                        Cont_loop += 1
                    End While
                    ' Removes the final ", ", so "Rock, Jazz, " is shown as "Rock, Jazz".
                    txb_Genero.Text = Mid(Str_Generos, 1, Str_Generos.Length - 2)
                End If
            Else
                ' With no links, only the text box is cleared; aGenero is not resized in this
                ' branch.
                txb_Genero.Text = ""
            End If
            QuerieDBCE.Close()
            more = False

        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message & vbLf & vbLf & mySQLExcp.Source, MsgBoxStyle.Critical)
        Catch myEx As Exception
            MsgBox(myEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the LstID of each item in lst_Seleccionados into a new array and joins the items'
    ''' LstText into txb with ", ". For example, two items give "Rock, Jazz". The new array replaces
    ''' aGenero only when the array argument is "aGenero"; any other name assigns nothing.
    ''' </summary>
    Private Sub Lst2Txb(ByVal array As String, ByVal txb As System.Windows.Forms.TextBox, ByVal lst_Seleccionados As System.Windows.Forms.ListBox)
        Dim Cont_loop As Integer = 0
        Dim Str_Generos As String
        Dim aTemp(lst_Seleccionados.Items.Count - 1) As String

        While Cont_loop < lst_Seleccionados.Items.Count
            aTemp(Cont_loop) = CType(lst_Seleccionados.Items(Cont_loop), C_ListBox).LstID
            Str_Generos = Str_Generos & CType(lst_Seleccionados.Items(Cont_loop), C_ListBox).LstText & ", "
            Cont_loop += 1
        End While

        ' Cuts the trailing ", " added after the last item.
        Str_Generos = Mid(Str_Generos, 1, Str_Generos.Length - 2)
        txb.Text = Str_Generos

        'Salva array em funçao das existencias
        Select Case array
            Case "aGenero"
                aGenero = aTemp
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the set of linked codes for one CD in table Tabela. For an existing record, all of
    ''' its rows are first soft-deleted with del=1, and then one row flagged ins=1 is inserted for
    ''' each element of array. The connection opens before the Try and is closed in Finally.
    ''' </summary>
    Private Sub SavAuxs(ByVal Tabela As String, ByVal campoCodCD As String, ByVal campoCod As String, ByVal array() As String, ByVal Codigo As String)
        Dim iCount As Int16
        Dim cmdTemp As New SqlCeCommand
        cmdTemp.Connection = QuerieDBCE
        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

        Try
            If RegNovo = False Then
                ' Only existing records have old links to retire; a new record (RegNovo True) goes
                ' straight to the inserts.
                cmdTemp.CommandText = "UPDATE " & Tabela & " SET del=1 WHERE " & campoCodCD & "= '" & Codigo & "'"
                cmdTemp.ExecuteNonQuery()
            End If

            ' The bounds come from the array itself, so an array of {"A","B"} runs two INSERTs and
            ' an empty array runs none.
            For iCount = array.GetLowerBound(0) To array.GetUpperBound(0)
                cmdTemp.CommandText = "INSERT INTO " & Tabela & "(" & campoCodCD & "," & campoCod & ", ins) VALUES ('" & Codigo & "','" & array(iCount) & "', 1)"
                cmdTemp.ExecuteNonQuery()
            Next

        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message & vbLf & vbLf & mySQLExcp.Source, MsgBoxStyle.Critical)
        Catch myEx As Exception
            MsgBox(myEx.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try

    End Sub


#Region "Procedimentos Musicas"
    ''' <summary>
    ''' Copies the Dt_Musicas row at RegNumM into the track fields and switches from the list panel
    ''' to the detail panel. InfoAlt is cleared last so the loaded values do not count as user
    ''' edits.
    ''' </summary>
    Private Sub MostraRegistosM()
        txb_ArtistaM.Text = Dt_Musicas.Rows(RegNumM).Item("mus_Artista").ToString
        txb_Musica.Text = Dt_Musicas.Rows(RegNumM).Item("mus_Nome").ToString
        txb_Tempo.Text = CStr(Dt_Musicas.Rows(RegNumM).Item("mus_Tempo"))
        txb_NumeroM.Text = CStr(Dt_Musicas.Rows(RegNumM).Item("mus_Numero"))

        pnl_FichaM.Visible = True
        pnl_ListaM.Visible = False
        InfoAlt = False

    End Sub

    Private Sub LimpaFormM()
        ' Errors while clearing the fields are ignored, so InfoAlt is always reset at the end.
        On Error Resume Next
        txb_ArtistaM.Text = ""
        txb_Musica.Text = ""
        txb_NumeroM.Text = ""
        txb_Tempo.Text = ""
        InfoAlt = False

    End Sub

    ''' <summary>
    ''' Rebuilds lsv_Musicas by running Adp_Musicas's current select text through its own data
    ''' reader. Each item's text is mus_Cod, followed by number, name, artist and time subitems, in
    ''' that column order.
    ''' </summary>
    Private Sub CarregarLsvM()
        ShowWaitCursor(True)

        Dim Cmd_Musicas As New SqlCeCommand()
        Dim dtrResults As SqlCeDataReader
        Dim more As Boolean

        Cmd_Musicas.Connection = QuerieDBCE

        Try
            If lsv_Musicas.Items.Count > 0 Then lsv_Musicas.Items.Clear()

            Cmd_Musicas.CommandText = Adp_Musicas.SelectCommand.CommandText

            'Ler info da tabela Musicas
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            dtrResults = Cmd_Musicas.ExecuteReader
            more = dtrResults.Read
            If more = True Then
                While more = True
                    Dim lsvTemp As New System.Windows.Forms.ListViewItem(dtrResults("mus_Cod").ToString)
                    lsvTemp.SubItems.Add(dtrResults("mus_Numero").ToString)
                    lsvTemp.SubItems.Add(dtrResults("mus_Nome").ToString)
                    lsvTemp.SubItems.Add(dtrResults("mus_Artista").ToString)
                    lsvTemp.SubItems.Add(dtrResults("mus_Tempo").ToString)
                    lsv_Musicas.Items.Add(lsvTemp)
                    more = dtrResults.Read
                End While
                ' RegNumM returns to the first track only when at least one track was read.
                RegNumM = 0
            End If

            ' Column 3 holds the artist. It is hidden with width 0 unless the current CD is marked
            ' cd_Varios, where tracks can have different artists.
            If CBool(Dt_Main.Rows(RegNum).Item("cd_Varios")) = False Then
                lsv_Musicas.Columns(3).Width = 0
            Else
                lsv_Musicas.Columns(3).Width = 70
            End If

            InPanel.Enabled = False
            pnl_FichaM.Visible = False
            pnl_ListaM.Visible = True

        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message & vbLf & vbLf & mySQLExcp.Source, MsgBoxStyle.Critical)
        Catch myEx As Exception
            MsgBox(myEx.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try
    End Sub

    Private Function SavInfoM() As Boolean
        If ValidarM() = True Then Return True

        Try
            ShowWaitCursor(True)

            Dim Musicas_Cmd As New SqlCeCommand("", QuerieDBCE)

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            Dim varGuid As Guid
            If RegNovo = True Then
                varGuid = PocketGuid.NewGuid
                ' A new track gets a fresh Guid and is linked to the current CD's key. The track
                ' number goes through Decimal.Parse with invariant culture, so text that cannot be
                ' parsed throws and is caught below.
                Musicas_Cmd.CommandText = "INSERT INTO Musicas (mus_Cod, mus_Cd, mus_Nome, mus_Numero, mus_Artista, mus_tempo, ins) VALUES ('" & varGuid.ToString & "', '" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "', '" & Replace(txb_Musica.Text, "'", "´") & "', " & Decimal.Parse(CEmpty(txb_NumeroM.Text.Trim, "0"), NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture) & ", '" & Replace(txb_ArtistaM.Text, "'", "´") & "', @Tempo, 1)"
            Else
                varGuid = CType(Dt_Musicas.Rows(RegNumM).Item("mus_Cod"), Guid)
                Musicas_Cmd.CommandText = "UPDATE Musicas SET mus_Nome='" & Replace(txb_Musica.Text, "'", "´") & "', mus_Artista= '" & Replace(txb_ArtistaM.Text, "'", "´") & "', mus_Numero=" & Decimal.Parse(CEmpty(txb_NumeroM.Text, "0"), NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture) & ", mus_Tempo=@Tempo, upd=1 WHERE mus_Cod= '" & varGuid.ToString & "'"
            End If
            Musicas_Cmd.Parameters.AddWithValue("@Tempo", txb_Tempo.Text)

            Musicas_Cmd.ExecuteNonQuery()
            ' Clearing the parameters lets the same command object run the CDS update below
            ' without a leftover @Tempo.
            Musicas_Cmd.Parameters.Clear()

            'Actualiza lsv
            Dim lsvItem As ListViewItem
            If RegNovo = True Then
                lsvItem = New ListViewItem(varGuid.ToString)
                lsvItem.SubItems.Add(txb_NumeroM.Text)
                lsvItem.SubItems.Add(txb_Musica.Text)
                lsvItem.SubItems.Add(txb_ArtistaM.Text)
                lsvItem.SubItems.Add(txb_Tempo.Text)
                lsv_Musicas.Items.Add(lsvItem)
                ' Raises the CD's stored track count when the list outgrows it. For example,
                ' adding an 11th track to a CD with cd_NMusicas 10 sets it to 11, then refills
                ' Dt_Main with Adp_Main's current command so the row shows the new count.
                If lsv_Musicas.Items.Count > Dt_Main.Rows(RegNum).Item("cd_NMusicas") Then
                    Musicas_Cmd.CommandText = "UPDATE CDS SET cd_NMusicas =" & lsv_Musicas.Items.Count & " WHERE cd_Cod='" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"
                    Musicas_Cmd.ExecuteNonQuery()
                    Dt_Main.Clear()
                    Adp_Main.Fill(Dt_Main)
                End If
            Else
                ' An edit updates the list item at RegNumM in place. This relies on lsv_Musicas
                ' and Dt_Musicas keeping the same row order.
                lsv_Musicas.Items(RegNumM).SubItems(1).Text = txb_NumeroM.Text.Trim
                lsv_Musicas.Items(RegNumM).SubItems(2).Text = txb_Musica.Text.Trim
                lsv_Musicas.Items(RegNumM).SubItems(3).Text = txb_ArtistaM.Text
                lsv_Musicas.Items(RegNumM).SubItems(4).Text = txb_Tempo.Text.Trim
            End If

            If CBool(Dt_Main.Rows(RegNum).Item("cd_Varios")) = False Then
                lsv_Musicas.Columns(3).Width = 0
            Else
                lsv_Musicas.Columns(3).Width = 70
            End If

            QuerieDBCE.Close()

            ' On success the edit flags are reset and Dt_Musicas is refilled, so RegNumM indexes
            ' fresh data from then on.
            SavInfoM = False
            InfoAlt = False
            RegNovo = False
            Dt_Musicas.Clear()
            Adp_Musicas.Fill(Dt_Musicas)

            'Volta a mostrar lista
            InPanel.Enabled = False
            pnl_FichaM.Visible = False
            pnl_ListaM.Visible = True
        Catch mySQLExcp As SqlCeException
            MsgBox(mySQLExcp.NativeError & " - " & mySQLExcp.Message & vbLf & vbLf & mySQLExcp.Source, MsgBoxStyle.Critical)
            ' On failure the function returns True and InfoAlt stays set, so the entered values
            ' remain marked as unsaved.
            SavInfoM = True
            InfoAlt = True
        Catch
            MsgBox(Err.Number & " - " & ErrorToString(), MsgBoxStyle.Exclamation)
            SavInfoM = True
            InfoAlt = True
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try
    End Function
#End Region
End Class
