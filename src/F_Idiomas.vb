''' <summary>
''' A settings form where clicking a flag picture changes the application language and a combo box
''' changes the currency symbol, each saved to App_Config after a Yes/No prompt. Only pic_PT and
''' pic_UK go on to change the language; the other flags show a notice and stop. A saved language
''' updates the shared AppIdioma, retitles the form, sets ChangeForm and closes it. The Load handler
''' leaves Me.Text empty while it selects the saved currency, which the combo handler reads as a
''' signal to do nothing. Both save paths open the shared QuerieDBCE connection if closed and close
''' it in Finally.
''' </summary>
Public Class F_Idiomas
    ''' <summary>
    ''' Stays False unless a language was written, since it is set just before Close.
    ''' </summary>
    Friend ChangeForm As Boolean = False


    Private Sub pics_Idiomas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic_GR.MouseDown, pic_IT.MouseDown, pic_UK.MouseDown, pic_FR.MouseDown, pic_PT.MouseDown, pic_ES.MouseDown
        If sender IsNot pic_PT And sender IsNot pic_UK Then
            ' funcionalidade para futuras expansões
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_IdiomaInd"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' pergunta antes de trocar o idioma
        If MsgBox(LoadResGlobal.GetString(AppIdioma & "_MudarIdioma"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
            Exit Sub
        End If


        ShowWaitCursor(True)

        ' guarda o novo idioma
        If sender Is pic_PT Then
            AppIdioma = "pt"
        ElseIf sender Is pic_UK Then
            AppIdioma = "en"
        ElseIf sender Is pic_GR Then
            AppIdioma = "de"
        ElseIf sender Is pic_ES Then
            AppIdioma = "es"
        ElseIf sender Is pic_IT Then
            AppIdioma = "it"
        ElseIf sender Is pic_FR Then
            AppIdioma = "fr"
        End If

        Try
            ' grava o novo idioma
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            Dim SSCcmd As New SqlServerCe.SqlCeCommand("UPDATE App_Config SET AppCon_Idioma= '" & AppIdioma & "'", QuerieDBCE)
            SSCcmd.ExecuteNonQuery()

            ' actualiza o label do idioma
            Me.Text = LoadResGlobal.GetString(AppIdioma & "_Idioma")
            lbl_Form.Text = Me.Text

            ' para redesenhar o form
            ChangeForm = True
            Me.Close()

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError & " - " & ex.Message & ControlChars.Lf & ControlChars.Lf & ex.Source, MsgBoxStyle.Critical)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try
    End Sub

    Private Sub F_Idiomas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BarraCE(Me)
        lbl_Moeda.Text = LoadResGlobal.GetString(AppIdioma & "_Moeda") & ":"
        lbl_Form.Text = LoadResGlobal.GetString(AppIdioma & "_Idioma")

        cmb_Moeda.Items.Add("€")
        cmb_Moeda.Items.Add("£")
        cmb_Moeda.Items.Add("$")
        ' With the title empty, selecting the saved SymbMoeda fires SelectedValueChanged, but that
        ' handler returns at once without prompting or writing.
        Me.Text = ""
        cmb_Moeda.SelectedItem = SymbMoeda
        Me.Text = lbl_Form.Text
    End Sub

    Private Sub cmb_Moeda_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Moeda.SelectedValueChanged
        If Me.Text = "" Then Exit Sub
        ' pergunta antes de trocar a moeda
        If MsgBox(LoadResGlobal.GetString(AppIdioma & "_MudarMoeda"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ShowWaitCursor(True)

        ' Set before the write, so SymbMoeda keeps the new symbol even when the UPDATE throws.
        SymbMoeda = CStr(cmb_Moeda.SelectedItem)

        Try
            ' grava a nova moeda
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            ' The UPDATE has no WHERE clause, so every row of App_Config gets the symbol.
            Dim SSCcmd As New SqlServerCe.SqlCeCommand(CStr("UPDATE App_Config SET AppCon_Moeda= '" & cmb_Moeda.SelectedItem & "'"), QuerieDBCE)
            SSCcmd.ExecuteNonQuery()

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.NativeError & " - " & ex.Message & ControlChars.Lf & ControlChars.Lf & ex.Source, MsgBoxStyle.Critical)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)

        End Try
    End Sub
End Class
