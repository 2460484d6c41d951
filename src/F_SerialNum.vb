Imports System.IO

''' <summary>
''' Form that collects a product code in three text boxes and, in activation mode, an activation
''' code in two more, then checks them. Callers read fResult after the form closes. The mode comes
''' from Iniform, which has to run before the form loads; without it, the form first asks the user
''' to pick a language.
''' </summary>
Public Class F_SerialNum
    ''' <summary>
    ''' Set True only when the codes pass validation or online activation succeeds. Cancel sets it
    ''' False, and if the form closes any other way it keeps its Boolean default of False.
    ''' </summary>
    Public fResult As Boolean
    ''' <summary>
    ''' Only Iniform sets this. When it is False, Load shows the language panel and hides every
    ''' activation and device-ID control.
    ''' </summary>
    Dim emAtivacao As Boolean
    Private Server As MobileTecaV2.ws_Activacao.GerarCodigos
    ''' <summary>
    ''' Created only during Load in activation mode. pic_OnLine_Click depends on it existing, and
    ''' pic_OnLine is visible only in that mode.
    ''' </summary>
    Private m_Progress As PocketVision.ProgressControl

    Private Sub SerialNum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        Me.Text = "MobileTeca v2.1"
        Me.pnl_Codigo.Visible = emAtivacao
        Me.pnl_Idioma.Visible = Not emAtivacao
        Me.pic_OnLine.Visible = emAtivacao

        If (Me.emAtivacao) Then
            m_Progress = New PocketVision.ProgressControl()
            m_Progress.Top = 94
            Me.Controls.Add(m_Progress)

            Dim str_ID() As String
            ' gProdID is expected to hold three dash-separated parts; Split fills the three boxes
            ' in order, so "AB12-CD345-EF678" gives "AB12", "CD345" and "EF678". A blank id clears
            ' the boxes instead.
            If (gProdID.Trim() <> "") Then
                str_ID = gProdID.Split("-"c)
                Me.txb_Cod1.Text = str_ID(0)
                Me.txb_Cod2.Text = str_ID(1)
                Me.txb_Cod3.Text = str_ID(2)
            Else
                Me.txb_Cod1.Text = ""
                Me.txb_Cod2.Text = ""
                Me.txb_Cod3.Text = ""
            End If

            ' The device ID from CalcularID is split at its dash, and its first two parts fill the
            ' two read-only PDA boxes.
            str_ID = M_FuncoesGerais.CalcularID().Split("-"c)
            Me.txb_PDA1.Text = str_ID(0)
            Me.txb_PDA2.Text = str_ID(1)

            ' If a resource lookup fails, the exception is swallowed and the labels keep their
            ' designer text.
            Try
                Me.label_Produto.Text = LoadResGlobal.GetString(AppIdioma & "_ProdID") & ":"
                Me.label_PDA.Text = LoadResGlobal.GetString(AppIdioma & "_PPCID") & ":"
            Catch ex As Exception

            End Try

        Else
            ' Outside activation mode only the product code is needed, so the activation and
            ' device-ID fields are hidden.
            Me.txb_Active1.Visible = False
            Me.txb_Active2.Visible = False
            Me.lbl_Active.Visible = False
            Me.label_Act.Visible = False
            Me.label_PDA.Visible = False
            Me.lbl_Sep.Visible = False
            Me.txb_PDA2.Visible = False
            Me.txb_PDA1.Visible = False
        End If
    End Sub

    Private Sub txb_Active1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Active1.KeyPress
        ' Limits the box to six characters. Once six are present, any further key except backspace
        ' (Asc 8) is swallowed and focus moves to txb_Active2. If text is selected, the key is let
        ' through so it replaces the selection. For example, typing "X" after "ABC123" drops the
        ' "X" and moves focus.
        If ((Me.txb_Active1.Text.Length >= 6) And (Asc(e.KeyChar) <> 8) And (Me.txb_Active1.SelectionLength = 0)) Then
            e.Handled = True
            Me.txb_Active2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Reassigning Text resets the caret, so the selection is saved first and restored after
    ''' upper-casing. The six-character jump here also catches text that arrived without a keypress,
    ''' such as a paste.
    ''' </summary>
    Private Sub txb_Active1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txb_Active1.KeyUp
        Dim startPos As Integer = Me.txb_Active1.SelectionStart
        Dim length As Integer = Me.txb_Active1.SelectionLength

        If (Me.txb_Active1.Text.Length >= 6) Then Me.txb_Active2.Focus()
        Me.txb_Active1.Text = Me.txb_Active1.Text.ToUpper()
        Me.txb_Active1.SelectionStart = startPos
        Me.txb_Active1.SelectionLength = length
    End Sub

    Private Sub txb_Cod1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Cod1.KeyPress
        ' Same rule as txb_Active1, with a limit of 4 that moves focus to txb_Cod2.
        If ((Me.txb_Cod1.Text.Length >= 4) And (Asc(e.KeyChar) <> 8) And (Me.txb_Cod1.SelectionLength = 0)) Then
            e.Handled = True
            Me.txb_Cod2.Focus()
        End If
    End Sub

    Private Sub txb2_Max5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Cod2.KeyPress
        ' Limit of 5, moving focus to txb_Cod3.
        If ((Me.txb_Cod2.Text.Length >= 5) And (Asc(e.KeyChar) <> 8) And (Me.txb_Cod2.SelectionLength = 0)) Then
            e.Handled = True
            Me.txb_Cod3.Focus()
        End If
    End Sub

    Private Sub txb3_Max4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Cod3.KeyPress
        ' The last part is capped at 5 characters. There is no next box, so the extra key is
        ' simply dropped.
        If ((Me.txb_Cod3.Text.Length >= 5) And (Asc(e.KeyChar) <> 8) And (Me.txb_Cod3.SelectionLength = 0)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txb_Cod1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txb_Cod1.KeyUp
        ' Same upper-case and caret-restore sequence as txb_Active1_KeyUp, applied through sender,
        ' with the jump at 4 characters.
        Dim txb1 As TextBox = DirectCast(sender, TextBox)
        Dim startPos As Integer = txb1.SelectionStart
        Dim length As Integer = txb1.SelectionLength

        If (txb1.Text.Length >= 4) Then Me.txb_Cod2.Focus()
        txb1.Text = txb1.Text.ToUpper()
        txb1.SelectionStart = startPos
        txb1.SelectionLength = length
    End Sub

    Private Sub txb_Cod3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txb_Cod3.KeyUp
        Dim txb1 As TextBox = DirectCast(sender, TextBox)
        Dim startPos As Integer = txb1.SelectionStart
        Dim length As Integer = txb1.SelectionLength

        If (txb1.Text.Length >= 5) Then
        End If
        ' The last box only upper-cases its text; focus never moves from here.
        txb1.Text = txb1.Text.ToUpper()
        txb1.SelectionStart = startPos
        txb1.SelectionLength = length
    End Sub

    Private Sub txb_Cod2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txb_Cod2.KeyUp
        Dim txb1 As TextBox = DirectCast(sender, TextBox)
        Dim startPos As Integer = txb1.SelectionStart
        Dim length As Integer = txb1.SelectionLength

        ' Jumps to txb_Cod3 once 5 characters are present.
        If (txb1.Text.Length >= 5) Then Me.txb_Cod3.Focus()
        txb1.Text = txb1.Text.ToUpper()
        txb1.SelectionStart = startPos
        txb1.SelectionLength = length
    End Sub

    Private Sub txbs_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Active2.GotFocus, txb_Active1.GotFocus, txb_Cod1.GotFocus, txb_Cod2.GotFocus, txb_Cod3.GotFocus
        ' Selecting everything on focus means the next keystroke replaces the whole box. The
        ' KeyPress limits allow this because SelectionLength is then nonzero.
        DirectCast(sender, TextBox).SelectAll()

        ' Re-enables the input panel, which online activation disables. This is what makes the
        ' form usable again after a failed activation.
        Me.InPanel.Enabled = True
    End Sub

    Private Sub txbs_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txb_Active2.KeyDown, txb_Active1.KeyDown, txb_Cod3.KeyDown, txb_Cod2.KeyDown, txb_Cod1.KeyDown
        ' Enter in any code box acts like the OK button. Nothing is passed because pic_Ok_Click
        ' never reads sender or e.
        If (e.KeyData = Keys.Enter) Then pic_Ok_Click(Nothing, Nothing)
    End Sub

    'Precionar OK para Codigo de Ativacao
    Private Sub pic_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Ok.Click
        Dim msgErro, msgMain As String

        ' In activation mode both codes must validate, each joined with dashes. The product code
        ' is checked first, so its error shows even when both codes are wrong.
        If (Me.emAtivacao) Then
            If (M_FuncoesGerais.ValidarSerialNumber(Me.txb_Cod1.Text & "-" & Me.txb_Cod2.Text & "-" & Me.txb_Cod3.Text, True)) Then
                If (M_FuncoesGerais.ValidarActiveNumber(Me.txb_Active1.Text & "-" & Me.txb_Active2.Text)) Then
                    Me.fResult = True
                    ' Disabling the panel and calling DoEvents lets the screen repaint before the
                    ' form closes.
                    Me.InPanel.Enabled = False
                    Application.DoEvents()
                    Me.Close()
                Else
                    MsgBox(LoadResGlobal.GetString(AppIdioma & "_CodInvalido"), MsgBoxStyle.Exclamation)
                    Me.txb_Active1.Focus()
                End If 'ativar
            Else
                ' The error text is chosen from the global AppIdioma. In the non-activation branch
                ' it is chosen from the radio buttons instead.
                If (AppIdioma = "pt") Then
                    msgErro = "Código de Identificação do Produto Inválido!"
                ElseIf (AppIdioma = "en") Then
                    msgErro = "Invalid Product Identification Code!"
                End If
                MsgBox(msgErro, MsgBoxStyle.Exclamation)
                Me.txb_Cod1.Focus()
            End If
        Else
            If (M_FuncoesGerais.ValidarSerialNumber(Me.txb_Cod1.Text & "-" & Me.txb_Cod2.Text & "-" & Me.txb_Cod3.Text, True)) Then
                Me.fResult = True
                Me.InPanel.Enabled = False
                Application.DoEvents()
                Me.Close()
            Else
                If (Me.rb_PT.Checked = True) Then
                    msgMain = "Código de Identificação do Produto Inválido!"
                ElseIf (Me.rb_EN.Checked = True) Then
                    msgMain = "Invalid Product Identification Code!"
                End If
                MsgBox(msgMain, MsgBoxStyle.Exclamation)
                Me.txb_Cod1.Focus()
            End If
        End If
    End Sub

    Private Sub pic_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Cancelar.Click
        ' Cancel always reports failure to the caller.
        Me.fResult = False
        Me.InPanel.Enabled = False
        Me.Close()
    End Sub

    Private Sub pic_OKIdioma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_OKIdioma.Click
        ' Confirms the language choice: sets the global AppIdioma from the radio buttons, swaps to
        ' the code panel, and loads the matching cancel-button image.
        Me.pnl_Idioma.Visible = False
        Me.pnl_Codigo.Visible = True

        If (Me.rb_PT.Checked = True) Then
            AppIdioma = "pt"
            Me.label_Produto.Text = "Introduza o Código de Identificação do Produto"

        ElseIf (Me.rb_EN.Checked = True) Then
            AppIdioma = "en"
            Me.label_Produto.Text = "Please enter the Product Identification Code"
        End If

        LoadImagem(Me.pic_Cancelar, "bt_cancel_" & AppIdioma & ".jpg", True, "")
        Me.txb_Cod1.Focus()
        Me.InPanel.Enabled = True

    End Sub

    Private Sub pic_OnLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_OnLine.Click
        Dim ServerRes As String
        Dim relFile As FileStream
        Dim relWriter As StreamWriter
        Dim fileInfo As FileInfo

        ' Online activation validates the typed product code locally first. If it fails, the
        ' request is never sent.
        If (M_FuncoesGerais.ValidarSerialNumber(Me.txb_Cod1.Text & "-" & Me.txb_Cod2.Text & "-" & Me.txb_Cod3.Text, True)) Then
            ' Four ticks cover the connect step and the two activating steps that follow.
            Me.m_Progress.Ticks = 4
            Me.m_Progress.Show()
            Me.InPanel.Enabled = False
            Me.m_Progress.NextPosition(LoadResGlobal.GetString(AppIdioma & "_Connect"))

            Try
                Me.Server = New MobileTecaV2.ws_Activacao.GerarCodigos
                ' The 5000 ms timeout surfaces as a WebException with Timeout status, which is
                ' handled below.
                Me.Server.Timeout = 5000

                ' Sends the device ID, gProdID and two fixed arguments to the service. The reply
                ' string decides what happens next.
                ServerRes = Me.Server.ActivacaoPPC(M_FuncoesGerais.CalcularID().ToString, gProdID, "2839", CShort("3"))
                Me.m_Progress.NextPosition(LoadResGlobal.GetString(AppIdioma & "_Activating"))

                ' A reply starting with "-" is an error message, shown without the dash; for
                ' example "-Used" shows "Used". Exit Sub still runs the Finally block.
                If (ServerRes.Substring(0, 1) = "-") Then  'Msg Error
                    MsgBox(ServerRes.Substring(1, ServerRes.Length - 1), MsgBoxStyle.Information)
                    Exit Sub
                Else
                    'Verificação - OK
                    If (File.Exists("\Windows\ce_ap" & "MT".ToLower & ".dll")) Then
                        File.Delete("\Windows\ce_ap" & "MT".ToLower & ".dll")
                        relFile = New FileStream("\Windows\ce_ap" & "MT".ToLower & ".dll", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write)
                        relWriter = New StreamWriter(relFile, System.Text.Encoding.Default)
                        relWriter.WriteLine(EncDec(gProdID, -1))
                        relWriter.WriteLine(EncDec(ServerRes, -1))

                        relWriter.Close()
                        relFile.Close()
                        fileInfo = New FileInfo("\Windows\ce_ap" & "MT".ToLower & ".dll")
                        fileInfo.Attributes = FileAttributes.Hidden Or FileAttributes.System

                        ' The reply is kept in gActiveID and stored encoded in the registry under
                        ' ActiveID, and Block is reset to False. Registry errors are ignored, so
                        ' activation still completes.
                        gActiveID = ServerRes
                        Try
                            M_FuncoesGerais.RegKeySoftwareQuerie.SetKeyValue("MT v2.1", EncDec(gActiveID, -1), "ActiveID")
                        Catch ex As Exception
                        End Try
                        'new activation !
                        Try
                            M_FuncoesGerais.RegKeySoftwareQuerie.SetKeyValue("MT v2.1", CStr(False), "Block")
                        Catch ex As Exception
                        End Try
                    End If
                    Me.m_Progress.NextPosition(LoadResGlobal.GetString(AppIdioma & "_Activating"))

                    ' The success path closes the progress bar, confirms activation, sets fResult
                    ' and closes the form.
                    Me.m_Progress.Close()
                    MsgBox(LoadResGlobal.GetString(AppIdioma & "_ActivOK"), MsgBoxStyle.Information)
                    Me.fResult = True
                    Me.InPanel.Enabled = False
                    Application.DoEvents()
                    Me.Close()
                End If

            Catch wex As System.Net.WebException
                Dim strException As String
                ' Common connection statuses are mapped to Portuguese messages; any other status
                ' uses the exception's own text.
                Select Case wex.Status
                    Case Net.WebExceptionStatus.ConnectFailure
                        strException = "Não foi possível estabelecer ligação ao Servidor ..."
                    Case Net.WebExceptionStatus.ReceiveFailure
                        strException = "Ocorreu um erro ao receber a Informação ..."
                    Case Net.WebExceptionStatus.SendFailure
                        strException = "Ocorreu um erro no envio da Informação ..."
                    Case Net.WebExceptionStatus.Timeout
                        strException = "Expirou o tempo de ligação ao servidor ..."
                    Case Else
                        strException = wex.Message
                End Select
                MsgBox(Err.Number & " - " & strException & vbCrLf & vbCrLf & "WebException", MsgBoxStyle.Critical)
            Catch ex As Exception
                MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
            Finally
                ' Runs after success, error replies and exceptions alike. InPanel stays disabled
                ' here after a failure until a text box gets focus again through txbs_GotFocus.
                Me.Server.Abort()
                Me.m_Progress.Close()
                Server = Nothing
                ShowWaitCursor(False)
            End Try

        Else
            Dim strError As String
            If (AppIdioma = "pt") Then
                strError = "Código de Identificação do Produto Inválido!"
            ElseIf (AppIdioma = "en") Then
                strError = "Invalid Product Identification Code!"
            End If
            MsgBox(strError, MsgBoxStyle.Exclamation)
            Me.txb_Cod1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Switches the form to activation mode; Load reads emAtivacao, so this must run before the
    ''' form is shown. It sets the activation label and cancel image for the current language,
    ''' defaulting AppIdioma to "pt" when it is empty.
    ''' </summary>
    Public Function Iniform() As Boolean
        Me.emAtivacao = True
        If (AppIdioma <> "") Then
            Me.label_Act.Text = LoadResGlobal.GetString(AppIdioma & "_CodActivacao")
            LoadImagem(Me.pic_Cancelar, "bt_cancel_" & AppIdioma & ".jpg", True, "")
        Else
            AppIdioma = "pt"
            Me.label_Act.Text = "Introduza o Código de Activação do Produto"
            LoadImagem(Me.pic_Cancelar, "bt_cancel_pt.jpg", True, "")
        End If
    End Function

End Class
