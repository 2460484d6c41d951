' Runs the main window of a SQL Server CE application for the .NET Compact Framework: start-up,
' the main menu, and a two-stage exit. Form_Load first checks for a second running copy, the
' registry, the serial file and the trial period. It then shows a Publicidade image for pub_Tempo
' milliseconds, after which tmrInicio_Tick attaches the menu and offers the overdue loans. Most
' menu handlers show a pub_local 5 image before reusing the shared fListar. Form_Closing cancels
' every close until mnu_Sair_Click has set FechaForm, and the shared QuerieDBCE connection is
' opened when closed and closed again after each use.
Imports System.Data.SqlServerCe
Imports QuerieNETCF
Partial Public Class F_MenuPrincipal

    ''' <summary>
    ''' Gate read by Form_Closing: while False, a close is cancelled and turned into the exit
    ''' sequence. Only mnu_Sair_Click sets it True, so the second Close from tmr_Final_Tick or
    ''' pic_Fundo_Click is the one that goes through.
    ''' </summary>
    Private FechaForm As Boolean = False
    Private JaMostrou As Boolean = False
    'fListar holds only the overdue loans offered at start-up, so the loans menu loads them all
    Private SoAtrasados As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Funcoes"
    ''' <summary>
    ''' Entry point: Application.Run keeps the message loop going until this form really closes,
    ''' which needs FechaForm to be True first.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New F_MenuPrincipal)
    End Sub

    ''' <summary>
    ''' Start-up order matters: instance check, registry defaults, serial file, global setup in
    ''' M_Principal.Main, trial check, then the splash image and tmrInicio. Each early Me.Close here
    ''' happens while FechaForm is False, so Form_Closing cancels it and runs the exit sequence.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        JaMostrou = False
        ShowWaitCursor(True)
        Me.Hide()
        ' The title is blanked while IsRunning looks for another copy of the program (a process
        ' running its file); it is put back only when IsRunning returns False.
        Me.Text = "MobileTeca v2.1"
        Dim TextoA As String = Me.Text
        Me.Text = ""
        If IsRunning(TextoA) Then
            ShowWaitCursor(False)
            Me.Close()
            Exit Sub
        Else : Me.Text = TextoA
        End If

        ' Preven default values
        If Not RegistryKeys() Then
            ' If RegistryKeys fails, start-up stops before the serial file or database is touched.
            ShowWaitCursor(False)
            Me.Close()
            Exit Sub
        End If

        ' 00 - Validar os SerialNumbers
        ' --------------------------------------
        If Not SerialNumValidate() Then
            ' SerialNumValidate returns False only when reading or handling the serial file throws
            ' an exception.
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If
        ' ---------------------------------------
        ShowWaitCursor(True)

        ' Variaveis
        '----------------------------------------------------
        If M_Principal.Main() Then
            '----------------------------------------------------

            ' 2 - Registrar Serial Number
            '-------------------------
            If gActiveID.Equals("-") Then
                ' Runs only when gActiveID is "-", the value SerialNumValidate treats as having no
                ' activation number to check.
                Dim res As Boolean
                'Se foi adiada a registo ver se terminou
                Try
                    ' If reading "Block" throws, the error is shown and res stays False, so the
                    ' elapsed-days test below still runs.
                    res = CBool(False)
                    Try
                        RegKeySoftwareQuerieApp.QueryValue(res, "Block", 255)
                    Catch ex As Exception
                        MsgBox(CStr(Err.Number) & " - " & ex.Message, MsgBoxStyle.Critical)
                    End Try
                    ' Not yet blocked: the start date is checked first. Already blocked: the code
                    ' goes straight to the registration prompt at the MsgBox.
                    If Not res Then
                        Dim dd As String
                        Dim mm As String
                        Dim aa As String
                        Dim sValor As String
                        Dim d As Date
                        'Ja passou mais de 30 dias ?
                        Try
                            RegKeySoftwareQuerieApp.QueryValue(sValor, "dd", 255)
                            dd = sValor
                            RegKeySoftwareQuerieApp.QueryValue(sValor, "MM", 255)
                            mm = sValor
                            RegKeySoftwareQuerieApp.QueryValue(sValor, "yyyy", 255)
                            aa = sValor
                            d = ConvData(dd, mm, aa)
                        Catch ex As Exception
                            RegKeySoftwareQuerieApp.QueryValue(sValor, "DataM", 255)
                            d = CDate(sValor)
                        End Try
                        ' A start date of today or later jumps to SairTry. Otherwise DateDiff
                        ' counts whole days: a start 30 days back gives 30 and blocks, while 29
                        ' days back jumps to SairTry with no prompt.
                        If d < Today Then
                            If DateDiff(DateInterval.Day, d, Today) >= 30 Then

                                ' Stores the Block flag as CStr(True) and falls through to the
                                ' prompt below.
                                RegKeySoftwareQuerie.SetKeyValue("MT v2.1", CStr(True), "Block")
                            Else : GoTo SairTry
                            End If
                        Else : GoTo SairTry
                        End If
                    End If
                    ' Answering No closes the form, which Form_Closing turns into the exit
                    ' sequence. Exit Sub skips the FechaForm reset and the cursor reset at the end
                    ' of this method.
                    If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_UseLimite"), "MobileTeca", vbCrLf), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then
                        Me.Close()
                        ShowWaitCursor(False)
                        Exit Sub
                    Else
                        ShowWaitCursor(True)
                        ' Iniform must run before ShowDialog; fResult is read only after the modal
                        ' dialog returns.
                        Dim fSN As New F_SerialNum
                        fSN.Iniform()
                        ShowWaitCursor(False)
                        fSN.ShowDialog()
                        ' A cancelled or failed registration ends start-up. A successful one falls
                        ' through to SairTry like the unblocked path.
                        If Not fSN.fResult Then
                            fSN.Close()
                            ShowWaitCursor(False)
                            Me.Close()
                            Exit Sub
                        Else
                            fSN.Dispose()
                            Me.Refresh()
                        End If
                    End If
                Catch ex As Exception
                    ' Any error in the trial block is only reported, and start-up carries on to
                    ' SairTry.
                    MsgBox(CStr(Err.Number) & " - " & ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
' Target of both GoTo jumps and of the normal flow out of the trial check.
SairTry:
            ' -------------------------
            Dim cmd As New SqlCeCommand("", QuerieDBCE)
            Dim sRetorno As Byte()
            Dim sFicheiro As String
            Dim dr As SqlCeDataReader
            Dim f As System.IO.FileStream
            Dim bw As System.IO.BinaryWriter
            Try
                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 0 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                ' The count is checked first, so the reader below is only opened when at least one
                ' row matches. Only the first row read is used.
                If cmd.ExecuteScalar > 0 Then
                    cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 0 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                    dr = cmd.ExecuteReader
                    dr.Read()
                    Try
                        ' The image blob is written to a file in the application folder named by
                        ' pub_FileName, so Bitmap can load it from disk. The Finally block deletes
                        ' that file again.
                        sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                        f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                        bw = New System.IO.BinaryWriter(f)
                        sRetorno = dr("pub_Imagem")
                        bw.Write(sRetorno)
                        bw.Flush()
                        bw.Close()
                        f.Close()
                        pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                        pic_Fundo.Invalidate()
                        ' Shows the form with the splash before the timer is started further down.
                        ' pub_Tempo becomes tmrInicio's interval in milliseconds.
                        Me.Show()
                        pic_Fundo.Refresh()
                        tmrInicio.Interval = CInt(dr("pub_Tempo"))
                    Catch oEx As Exception
                        MsgBox(CStr(Err.Number) & " - " & oEx.Message, MsgBoxStyle.Critical)
                        LoadImagem(pic_Fundo, "inicial.jpg", True, "")
                    Finally
                        ' Covers the case where an exception left the writer or stream open. The
                        ' temporary file is removed whether or not the copy succeeded.
                        If bw IsNot Nothing Then bw.Close()
                        If f IsNot Nothing Then f.Close()
                        If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                    End Try
                Else
                    LoadImagem(pic_Fundo, "inicial.jpg", True, "")
                End If
            Catch oEx As Exception
                MsgBox(oEx.Message, MsgBoxStyle.Critical)
            Finally
                ' Closed here so every later handler finds the connection Closed and opens it
                ' itself.
                QuerieDBCE.Close()
            End Try

            ' The menu stays detached during the splash; tmrInicio_Tick attaches MainMenu when the
            ' interval runs out.
            Me.Menu = Nothing
            Me.Show()
            tmrInicio.Enabled = True
            Me.BringToFront()
            FormIdiomas()
        Else ' Falhou uma leitura em algo
            ' M_Principal.Main reported a failure, so the form closes, which goes through the exit
            ' sequence.
            Me.Close()
        End If
        ' From here on, any close the user asks for goes through mnu_Sair_Click instead of ending
        ' the program at once.
        FechaForm = False
        ShowWaitCursor(False)
    End Sub
    ''' <summary>
    ''' First close: cancelled, and mnu_Sair_Click shows the exit image, starts tmr_Final and sets
    ''' FechaForm. Second close, from the timer tick or a tap on the image: FechaForm is True, so
    ''' the close goes through.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Impede que o form seja dado como fechado ( Ver Global )
        If Not FechaForm Then
            e.Cancel = True
            mnu_Sair_Click(Nothing, Nothing)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Ends the exit sequence after the pub_Tempo interval, or the designer interval if no image
    ''' set one.
    ''' </summary>
    Private Sub tmr_Final_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_Final.Tick
        Me.Close()
    End Sub

    Private Sub tmrInicio_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInicio.Tick
        ' Disabled first so the splash-to-menu switch happens only once.
        tmrInicio.Enabled = False

        ShowWaitCursor(True)

        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
        Me.WindowState = FormWindowState.Normal
        Me.Menu = MainMenu

        Me.Refresh()
        Try
            ' Counts loans not deleted (del=0) whose emp_Devolucao is before today.
            Dim cmd As New SqlCeCommand("SELECT Count(1) from Emprestimos Where del=0 AND emp_Devolucao <'" & Format(Today, "MM-dd-yyyy") & "'", QuerieDBCE)
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            If cmd.ExecuteScalar > 0 Then
                ' DefaultButton2 makes No the default answer, so dismissing the question skips the
                ' list.
                If MsgBox(LoadResGlobal.GetString(AppIdioma & "_DataDev"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    Dim bExec As Boolean
                    ' fListar is shared by the list menus. It is created when missing and reloaded
                    ' only when it does not already hold type "E"; an existing "E" list is shown
                    ' as it is, without the overdue filter.
                    If IsNothing(fListar) Then
                        fListar = New F_Listar
                        bExec = True
                    Else
                        bExec = fListar.TipoInfo <> "E"
                    End If
                    If bExec Then
                        fListar.TipoInfo = "E"
                        fListar.CarregarInfo(0, "SELECT emp_Cod, emp_Titulo, emp_Data FROM Emprestimos WHERE del=0 AND emp_Devolucao <'" & Format(Today, "MM-dd-yyyy") & "' ORDER BY emp_Titulo", "emp_Cod", "emp_Titulo", "emp_Data", LoadResGlobal.GetString(AppIdioma & "_Emprestimos"))
                        ' Marks the loaded list as overdue-only so the loans menu knows to reload
                        ' every loan.
                        fListar.chk_Todos.Visible = True
                        SoAtrasados = True
                    End If
                    fListar.Show()
                End If
            End If
        Catch SQLEx As System.Data.SqlServerCe.SqlCeException
            ' SQL CE errors show NativeError, the message and Source; any other error shows only
            ' its message.
            MsgBox(CStr(SQLEx.NativeError) & " - " & SQLEx.Message & ControlChars.Lf & ControlChars.Lf & SQLEx.Source, MsgBoxStyle.Critical)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
            ' Runs on success and on error, so the wait cursor and the connection never stay in
            ' use after the tick.
            QuerieDBCE.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A tap closes the form only after mnu_Sair_Click has set FechaForm, which ends the exit image
    ''' early. Before that, taps do nothing.
    ''' </summary>
    Private Sub pic_Fundo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Fundo.Click
        If FechaForm Then Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the first two lines of the file under \Windows. Each line is decoded by EncDec with
    ''' KeyAp set to 1 and stored in gProdID and gActiveID. Returns False only when an exception is
    ''' thrown; a missing file leaves both globals untouched and still returns True.
    ''' </summary>
    Private Function SerialNumValidate() As Boolean
        Try
            If IO.File.Exists("\Windows\ce_ap" & "MT".ToLower & ".dll") Then
                Dim bSN As Boolean
                Dim bActID As Boolean
                Dim Reader As New IO.FileStream("\Windows\ce_ap" & "MT".ToLower & ".dll", IO.FileMode.OpenOrCreate, IO.FileAccess.Read, IO.FileShare.Read)
                Dim mText As New IO.StreamReader(Reader, System.Text.Encoding.Default)
                Dim Valor As String = mText.ReadLine
                Dim KeyAp As Short = 1
                ' Concatenating with empty strings turns a Nothing result into an empty String
                ' before it is stored.
                gProdID = "" & EncDec(Valor, KeyAp) & ""
                Valor = mText.ReadLine
                KeyAp = 1
                gActiveID = "" & EncDec(Valor, KeyAp) & ""
                mText.Close()
                Reader.Close()

                Dim fEnc As New IO.FileInfo("\Windows\ce_ap" & "MT".ToLower & ".dll")
                ' After reading, the file is given the Hidden and System attributes.
                fEnc.Attributes = IO.FileAttributes.Hidden Or IO.FileAttributes.System
                ' An empty product ID skips ValidarSerialNumber, and bSN keeps False.
                If "" & gProdID & "" <> "" Then
                    bSN = ValidarSerialNumber(gProdID, False)
                End If
                ' "-" means no activation number, so bActID is set True without calling
                ' ValidarActiveNumber.
                If "" & gActiveID & "" <> "-" Then
                    bActID = ValidarActiveNumber(gActiveID)
                Else
                    bActID = True
                End If
            End If
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as the other list menus: show a pub_local 5 image valid today while the list
    ''' loads, then reuse fListar. The empty Catch leaves the current image in place with no message
    ''' when the copy fails; the temporary file is still deleted.
    ''' </summary>
    Private Sub mnu_DVDs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_DVDs.Click
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                Catch
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "inicial.jpg", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()

        ' Reload only when the type changes. Opening DVDs twice in a row loads once and just shows
        ' the list again; CDs in between changes the type to "C", so the next DVDs load runs the
        ' query again.
        Dim bExec As Boolean
        If IsNothing(fListar) Then
            fListar = New F_Listar
            bExec = True
        Else
            bExec = fListar.TipoInfo <> "D"
        End If
        If bExec Then
            fListar.TipoInfo = "D"
            fListar.CarregarInfo(0, "SELECT dvd_Cod, dvd_Titulo, dvd_Ano FROM DVDS WHERE del=0 ORDER BY dvd_Titulo", "dvd_Cod", "dvd_Titulo", "dvd_Ano", LoadResGlobal.GetString(AppIdioma & "_Tipos1"))
        End If
        fListar.Show()
        ' The list is already showing, so the main window goes back to its normal background.
        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
    End Sub

    ''' <summary>
    ''' CD list, type "C", with the same image step and the same reload-on-type-change rule as
    ''' mnu_DVDs_Click.
    ''' </summary>
    Private Sub mnu_Cd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_CDs.Click
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                Catch
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "inicial.jpg", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()

        Dim bExec As Boolean
        If IsNothing(fListar) Then
            fListar = New F_Listar
            bExec = True
        Else
            bExec = fListar.TipoInfo <> "C"
        End If
        If bExec Then
            fListar.TipoInfo = "C"
            fListar.CarregarInfo(0, "SELECT cd_Cod, cd_Titulo, cd_Ano FROM CDS WHERE del=0 ORDER BY cd_Titulo", "cd_Cod", "cd_Titulo", "cd_Ano", LoadResGlobal.GetString(AppIdioma & "_Tipos2"))
        End If
        fListar.Show()
        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
    End Sub

    ''' <summary>
    ''' Book list from the Livros table, type "B", following the shared image and reuse steps.
    ''' </summary>
    Private Sub mnu_Livros_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Livros.Click
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                Catch
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "inicial.jpg", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()

        Dim bExec As Boolean
        If IsNothing(fListar) Then
            fListar = New F_Listar
            bExec = True
        Else
            bExec = fListar.TipoInfo <> "B"
        End If
        If bExec Then
            fListar.TipoInfo = "B"
            fListar.CarregarInfo(0, "SELECT liv_Cod, liv_Titulo, liv_Ano FROM Livros WHERE del=0 ORDER BY liv_Titulo", "liv_Cod", "liv_Titulo", "liv_Ano", LoadResGlobal.GetString(AppIdioma & "_Livros"))
        End If
        fListar.Show()
        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
    End Sub

    ''' <summary>
    ''' Loan list, type "E", with the same image step as the other menus.
    ''' </summary>
    Private Sub bt_Emprest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Emprestimos.Click
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                Catch
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "inicial.jpg", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()

        Dim bExec As Boolean
        If IsNothing(fListar) Then
            fListar = New F_Listar
            bExec = True
        Else
            ' Also reloads when the current "E" list holds only overdue loans. If start-up loaded
            ' the overdue list, TipoInfo is already "E", but SoAtrasados True forces the full
            ' query and is then cleared.
            bExec = fListar.TipoInfo <> "E" OrElse SoAtrasados
        End If
        If bExec Then
            SoAtrasados = False
            fListar.TipoInfo = "E"
            fListar.CarregarInfo(0, "SELECT emp_Cod, emp_Titulo, emp_Data FROM Emprestimos WHERE del=0 ORDER BY emp_Titulo", "emp_Cod", "emp_Titulo", "emp_Data", LoadResGlobal.GetString(AppIdioma & "_Emprestimos"))
        End If
        fListar.Show()
        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
    End Sub

    ''' <summary>
    ''' Shopping list, type "L", in the shared fListar.
    ''' </summary>
    Private Sub bt_ListaCompras_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Compras.Click
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                Catch
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "inicial.jpg", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()

        Dim bExec As Boolean
        If IsNothing(fListar) Then
            fListar = New F_Listar
            bExec = True
        Else
            bExec = fListar.TipoInfo <> "L"
        End If
        If bExec Then
            fListar.TipoInfo = "L"
            ' Only two columns exist here, so the third field name is passed empty.
            fListar.CarregarInfo(0, "SELECT lst_Cod, lst_Titulo FROM ListaCompras WHERE del=0 ORDER BY lst_Titulo", "lst_Cod", "lst_Titulo", "", LoadResGlobal.GetString(AppIdioma & "_ListaCompras"))
        End If
        fListar.Show()
        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
    End Sub

    ''' <summary>
    ''' Items do not use fListar: after the image step, a new F_Listas is created and shown each
    ''' time.
    ''' </summary>
    Private Sub bt_Artigos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Artigos.Click
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 5 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                Catch
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "inicial.jpg", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()
        ShowWaitCursor(True)
        Dim fArtigos As New F_Listas
        ShowWaitCursor(False)
        fArtigos.Show()
        LoadImagem(pic_Fundo, "Fundo.jpg", True, "")
    End Sub

    ''' <summary>
    ''' Opens a new, non-modal F_Generos on each click.
    ''' </summary>
    Private Sub mnu_Generos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Generos.Click
        ShowWaitCursor(True)
        Dim fListaG As New F_Generos
        fListaG.Show()
        ShowWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Language picker is modal, so ChangeForm can be read right after it closes. The texts of this
    ''' form and of any shared list and detail forms that exist are then reloaded.
    ''' </summary>
    Private Sub mnu_Idioma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Idioma.Click
        ShowWaitCursor(True)
        Dim fListaI As New F_Idiomas
        ShowWaitCursor(False)
        fListaI.ShowDialog()
        If fListaI.ChangeForm Then
            FormIdiomas()
            If Not IsNothing(fListar) Then fListar.FormIdiomas()
            If Not IsNothing(fCDs) Then fCDs.FormIdiomas()
            If Not IsNothing(fDVDs) Then fDVDs.FormIdiomas()
            If Not IsNothing(fLivros) Then fLivros.FormIdiomas()
        End If
    End Sub

    ''' <summary>
    ''' Modal, so the menu is unavailable until the dialog closes.
    ''' </summary>
    Private Sub mnu_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_About.Click
        ShowWaitCursor(True)
        Dim fSobre As New F_Registo
        ShowWaitCursor(False)
        fSobre.ShowDialog()
    End Sub

    ''' <summary>
    ''' Synchronization runs in its own modal dialog.
    ''' </summary>
    Private Sub mnu_Sincronizar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Sincronizar.Click
        ShowWaitCursor(True)
        Dim fSync As New F_Sincronizacao
        ShowWaitCursor(False)
        fSync.ShowDialog()
    End Sub

    ''' <summary>
    ''' First stage of closing, reached from the menu or from Form_Closing. It maximizes the window,
    ''' removes the menu and shows a pub_local 1 image valid today, with pub_Tempo as tmr_Final's
    ''' interval. If no image is found or the copy fails, Final.gif is shown instead.
    ''' </summary>
    Private Sub mnu_Sair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Sair.Click
        Me.WindowState = FormWindowState.Maximized
        Me.Menu = Nothing
        Dim cmd As New SqlCeCommand("", QuerieDBCE)
        Dim sRetorno As Byte()
        Dim sFicheiro As String
        Dim dr As SqlCeDataReader
        Dim f As System.IO.FileStream
        Dim bw As System.IO.BinaryWriter
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
            cmd.CommandText = "SELECT COUNT(1) FROM Publicidade WHERE pub_local = 1 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
            If cmd.ExecuteScalar > 0 Then
                cmd.CommandText = "SELECT pub_Imagem, pub_FileName, pub_Tempo FROM Publicidade WHERE pub_local = 1 AND pub_Inicio <= '" & Format(Today, "MM-dd-yyyy") & "' AND pub_Fim >= '" & Format(Today, "MM-dd-yyyy") & "'"
                dr = cmd.ExecuteReader
                dr.Read()
                Try
                    sFicheiro = GetAppPath() & (dr("pub_FileName")).ToString()
                    f = New System.IO.FileStream(sFicheiro, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    bw = New System.IO.BinaryWriter(f)
                    sRetorno = dr("pub_Imagem")
                    bw.Write(sRetorno)
                    bw.Flush()
                    bw.Close()
                    f.Close()
                    pic_Fundo.Image = New System.Drawing.Bitmap(sFicheiro)
                    pic_Fundo.Invalidate()
                    tmr_Final.Interval = CInt(dr("pub_Tempo"))
                Catch oEx As Exception
                    MsgBox(CStr(Err.Number) & " - " & oEx.Message, MsgBoxStyle.Critical)
                    LoadImagem(pic_Fundo, "Final.gif", True, "")
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If f IsNot Nothing Then f.Close()
                    If System.IO.File.Exists(sFicheiro) Then System.IO.File.Delete(sFicheiro)
                End Try
            Else
                LoadImagem(pic_Fundo, "Final.gif", True, "")
            End If
        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Critical)
        Finally
            QuerieDBCE.Close()
        End Try
        Me.Refresh()
        ' The timer is started before FechaForm is set, and its tick then performs the close that
        ' Form_Closing lets through.
        tmr_Final.Enabled = True
        FechaForm = True
    End Sub

    ''' <summary>
    ''' A new F_TabAux is created and shown without waiting for it.
    ''' </summary>
    Private Sub mnu_TabAux_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_TabAux.Click
        ShowWaitCursor(True)
        Dim fTabAux As New F_TabAux
        ShowWaitCursor(False)
        fTabAux.Show()
    End Sub
    Private Sub mnu_Ajuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Ajuda.Click
        Try
            ' The help file name depends on the language: with AppIdioma "EN" it opens Help_EN.htm
            ' from the application folder through the shell. A missing file only shows the error
            ' text.
            OpenNETCF.WinAPI.Core.ShellExecute(GetAppPath() & "Help_" & AppIdioma & ".htm", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each menu caption is looked up with the key AppIdioma &amp; suffix, e.g. "EN" with "_Sair"
    ''' gives "EN_Sair". If one lookup throws, the captions after it keep their old text and one
    ''' message is shown.
    ''' </summary>
    Public Sub FormIdiomas()
        Try
            mnu_About.Text = LoadResGlobal.GetString(AppIdioma & "_Sobre")
            mnu_Artigos.Text = LoadResGlobal.GetString(AppIdioma & "_ListaArtigos")
            mnu_CDs.Text = LoadResGlobal.GetString(AppIdioma & "_Tipos2")
            mnu_Compras.Text = LoadResGlobal.GetString(AppIdioma & "_ListaCompras")
            mnu_DVDs.Text = LoadResGlobal.GetString(AppIdioma & "_Tipos1")
            mnu_Emprestimos.Text = LoadResGlobal.GetString(AppIdioma & "_Emprestimos")
            mnu_Generos.Text = LoadResGlobal.GetString(AppIdioma & "_Generos")
            mnu_Idioma.Text = LoadResGlobal.GetString(AppIdioma & "_Idioma")
            mnu_Livros.Text = LoadResGlobal.GetString(AppIdioma & "_Livros")
            mnu_Online.Text = LoadResGlobal.GetString(AppIdioma & "_Online")
            mnu_Sincronizar.Text = LoadResGlobal.GetString(AppIdioma & "_Sincronizacao")
            mnu_Menu.Text = LoadResGlobal.GetString(AppIdioma & "_Menu")
            mnu_Diversos.Text = LoadResGlobal.GetString(AppIdioma & "_Diversos")
            mnu_Sair.Text = LoadResGlobal.GetString(AppIdioma & "_Sair")
            mnu_TabAux.Text = LoadResGlobal.GetString(AppIdioma & "_TabAux")
            mnu_Config.Text = LoadResGlobal.GetString(AppIdioma & "_Config")
            mnu_Ajuda.Text = LoadResGlobal.GetString(AppIdioma & "_Ajuda")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

End Class
