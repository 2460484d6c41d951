' Lets the user set a SQL Server server and database name, test the connection, and start one of
' five sync operations that F_Sync carries out. A successful test opens the shared QuerieDB, saves
' both names into the local App_Config table through QuerieDBCE, and records the outcome in
' BDConnect. Each action handler first asks for confirmation. When QuerieDB is Nothing it connects
' silently by calling bt_Connect_Click with showMSG False, then shows F_Sync and runs its
' operation, closing this form when that returns True. pic_ConfigBD_Click hides pnl_Principal, and
' the Closing handler turns a close in that state into a return to the main panel.
Imports MobileTecaV2.M_FuncoesGerais
Imports System.Data.SqlClient
Imports System.Data.SqlServerCE
Imports System.Resources


Public Class F_Sincronizacao
   Inherits System.Windows.Forms.Form
   ''' <summary>
   ''' Resource set for this form's own texts. Each key is the language code in AppIdioma followed
   ''' by a suffix, such as AppIdioma &amp; "_Validar".
   ''' </summary>
   Public LoadResLocal As ResourceManager
   ''' <summary>
   ''' Outcome of the last bt_Connect_Click run. The action handlers read it right after calling
   ''' bt_Connect_Click themselves, to decide whether to go on.
   ''' </summary>
   Private BDConnect As Boolean
   ''' <summary>
   ''' When False, a successful connection test shows no message. bt_Connect_Click sets it back to
   ''' True once it has tried to connect, so a later manual test shows its message again.
   ''' </summary>
   Dim showMSG As Boolean = True

#Region " Windows Form Designer generated code "

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()
      ' Must come after InitializeComponent and before ConfigToolbar and the Load handler, since
      ' FormIdiomas and every message lookup read from this manager.
      LoadResLocal = New ResourceManager("MobileTecaV2.F_SincronizacaoRes", Me.GetType().Module.Assembly)
      ' Needs the toolbar buttons that InitializeComponent has created. The order in which it adds
      ' them fixes the indexes that ToolBar_ButtonClick switches on.
      ConfigToolbar()

      'Add any initialization after the InitializeComponent() call
   End Sub

#End Region

   ''' <summary>
   ''' Hiding the main panel is the only way into the configuration state. F_Sincronizacao_Closing
   ''' checks this visibility to turn a close into a return to the panel.
   ''' </summary>
   Private Sub pic_ConfigBD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      pnl_Principal.Visible = False
   End Sub


   ''' <summary>
   ''' Both names must be non-blank after trimming. On success the server connection is left open in
   ''' QuerieDB for the operation that follows. On any failure QuerieDB ends as Nothing, so the next
   ''' action handler retries the connection.
   ''' </summary>
   Private Sub bt_Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Connect.Click

      If txb_BaseDados.Text.Trim <> "" AndAlso txb_Servidor.Text.Trim <> "" Then
         Dim oSqlComm As SqlCeCommand
         Try
            ShowWaitCursor(True)
            ' Releases any connection from an earlier test before the shared variable is replaced.
            QuerieDB?.Close()
            ' The credentials come from EncDec. Only the server and catalog come from the text
            ' boxes, trimmed, so a server name read from the registry at load time is used as is.
            QuerieDB = New SqlClient.SqlConnection( _
            "data source=" & txb_Servidor.Text.Trim & "; " & _
            "user id= " & EncDec("ENCODED_DB_USER", -1) & "; password= " & EncDec("ENCODED_DB_PASSWORD", -1) & "; " & _
            "initial catalog=" & txb_BaseDados.Text.Trim & "; persist security info=True;packet size=4096; " & _
             "Connect Timeout = 30;")
            ' Opening here is the actual test. A failure jumps to the SqlException branch before
            ' anything is written to App_Config.
            QuerieDB.Open()
            ' showMSG is False when an action handler triggered this test, so the silent path
            ' shows only errors.
            If showMSG Then
               MsgBox(LoadResLocal.GetString(AppIdioma & "_LigacaoOk"), MsgBoxStyle.Information)
            End If
            ' The statement has no WHERE clause, so it rewrites every row of App_Config. The Load
            ' handler reads the names back from the first row it returns.
            oSqlComm = New SqlCeCommand("UPDATE App_Config SET AppCon_ServidorPC = ?, " & _
                    "AppCon_BDPC = ?", QuerieDBCE)
            oSqlComm.Parameters.Add(New SqlCeParameter("AppCon_ServidorPC", txb_Servidor.Text.Trim))
            oSqlComm.Parameters.Add(New SqlCeParameter("AppCon_BDPC", txb_BaseDados.Text.Trim))
            ' The local connection may already be open from elsewhere. It is opened only if
            ' closed, then closed again right after the update.
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            oSqlComm.ExecuteNonQuery()
            QuerieDBCE.Close()
            ' Set only after both the server connection and the local save have succeeded. Showing
            ' the panel also leaves the configuration state.
            BDConnect = True
            pnl_Principal.Visible = True

         Catch oSQLE As SqlException
            BDConnect = False
            ' The error number picks the message text. 17 maps to the _ErroServer text, 6 and 4060
            ' map to _ErroBD, and any other number shows the exception's own message after the
            ' number.
            Select Case oSQLE.Number
               Case 17
                  MsgBox(LoadResLocal.GetString(AppIdioma & "_ErroConn") & vbNewLine & vbNewLine & _
                           oSQLE.Number & " - " & _
                           LoadResLocal.GetString(AppIdioma & "_ErroServer"), MsgBoxStyle.Critical)
               Case 6, 4060
                  MsgBox(LoadResLocal.GetString(AppIdioma & "_ErroConn") & vbNewLine & vbNewLine & _
                           oSQLE.Number & " - " & _
                           LoadResLocal.GetString(AppIdioma & "_ErroBD"), MsgBoxStyle.Critical)
               Case Else
                  MsgBox(LoadResLocal.GetString(AppIdioma & "_ErroConn") & vbNewLine & vbNewLine & _
                           oSQLE.Number & " - " & _
                           oSQLE.Message, MsgBoxStyle.Critical)
            End Select

            ' Clearing the reference makes IsNothing(QuerieDB) true in the action handlers, which
            ' forces a new connection attempt next time.
            QuerieDB = Nothing
         Catch Exp As SqlServerCE.SqlCeException
            ' Reaching this branch means the server connection opened, but the local App_Config
            ' update failed. The open server connection is closed and dropped, so the test counts
            ' as failed.
            BDConnect = False
            MsgBox(Exp.NativeError & " - " & Exp.Message, MsgBoxStyle.Critical)
            QuerieDB.Close()
            QuerieDB = Nothing
         Catch
            BDConnect = False
            MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.Exclamation)
            QuerieDB?.Close()
            QuerieDB = Nothing
         Finally
            ShowWaitCursor(False)
            ' Runs on every attempt that got past validation, so a silent call from an action
            ' handler never makes a later manual test quiet. The validation failure in the Else
            ' branch exits before this point and leaves showMSG unchanged.
            showMSG = True
         End Try
      Else
         BDConnect = False
         MsgBox(LoadResLocal.GetString(AppIdioma & "_Validar"), MsgBoxStyle.Information)
         Exit Sub
      End If


   End Sub

   

   ''' <summary>
   ''' The check here compares the untrimmed texts with "", while bt_Connect_Click trims them. Both
   ''' boxes must hold something, and the user must confirm twice, with No as the default button
   ''' each time.
   ''' </summary>
   Private Sub pic_Enviar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Enviar.Click, lbl_InfoSend.Click
      Dim SYNCInfo As F_Sync

      If txb_BaseDados.Text = "" OrElse txb_Servidor.Text = "" Then
         MsgBox(LoadResLocal.GetString(AppIdioma & "_Validar"), MsgBoxStyle.Exclamation)
         pic_ConfigBD_Click(Nothing, Nothing)
         Exit Sub
      End If

      If (MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGEnviar"), vbNewLine), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No) Then
         Exit Sub
      End If

      If MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGEnviar2"), vbNewLine), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
         Try
            ' Connects only when no connection object exists. After an earlier action, QuerieDB
            ' was closed in Finally but not set to Nothing, so this step is skipped and F_Sync
            ' receives the closed connection object.
            If IsNothing(QuerieDB) Then
               showMSG = False
               bt_Connect_Click(Nothing, Nothing)
               ' Exit Sub inside Try still runs Finally, so both connections are closed even when
               ' the silent test failed.
               If BDConnect = False Then Exit Sub
            End If
            ShowWaitCursor(True)
            SYNCInfo = New F_Sync
            ' F_Sync is initialised and shown before the operation runs. Application.DoEvents lets
            ' it paint while the call below blocks the UI thread.
            SYNCInfo.Iniform()
            SYNCInfo.Show()
            ShowWaitCursor(False)
            Application.DoEvents()
            If SYNCInfo.Enviar = True Then Me.Close()

         Catch Exp As Exception
            ShowWaitCursor(False)
            MsgBox(Err.Number & "-" & Exp.Message, MsgBoxStyle.Critical)
         Finally
            ' Both shared connections are closed whatever happened, but the objects are kept, so
            ' they stay usable by other forms that reopen them.
            If Not IsNothing(QuerieDB) Then
               QuerieDB.Close()
            End If
            If Not IsNothing(QuerieDBCE) Then
               QuerieDBCE.Close()
            End If
         End Try

      End If
   End Sub


   ''' <summary>
   ''' Same sequence as pic_Enviar_Click: field check, two confirmations, connect only when QuerieDB
   ''' is Nothing, then F_Sync.ClearPC. This form closes only when ClearPC returns True.
   ''' </summary>
   Private Sub pic_LimparPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_ApagarPC.Click, lbl_InfoDelPC.Click
      Dim SYNCInfo As F_Sync

      If txb_BaseDados.Text = "" OrElse txb_Servidor.Text = "" Then
         MsgBox(LoadResLocal.GetString(AppIdioma & "_Validar"), MsgBoxStyle.Exclamation)
         pic_ConfigBD_Click(Nothing, Nothing)
         Exit Sub
      End If

      If (MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGApagarPC"), vbNewLine), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No) Then
         Exit Sub
      End If

      If MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGApagarPC2"), vbNewLine), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
         Try
            If IsNothing(QuerieDB) Then
               showMSG = False
               bt_Connect_Click(Nothing, Nothing)
               If BDConnect = False Then Exit Sub
            End If
            ShowWaitCursor(True)
            SYNCInfo = New F_Sync
            SYNCInfo.Iniform()
            SYNCInfo.Show()
            ShowWaitCursor(False)
            Application.DoEvents()
            If SYNCInfo.ClearPC = True Then Me.Close()

         Catch Exp As Exception
            ShowWaitCursor(False)
            MsgBox(Err.Number & "-" & Exp.Message, MsgBoxStyle.Critical)
         Finally
            If Not IsNothing(QuerieDB) Then
               QuerieDB.Close()
            End If
            If Not IsNothing(QuerieDBCE) Then
               QuerieDBCE.Close()
            End If
         End Try

      End If
   End Sub


   ''' <summary>
   ''' Uses a single confirmation instead of two, then runs F_Sync.Sync. The direction it follows is
   ''' SyncOrder, set from cmb_Sentido.
   ''' </summary>
   Private Sub pic_Sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Sync.Click, lbl_InfoSync.Click
      Dim SYNCInfo As F_Sync

      If txb_BaseDados.Text = "" OrElse txb_Servidor.Text = "" Then
         MsgBox(LoadResLocal.GetString(AppIdioma & "_Validar"), MsgBoxStyle.Exclamation)
         pic_ConfigBD_Click(Nothing, Nothing)
         Exit Sub
      End If

      If MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGSync"), vbNewLine), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
         Try
            If IsNothing(QuerieDB) Then
               showMSG = False
               bt_Connect_Click(Nothing, Nothing)
               If BDConnect = False Then Exit Sub
            End If
            ShowWaitCursor(True)
            SYNCInfo = New F_Sync
            SYNCInfo.Iniform()
            SYNCInfo.Show()
            ShowWaitCursor(False)
            Application.DoEvents()
            If SYNCInfo.Sync = True Then Me.Close()

         Catch Exp As Exception
            ShowWaitCursor(False)
            MsgBox(Err.Number & "-" & Exp.Message, MsgBoxStyle.Critical)
         Finally
            If Not IsNothing(QuerieDB) Then
               QuerieDB.Close()
            End If
            If Not IsNothing(QuerieDBCE) Then
               QuerieDBCE.Close()
            End If
         End Try

      End If
   End Sub

   ''' <summary>
   ''' Unlike the other actions, it neither checks the server fields nor connects to the server
   ''' before calling F_Sync.ClearPocket. Finally still closes both connections if they exist.
   ''' </summary>
   Private Sub pic_LimparPPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_ApagarPPC.Click, lbl_InfoDelPPC.Click
      Dim SYNCInfo As F_Sync

      If MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGApagarPPC"), vbNewLine), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
         Exit Sub
      End If

      If MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGApagarPPC2"), vbNewLine), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
         Try
            ShowWaitCursor(True)
            SYNCInfo = New F_Sync
            SYNCInfo.Iniform()
            SYNCInfo.Show()
            ShowWaitCursor(False)
            Application.DoEvents()
            If SYNCInfo.ClearPocket = True Then Me.Close()

         Catch Exp As Exception
            ShowWaitCursor(False)
            MsgBox(Err.Number & "-" & Exp.Message, MsgBoxStyle.Critical)
         Finally
            If Not IsNothing(QuerieDB) Then
               QuerieDB.Close()
            End If
            If Not IsNothing(QuerieDBCE) Then
               QuerieDBCE.Close()
            End If
         End Try

      End If
   End Sub

   ''' <summary>
   ''' Same sequence as pic_Enviar_Click, ending in F_Sync.Receber. A True result closes this form.
   ''' </summary>
   Private Sub pic_Receber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Receber.Click, lbl_InfoReceive.Click
      Dim SYNCInfo As F_Sync

      If txb_BaseDados.Text = "" OrElse txb_Servidor.Text = "" Then
         MsgBox(LoadResLocal.GetString(AppIdioma & "_Validar"), MsgBoxStyle.Exclamation)
         pic_ConfigBD_Click(Nothing, Nothing)
         Exit Sub
      End If

      If (MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGReceber"), vbNewLine), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No) Then
         Exit Sub
      End If

      If MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MSGReceber2"), vbNewLine), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
         Try
            If IsNothing(QuerieDB) Then
               showMSG = False
               bt_Connect_Click(Nothing, Nothing)
               If BDConnect = False Then Exit Sub
            End If
            ShowWaitCursor(True)
            SYNCInfo = New F_Sync
            SYNCInfo.Iniform()
            SYNCInfo.Show()
            ShowWaitCursor(False)
            Application.DoEvents()
            If SYNCInfo.Receber = True Then Me.Close()

         Catch Exp As Exception
            ShowWaitCursor(False)
            MsgBox(Err.Number & "-" & Exp.Message, MsgBoxStyle.Critical)
         Finally
            If Not IsNothing(QuerieDB) Then
               QuerieDB.Close()
            End If
            If Not IsNothing(QuerieDBCE) Then
               QuerieDBCE.Close()
            End If
         End Try

      End If
   End Sub
   ''' <summary>
   ''' The two pictures are shortcuts for the combo box. Changing the index raises
   ''' cmb_Sentido_SelectedIndexChanged, which updates SyncOrder.
   ''' </summary>
   Private Sub pic_PC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_PC.Click
      cmb_Sentido.SelectedIndex = 0
   End Sub
   Private Sub pic_PPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_PPC.Click
      cmb_Sentido.SelectedIndex = 1
   End Sub
   Private Sub cmb_Sentido_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Sentido.SelectedIndexChanged
      ' SelectedIndex is -1 when nothing is selected, so the guard keeps SyncOrder at its last
      ' valid value. Otherwise SyncOrder stores the index as 0 or 1.
      If cmb_Sentido.SelectedIndex > -1 Then SyncOrder = CShort(cmb_Sentido.SelectedIndex)
   End Sub

   ''' <summary>
   ''' Shared by both text boxes. It enables InPanel while either one has focus, and any exception
   ''' is ignored.
   ''' </summary>
   Private Sub txb_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txb_BaseDados.GotFocus, txb_Servidor.GotFocus
      Try
         InPanel.Enabled = True
      Catch 'ignora se o código já assegurava que o teclado predicativo, iria aparecer
      End Try

   End Sub

   ''' <summary>
   ''' Mirror of txb_GotFocus. It disables InPanel when either text box loses focus, and any
   ''' exception is ignored.
   ''' </summary>
   Private Sub txb_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txb_BaseDados.LostFocus, txb_Servidor.LostFocus
      Try
         InPanel.Enabled = False
      Catch 'ignora se o código já assegurava que o teclado predicativo, desaparece
      End Try
   End Sub

   ''' <summary>
   ''' Order matters here. Selecting index 0 first sets SyncOrder to 0. The stored App_Config names
   ''' are loaded next, then the registry value, when found, replaces the server name.
   ''' </summary>
   Private Sub F_Sincronizacao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Dim TempReader As SqlCeDataReader
      Dim oSqlCommand As SqlCeCommand
      Dim Retorno As Integer
      Dim LocalRegKey As OpenNETCF.WinAPI.Registry.RegKey
      Dim LocalRegKey1 As OpenNETCF.WinAPI.Registry.RegKey
      Dim LocalRegKey2 As OpenNETCF.WinAPI.Registry.RegKey
      Dim LocalRegKey3 As OpenNETCF.WinAPI.Registry.RegKey
      Dim Retorno1 As Integer
      Dim ValDados As String
      cmb_Sentido.SelectedIndex = 0

      FormIdiomas()

      oSqlCommand = New SqlCeCommand("SELECT AppCon_ServidorPC, AppCon_BDPC FROM App_Config", QuerieDBCE)
      If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
      TempReader = oSqlCommand.ExecuteReader
      ' Only the first row returned is read, matching the UPDATE in bt_Connect_Click, which writes
      ' the same values to every row.
      TempReader.Read()
      txb_Servidor.Text = TempReader.Item("AppCon_ServidorPC").ToString.Trim
      txb_BaseDados.Text = TempReader.Item("AppCon_BDPC").ToString.Trim
      TempReader.Close()
      QuerieDBCE.Close()


      Try
         LocalRegKey = New OpenNETCF.WinAPI.Registry.RegKey
         LocalRegKey1 = New OpenNETCF.WinAPI.Registry.RegKey
         LocalRegKey2 = New OpenNETCF.WinAPI.Registry.RegKey
         LocalRegKey3 = New OpenNETCF.WinAPI.Registry.RegKey

         'arecuperar o nome do PC para onde ligou o PPC
         Retorno = RegKeySoftware.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software")

         ' Only the result of the last Open, the P1 key, is checked. The intermediate keys are
         ' opened, and their return codes are overwritten without being tested.
         Retorno = LocalRegKey.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Microsoft")
         Retorno = LocalRegKey1.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows CE Services")
         Retorno = LocalRegKey2.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows CE Services\Partners")
         Retorno1 = LocalRegKey3.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows CE Services\Partners\P1")
         ' Zero from Open means the key was found. In that case PName, read with a limit of 255,
         ' overrides the server name loaded from App_Config, and a failed read keeps the stored
         ' name.
         If Retorno1 = 0 Then
            Try
               LocalRegKey3.QueryValue(ValDados, "PName", 255)
               txb_Servidor.Text = ValDados
            Catch Exp As Exception
            End Try

         End If
      Catch Excep As Exception
         MsgBox(Excep.Message)
      End Try

   End Sub
   Private Sub F_Sincronizacao_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
      ' While the configuration state is active, a close request is cancelled and the main panel
      ' is shown again. A close from the main panel closes both shared connections.
      If pnl_Principal.Visible = False Then
         e.Cancel = True
         pnl_Principal.Visible = True
         Me.Refresh()
         Me.Show()
      Else
         If Not IsNothing(QuerieDBCE) Then
            QuerieDBCE.Close()
         End If
         If Not IsNothing(QuerieDB) Then
            QuerieDB.Close()
         End If
      End If
   End Sub

   Private Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
      ' Indexes follow the order used in ConfigToolbar: 0 is the configuration button, 1 is the
      ' separator with no action, and 2 is help.
      Select Case ToolBar.Buttons.IndexOf(e.Button)
         Case 0
            pic_ConfigBD_Click(Nothing, Nothing)
         Case 1

         Case 2
            Try
               ' The help page name depends on the current language, for example Utils_ followed
               ' by AppIdioma and .htm in the application folder.
               OpenNETCF.WinAPI.Core.ShellExecute(GetAppPath & "Utils_" & AppIdioma & ".htm", "")
            Catch Exc As Exception
               MsgBox(Exc.Message)
            End Try
      End Select
   End Sub

   ''' <summary>
   ''' Public, so it can be called again to relabel the form after AppIdioma changes. The title
   ''' comes from the global resource set, and all other texts come from LoadResLocal.
   ''' </summary>
   Public Sub FormIdiomas()
      Me.Text = LoadResGlobal.GetString(AppIdioma & "_Sincronizacao")
      lbl_BD.Text = LoadResLocal.GetString(AppIdioma & "_BaseDados") & ":"
      lbl_Info.Text = SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_Info"), "MobileTeca")
      lbl_InfoBD.Text = LoadResLocal.GetString(AppIdioma & "_InfoBD")
      lbl_SentidoSync.Text = LoadResLocal.GetString(AppIdioma & "_SentidoSinc")
      lbl_Servidor.Text = LoadResLocal.GetString(AppIdioma & "_Servidor") & ":"
      lbl_InfoReceive.Text = LoadResLocal.GetString(AppIdioma & "_InfoReceive")
      lbl_InfoSend.Text = LoadResLocal.GetString(AppIdioma & "_InfoSend")
      lbl_InfoSync.Text = LoadResLocal.GetString(AppIdioma & "_InfoSync")
      lbl_InfoDelPC.Text = LoadResLocal.GetString(AppIdioma & "_InfoDelPC")
      lbl_InfoDelPPC.Text = LoadResLocal.GetString(AppIdioma & "_InfoDelPPC")
      lbl_MobilePC.Text = SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_MobilePC"), "MobileTeca")
      bt_Connect.Text = LoadResLocal.GetString(AppIdioma & "_Testar")
   End Sub

   ''' <summary>
   ''' Button order fixes the indexes handled in ToolBar_ButtonClick. Image indexes 0 and 1 refer to
   ''' ImageList1, which is attached here, and the separator gets no image.
   ''' </summary>
   Private Sub ConfigToolbar()
      ToolBar.Buttons.Add(bt_Config)
      ToolBar.Buttons.Add(bt_Sep)
      ToolBar.Buttons.Add(bt_Ajuda)
      ToolBar.ImageList = ImageList1
      BarraCE(Me, ToolBar)
      bt_Config.ImageIndex = 0
      bt_Sep.Style = ToolBarButtonStyle.Separator
      bt_Ajuda.ImageIndex = 1
   End Sub


End Class
