' Shows, edits and saves one CD record, the row of the shared table Dt_Main at index RegNum, using
' the SQL Server CE connection QuerieDBCE. Loading fills the publisher combo and, in detail mode,
' copies the current row into the controls through MostraRegistos. SavInfo validates, inserts or
' updates the row, refills Dt_Main and shows the row again. Closing first asks through SavRegTest
' whether pending changes are saved, then refreshes the list on fListar, clears the mode flags and
' hides the form instead of disposing it. The flags InfoAlt, RegNovo, Recarrega, ModoNovo and
' ModoDet are shared state read and written across these methods.
Imports System.Data.SqlServerCe
Imports System.IO
Imports QuerieCF_Objs
Partial Public Class F_CD
    Inherits System.Windows.Forms.Form

#Region " Windows CE .NET Form Designer generated code "

#End Region

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo2")
        ' The publisher combo is filled before MostraRegistos runs, because that method selects
        ' the stored publisher among the combo's items.
        CarregarComboGUID("Aux_EditCd", cmb_Editora, "AuxEdCd_Cod", "AuxEdCd_Desc", " del=0 ", False, "", "", "", "")
        ' Recarrega starts False, so closing only rebuilds the caller's list after a save made
        ' while the form was open.
        Recarrega = False
        If ModoDet Then
            MostraRegistos()
        End If
        FormIdiomas()
    End Sub
    Private Sub Form_Closing(ByVal eventSender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' When Disparou is set, the close is cancelled outright, with no save prompt and no flag
        ' reset.
        If Disparou Then
            e.Cancel = True
            Exit Sub
        End If

        ' SavRegTest returns True when the user chose Cancel or the save failed; in that case the
        ' form is kept on screen by the Else branch.
        If SavRegTest() = False Then
            If ModoNovo Then
                ' In new mode CodArtigo takes the key of the current row, or Guid.Empty when
                ' Dt_Main has no rows.
                If Dt_Main.Rows.Count > 0 Then
                    CodArtigo = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                Else
                    CodArtigo = Guid.Empty
                End If
            End If

            If Not IsNothing(fListar) Then
                If ModoNovo Or ModoDet Then
                    If Recarrega Then
                        With fListar
                            Dim gx As New C_CombosGUID
                            gx.Codigo = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                            ' The list text is the title with the year from the text box in
                            ' parentheses, for example "Title (2001)".
                            gx.Descricao = Dt_Main.Rows(RegNum).Item("cd_Titulo") & " (" & txb_Ano.Text & ")"
                            If ModoNovo Then
                                .lst_Main.Items.Add(gx)
                                .lst_Main.SelectedIndex = .lst_Main.Items.Count - 1
                            Else
                                ' The new item is inserted just after the selected one, which
                                ' leaves SelectedIndex on the old item, so RemoveAt drops the old
                                ' item. With index 3 selected, the new item goes in at 4 and then
                                ' moves down to 3.
                                .lst_Main.Items.Insert(.lst_Main.SelectedIndex + 1, gx)
                                .lst_Main.Items.RemoveAt(.lst_Main.SelectedIndex)
                            End If
                        End With
                    End If
                Else
                    If Recarrega Then
                        ' Outside new and detail mode, the whole list is rebuilt from the
                        ' adapter's current query text.
                        fListar.CarregarInfo(0, Adp_Main.SelectCommand.CommandText, "cd_Cod", "cd_Titulo", "cd_Ano", LoadResGlobal.GetString(AppIdioma & "_Tipos2"))
                    End If
                End If
            End If

            ' The flags are cleared so the next showing of this hidden instance starts in a
            ' neutral state.
            ModoDet = False
            ModoNovo = False
            EmPesq = False
            Recarrega = False
            RegNovo = False
            InfoAlt = False

            QuerieDBCE.Close()
            ' The close is cancelled and the form hidden, so the same instance can be shown again
            ' later.
            e.Cancel = True
            Me.Hide()
        Else
            e.Cancel = True
            Me.Refresh()
            Me.Show()
        End If

    End Sub
#Region "Registo"

    Private Sub MostraRegistos()
        Dim mBW As BinaryWriter
        Dim mFileName As String
        Dim mFS As FileStream

        ShowWaitCursor(True)
        MostraReg = True

        ' A negative RegNum is clamped to 0; an empty Dt_Main still makes Rows(0) throw, and the
        ' outer Catch reports it.
        If RegNum < 0 Then RegNum = 0
        Try
            txb_Titulo.Text = Dt_Main.Rows(RegNum).Item("cd_Titulo").ToString()
            txb_Artista.Text = Dt_Main.Rows(RegNum).Item("cd_Artista").ToString()

            If Dt_Main.Rows(RegNum).Item("cd_Editora").ToString <> "" Then
                FindComboItemGUID(Me.cmb_Editora, Dt_Main.Rows(RegNum).Item("cd_Editora"))
            Else
                cmb_Editora.SelectedIndex = -1
            End If

            txb_Ano.Text = Dt_Main.Rows(RegNum).Item("cd_Ano").ToString()
            txb_NMusicas.Text = Dt_Main.Rows(RegNum).Item("cd_NMusicas").ToString()
            ' Prices are stored with "." and shown with DecSep, so "12.50" becomes "12,50" when
            ' DecSep is ","; SavInfo reverses this.
            txb_Custo.Text = Replace(Dt_Main.Rows(RegNum).Item("cd_Preco"), ".", DecSep)
            chk_Varios.Checked = Dt_Main.Rows(RegNum).Item("cd_Varios")
            If Not IsDBNull(Dt_Main.Rows(RegNum).Item("cd_Emprest")) Then
                chk_Emprestado.Checked = Dt_Main.Rows(RegNum).Item("cd_Emprest")
            Else
                chk_Emprestado.Checked = False
            End If

            ' The date picker is only set when a date is stored; a checked chk_Data means no date,
            ' which SavInfo saves as DBNull.
            If Not IsDBNull(Dt_Main.Rows(RegNum).Item("cd_Data")) Then
                dtp_Data.Value = Dt_Main.Rows(RegNum).Item("cd_Data").ToString()
            End If

            chk_Data.Checked = IsDBNull(Dt_Main.Rows(RegNum).Item("cd_Data"))

            CarregarTxb()

            ' Only the extra data of the selected tab is loaded: songs for tab 1 and the photo for
            ' tab 2.
            If Tabs.SelectedIndex = 1 Then
                Try
                    ' Songs of this CD are read without deleted rows and ordered by mus_Numero
                    ' before the list view is filled.
                    Adp_Musicas = New SqlCeDataAdapter("SELECT * FROM Musicas WHERE del=0 AND mus_CD='" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString() & "' ORDER BY mus_Numero", QuerieDBCE)
                    Dt_Musicas.Clear()
                    Adp_Musicas.Fill(Dt_Musicas)
                    CarregarLsvM()
                Catch ex As SqlCeException
                    MsgBox(ex.NativeError & " - " & ex.Message & ControlChars.Lf & ControlChars.Lf & ex.Source, MsgBoxStyle.Critical)
                Catch
                    MsgBox(Err.Number & " - " & ErrorToString(), MsgBoxStyle.Exclamation)
                End Try
            ElseIf Tabs.SelectedIndex = 2 Then
                If Dt_Main.Rows(RegNum).Item("cd_Foto") IsNot System.DBNull.Value Then
                    ' The photo bytes are written to a file in the application folder, and the
                    ' Bitmap is copied from that file. The Finally block always deletes the file.
                    Try
                        mFileName = GetAppPath() & Dt_Main.Rows(RegNum).Item("cd_FileName").ToString
                        mFS = New FileStream(mFileName, FileMode.OpenOrCreate, FileAccess.Write)
                        mBW = New BinaryWriter(mFS)
                        Dim bytes As Byte() = Dt_Main.Rows(RegNum).Item("cd_Foto")
                        mBW.Write(bytes)
                        mBW.Flush()
                        mBW.Close()
                        mFS.Close()
                        ' A copy of the loaded Bitmap is shown, so the file is free to delete.
                        Using Foto As New Bitmap(mFileName)
                            Me.pic_Foto.Image = New Bitmap(Foto)
                        End Using
                        Me.pic_Foto.Invalidate()
                    Catch ex As Exception
                        MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
                        LoadImagem(pic_Foto, "ImagemVazia.jpg", True, "")
                    Finally
                        If mBW IsNot Nothing Then mBW.Close()
                        If mFS IsNot Nothing Then mFS.Close()
                        If System.IO.File.Exists(mFileName) Then System.IO.File.Delete(mFileName)
                    End Try
                Else
                    LoadImagem(pic_Foto, "ImagemVazia.jpg", True, "")
                End If
            End If

            ' The rating picks the star image by number, so 3 loads "star3.jpg"; a null rating
            ' shows star0 and text "0". pic_Classif.Text carries the rating that SavInfo writes
            ' back.
            If Dt_Main.Rows(RegNum).Item("cd_Classif") Is System.DBNull.Value Then
                LoadImagem(pic_Classif, "star0.jpg", True, "")
                pic_Classif.Text = "0"
            Else
                LoadImagem(pic_Classif, "star" & CInt(Dt_Main.Rows(RegNum).Item("cd_Classif")) & ".jpg", True, "")
                pic_Classif.Text = CInt(Dt_Main.Rows(RegNum).Item("cd_Classif"))
            End If

            If Not ModoDet Then
                Call BotoesVisible(True)
            End If
            ' InfoAlt is cleared after all controls are filled, so the record counts as unchanged
            ' right after display.
            InfoAlt = False
            MostraReg = False
            chk_Emprestado.Enabled = False
            If TabMusicas.Visible = False Then TabMusicas.Visible = True
            MusicasOcultas = False

        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The connection is closed whether or not the display succeeded.
            QuerieDBCE.Close()
        End Try
        ShowWaitCursor(False)
    End Sub
    Private Sub LimpaForm()
        ' Any failing step is skipped and the next one runs, so a partial failure still clears the
        ' rest of the form.
        On Error Resume Next

        txb_Titulo.Text = ""
        txb_Artista.Text = ""
        txb_Genero.Text = ""
        GenAlt = False
        txb_Custo.Text = ""
        txb_Ano.Text = ""
        cmb_Editora.SelectedIndex = -1
        txb_NMusicas.Text = ""
        chk_Varios.Checked = False
        chk_Emprestado.Checked = False

        pic_Foto.Image = Nothing
        dtp_Data.Value = Today
        ' chk_Data checked means "no date", matching the state MostraRegistos sets for a null
        ' cd_Data.
        chk_Data.Checked = True
        pic_Classif.Text = ""
        LoadImagem(pic_Classif, "star0.jpg", True, "")
        InfoAlt = False
    End Sub

    ''' <summary>
    ''' Returns True when a required field is missing, which is the reverse of "valid". Both fields
    ''' are checked, so focus ends on the last empty one, the artist box when both are blank.
    ''' </summary>
    Private Function Validar() As Boolean
        Dim MsgObrig As String = ""
        Dim ErrObrig As Boolean
        If txb_Titulo.Text.Trim = "" Then
            MsgObrig = MsgObrig & LoadResGlobal.GetString(AppIdioma & "_Titulo") & ", " : ErrObrig = True
            Me.txb_Titulo.Focus()
        End If
        If txb_Artista.Text.Trim = "" Then
            MsgObrig = MsgObrig & LoadResGlobal.GetString(AppIdioma & "_Artista") & ", " : ErrObrig = True
            Me.txb_Artista.Focus()
        End If
        ' The trailing ", " is cut, turning "Title, Artist, " into "Title, Artist".
        If Len(MsgObrig) > 0 Then MsgObrig = Mid(MsgObrig, 1, Len(MsgObrig) - 2)
        If ErrObrig Then
            Beep()
            Beep()
            ShowWaitCursor(False)
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & MsgObrig, MsgBoxStyle.Information)
        End If
        Return ErrObrig
    End Function
    ''' <summary>
    ''' Returns True on failed validation or a database error, and False after a successful save.
    ''' </summary>
    Private Function SavInfo() As Boolean
        Dim ErrDB As Boolean
        Dim Classif As String

        If Validar() Then
            Return True
        End If

        ShowWaitCursor(True)

        Dim vCMD As New SqlCeCommand("", QuerieDBCE)
        ' The connection is opened only when closed, since the command runs on the shared
        ' QuerieDBCE.
        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

        Try
            Dim mEditorNew As Object
            If cmb_Editora.SelectedIndex > -1 Then
                mEditorNew = DirectCast(cmb_Editora.SelectedItem, C_CombosGUID).Codigo.ToString
            Else
                mEditorNew = DBNull.Value
            End If

            Dim mAno As Object
            If txb_Ano.Text.Trim <> "" Then
                mAno = txb_Ano.Text
            Else
                mAno = DBNull.Value
            End If

            Dim mData As Object
            If Not chk_Data.Checked Then
                ' The date is sent as an "MM-dd-yyyy" string, or DBNull when chk_Data is checked.
                mData = Format(dtp_Data.Value, "MM-dd-yyyy")
            Else
                mData = DBNull.Value
            End If


            ' An empty rating is saved as "0".
            If pic_Classif.Text <> "" Then
                Classif = pic_Classif.Text
            Else
                Classif = "0"
            End If
            Dim CDCod As Guid
            ' A new record gets a fresh key and is written with ins=1 and cd_Emprest 0; an
            ' existing one is updated by the key of the current row with upd=1. cd_Varios is
            ' inlined as CInt of a Boolean, which gives -1 for True and 0 for False.
            If RegNovo Then
                CDCod = PocketGuid.NewGuid
                vCMD.CommandText = "INSERT INTO CDS(cd_Cod, cd_Titulo, cd_NMusicas, cd_Artista, cd_Editora, " & _
                "cd_Ano, cd_Preco, cd_Data, cd_Varios, cd_Classif, cd_Emprest, ins) VALUES (@cod, " & _
                "@titulo, @nmusicas, " & _
                "@artista, @editora, @ano, " & _
                "@preco, @data, " & CInt(chk_Varios.Checked) & ", " & _
                "@classif, 0, 1)"
            Else
                CDCod = Dt_Main.Rows(RegNum).Item(MainTableKeys)
                vCMD.CommandText = "UPDATE CDS SET cd_Titulo=@titulo, " & _
                      "cd_Artista=@artista, cd_Editora=@editora, " & _
                      "cd_NMusicas=@nmusicas, cd_Ano=@ano, " & _
                      "cd_Preco=@preco, cd_Data=@data, " & _
                      "cd_Classif=@classif, cd_Varios=" & CInt(chk_Varios.Checked) & ", upd=1 WHERE cd_Cod=@cod"

            End If
            vCMD.Parameters.Add(New SqlCeParameter("@cod", CDCod.ToString))
            ' Apostrophes in the title and artist are replaced by an acute accent before saving.
            vCMD.Parameters.Add(New SqlCeParameter("@titulo", Replace(txb_Titulo.Text, "'", "´")))
            vCMD.Parameters.Add(New SqlCeParameter("@nmusicas", CEmpty(txb_NMusicas.Text, "0")))
            vCMD.Parameters.Add(New SqlCeParameter("@artista", Replace(txb_Artista.Text, "'", "´")))
            vCMD.Parameters.Add(New SqlCeParameter("@editora", mEditorNew))
            vCMD.Parameters.Add(New SqlCeParameter("@ano", mAno))
            ' The price goes back to "." as separator, so "12,50" is saved as "12.50"; an empty
            ' box becomes "0".
            vCMD.Parameters.Add(New SqlCeParameter("@preco", Replace(CEmpty(txb_Custo.Text, "0"), DecSep, ".")))
            vCMD.Parameters.Add(New SqlCeParameter("@data", mData))
            vCMD.Parameters.Add(New SqlCeParameter("@classif", Classif))
            vCMD.ExecuteNonQuery()
            ' Genres are written only when GenAlt shows they were changed.
            If GenAlt Then
                SavAuxs("GeneroCD", _
                        "gCD_CD", "gCd_Genero", _
                        aGenero, CDCod.ToString)
            End If
            QuerieDBCE.Close()
            ErrDB = False
            InfoAlt = False
            RegNovo = False
            GenAlt = False
            ' In new mode the adapter is narrowed to the saved record; when EntraNovo is set it
            ' reads all rows. Dt_Main is then refilled and shown at the unchanged RegNum.
            If ModoNovo Then
                Adp_Main.SelectCommand.CommandText = "SELECT CDS.* FROM CDS WHERE CDS.del=0 AND " & MainTableKeys & " = '" & CDCod.ToString & "' " & MainTableSort
            ElseIf EntraNovo Then
                Adp_Main.SelectCommand.CommandText = "SELECT CDS.* FROM CDS WHERE CDS.del=0 " & MainTableSort
            End If
            ' Recarrega tells the closing code to update the caller's list.
            Recarrega = True
            Dt_Main.Clear()
            Adp_Main.Fill(Dt_Main)
            MostraRegistos()
            Me.BotoesVisible(True)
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
    ''' Returns True when the form must stay open. The prompt appears only when InfoAlt or RegNovo
    ''' is set; otherwise it returns False at once.
    ''' </summary>
    Private Function SavRegTest() As Boolean
        Dim x As Integer
        Dim Cancelou As Boolean
        Try

            If InfoAlt Or RegNovo Then
                x = MsgBox(LoadResGlobal.GetString(AppIdioma & "_SavRegTest"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
                ' Any answer other than Yes or No is
                ' treated as Cancel.
                If x = MsgBoxResult.Yes Then
                    ' Yes saves with SavInfo or SavInfoM depending on TabSelected, and the save's
                    ' failure result becomes the return value.
                    If TabSelected = 0 Then
                        Cancelou = SavInfo()
                    ElseIf TabSelected = 1 Then
                        Cancelou = SavInfoM()
                    End If
                    Disparou = False
                ElseIf x = MsgBoxResult.No Then
                    InfoAlt = False
                    Cancelou = False
                    RegNovo = False
                    Disparou = False
                    ' No discards the edits by showing the current row again, or starts a new
                    ' record when Dt_Main is empty.
                    If Dt_Main.Rows.Count > 0 Then
                        MostraRegistos()
                    Else
                        Call Me.bt_Novo_Click(Nothing, Nothing)
                    End If
                Else
                    ' Cancel keeps InfoAlt set, so the changes still count as pending.
                    InfoAlt = True
                    Cancelou = True
                    Disparou = False
                End If
            End If
        Catch ex As Exception
            ' After an exception Cancelou keeps its last value, False unless a save had already
            ' reported failure.
            ShowWaitCursor(False)
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return Cancelou
    End Function
#End Region
#Region "BotÔes"
    ''' <summary>
    ''' True hides the Cancel and Save buttons, and False shows them.
    ''' </summary>
    Private Sub BotoesVisible(ByRef ActivarNovo As Boolean)
        bt_Cancelar.Visible = Not ActivarNovo
        bt_Gravar.Visible = Not ActivarNovo
    End Sub
    ''' <summary>
    ''' In new mode only OK and Cancel are shown; otherwise the search, loan and separator buttons
    ''' return, and Save and Cancel show only while InfoAlt is set.
    ''' </summary>
    Private Sub HideBts(ByVal Novo As Boolean)
        bt_Cancel.Visible = Novo
        bt_OK.Visible = Novo
        bt_Emprestimo.Visible = Not Novo
        bt_Pesquisar.Visible = Not Novo
        bt_Sep2.Visible = Not Novo
        If Novo Then
            bt_Cancelar.Visible = False
            bt_Gravar.Visible = False
        Else
            bt_Cancelar.Visible = InfoAlt
            bt_Gravar.Visible = InfoAlt
        End If

    End Sub
#End Region


End Class
