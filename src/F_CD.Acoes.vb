' Runs the actions of the CD record form: new, save, cancel, search and loan from the toolbar,
' genre selection, track entry on the tracks tab, the photo tab, and a small inline panel that
' adds a publisher or sets a rating. The handlers share state through form fields: RegNovo marks a
' new record, InfoAlt marks unsaved changes, EmPesq marks search mode, and RegNum is the current
' row in Dt_Main. The first edit outside search sets InfoAlt and calls BotoesVisible(False). New,
' search and tab changes first call SavRegTest and continue only when it returns False. Database
' writes open QuerieDBCE if closed, run SQL, and mostly close it again and refill the affected
' DataTable; deletions set del=1 and reads filter on del=0.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Windows.Forms.DataGrid

Imports QuerieNETCF.SQLServerCE
Imports QuerieNETCF.SQLServerCE.SqlCeErrors


Partial Public Class F_CD
    Inherits System.Windows.Forms.Form


#Region " Validações e Gravação Ficha "

#Region " Ficha "

    ''' <summary>
    ''' Checks the track entry and returns True when it is invalid, the opposite of the usual sense.
    ''' The song name and the track number must not be blank. Each missing field adds its localized
    ''' label and ", " to the list, and focus moves to that field, so when both are blank focus ends
    ''' on the track number. The message then lists both labels, as in "Musica, N" once the last two
    ''' characters are cut.
    ''' </summary>
    Private Function ValidarM() As Boolean
        Dim tmpStrValid As String = ""
        Dim tmpBoolValid As Boolean
        If txb_Musica.Text.Trim = "" Then
            tmpStrValid = tmpStrValid & LoadResGlobal.GetString(AppIdioma & "_Musica") & ", "
            tmpBoolValid = True
            txb_Musica.Focus()
        End If
        If txb_NumeroM.Text.Trim = "" Then
            tmpStrValid = tmpStrValid & LoadResGlobal.GetString(AppIdioma & "_N") & ", "
            tmpBoolValid = True
            txb_NumeroM.Focus()
        End If

        ' Cuts the trailing ", " left after the last label; skipped when nothing was missing, so
        ' Mid never gets a negative length.
        If Len(tmpStrValid) > 0 Then
            tmpStrValid = Mid(tmpStrValid, 1, Len(tmpStrValid) - 2)
        End If

        If tmpBoolValid Then
            Beep()
            Beep()
            ' The wait cursor is turned off before the message box so it does not stay over the
            ' dialog.
            ShowWaitCursor(False)
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & tmpStrValid, MsgBoxStyle.Information)
        End If

        Return tmpBoolValid
    End Function


#End Region '----------------------------------------------------------------------------------------------------

#End Region

#Region " Ações Botões "

#Region " Ações Form "

    ''' <summary>
    ''' Drops pending edits by clearing the new and changed flags. With no CD rows there is nothing
    ''' to show again, so the connection is closed and a blank new record is started through
    ''' bt_Novo_Click. Otherwise the normal buttons come back and the current row is shown again.
    ''' </summary>
    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.InfoAlt = False
        Me.RegNovo = False
        If Me.Dt_Main.Rows.Count = 0 Then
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

    ''' <summary>
    ''' Starts a blank record on the first tab, only when SavRegTest returns False. RegNovo and
    ''' InfoAlt are both set, so BotoesVisible(False) shows the save and cancel buttons at once. The
    ''' loan box is disabled for a new record. The date defaults to today with the "no date" box
    ''' unchecked, and chk_Data_CheckedChanged then enables the picker.
    ''' </summary>
    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SavRegTest() = False Then
            Me.Tabs.SelectedIndex = 0
            LimpaForm()
            Me.RegNovo = True
            Me.InfoAlt = True
            Me.txb_Titulo.Focus()
            Me.chk_Emprestado.Enabled = False
            Me.dtp_Data.Value = Today
            Me.chk_Data.Checked = False
            BotoesVisible(False)
        End If
    End Sub

    ''' <summary>
    ''' Confirms a search when in search mode. Pesquisar returns 0 when records were found and
    ''' search mode ends, 1 when the form must close (RegNum reset to 0, Recarrega False), and 2
    ''' when nothing matched: the criteria are cleared and the form stays in search mode. After a
    ''' successful search, or outside search mode, the normal buttons come back and the search
    ''' button is hidden in ModoNovo.
    ''' </summary>
    Private Sub bt_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.EmPesq Then
            Select Case Pesquisar()
                Case 0 'pesquisa ok
                    Me.EmPesq = False
                Case 1 'Fechar Form
                    Me.EmPesq = False
                    Me.RegNum = 0
                    Me.Recarrega = False
                    Me.Close()
                    Exit Sub
                Case 2 'Não Encontrou nada
                    LimpaForm()
                    Me.txb_Titulo.Focus()
                    Exit Sub
            End Select
            ' EntraPesq is cleared after a successful search, so a later bt_Cancel_Click returns
            ' to a record instead of closing the form.
            Me.EntraPesq = False
        End If
        HideBts(False)
        bt_Pesquisar.Visible = Not ModoNovo

        Me.InPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' Leaves search mode. When EntraPesq is set, cancelling closes the form instead of returning
    ''' to a record; otherwise the current row is shown again. Outside search mode only the buttons
    ''' and InPanel are reset.
    ''' </summary>
    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.EmPesq Then
            Me.EmPesq = False
            If EntraPesq Then
                Me.Close()
                Exit Sub
            Else
                Me.MostraRegistos()
            End If
        End If
        HideBts(False)

        Me.InPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' Enters search mode, where the cleared form holds the search criteria. The tracks tab is
    ''' hidden and MusicasOcultas is set, which Tabs_Selecting reads to refuse that tab. Unlike a
    ''' new record, the loan box is enabled here, so loan state can be entered as a criterion.
    ''' </summary>
    Public Sub bt_Pesquisar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If SavRegTest() = False Then
            ShowWaitCursor(True)
            Me.Tabs.SelectedIndex = 0
            Me.TabMusicas.Visible = False
            Me.MusicasOcultas = True
            Me.LimpaForm()
            Me.InfoAlt = False
            Me.RegNovo = False
            Me.EmPesq = True
            Me.txb_Titulo.Focus()
            Me.chk_Emprestado.Enabled = True
            HideBts(True)
            ShowWaitCursor(False)
        End If

    End Sub

    ''' <summary>
    ''' Switches the loan state of the current CD. A loaned CD, after a Yes answer, gets its
    ''' Emprestimos rows set to del=1 and cd_Emprest cleared with Upd=1. Otherwise F_Emprest opens
    ''' for this CD's key, and the table is reloaded only when it reports TudoOK. On both paths
    ''' InfoAlt ends False. SqlCe errors show their native error number.
    ''' </summary>
    Private Sub bt_Emprestimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.Dt_Main.Rows.Count = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
        Else
            Try
                If Dt_Main.Rows(RegNum)("cd_Emprest") Then
                    ' The prompt comes from the _NaoEmprest text and this row's MainTableDesc
                    ' column, passed through SubstituirTexto.
                    If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_NaoEmprest"), Dt_Main.Rows(RegNum)(MainTableDesc)), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then
                        Dim EmprestimoCMD As SqlCeCommand
                        ShowWaitCursor(True)
                        ' One command object runs both updates; only CommandText changes between
                        ' them, on the same open connection.
                        EmprestimoCMD = New SqlCeCommand("UPDATE Emprestimos SET del=1 WHERE emp_CodCd='" & Dt_Main.Rows(RegNum)(MainTableKeys).ToString & "'", QuerieDBCE)
                        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                        EmprestimoCMD.ExecuteNonQuery()
                        EmprestimoCMD.CommandText = "UPDATE CDS SET cd_Emprest=0, Upd=1 WHERE " & MainTableKeys & "='" & Dt_Main.Rows(RegNum)(MainTableKeys).ToString & "'"
                        EmprestimoCMD.ExecuteNonQuery()
                        QuerieDBCE.Close()
                        EmprestimoCMD.Dispose()
                        ' Dt_Main is cleared and refilled so cd_Emprest shows the stored value;
                        ' RegNum is left as it was and still indexes the same position.
                        Dt_Main.Clear()
                        Adp_Main.Fill(Dt_Main)
                        chk_Emprestado.Checked = False
                        Me.InfoAlt = False
                        ShowWaitCursor(False)
                    End If
                Else
                    Dim F_Emprest As F_Emprest
                    ShowWaitCursor(True)
                    F_Emprest = New F_Emprest
                    F_Emprest.Iniform(2, Dt_Main.Rows(RegNum)(MainTableKeys).ToString)
                    ShowWaitCursor(False)
                    F_Emprest.ShowDialog()
                    If F_Emprest.TudoOK Then
                        Dt_Main.Clear()
                        Adp_Main.Fill(Dt_Main)
                        chk_Emprestado.Checked = True
                        Me.InfoAlt = False
                    End If
                    F_Emprest.Dispose()
                End If
            Catch ex As SqlCeException
                MsgBox(ex.NativeError.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the genre picker. A new record or a search has no saved key, so the picker gets
    ''' SemCodPai True and an empty CodPai. If Iniform returns False no dialog is shown. Changes in
    ''' the dialog set GenAlt, and outside search also InfoAlt and the save buttons. An empty
    ''' selection clears txb_Genero and aGenero. A non-empty one goes through Lst2Txb with the
    ''' array's name, the text box and the list.
    ''' </summary>
    Private Sub bt_Genero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Genero.Click
        ShowWaitCursor(True)
        Dim F_Aux As F_Auxiliar
        F_Aux = New F_Auxiliar
        Dim CodPai As String
        Dim SemCodPai As Boolean
        If Me.RegNovo OrElse Me.EmPesq Then
            CodPai = ""
            SemCodPai = True
        Else
            CodPai = Dt_Main.Rows(RegNum)(MainTableKeys).ToString
            SemCodPai = False
        End If

        If F_Aux.Iniform("G", txb_Titulo.Text, 2, SemCodPai, CodPai, 2, 30) Then
            F_Aux.Text = LoadResGlobal.GetString(AppIdioma & "_Generos")
            F_Aux.lbl_Form.Text = F_Aux.Text
            ShowWaitCursor(False)
            F_Aux.ShowDialog()
            If F_Aux.InfoAlt Then
                Me.GenAlt = True
                If Not Me.EmPesq Then
                    Me.InfoAlt = True
                    BotoesVisible(False)
                End If
            End If
            If F_Aux.lst_Select.Items.Count = 0 Then
                ' For a saved record outside search, an empty selection at once sets del=1 on this
                ' CD's GeneroCD rows, without waiting for SavInfo.
                If Me.RegNovo = False AndAlso Me.EmPesq = False Then
                    Dim DelCMD As SqlCeCommand
                    DelCMD = New SqlCeCommand("UPDATE GeneroCD SET del=1 WHERE gCD_CD= '" & Dt_Main.Rows(RegNum)(Me.MainTableKeys).ToString & "'", QuerieDBCE)
                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                    DelCMD.ExecuteNonQuery()
                    QuerieDBCE.Close()
                End If
                GenAlt = False
                txb_Genero.Text = ""
                Array.Clear(aGenero, 0, aGenero.Length)
            Else
                Lst2Txb("aGenero", txb_Genero, F_Aux.lst_Select)
            End If
        End If
        F_Aux.Dispose()
        F_Aux = Nothing

        ShowWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Starts a new track for the current CD and needs a CD row. The number is 1 when the list is
    ''' empty. Otherwise it is the largest mus_Numero among non-deleted tracks plus one: a maximum
    ''' of 12 gives 13. The time starts at "0:00". For a various-artists CD (cd_Varios) the artist
    ''' is left blank, else it copies the CD artist. Then the detail panel replaces the list panel.
    ''' </summary>
    Private Sub bt_NovoM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_NovoM.Click
        If Me.Dt_Main.Rows.Count = 0 Then
            ShowWaitCursor(False)
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelCd"), MsgBoxStyle.Exclamation)
        Else
            LimpaFormM()
            Me.RegNovo = True
            Me.InfoAlt = True
            If lsv_Musicas.Items.Count = 0 Then
                txb_NumeroM.Text = "1"
            Else
                Dim UltNr As String
                Dim TestNumeroM As SqlCeCommand
                TestNumeroM = New SqlCeCommand("SELECT MAX(mus_Numero) FROM Musicas WHERE del=0 AND mus_CD='" & Me.Dt_Main.Rows(RegNum)(MainTableKeys).ToString & "'", QuerieDBCE)
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                ' MAX over no rows returns DBNull, whose ToString is an empty string; CEmpty is
                ' given "0" as the fallback for that case before the +1.
                UltNr = TestNumeroM.ExecuteScalar.ToString
                Me.txb_NumeroM.Text = (CInt(CEmpty(UltNr, "0")) + 1).ToString
                QuerieDBCE.Close()
            End If
            Me.txb_Tempo.Text = "0:00"
            If Dt_Main.Rows(RegNum)("cd_Varios") Then
                txb_ArtistaM.Text = ""
            Else
                txb_ArtistaM.Text = txb_Artista.Text
            End If
            txb_Musica.Focus()
            pnl_ListaM.Visible = False
            pnl_FichaM.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected track after a confirmation that defaults to No (DefaultButton2). The
    ''' key is the text of the item's first subitem, matched against mus_Cod. Dt_Musicas is
    ''' refilled, and the list item is removed directly instead of the whole list being rebuilt.
    ''' </summary>
    Private Sub bt_ApagarM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ApagarM.Click
        If Me.Dt_Musicas.Rows.Count = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
        Else
            If lsv_Musicas.SelectedIndices.Count = 0 Then
                MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelRegisto"), MsgBoxStyle.Exclamation)
            Else
                If MsgBox(LoadResGlobal.GetString(AppIdioma & "_Apagar"), MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
                ShowWaitCursor(True)
                Try
                    Dim DelCMD As SqlCeCommand
                    DelCMD = New SqlCeCommand("", QuerieDBCE)
                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()


                    DelCMD.CommandText = "Update Musicas SET del=1 WHERE mus_Cod ='" & lsv_Musicas.Items(lsv_Musicas.SelectedIndices(0)).SubItems(0).Text & "'"
                    DelCMD.ExecuteNonQuery()
                    Me.Dt_Musicas.Clear()
                    Adp_Musicas.Fill(Dt_Musicas)
                    ' The list view is not rebuilt by the refill, so SelectedIndices(0) still
                    ' points at the deleted item.
                    lsv_Musicas.Items.RemoveAt(lsv_Musicas.SelectedIndices(0))
                Catch ex As SqlCeException
                    MsgBox(ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
                Catch
                    MsgBox(Err.Description & vbLf & vbLf & Err.Source, MsgBoxStyle.Critical)
                Finally
                    ShowWaitCursor(False)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wired to pic_CancelarM despite its name. It clears the track flags and rebuilds the track
    ''' list with CarregarLsvM.
    ''' </summary>
    Private Sub bt_CancelarM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_CancelarM.Click
        Me.InfoAlt = False
        Me.RegNovo = False

        CarregarLsvM()
    End Sub

    Private Sub bt_GravarM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_GravarM.Click
        SavInfoM()
    End Sub

    ''' <summary>
    ''' Shows the selected track's details; it needs tracks to exist and one to be selected, and
    ''' MostraRegistosM reads the position kept in RegNumM.
    ''' </summary>
    Private Sub bt_DetalheM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DetalheM.Click
        If Dt_Musicas.Rows.Count = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
        Else
            If lsv_Musicas.SelectedIndices.Count = 0 Then
                MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelRegisto"), MsgBoxStyle.Exclamation)
            Else
                MostraRegistosM()
            End If
        End If
    End Sub

#End Region '----------------------------------------------------------------------------------------------------

#Region " Inserir "

    ''' <summary>
    ''' Opens the inline panel in text mode to add a publisher, disabling the tabs behind it.
    ''' pic_Gravar_Click tells this mode from the rating mode by cmb_Classif being hidden.
    ''' </summary>
    Private Sub bt_Inserir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Inserir.Click
        pnl_Tabs.Enabled = False
        pnl_Inserir.Visible = True
        pnl_Inserir.BringToFront()
        cmb_Classif.Visible = False
        txb_Inserir.Visible = True
        txb_Inserir.Text = ""
        txb_Inserir.Focus()
        Me.InPanel.Enabled = True
        lbl_Inserir.Text = LoadResGlobal.GetString(AppIdioma & "_Editora") & ":"

    End Sub

    ''' <summary>
    ''' Confirms the inline panel; the visible control picks the mode. Rating mode stores the
    ''' 1-based rating in pic_Classif.Text and loads the matching star image: SelectedIndex 2 gives
    ''' "3" and star3.jpg, and no selection (-1) gives "0". Text mode with non-blank text inserts a
    ''' publisher under a new Guid with ins=1, reloads cmb_Editora from rows with del=0, and selects
    ''' the new entry by that Guid. Outside search, either mode marks the record changed. The panel
    ''' closes on every path.
    ''' </summary>
    Private Sub pic_Gravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Gravar.Click
        If cmb_Classif.Visible Then
            pic_Classif.Text = (cmb_Classif.SelectedIndex + 1).ToString
            LoadImagem(pic_Classif, "star" & (cmb_Classif.SelectedIndex + 1).ToString & ".jpg", True, "")
            If Me.EmPesq Then
                pnl_Tabs.Enabled = True
                pnl_Inserir.Visible = False
            Else
                If Me.InfoAlt = False Then
                    Me.InfoAlt = True
                    BotoesVisible(False)
                End If
            End If
        Else
            If txb_Inserir.Text.Trim <> "" Then
                ShowWaitCursor(True)
                Try
                    Dim Edicmd As SqlCeCommand
                    Dim tmpGuid As Guid
                    Edicmd = New SqlCeCommand("", QuerieDBCE)

                    tmpGuid = PocketGuid.NewGuid
                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                    ' Apostrophes are replaced by an acute accent so the text cannot end the
                    ' quoted SQL literal.
                    Edicmd.CommandText = "INSERT INTO Aux_EditCd(AuxEdCd_Cod, AuxEdCd_Desc, ins) VALUES ('" & tmpGuid.ToString & "', '" & Replace(txb_Inserir.Text.Trim, "'", "´") & "', 1)"
                    Edicmd.ExecuteNonQuery()
                    QuerieDBCE.Close()
                    CarregarComboGUID("Aux_EditCd", cmb_Editora, "AuxEdCd_Cod", "AuxEdCd_Desc", " del=0 ", False, "", "", "", "")
                    FindComboItemGUID(cmb_Editora, tmpGuid)
                    If Me.InfoAlt = False Then
                        Me.InfoAlt = True
                        BotoesVisible(False)
                    End If

                Catch ex As SqlCeException
                    MsgBox(ex.NativeError.ToString & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                Finally
                    ShowWaitCursor(False)
                End Try
            End If
        End If
        pnl_Tabs.Enabled = True
        pnl_Inserir.Visible = False

    End Sub

    ''' <summary>
    ''' Closes the inline panel without storing anything.
    ''' </summary>
    Private Sub pic_Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Cancelar.Click
        pnl_Tabs.Enabled = True
        pnl_Inserir.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the inline panel in rating mode and preselects the stored rating: "3" in
    ''' pic_Classif.Text selects index 2, and an empty value leaves no selection.
    ''' </summary>
    Private Sub mnu_Classif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Classif.Click
        pnl_Tabs.Enabled = False
        pnl_Inserir.Visible = True
        pnl_Inserir.BringToFront()
        cmb_Classif.Visible = True
        txb_Inserir.Visible = False
        If pic_Classif.Text <> "" Then
            cmb_Classif.SelectedIndex = CInt(pic_Classif.Text) - 1
        Else
            cmb_Classif.SelectedIndex = -1
        End If
        cmb_Classif.Focus()
        lbl_Inserir.Text = LoadResGlobal.GetString(AppIdioma & "_Classificar") & ":"
    End Sub

#End Region '----------------------------------------------------------------------------------------------------

#End Region

#Region " Ações Interface "

    ''' <summary>
    ''' The tracks tab is refused while it is hidden (search mode, a new CD), as its header stays.
    ''' </summary>
    Private Sub Tabs_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles Tabs.Selecting
        e.Cancel = MusicasOcultas AndAlso e.TabPage Is TabMusicas
    End Sub

    ''' <summary>
    ''' When SavRegTest returns True nothing is loaded. TabSelected records the tab. On the tracks
    ''' tab the adapter is rebuilt on each visit, so Adp_Musicas always follows the CD at RegNum;
    ''' with no CD rows a Guid.Empty key is used instead of reading Dt_Main. On the photo tab, a new
    ''' record or a search shows the placeholder image.
    ''' </summary>
    Private Sub Tabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.SelectedIndexChanged
        If SavRegTest() Then Exit Sub
        If Tabs.SelectedIndex = 0 Then
            TabSelected = 0
        ElseIf Tabs.SelectedIndex = 1 Then
            TabSelected = 1
            Try
                If Me.Dt_Main.Rows.Count > 0 Then
                    Adp_Musicas = New SqlCeDataAdapter("SELECT * FROM Musicas WHERE del=0 AND mus_CD='" & Dt_Main.Rows(RegNum)(Me.MainTableKeys).ToString & "' ORDER BY mus_Numero", QuerieDBCE)
                Else
                    Adp_Musicas = New SqlCeDataAdapter("SELECT * FROM Musicas WHERE del=0 AND mus_CD='" & Guid.Empty.ToString & "'  ORDER BY mus_Numero", QuerieDBCE)
                End If
                Dt_Musicas.Clear()
                Adp_Musicas.Fill(Dt_Musicas)
                ' Gives Dt_Musicas a primary key on mus_Cod, which keyed lookups such as Rows.Find
                ' need.
                Dt_Musicas.PrimaryKey = New DataColumn() {Dt_Musicas.Columns("mus_Cod")}
                CarregarLsvM()
            Catch ex As SqlCeException
                MsgBox(ex.NativeError.ToString & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number.ToString & " - " & ErrorToString(), MsgBoxStyle.Exclamation)
            Finally
                ShowWaitCursor(False)
            End Try
        ElseIf Tabs.SelectedIndex = 2 Then
            TabSelected = 2
            If RegNovo Or EmPesq Then
                LoadImagem(pic_Foto, "ImagemVazia.jpg", True, "")
            Else
                ' The photo blob is written to a file named by cd_FileName in the application
                ' folder, copied from a Bitmap of that path, and then deleted in Finally. The
                ' file is deleted whether the load succeeded or not.
                If Dt_Main.Rows(RegNum)("cd_Foto") IsNot DBNull.Value Then
                    Dim b As BinaryWriter
                    Dim fs As FileStream
                    Dim dataBuffer As Byte()
                    Dim tmpPath As String
                    Try
                        tmpPath = GetAppPath() & Dt_Main.Rows(RegNum)("cd_FileName").ToString
                        fs = New FileStream(tmpPath, FileMode.OpenOrCreate, FileAccess.Write)

                        b = New BinaryWriter(fs)
                        dataBuffer = Dt_Main.Rows(RegNum)("cd_Foto")
                        b.Write(dataBuffer)
                        b.Flush()
                        b.Close()
                        fs.Close()

                        ' The Bitmap from the file is copied into a new Bitmap and disposed, so
                        ' the file is released and the Finally block can delete it.
                        Using Foto As New Bitmap(tmpPath)
                            pic_Foto.Image = New Bitmap(Foto)
                        End Using
                        pic_Foto.Invalidate()
                    Catch ex As Exception
                        MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
                        LoadImagem(pic_Foto, "ImagemVazia.jpg", True, "")
                    Finally
                        ' The writer and stream are closed again here in case an exception came
                        ' before their own Close calls; either may still be Nothing if the failure
                        ' came first.
                        If b IsNot Nothing Then b.Close()
                        If fs IsNot Nothing Then fs.Close()
                        If File.Exists(tmpPath) Then
                            File.Delete(tmpPath)
                        End If
                    End Try
                Else
                    LoadImagem(pic_Foto, "ImagemVazia.jpg", True, "")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps RegNumM equal to the selected track's index, or 0 when nothing is selected; an empty
    ''' list changes nothing.
    ''' </summary>
    Private Sub lsv_Musicas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsv_Musicas.SelectedIndexChanged
        If lsv_Musicas.Items.Count = 0 Then
        Else
            Try
                If lsv_Musicas.SelectedIndices.Count = 0 Then
                    RegNumM = 0
                Else
                    RegNumM = lsv_Musicas.SelectedIndices(0)
                End If
            Catch
                ShowWaitCursor(False)
                MsgBox(Err.Description & vbLf & vbLf & Err.Source, MsgBoxStyle.Critical)
                RegNum = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Choosing the last entry of the publisher combo resets it to no selection: with 5 items,
    ''' index 4 becomes -1. That assignment raises this event again with -1, which passes the test.
    ''' Outside search the record is then marked changed.
    ''' </summary>
    Private Sub cmb_Alt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Editora.SelectedIndexChanged
        Dim cmbCtl As ComboBox = CType(sender, ComboBox)
        If cmbCtl.SelectedIndex = cmbCtl.Items.Count - 1 Then cmbCtl.SelectedIndex = -1
        If Me.EmPesq Then
            Exit Sub
        Else
            If Me.InfoAlt = False Then
                Me.InfoAlt = True
                BotoesVisible(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any key in these text boxes marks the record changed once, outside search; the key itself is
    ''' not filtered.
    ''' </summary>
    Private Sub txb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Artista.KeyPress, txb_Titulo.KeyPress, txb_ArtistaM.KeyPress, txb_Musica.KeyPress
        If Me.EmPesq Then
            Exit Sub
        Else
            If Me.InfoAlt = False Then
                Me.InfoAlt = True
                BotoesVisible(False)
            End If
        End If
    End Sub

    Private Sub txb_NotDec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_NumeroM.KeyPress, txb_NMusicas.KeyPress, txb_Ano.KeyPress
        ' Only character codes 48 to 57 (digits) and 8 (Backspace) pass; others beep and are
        ' swallowed. '5' (53) is accepted, 'a' (97) is refused. Accepted keys then mark the record
        ' changed as in txb_KeyPress.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 8 Then
            Beep()
            e.Handled = True
        Else
            If Me.EmPesq Then
                Exit Sub
            Else
                If Me.InfoAlt = False Then
                    Me.InfoAlt = True
                    BotoesVisible(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The price and the track time take digits, Backspace and one separator: DecSep in the
    ''' price (SavInfo stores it as "."), ":" in the time (m:ss).
    ''' </summary>
    Private Sub txb_Sep_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Custo.KeyPress, txb_Tempo.KeyPress
        Dim Sep As String = IIf(sender Is txb_Tempo, ":", DecSep)
        ' A second separator fails the InStr test and reaches txb_NotDec_KeyPress, which refuses
        ' it as a non-digit: after "1:2" another ":" beeps.
        If e.KeyChar = Sep AndAlso InStr(CType(sender, TextBox).Text, Sep) = 0 Then
            txb_KeyPress(sender, e)
        Else
            txb_NotDec_KeyPress(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged, not CheckStateChanged: Mono raises CheckStateChanged on a click but not when
    ''' MostraRegistos or LimpaForm set Checked, and the picker must follow both.
    ''' </summary>
    Private Sub chk_Data_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Data.CheckedChanged
        ' Checking "no date" disables the picker. The call to dtp_ValueChanged makes toggling the
        ' box count as a change, within that handler's own exceptions.
        dtp_Data.Enabled = Not chk_Data.Checked
        dtp_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Values set while a record is shown (MostraReg) or search criteria are entered do not mark
    ''' the record as changed.
    ''' </summary>
    Private Sub dtp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_Data.ValueChanged, chk_Varios.CheckStateChanged
        If Me.EmPesq Or MostraReg Then Exit Sub
        If Me.InfoAlt = False Then
            Me.InfoAlt = True
            BotoesVisible(False)
        End If
    End Sub

    ''' <summary>
    ''' InPanel is enabled while one of these text boxes has focus and disabled again in
    ''' txb_LostFocus; errors from setting it are ignored.
    ''' </summary>
    Private Sub txb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Titulo.GotFocus, txb_Artista.GotFocus, txb_Custo.GotFocus, txb_Ano.GotFocus, txb_NMusicas.GotFocus, txb_Inserir.GotFocus, txb_Musica.GotFocus, txb_ArtistaM.GotFocus, txb_NumeroM.GotFocus, txb_Tempo.GotFocus
        Try
            InPanel.Enabled = True
        Catch
        End Try
    End Sub

    Private Sub txb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Titulo.LostFocus, txb_Artista.LostFocus, txb_Custo.LostFocus, txb_Ano.LostFocus, txb_NMusicas.LostFocus, txb_Inserir.LostFocus, txb_Musica.LostFocus, txb_ArtistaM.LostFocus, txb_NumeroM.LostFocus, txb_Tempo.LostFocus
        Try
            InPanel.Enabled = False
        Catch
        End Try
    End Sub

#End Region

#Region " Toolbar / Idiomas "

    Private Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' The index is the order in which ConfigToolbar adds the buttons.
        Select Case Me.ToolBar.Buttons.IndexOf(e.Button)
            ' Case 5 is the separator and does nothing. Case 7 opens the help page from the
            ' application folder, named Help_ plus AppIdioma plus .htm.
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
            Case 5
                '   Sep
            Case 6
                bt_Emprestimo_Click(Nothing, Nothing)
            Case 7
                Try
                    OpenNETCF.WinAPI.Core.ShellExecute(GetAppPath() & "Help_" & AppIdioma & ".htm", "")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Adds the buttons in the order the Select Case in ToolBar_ButtonClick expects, so both must
    ''' change together. Save, cancel, OK and cancel-search start hidden; search, loan and help
    ''' start visible. bt_Cancelar and bt_Cancel share image 1.
    ''' </summary>
    Private Sub ConfigToolbar()
        ToolBar.Buttons.Add(bt_Pesquisar)
        ToolBar.Buttons.Add(bt_Gravar)
        ToolBar.Buttons.Add(bt_Cancelar)
        ToolBar.Buttons.Add(bt_OK)
        ToolBar.Buttons.Add(bt_Cancel)
        ToolBar.Buttons.Add(bt_Sep2)
        ToolBar.Buttons.Add(bt_Emprestimo)
        ToolBar.Buttons.Add(bt_Ajuda)
        ToolBar.ImageList = ImageList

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
        bt_Emprestimo.ImageIndex = 2
        bt_Ajuda.ImageIndex = 5
        BarraCE(Me, ToolBar)
    End Sub

    ''' <summary>
    ''' Sets every caption from resources whose key is AppIdioma plus a suffix. The price label adds
    ''' SymbMoeda in parentheses. The track-count label reuses TabMusicas.Text, so it must come
    ''' after that tab's text is set.
    ''' </summary>
    Public Sub FormIdiomas()
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo2")
        lbl_Titulo.Text = LoadResGlobal.GetString(AppIdioma & "_Titulo") & ":"
        lbl_Artista.Text = LoadResGlobal.GetString(AppIdioma & "_Artista") & ":"
        lbl_Genero.Text = LoadResGlobal.GetString(AppIdioma & "_Genero") & ":"
        lbl_Editora.Text = LoadResGlobal.GetString(AppIdioma & "_Editora") & ":"
        lbl_Ano.Text = LoadResGlobal.GetString(AppIdioma & "_Ano") & ":"
        chk_Data.Text = LoadResGlobal.GetString(AppIdioma & "_SemData")
        chk_Emprestado.Text = LoadResGlobal.GetString(AppIdioma & "_Emprestado")
        mnu_Classif.Text = LoadResGlobal.GetString(AppIdioma & "_Classificar")
        lbl_N.Text = LoadResGlobal.GetString(AppIdioma & "_N") & ":"
        lbl_Musica.Text = LoadResGlobal.GetString(AppIdioma & "_Musica") & ":"
        lbl_ArtistaM.Text = LoadResGlobal.GetString(AppIdioma & "_Artista") & ":"
        TabCd.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo2")
        TabMusicas.Text = LoadResGlobal.GetString(AppIdioma & "_Musicas")
        tab_Foto.Text = LoadResGlobal.GetString(AppIdioma & "_Imagem")
        lbl_Custo.Text = LoadResGlobal.GetString(AppIdioma & "_Preco") & " (" & SymbMoeda & "):"
        lbl_NMusicas.Text = LoadResGlobal.GetString(AppIdioma & "_N") & " " & TabMusicas.Text & ":"
        chk_Varios.Text = LoadResGlobal.GetString(AppIdioma & "_Varios")
        label1.Text = LoadResGlobal.GetString(AppIdioma & "_Aquisicao") & ":"
        lbl_Tempo.Text = LoadResGlobal.GetString(AppIdioma & "_Tempo") & ":"
        col_N.Text = LoadResGlobal.GetString(AppIdioma & "_N")
        col_Musica.Text = LoadResGlobal.GetString(AppIdioma & "_Musica")
        col_ArtistaM.Text = LoadResGlobal.GetString(AppIdioma & "_Artista")
        col_Tempo.Text = LoadResGlobal.GetString(AppIdioma & "_Tempo")
    End Sub

#End Region

End Class
