' Keeps a SQL Server CE database on the device (QuerieDBCE, called PPC in the code) and a SQL
' Server database on the PC (QuerieDB) in step, table by table from the list Iniform fills, and
' shows progress on this form. Sync merges rows flagged ins, upd and del in both directions.
' Enviar and Receber overwrite one side with the other, and ClearPC and ClearPocket empty one
' side. Each routine opens a transaction per side it touches, binds the shared command fields to
' it, and commits only at the end; cancel or error rolls back through Cancelar or its own
' handlers. Every routine disposes the form in its Finally, so an instance serves a single run.
Imports System
Imports System.IO
Imports System.Text
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Resources
Imports System.Threading    'Para a info das Connections

Imports QuerieNETCF
Imports QuerieNETCF.Data
Imports QuerieNETCF.Data.SqlClient
Imports QuerieNETCF_Objs


Public Class F_Sync
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Localized strings for the form. Every lookup key is the current AppIdioma prefix followed by
    ''' a fixed suffix such as _Cancelar, so one suffix gives a different text for each language
    ''' prefix.
    ''' </summary>
    Public LoadResLocal As System.Resources.ResourceManager
    ''' <summary>
    ''' Table list written by Iniform: column 0 is a table name, column 1 its key column, rows 0 to
    ''' 22. UBound gives 22, which the loops use either inclusively (all 23 tables) or as UBound - 1
    ''' (every table except Actualizacoes at index 22). Delete loops walk it backwards, insert and
    ''' update loops forwards.
    ''' </summary>
    Dim ArrTabelas(22, 1) As String
    ''' <summary>
    ''' Tables that FillDataSetPC and FillDataSetPPC snapshot into DataSets, laid out like
    ''' ArrTabelas; its only row is Actualizacoes, so UBound returns 0.
    ''' </summary>
    Dim ArrOnLine(0, 1) As String
    ''' <summary>
    ''' Shared device-side write command. Each routine creates it after BeginTransaction and reuses
    ''' it for every statement, which is why each row's parameters start with Parameters.Clear.
    ''' </summary>
    Dim SqlCePocket As SqlCeCommand
    ''' <summary>
    ''' Shared PC-side write command, used the same way as SqlCePocket but with named @ parameters.
    ''' </summary>
    Dim SqlCPC As SqlCommand
    ''' <summary>
    ''' PC transaction of the current run. After Commit or Rollback its Connection is Nothing, and
    ''' the rollback code tests exactly that before calling Rollback.
    ''' </summary>
    Dim SqlTrans As SqlTransaction
    ''' <summary>
    ''' Device transaction of the current run, checked the same way as SqlTrans before any rollback.
    ''' </summary>
    Dim SqlCeTrans As SqlCeTransaction
    ''' <summary>
    ''' Reader over the device table of the current step. It is a field so the error handlers and
    ''' the final steps can close whichever reader is still open.
    ''' </summary>
    Dim DrLerPPC As SqlCeDataReader
    ''' <summary>
    ''' Reader over the PC table of the current step, closed by the handlers for the same reason.
    ''' </summary>
    Dim DrLerPC As SqlDataReader
    ''' <summary>
    ''' Table index shared by every loop over ArrTabelas.
    ''' </summary>
    Dim r As Integer
    Dim strWhere As String
    Dim strInTo As String
    Dim strInsUpd As String
    Dim n, z As Short
    ''' <summary>
    ''' Set only by the cancel button. The routines read it right after Application.DoEvents at
    ''' phase boundaries, so a cancel takes effect at the next checkpoint, never inside a table.
    ''' </summary>
    Dim UserCancel As Boolean = False
    ''' <summary>
    ''' Device identifier from CalcularID, compared with LastSync.PPC_ID before writing and stored
    ''' there after a successful run.
    ''' </summary>
    Dim Pocket As String
    ''' <summary>
    ''' Scratch byte buffer for IMAGE columns, set anew for each image value.
    ''' </summary>
    Dim arrPicture() As Byte
    Dim ms As MemoryStream
    ''' <summary>
    ''' Text of the last statement assigned before an Execute call. ReportErro writes it to the log,
    ''' so a failing reader SELECT, which never sets it, logs the previous write instead.
    ''' </summary>
    Dim strStatement As String

    Public Sub New()
        MyBase.New()

        'Chamada necessária para o Designer
        InitializeComponent()
        ' The base name must match the embedded resource set in this form's assembly, or every
        ' GetString call fails.
        LoadResLocal = New System.Resources.ResourceManager("MobileTecaV2.F_SyncRes", Me.GetType().Module.Assembly)
    End Sub

    ''' <summary>
    ''' Runs when the form closes, including the Close calls that follow a cancel inside the
    ''' routines.
    ''' </summary>
    Private Sub F_Sync_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Stops Tmr_Sync first so it cannot tick while the transactions are being torn down.
        Tmr_Sync.Enabled = False
        ' A transaction that Cancelar has already finished has a Nothing Connection, so calling
        ' Cancelar again here only rolls back what is still live.
        If UserCancel Then
            Cancelar()
        End If

        ' Disposes both transactions whether they were committed, rolled back or left open.
        If Not IsNothing(SqlTrans) Then
            SqlTrans.Dispose()
        End If
        If Not IsNothing(SqlCeTrans) Then
            SqlCeTrans.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Builds the form on load: localized texts first, then the status label, then the device
    ''' identifier the transfers need.
    ''' </summary>
    Private Sub F_Sync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormIdiomas()

        ' The status label is built in code at the bottom of the 240-pixel-wide form (y 264,
        ' height 40). The cancel button and progress bar are brought in front of it afterwards so
        ' the label does not hide them.
        Me.lbl_State = New QuerieCF_Objs.Q_Label()
        Me.Controls.Add(Me.lbl_State)

        With lbl_State
            .Font = New Font("Tahoma", 8.25, FontStyle.Bold)
            .Location = New Point(0, 264)
            .Size = New Size(240, 40)
            .BackColor = Color.SaddleBrown
            .ForeColor = Color.White
            .TextAlignment = ContentAlignment.TopLeft
            .Text = LoadResLocal.GetString(AppIdioma & "_ContactPC")
            .BringToFront()
        End With
        bt_Cancelar.BringToFront()
        PBar.BringToFront()

        ' Computed once per form; every transfer routine compares it with LastSync before writing
        ' anything.
        Pocket = CalcularID()

    End Sub

    ''' <summary>
    ''' Asks for confirmation and only sets UserCancel. The running routine acts on it at its next
    ''' DoEvents checkpoint by calling Cancelar and Close.
    ''' </summary>
    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancelar.Click
        Select Case MsgBox(LoadResLocal.GetString(AppIdioma & "_CancelSync"), vbQuestion & vbYesNo)
            Case vbYes
                UserCancel = True
        End Select
    End Sub
    ''' <summary>
    ''' Must run before any transfer routine, which read both arrays directly. Without it every SQL
    ''' text would be built from empty table names. Every entry except Actualizacoes is queried
    ''' through its del, ins and upd columns, and the key column in column 1 is how rows are matched
    ''' across the two databases.
    ''' </summary>
    Public Function Iniform() As Boolean
        ArrTabelas(0, 0) = "Aux_Realiz"
        ArrTabelas(0, 1) = "AuxRea_Cod"
        ArrTabelas(1, 0) = "Aux_Autores"
        ArrTabelas(1, 1) = "AuxAut_Cod"
        ArrTabelas(2, 0) = "Aux_Estudios"
        ArrTabelas(2, 1) = "AuxEst_Cod"
        ArrTabelas(3, 0) = "Aux_EditCd"
        ArrTabelas(3, 1) = "AuxEdCD_Cod"
        ArrTabelas(4, 0) = "Aux_EditLiv"
        ArrTabelas(4, 1) = "AuxEdLiv_Cod"
        ArrTabelas(5, 0) = "Aux_Legendas"
        ArrTabelas(5, 1) = "AuxLeg_Cod"
        ArrTabelas(6, 0) = "Aux_Caract"
        ArrTabelas(6, 1) = "AuxCar_Cod"
        ArrTabelas(7, 0) = "Aux_Generos"
        ArrTabelas(7, 1) = "gen_Cod"
        ArrTabelas(8, 0) = "ListaCompras"
        ArrTabelas(8, 1) = "lst_Cod"
        '------- Tabelas com DEL, INS e UPD -------------
        ArrTabelas(9, 0) = "DVDS"
        ArrTabelas(9, 1) = "dvd_Cod"
        ArrTabelas(10, 0) = "CDS"
        ArrTabelas(10, 1) = "cd_Cod"
        ArrTabelas(11, 0) = "Livros"
        ArrTabelas(11, 1) = "liv_Cod"
        ArrTabelas(12, 0) = "Musicas"
        ArrTabelas(12, 1) = "mus_Cod"
        ArrTabelas(13, 0) = "Emprestimos"
        ArrTabelas(13, 1) = "emp_Cod"
        ArrTabelas(14, 0) = "GeneroDVD"
        ArrTabelas(14, 1) = "gDVD_Cod"
        ArrTabelas(15, 0) = "LegendaDVD"
        ArrTabelas(15, 1) = "lDVD_Cod"
        ArrTabelas(16, 0) = "CaractDVD"
        ArrTabelas(16, 1) = "cDVD_Cod"
        ArrTabelas(17, 0) = "RegiaoDVD"
        ArrTabelas(17, 1) = "rDVD_Cod"
        ArrTabelas(18, 0) = "GeneroCD"
        ArrTabelas(18, 1) = "gCD_Cod"
        ArrTabelas(19, 0) = "GeneroLiv"
        ArrTabelas(19, 1) = "gLiv_Cod"
        ArrTabelas(20, 0) = "AutorLiv"
        ArrTabelas(20, 1) = "aLiv_Cod"
        ArrTabelas(21, 0) = "GeneroCompra"
        ArrTabelas(21, 1) = "gCmp_Cod"
        ArrTabelas(22, 0) = "Actualizacoes"
        ArrTabelas(22, 1) = "act_Cod"

        ' Actualizacoes is the only snapshotted table; its key act_Cod becomes the DataTable
        ' primary key so Rows.Find can search it.
        ArrOnLine(0, 0) = "Actualizacoes"
        ArrOnLine(0, 1) = "act_Cod"
    End Function
    ''' <summary>
    ''' Rolls back each transaction that still has a connection, disposes both and closes both
    ''' connections in the Finally even when a rollback throws. Rollback errors are shown, not
    ''' rethrown. The result is True only when both rollbacks complete without an exception.
    ''' </summary>
    Private Function Cancelar() As Boolean
        Try
            ' SqlTrans stays Nothing in ClearPocket, which never starts a PC transaction, hence
            ' the null-conditional access.
            If Not IsNothing(SqlTrans?.Connection) Then
                SqlTrans.Rollback()
            End If
            If Not IsNothing(SqlCeTrans?.Connection) Then
                SqlCeTrans.Rollback()
            End If
            Cancelar = True
        Catch treta As SqlCeException
            ShowWaitCursor(False)
            MsgBox(treta.NativeError & " - " & treta.Message, MsgBoxStyle.Critical)
        Catch erro1 As SqlClient.SqlException
            ShowWaitCursor(False)
            MsgBox(erro1.Number & " - " & erro1.Message, MsgBoxStyle.Critical)
        Catch
            ShowWaitCursor(False)
            MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.Critical)
        Finally
            If Not IsNothing(SqlTrans?.Connection) Then
                SqlTrans.Dispose()
            End If
            If Not IsNothing(SqlCeTrans?.Connection) Then
                SqlCeTrans.Dispose()
            End If
            ' QuerieDB is guarded against Nothing but QuerieDBCE is closed unconditionally, so the
            ' device connection object must exist whenever this runs.
            QuerieDB?.Close()
            QuerieDBCE.Close()
        End Try
    End Function
    ''' <summary>
    ''' Replaces GV_Log.txt in the application folder with a three-line record: the current date and
    ''' short time, the exception kind passed in, and strStatement. Because the old file is deleted
    ''' first, the log only ever holds the latest failure. A failure while writing the log is shown
    ''' in a message box and otherwise ignored.
    ''' </summary>
    Private Sub ReportErro(ByVal strTipo As String)
        Dim fileOut As FileStream
        Dim oWrite As StreamWriter

        Try
            If File.Exists(GetAppPath & "GV_Log.txt") Then
                File.Delete(GetAppPath & "GV_Log.txt")
            End If

            ' OpenOrCreate on a file that was just deleted always starts empty, so no old text is
            ' left after the new lines.
            fileOut = New FileStream(GetAppPath & "GV_Log.txt", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write)
            oWrite = New StreamWriter(fileOut, Encoding.Default)

            oWrite.WriteLine(Today.ToShortDateString & " - " & TimeOfDay.ToShortTimeString)
            oWrite.WriteLine(strTipo)
            oWrite.WriteLine(strStatement)
            oWrite.Close()
            fileOut.Close()
        Catch erro As Exception
            MsgBox(Err.Number & " - " & erro.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the PC's Actualizacoes table into a new DataSet with act_Cod as primary key, over its
    ''' own SqlConnection that is closed before returning. Sync calls it before any transaction
    ''' begins, so the snapshot shows the PC as it was before this run. Any exception is shown and
    ''' Nothing is returned, which makes Sync stop before touching either database.
    ''' </summary>
    Private Function FillDataSetPC() As DataSet
        Dim myDataAdapter As SqlDataAdapter
        Dim mySqlConnection As SqlConnection
        Dim mi As Integer
        Dim myCommand As SqlCommand

        Try
            ' QuerieDB is opened here although the reads use the separate connection below; it is
            ' left open for Sync's later work.
            If QuerieDB.State = ConnectionState.Closed Then
                QuerieDB.Open()
            End If
            ' Builds a separate connection from QuerieDB's connection string with a Password
            ' clause from EncDec appended; only this connection carries the snapshot reads.
            mySqlConnection = New SqlConnection(QuerieDB.ConnectionString & " Password = " & EncDec("", -1).Trim & ";")
            mySqlConnection.Open()

            Dim myDataSet As New DataSet()
            myDataAdapter = New SqlDataAdapter
            For mi = 0 To UBound(ArrOnLine) - 1
                myDataAdapter.TableMappings.Add(ArrOnLine(mi, 0), ArrOnLine(mi, 0))
                myCommand = New SqlCommand("SELECT " & ArrOnLine(mi, 1) & " FROM " & ArrOnLine(mi, 0), mySqlConnection)
                myDataAdapter.SelectCommand = myCommand
                myDataAdapter.Fill(myDataSet, ArrOnLine(mi, 0))
                myDataSet.Tables(ArrOnLine(mi, 0)).PrimaryKey = New DataColumn() {myDataSet.Tables(ArrOnLine(mi, 0)).Columns(ArrOnLine(mi, 1))}
            Next
            ' Actualizacoes is read with all its columns because Sync copies its first row column
            ' by column to the other database.
            myDataAdapter.TableMappings.Add("Actualizacoes", "Actualizacoes")
            myCommand = New SqlCommand("SELECT * FROM Actualizacoes", mySqlConnection)
            myDataAdapter.SelectCommand = myCommand
            myDataAdapter.Fill(myDataSet, "Actualizacoes")
            myDataSet.Tables("Actualizacoes").PrimaryKey = New DataColumn() {myDataSet.Tables("Actualizacoes").Columns("act_Cod")}

            mySqlConnection.Close()
            Return myDataSet
        Catch erro As Exception
            ' Closes the separate connection on failure too; the null-conditional covers a failure
            ' before it was created.
            mySqlConnection?.Close()
            MsgBox(erro.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    'Enchimento de Dataset do PPC
    Private Function FillDataSetPPC() As DataSet
        ' Same snapshot as FillDataSetPC, but read from the device through the shared QuerieDBCE
        ' connection, which stays open for Sync. On any error it shows a message and returns
        ' Nothing.
        Dim myDataAdapter As SqlCeDataAdapter
        Dim mi As Integer
        Dim myCommand As SqlCeCommand
        Try
            If QuerieDBCE.State = ConnectionState.Closed Then
                QuerieDBCE.Open()
            End If

            Dim myDataSet As New DataSet()
            myDataAdapter = New SqlCeDataAdapter
            For mi = 0 To UBound(ArrOnLine) - 1
                myDataAdapter.TableMappings.Add(ArrOnLine(mi, 0), ArrOnLine(mi, 0))
                myCommand = New SqlCeCommand("SELECT " & ArrOnLine(mi, 1) & " FROM " & ArrOnLine(mi, 0), QuerieDBCE)
                myDataAdapter.SelectCommand = myCommand
                myDataAdapter.Fill(myDataSet, ArrOnLine(mi, 0))
                myDataSet.Tables(ArrOnLine(mi, 0)).PrimaryKey = New DataColumn() {myDataSet.Tables(ArrOnLine(mi, 0)).Columns(ArrOnLine(mi, 1))}
            Next
            ' Full-column read of Actualizacoes, for the same column-by-column copy as on the PC
            ' side.
            myDataAdapter.TableMappings.Add("Actualizacoes", "Actualizacoes")
            myCommand = New SqlCeCommand("SELECT * FROM Actualizacoes", QuerieDBCE)
            myDataAdapter.SelectCommand = myCommand
            myDataAdapter.Fill(myDataSet, "Actualizacoes")
            myDataSet.Tables("Actualizacoes").PrimaryKey = New DataColumn() {myDataSet.Tables("Actualizacoes").Columns("act_Cod")}
            Return myDataSet
        Catch erro As Exception
            MsgBox(erro.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Two-way merge inside one transaction per database, in three phases: deletions, then inserts,
    ''' then updates. Each phase clears the flags it has handled. Rows are matched across the two
    ''' sides by the ArrTabelas key column, which the inserts copy unchanged. The result is True
    ''' only after both commits; a cancel, a refused device check or any error leaves it False. The
    ''' Finally disposes the form in every case.
    ''' </summary>
    Public Function Sync() As Boolean
        Dim CmdLerPPC As New SqlCeCommand()
        Dim CmdLerPC As New SqlCommand()
        Dim i, j As DataRow
        Dim DsDadosCliente As DataSet
        Dim DsDadosPocket As DataSet

        ' Both snapshots are taken before the connections are checked and before any transaction
        ' exists. If either returns Nothing, the Exit Function below still passes through the
        ' Finally, which disposes the form.
        DsDadosCliente = FillDataSetPC()
        DsDadosPocket = FillDataSetPPC()

        Try
            If IsNothing(DsDadosCliente) Or IsNothing(DsDadosPocket) Then Exit Function

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Iniciar")
            Me.lbl_State.Refresh()

            ' Open failures get their own message and exit here, before any transaction exists for
            ' the outer handlers to roll back.
            Try
                If QuerieDB.State = ConnectionState.Closed Then
                    QuerieDB.Open()
                End If
                If QuerieDBCE.State = ConnectionState.Closed Then
                    QuerieDBCE.Open()
                End If
            Catch erroConn As SqlClient.SqlException
                ShowWaitCursor(False)
                MsgBox(LoadResLocal.GetString(AppIdioma & "_ErroConn") & vbCrLf & vbCrLf & erroConn.Number & " - " & erroConn.Message, MsgBoxStyle.Critical)
                Exit Function
            Catch
                ShowWaitCursor(False)
                MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.Exclamation)
                Exit Function
            End Try

            ShowWaitCursor(True)

            ' From here on every PC write goes through SqlTrans and every device write through
            ' SqlCeTrans, so nothing is kept until the commits at the end.
            SqlTrans = QuerieDB.BeginTransaction
            SqlCeTrans = QuerieDBCE.BeginTransaction

            SqlCPC = New SqlCommand
            SqlCPC.Connection = QuerieDB
            SqlCPC.Transaction = SqlTrans
            ' LastSync holds the identifier of the device that last synced. With no row,
            ' ExecuteScalar returns Nothing and the check is skipped, as on a first sync. When
            ' another identifier is stored the user must confirm, and No rolls back, closes the
            ' form and returns False.
            SqlCPC.CommandText = "SELECT PPC_ID FROM LastSync"
            If Not IsNothing(SqlCPC.ExecuteScalar) Then
                If Pocket <> CNull(SqlCPC.ExecuteScalar.ToString, "") Then
                    Select Case MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_PPCDif").ToString, vbNewLine), vbYesNo + vbQuestion)
                        Case vbNo
                            Cancelar()
                            Close()
                            Exit Function
                    End Select
                End If
            End If

            ShowWaitCursor(False)

            Me.PictureBox2.Refresh()

            SqlCePocket = New SqlCeCommand()
            SqlCePocket.Connection = QuerieDBCE
            SqlCePocket.Transaction = SqlCeTrans

            ' The PC reader has to run inside SqlTrans: SqlClient rejects a command on a
            ' connection with a pending local transaction unless the command carries that
            ' transaction, and this way the reader also sees the rows this run has already
            ' changed.
            CmdLerPC.Transaction = SqlTrans

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Deletes")
            Me.lbl_State.Refresh()
            ' DoEvents lets a pending click on bt_Cancelar run before the flag is read; the same
            ' pattern guards each later phase.
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If
            ' Counts processed tables for the progress bar, because r counts down in this loop.
            Dim i2 As Short = 0
            'Para fazer DELETES  (todas as tabelas menos a actualizações)
            For r = UBound(ArrTabelas) - 1 To 0 Step -1 'Ultima tabela é a 22
                CmdLerPPC.Connection = QuerieDBCE
                ' A row deleted on the device is flagged del=1 on the PC by key, and the reverse
                ' loop below does the same from PC to device. After both loops each side carries
                ' every deletion made on either side, and the two DELETEs remove those rows
                ' everywhere.
                CmdLerPPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE del=1 "
                DrLerPPC = CmdLerPPC.ExecuteReader
                While DrLerPPC.Read
                    SqlCPC.Parameters.Clear()
                    SqlCPC.Parameters.Add("@" & ArrTabelas(r, 1), DrLerPPC(ArrTabelas(r, 1)))
                    ' SqlClient binds @key by name, so the name built here must match the one
                    ' added to Parameters above.
                    SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET del=1 WHERE " & ArrTabelas(r, 1) & " = @" & ArrTabelas(r, 1)
                    strStatement = SqlCPC.CommandText
                    SqlCPC.ExecuteNonQuery()
                End While
                DrLerPPC.Close()

                CmdLerPC.Connection = QuerieDB
                CmdLerPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE del=1"
                DrLerPC = CmdLerPC.ExecuteReader
                While DrLerPC.Read
                    SqlCePocket.Parameters.Clear()
                    SqlCePocket.Parameters.Add("@" & ArrTabelas(r, 1), DrLerPC(ArrTabelas(r, 1)))
                    ' The ? placeholder is filled from the parameters in the order they were
                    ' added, so the single key parameter fills it whatever its name.
                    SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET del=1 WHERE " & ArrTabelas(r, 1) & "= ?"
                    strStatement = SqlCePocket.CommandText
                    SqlCePocket.ExecuteNonQuery()
                End While
                DrLerPC.Close()

                ' The purge runs only after both flag passes, so a row flagged on one side alone
                ' is still removed from the other.
                SqlCePocket.CommandText = "DELETE FROM " & ArrTabelas(r, 0) & " WHERE del=1"
                strStatement = SqlCePocket.CommandText
                SqlCePocket.ExecuteNonQuery()

                SqlCPC.CommandText = "DELETE FROM " & ArrTabelas(r, 0) & " WHERE del=1"
                strStatement = SqlCPC.CommandText
                SqlCPC.ExecuteNonQuery()

                ' Spreads the delete phase over roughly 1 to 25: i2 = 0 gives 1, and the last
                ' table, i2 = 21, gives 1 + 25 / 22 * 21 = 24.86, which rounds to 25 when assigned
                ' to the integer Value.
                PBar.Value = 1 + 25 / UBound(ArrTabelas) * i2
                i2 = i2 + 1
            Next

            ' The insert phase handles, per table, new PC rows going to the device and then new
            ' device rows going to the PC.
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Inserts")
            Me.lbl_State.Refresh()

            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            'Para fazer INSERTS
            For r = 0 To UBound(ArrTabelas) - 1
                ' Forward order, 0 to 21, so the Aux tables and DVDS, CDS and Livros receive their
                ' new rows before the later entries. Rows already flagged deleted are ignored
                ' because the delete phase has removed them.
                CmdLerPC.Connection = QuerieDB
                CmdLerPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE ins=1 AND del=0"
                DrLerPC = CmdLerPC.ExecuteReader
                While DrLerPC.Read
                    'Aqui Deteta se há existe uma ID no PPC que seja igual à id que está no PC
                    'em caso de existir não deixa inserir fica apenas à espera do UPDATE.
                    If r < UBound(ArrOnLine) Then
                        If ArrTabelas(r, 0) = ArrOnLine(r, 0) Then
                            j = DsDadosPocket.Tables(ArrOnLine(r, 0)).Rows.Find(DrLerPC(ArrOnLine(r, 1)))
                        End If
                    End If
                    If IsNothing(j) Then 'Está a null deixa inserir

                        strInTo = "("
                        strInsUpd = "("
                        'Caso não exista a id do PPC na Tabela do PC
                        SqlCePocket.Parameters.Clear()
                        ' Every column except INS and UPD is copied, the key and del included, so
                        ' the new row keeps the same key on both sides and later deletes and
                        ' updates find it. The column list, the placeholder list and the
                        ' parameters grow by one entry per copied column.
                        For n = 0 To DrLerPC.FieldCount - 1
                            If (UCase(DrLerPC.GetName(n)) <> "INS" And UCase(DrLerPC.GetName(n)) <> "UPD") Then
                                strInTo &= DrLerPC.GetName(n) & ", "
                                ' On the PC-to-device path the null test comes first, so a null
                                ' image goes out as an untyped DBNull. The device-to-PC loops test
                                ' IMAGE first instead.
                                If IsDBNull(DrLerPC(DrLerPC.GetName(n))) Then
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DBNull.Value)
                                ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                    arrPicture = Nothing
                                    ms = Nothing

                                    arrPicture = DrLerPC(DrLerPC.GetName(n))
                                    ms = New MemoryStream(arrPicture)
                                    ' Image parameter sized to the byte count; the MemoryStream
                                    ' only supplies that length, which is the length of
                                    ' arrPicture.
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Image, CInt(ms.Length)).Value = arrPicture
                                ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                    ' Blank or whitespace-only text is passed as the raw reader
                                    ' value. Otherwise the .Value assignment on the same line
                                    ' replaces what Add received, so the parameter ends up holding
                                    ' the column's text.
                                    If DrLerPC(n).ToString.Trim = "" Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                    Else
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC.GetDataTypeName(n)).Value = DrLerPC(n).ToString
                                    End If
                                ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                    ' Dates are converted with CDate and sent as DateTime, and
                                    ' decimals below as Decimal, whatever the source reader's own
                                    ' types.
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPC(n))
                                ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Decimal).Value = DrLerPC(n)
                                Else
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                End If
                                ' One ? per copied column, in the same order as the column names
                                ' and parameters.
                                strInsUpd &= "?, "
                            End If
                        Next

                        ' Trims the trailing ", " from both lists. Columns (A, INS, B) end as "(A,
                        ' B)" and "(?, ?)". A table with no column other than INS and UPD would
                        ' leave "(" and make Mid fail on a negative length.
                        strInTo = Mid(strInTo, 1, strInTo.Length - 2) & ")"
                        strInsUpd = Mid(strInsUpd, 1, strInsUpd.Length - 2) & ")"

                        SqlCePocket.CommandText = "INSERT INTO " & ArrTabelas(r, 0) & " " & strInTo & " VALUES " & strInsUpd
                        strStatement = SqlCePocket.CommandText
                        SqlCePocket.Prepare()

                        SqlCePocket.ExecuteNonQuery()

                    Else
                        ' Clears the match so the next row is tested from scratch.
                        j = Nothing

                    End If
                End While
                DrLerPC.Close()

                ' Second direction: new device rows go to the PC in the same table before the
                ' flags are reset.
                CmdLerPPC.Connection = QuerieDBCE
                CmdLerPPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE ins=1 AND del=0"
                DrLerPPC = CmdLerPPC.ExecuteReader
                While DrLerPPC.Read
                    'Aqui Deteta se há existe uma ID no PC que seja igual à id que está no PPC
                    'em caso de existir não deixa inserir fica apenas à espera do UPDATE.
                    If r < UBound(ArrOnLine) Then
                        If ArrTabelas(r, 0) = ArrOnLine(r, 0) Then
                            i = DsDadosCliente.Tables(ArrOnLine(r, 0)).Rows.Find(DrLerPPC(ArrOnLine(r, 1)))
                        End If
                    End If
                    If IsNothing(i) Then 'Está a null deixa inserir

                        strInTo = "("
                        strInsUpd = "("
                        'Caso não exista a id da tabela PC na Tabela do PPC
                        SqlCPC.Parameters.Clear()
                        For n = 0 To DrLerPPC.FieldCount - 1
                            If (UCase(DrLerPPC.GetName(n)) <> "INS" And UCase(DrLerPPC.GetName(n)) <> "UPD") Then
                                strInTo &= DrLerPPC.GetName(n) & ", "
                                ' IMAGE is tested before the null check, so a null image still
                                ' gets SqlDbType.Image instead of an untyped parameter.
                                If InStr(UCase(DrLerPPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                    If IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image).Value = DBNull.Value
                                    Else
                                        arrPicture = Nothing
                                        ms = Nothing

                                        arrPicture = DrLerPPC(DrLerPPC.GetName(n))
                                        ms = New MemoryStream(arrPicture)
                                        ms.Position = 0
                                        ms.Read(arrPicture, 0, ms.Length)
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image, arrPicture.Length).Value = arrPicture
                                    End If
                                ElseIf IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                    ' Non-image nulls are passed as plain DBNull values.
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DBNull.Value)
                                ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                    If DrLerPPC(n).ToString.Trim = "" Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                    Else
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC.GetDataTypeName(n)).Value = DrLerPPC(n).ToString
                                    End If
                                ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPPC(n))
                                ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Decimal).Value = DrLerPPC(n)
                                Else
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                End If
                                ' Placeholder named after the column, matching the parameter added
                                ' above.
                                strInsUpd &= "@" & DrLerPPC.GetName(n) & ", "
                            End If
                        Next

                        strInTo = Mid(strInTo, 1, strInTo.Length - 2) & ")"
                        strInsUpd = Mid(strInsUpd, 1, strInsUpd.Length - 2) & ")"

                        ' Same trimming as on the device path gives, for columns (A, INS, B), "(A,
                        ' B) VALUES (@A, @B)".
                        SqlCPC.CommandText = "INSERT INTO " & ArrTabelas(r, 0) & " " & strInTo & " VALUES " & strInsUpd
                        strStatement = SqlCPC.CommandText
                        SqlCPC.ExecuteNonQuery()

                    Else
                        ' Clears the match so the next device row is tested from scratch.
                        i = Nothing

                    End If
                End While
                DrLerPPC.Close()

                ' Resets ins and del on every row of the table on both sides, not just on the
                ' copied rows, and only after both directions have run. upd is left untouched for
                ' the update phase.
                SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET ins=0, del=0"
                strStatement = SqlCePocket.CommandText
                SqlCePocket.ExecuteNonQuery()

                SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET ins=0, del=0"
                strStatement = SqlCPC.CommandText
                SqlCPC.ExecuteNonQuery()
                ' Insert phase covers roughly 30 to 62: r = 21 gives 30 + 33 / 22 * 21 = 61.5,
                ' which rounds to 62.
                PBar.Value = 30 + 33 / UBound(ArrTabelas) * r
            Next

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Updates")
            Me.lbl_State.Refresh()

            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            'Para fazer os UPDATES
            For r = 0 To UBound(ArrTabelas)
                ' Covers all 23 entries, Actualizacoes included. SyncOrder 0 sends PC changes to
                ' the device first and device changes to the PC second; any other value reverses
                ' that. Each copied row lands with upd=0, so a row changed on both sides is no
                ' longer picked by the second direction: the side copied first wins.
                If M_Principal.SyncOrder = 0 Then
                    If ArrTabelas(r, 0) = "Actualizacoes" Then
                        ' Actualizacoes takes the first row of the PC snapshot from before the
                        ' transaction. The UPDATE has no WHERE, so that row is written over every
                        ' device row; with an empty snapshot nothing is written.
                        If DsDadosCliente.Tables(ArrTabelas(r, 0)).Rows.Count > 0 Then i = DsDadosCliente.Tables(ArrTabelas(r, 0)).Rows(0)
                        If Not IsNothing(i) Then
                            ' Every column, act_Cod included, goes into SET. Columns act_Cod and A
                            ' give " SET act_Cod = ?, A = ?".
                            strInTo = " SET "
                            SqlCePocket.Parameters.Clear()
                            For n = 0 To i.Table.Columns.Count - 1
                                strInTo &= i.Table.Columns(n).ToString & " = "

                                If IsDBNull(i.Item(i.Table.Columns(n).ToString)) Then
                                    SqlCePocket.Parameters.Add("@" & i.Table.Columns(n).ToString, DBNull.Value)
                                ElseIf InStr(UCase(i.Table.Columns(n).DataType.Name), "DATE") <> 0 Then
                                    SqlCePocket.Parameters.Add("@" & i.Table.Columns(n).ToString, SqlDbType.DateTime).Value = CDate(i.Item(n))
                                Else
                                    SqlCePocket.Parameters.Add("@" & i.Table.Columns(n).ToString(), i.Item(n))
                                End If

                                strInTo &= "?, "
                            Next
                            ' Drops the trailing ", " left after the last "?".
                            strInTo = Mid(strInTo, 1, strInTo.Length - 2)

                            SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " " & strInTo
                            strStatement = SqlCePocket.CommandText
                            SqlCePocket.Prepare()

                            SqlCePocket.ExecuteNonQuery()
                        End If
                    Else

                        'Entre qual quer outra tabela
                        CmdLerPC.Connection = QuerieDB
                        ' Picks rows changed on the PC that are neither new nor deleted. The
                        ' earlier phases have already cleared ins and del on the surviving rows.
                        CmdLerPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE upd=1 AND del=0 AND ins=0"
                        DrLerPC = CmdLerPC.ExecuteReader
                        While DrLerPC.Read
                            strInTo = " SET "
                            SqlCePocket.Parameters.Clear()
                            For n = 0 To DrLerPC.FieldCount - 1
                                ' The key is left out of SET and bound last for the WHERE, INS is
                                ' dropped, and UPD is written as 0 at its own place in column
                                ' order. For DVDS with columns dvd_Cod, A, upd, del the text is "
                                ' SET A = ?, upd = ?, del = ? WHERE dvd_Cod = ?".
                                If (UCase(DrLerPC.GetName(n)) <> "INS" And UCase(DrLerPC.GetName(n)) <> "UPD") And UCase(DrLerPC.GetName(n)) <> UCase(ArrTabelas(r, 1)) Then
                                    strInTo &= DrLerPC.GetName(n) & " = "

                                    If IsDBNull(DrLerPC(DrLerPC.GetName(n))) Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DBNull.Value)
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                        arrPicture = Nothing
                                        ms = Nothing

                                        arrPicture = DrLerPC(DrLerPC.GetName(n))
                                        ms = New MemoryStream(arrPicture)
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Image, CInt(ms.Length)).Value = arrPicture
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                        If DrLerPC(n).ToString.Trim = "" Then
                                            SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                        Else
                                            SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC.GetDataTypeName(n)).Value = DrLerPC(n).ToString
                                        End If
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPC(n))
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Decimal).Value = DrLerPC(n)
                                    Else
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                    End If

                                    strInTo &= "?, "
                                ElseIf UCase(DrLerPC.GetName(n)) = "UPD" Then
                                    strInTo &= DrLerPC.GetName(n) & " = "
                                    ' Sending upd as 0 keeps this row out of the device-to-PC pass
                                    ' that follows in the same table.
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Bit).Value = 0
                                    strInTo &= "?, "
                                End If
                            Next
                            strInTo = Mid(strInTo, 1, strInTo.Length - 2)

                            ' Added last because the WHERE placeholder is the last ? in the text.
                            SqlCePocket.Parameters.Add("@" & ArrTabelas(r, 1), DrLerPC(ArrTabelas(r, 1)))
                            SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " " & strInTo & " WHERE " & ArrTabelas(r, 1) & " = ?"
                            strStatement = SqlCePocket.CommandText
                            SqlCePocket.Prepare()

                            SqlCePocket.ExecuteNonQuery()
                        End While
                    End If
                    DrLerPC.Close()

                    'Fazer upgrade às tabelas do PPC
                    If ArrTabelas(r, 0) <> "Actualizacoes" Then
                        ' Device rows still at upd=1, meaning changed on the device and not
                        ' overwritten by the PC pass just above.
                        CmdLerPPC.Connection = QuerieDBCE
                        CmdLerPPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE upd=1 AND del=0 AND ins=0"
                        DrLerPPC = CmdLerPPC.ExecuteReader
                        While DrLerPPC.Read
                            strInTo = " SET "

                            SqlCPC.Parameters.Clear()
                            For n = 0 To DrLerPPC.FieldCount - 1
                                ' Same SET layout as the PC-to-device pass, but every placeholder
                                ' is @ plus the column name.
                                If (UCase(DrLerPPC.GetName(n)) <> "INS" And UCase(DrLerPPC.GetName(n)) <> "UPD") And UCase(DrLerPPC.GetName(n)) <> UCase(ArrTabelas(r, 1)) Then

                                    strInTo &= DrLerPPC.GetName(n) & " = "
                                    ' IMAGE is again tested before null, so a null image is sent
                                    ' typed as Image.
                                    If InStr(UCase(DrLerPPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                        If IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image).Value = DBNull.Value
                                        Else
                                            arrPicture = Nothing
                                            ms = Nothing

                                            arrPicture = DrLerPPC(DrLerPPC.GetName(n))
                                            ms = New MemoryStream(arrPicture)
                                            ms.Position = 0
                                            ms.Read(arrPicture, 0, ms.Length)
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image, arrPicture.Length).Value = arrPicture
                                        End If
                                    ElseIf IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DBNull.Value)
                                    ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                        If DrLerPPC(n).ToString.Trim = "" Then
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                        Else
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC.GetDataTypeName(n)).Value = DrLerPPC(n).ToString
                                        End If
                                    ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPPC(n))
                                    ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Decimal).Value = DrLerPPC(n)
                                    Else
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                    End If

                                    strInTo &= "@" & DrLerPPC.GetName(n) & ", "
                                ElseIf UCase(DrLerPPC.GetName(n)) = "UPD" Then
                                    strInTo &= DrLerPPC.GetName(n) & " = "
                                    ' Clears upd on the PC copy as well; the final reset below
                                    ' clears it on every row anyway.
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Bit).Value = 0
                                    strInTo &= "@" & DrLerPPC.GetName(n) & ", "
                                End If
                            Next
                            strInTo = Mid(strInTo, 1, strInTo.Length - 2)

                            ' The key is bound by name, so its position in Parameters does not
                            ' matter.
                            SqlCPC.Parameters.Add("@" & ArrTabelas(r, 1), DrLerPPC(ArrTabelas(r, 1)))
                            SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " " & strInTo & " WHERE " & ArrTabelas(r, 1) & " = @" & ArrTabelas(r, 1)
                            strStatement = SqlCPC.CommandText
                            SqlCPC.ExecuteNonQuery()

                        End While
                        DrLerPPC.Close()
                    End If
                Else
                    'Sincronizar PPC--->PC

                    'Da Tabela Actualizações
                    If ArrTabelas(r, 0) = "Actualizacoes" Then
                        ' Mirror of the branch above with the device as first source: the device
                        ' snapshot's first row overwrites every PC Actualizacoes row, with the
                        ' same guard for an empty snapshot.
                        If DsDadosPocket.Tables(ArrTabelas(r, 0)).Rows.Count > 0 Then j = DsDadosPocket.Tables(ArrTabelas(r, 0)).Rows(0)
                        If Not IsNothing(j) Then
                            strInTo = " SET "
                            SqlCPC.Parameters.Clear()
                            For n = 0 To j.Table.Columns.Count - 1
                                strInTo &= j.Table.Columns(n).ToString & " = "

                                If IsDBNull(j.Item(j.Table.Columns(n).ToString)) Then
                                    SqlCPC.Parameters.Add("@" & j.Table.Columns(n).ToString, DBNull.Value)
                                ElseIf InStr(UCase(j.Table.Columns(n).DataType.Name), "DATE") <> 0 Then
                                    SqlCPC.Parameters.Add("@" & j.Table.Columns(n).ToString, SqlDbType.DateTime).Value = CDate(j.Item(n))
                                Else
                                    SqlCPC.Parameters.Add("@" & j.Table.Columns(n).ToString(), j.Item(n))
                                End If

                                ' Named placeholders, so " SET act_Cod = @act_Cod, A = @A" for
                                ' columns act_Cod and A.
                                strInTo &= "@" & j.Table.Columns(n).ToString & ", "
                            Next
                            strInTo = Mid(strInTo, 1, strInTo.Length - 2)

                            SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " " & strInTo
                            strStatement = SqlCPC.CommandText
                            SqlCPC.ExecuteNonQuery()
                        End If
                    Else
                        'Do Resto das Tabelas
                        CmdLerPPC.Connection = QuerieDBCE
                        ' Device changes go to the PC first here; the PC-to-device pass below then
                        ' skips the rows just overwritten, since they now carry upd=0.
                        CmdLerPPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE upd=1 AND del=0 AND ins=0"
                        DrLerPPC = CmdLerPPC.ExecuteReader
                        While DrLerPPC.Read
                            strInTo = " SET "
                            SqlCPC.Parameters.Clear()
                            For n = 0 To DrLerPPC.FieldCount - 1
                                ' Key left out of SET and used in the WHERE, INS dropped, UPD
                                ' written as 0 in its column position.
                                If (UCase(DrLerPPC.GetName(n)) <> "INS" And UCase(DrLerPPC.GetName(n)) <> "UPD") And UCase(DrLerPPC.GetName(n)) <> UCase(ArrTabelas(r, 1)) Then
                                    strInTo &= DrLerPPC.GetName(n) & " = "
                                    If InStr(UCase(DrLerPPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                        If IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image).Value = DBNull.Value
                                        Else
                                            arrPicture = Nothing
                                            ms = Nothing

                                            arrPicture = DrLerPPC(DrLerPPC.GetName(n))
                                            ms = New MemoryStream(arrPicture)
                                            ms.Position = 0
                                            ms.Read(arrPicture, 0, ms.Length)
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image, arrPicture.Length).Value = arrPicture
                                        End If
                                    ElseIf IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DBNull.Value)
                                    ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                        If DrLerPPC(n).ToString.Trim = "" Then
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                        Else
                                            SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC.GetDataTypeName(n)).Value = DrLerPPC(n).ToString
                                        End If
                                    ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPPC(n))
                                    ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Decimal).Value = DrLerPPC(n)
                                    Else
                                        SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                    End If

                                    strInTo &= "@" & DrLerPPC.GetName(n) & ", "
                                ElseIf UCase(DrLerPPC.GetName(n)) = "UPD" Then
                                    strInTo &= DrLerPPC.GetName(n) & " = "
                                    ' Clears upd on the PC copy so the PC-to-device pass below
                                    ' skips this row.
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Bit).Value = 0
                                    strInTo &= "@" & DrLerPPC.GetName(n) & ", "
                                End If
                            Next
                            strInTo = Mid(strInTo, 1, strInTo.Length - 2)

                            ' The key parameter fills the WHERE clause by name.
                            SqlCPC.Parameters.Add("@" & ArrTabelas(r, 1), DrLerPPC(ArrTabelas(r, 1)))
                            SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " " & strInTo & " WHERE " & ArrTabelas(r, 1) & " = @" & ArrTabelas(r, 1)
                            strStatement = SqlCPC.CommandText
                            SqlCPC.ExecuteNonQuery()

                        End While
                    End If
                    DrLerPPC.Close()

                    'Falta o Insert, isto é feito no Enviar/Receber

                    If ArrTabelas(r, 0) <> "Actualizacoes" Then
                        ' PC rows changed on the PC and not just overwritten by the device pass
                        ' above.
                        CmdLerPC.Connection = QuerieDB
                        CmdLerPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE upd=1 AND del=0 AND ins=0"
                        DrLerPC = CmdLerPC.ExecuteReader
                        While DrLerPC.Read
                            strInTo = " SET "

                            SqlCePocket.Parameters.Clear()
                            For n = 0 To DrLerPC.FieldCount - 1
                                ' Positional placeholders on the device again, so the parameters
                                ' are added in column order with the key last.
                                If (UCase(DrLerPC.GetName(n)) <> "INS" And UCase(DrLerPC.GetName(n)) <> "UPD") And UCase(DrLerPC.GetName(n)) <> UCase(ArrTabelas(r, 1)) Then
                                    strInTo &= DrLerPC.GetName(n) & " = "

                                    If IsDBNull(DrLerPC(DrLerPC.GetName(n))) Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DBNull.Value)
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                        arrPicture = Nothing
                                        ms = Nothing

                                        arrPicture = DrLerPC(DrLerPC.GetName(n))
                                        ms = New MemoryStream(arrPicture)
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Image, CInt(ms.Length)).Value = arrPicture
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                        If DrLerPC(n).ToString.Trim = "" Then
                                            SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                        Else
                                            SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC.GetDataTypeName(n)).Value = DrLerPC(n).ToString
                                        End If
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPC(n))
                                    ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Decimal).Value = DrLerPC(n)
                                    Else
                                        SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                    End If

                                    strInTo &= "?, "
                                ElseIf UCase(DrLerPC.GetName(n)) = "UPD" Then
                                    strInTo &= DrLerPC.GetName(n) & " = "
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Bit).Value = 0
                                    strInTo &= "?, "
                                End If
                            Next
                            strInTo = Mid(strInTo, 1, strInTo.Length - 2)

                            ' Added last to fill the trailing WHERE placeholder.
                            SqlCePocket.Parameters.Add("@" & ArrTabelas(r, 1), DrLerPC(ArrTabelas(r, 1)))
                            SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " " & strInTo & " WHERE " & ArrTabelas(r, 1) & " = ?"
                            strStatement = SqlCePocket.CommandText
                            SqlCePocket.Prepare()

                            SqlCePocket.ExecuteNonQuery()
                        End While
                        DrLerPC.Close()
                    End If

                End If
                'Se não for a tabela Actualizacoes coloca Ins=0 Upd=0, Del=0
                If ArrTabelas(r, 0) <> "Actualizacoes" Then
                    ' Clears all three flags on every row of the table on both sides, closing the
                    ' table's cycle; Actualizacoes is never given these statements.
                    SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET upd=0, ins=0, del=0"
                    strStatement = SqlCePocket.CommandText
                    SqlCePocket.ExecuteNonQuery()

                    SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET upd=0, ins=0, del=0"
                    strStatement = SqlCPC.CommandText
                    SqlCPC.ExecuteNonQuery()
                End If
                ' r reaches 22 here, so the last table gives 60 + 33 / 22 * 22 = 93 before the
                ' final 95.
                PBar.Value = 60 + 33 / UBound(ArrTabelas) * r
            Next

            'Para saber se já foi sincronizado
            SqlCPC.CommandText = "SELECT COUNT(1) FROM LastSync"
            ' LastSync is kept to one row: updated when any row exists, inserted otherwise.
            ' Sentido stores SyncOrder, placed in the SQL text as its number.
            If CType(SqlCPC.ExecuteScalar, Integer) > 0 Then
                SqlCPC.CommandText = "UPDATE LastSync SET PPC_ID = @PPC_ID, Data = @Data,  Sentido =" & CStr(M_Principal.SyncOrder)
            Else
                SqlCPC.CommandText = "INSERT INTO LastSync (PPC_ID, Data, Sentido) VALUES (@PPC_ID, @Data, " & CStr(M_Principal.SyncOrder) & ")"
            End If
            SqlCPC.Parameters.Clear()
            ' A Nothing identifier is stored as an empty string.
            SqlCPC.Parameters.Add("@PPC_ID", If(Pocket, ""))
            ' Sent as a string in month-day-year order with a four-digit year, not as a DateTime
            ' parameter.
            SqlCPC.Parameters.Add("@Data", Format(Today, "MM-dd-yyyy"))
            strStatement = SqlCPC.CommandText
            SqlCPC.ExecuteNonQuery()

            PBar.Value = 95
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Finalizar")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            ' Last cancel checkpoint; nothing has been committed yet, so a cancel here still
            ' discards the whole run.
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            DrLerPPC.Close()
            DrLerPC.Close()
            ' The PC transaction commits first, then the device one.
            SqlTrans.Commit()
            SqlCeTrans.Commit()

            PBar.Value = 100
            MsgBox(LoadResLocal.GetString(AppIdioma & "_SyncConcluida"), MsgBoxStyle.Information)

            Sync = True

        Catch erro2 As SqlClient.SqlException
            ' Each handler logs the failure kind with the last statement text, closes the readers,
            ' rolls back whichever transaction still has a connection, and shows the original
            ' error. A failure during that cleanup is shown instead of being rethrown.
            ReportErro("SqlException")

            Try
                DrLerPPC?.Close()
                DrLerPC?.Close()
                ' A transaction that never began is Nothing, so reading its Connection throws. The
                ' inner catch-all then shows that error in place of the original one.
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(erro2.Number & "-" & erro2.Message, MsgBoxStyle.Critical)
            Catch treta As SqlCeException
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch treta As SqlCeException
            ReportErro("SqlCeException")

            Try
                DrLerPPC?.Close()
                DrLerPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch treta2 As SqlCeException
                MsgBox(treta2.NativeError & "-" & treta2.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch
            ' The catch-all handler reads Err, which Visual Basic fills with the caught exception.
            ReportErro("Exception")

            Try
                DrLerPPC?.Close()
                DrLerPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            Catch treta As SqlCeException
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch erro As Exception
                MsgBox(Err.Number & "-" & erro.Message, MsgBoxStyle.Critical)
            End Try
        Finally
            ' Runs on every exit, including the early Exit Function paths: it restores the cursor
            ' and disposes the form, so this instance cannot run another transfer.
            ShowWaitCursor(False)
            Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Replaces the PC data with the device data. It empties every PC table, Actualizacoes
    ''' included, inserts the device rows not flagged deleted, and clears the device flags. The
    ''' device keeps its rows; only its del=1 rows are removed. It uses one transaction per side,
    ''' with the PC at ReadUncommitted, and the same device check, cancel checkpoints and handlers
    ''' as Sync. It returns True after both commits.
    ''' </summary>
    Public Function Enviar() As Boolean
        Dim CmdLerPPC As New SqlCeCommand()
        Dim CmdLerPC As New SqlCommand()

        Try
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Iniciar")
            Me.lbl_State.Refresh()
            Application.DoEvents()

            If QuerieDB.State = ConnectionState.Closed Then
                QuerieDB.Open()
            End If
            If QuerieDBCE.State = ConnectionState.Closed Then
                QuerieDBCE.Open()
            End If

            SqlTrans = QuerieDB.BeginTransaction(IsolationLevel.ReadUncommitted)
            SqlCeTrans = QuerieDBCE.BeginTransaction

            SqlCPC = New SqlCommand
            SqlCPC.Connection = QuerieDB
            SqlCPC.Transaction = SqlTrans
            SqlCPC.CommandText = "SELECT PPC_ID FROM LastSync"
            ' Same LastSync device check as in Sync: no stored row skips it, and a refusal rolls
            ' back and closes.
            If Not IsNothing(SqlCPC.ExecuteScalar) Then
                If Pocket <> CNull(SqlCPC.ExecuteScalar.ToString, "") Then
                    Select Case MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_PPCDif").ToString, vbNewLine), vbYesNo + vbQuestion)
                        Case vbNo
                            Cancelar()
                            Close()
                            Exit Function
                    End Select
                End If
            End If

            Me.PictureBox2.Refresh()

            SqlCePocket = New SqlCeCommand()
            SqlCePocket.Connection = QuerieDBCE
            SqlCePocket.Transaction = SqlCeTrans

            ' The PC reader command carries SqlTrans because it shares the connection that has the
            ' pending transaction.
            CmdLerPC.Transaction = SqlTrans

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_UpdateFlags")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If
            Dim i As Short = 0
            'Para fazer DELETES 
            For r = UBound(ArrTabelas) To 0 Step -1
                ' Indexes 22 down to 0, so Actualizacoes is emptied on the PC too, and later
                ' entries are emptied before earlier ones.
                SqlCPC.CommandText = "DELETE FROM " & ArrTabelas(r, 0)
                strStatement = SqlCPC.CommandText
                SqlCPC.ExecuteNonQuery()

                If ArrTabelas(r, 0) <> "Actualizacoes" Then
                    ' On the device, deleted rows are purged and every surviving row is marked
                    ' ins=1, UPD=0. The select below then picks up exactly the rows that survived.
                    SqlCePocket.CommandText = "DELETE FROM " & ArrTabelas(r, 0) & " WHERE del=1"
                    strStatement = SqlCePocket.CommandText
                    SqlCePocket.ExecuteNonQuery()

                    SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET ins = 1, UPD = 0"
                    strStatement = SqlCePocket.CommandText
                    SqlCePocket.ExecuteNonQuery()
                End If
                ' 30 / 22 per table: the 23rd table, i = 22, gives 5 + 30 = 35.
                PBar.Value = 5 + 30 / UBound(ArrTabelas) * i
                i = i + 1
            Next

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_EnviarInfo")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            'Para fazer INSERTS
            For r = 0 To UBound(ArrTabelas)

                CmdLerPPC.Connection = QuerieDBCE

                If ArrTabelas(r, 0) = "Actualizacoes" Then
                    ' Actualizacoes has no flags, so all of its rows are sent.
                    CmdLerPPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0)
                Else
                    CmdLerPPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE ins=1 AND del=0"
                End If
                DrLerPPC = CmdLerPPC.ExecuteReader
                While DrLerPPC.Read

                    strInTo = "("
                    strInsUpd = "("
                    SqlCPC.Parameters.Clear()
                    ' Same column walk as Sync's device-to-PC inserts: INS and UPD are left out of
                    ' the PC insert, and every other column, key included, is bound by name.
                    For n = 0 To DrLerPPC.FieldCount - 1
                        If (UCase(DrLerPPC.GetName(n)) <> "INS" And UCase(DrLerPPC.GetName(n)) <> "UPD") Then

                            strInTo &= DrLerPPC.GetName(n) & ", "
                            ' IMAGE before null, so null images reach the PC typed as Image.
                            If InStr(UCase(DrLerPPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                If IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image).Value = DBNull.Value
                                Else
                                    arrPicture = Nothing
                                    ms = Nothing

                                    arrPicture = DrLerPPC(DrLerPPC.GetName(n))
                                    ms = New MemoryStream(arrPicture)
                                    ms.Position = 0
                                    ms.Read(arrPicture, 0, ms.Length)
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Image, arrPicture.Length).Value = arrPicture
                                End If
                            ElseIf IsDBNull(DrLerPPC(DrLerPPC.GetName(n))) Then
                                SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DBNull.Value)
                            ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                If DrLerPPC(n).ToString.Trim = "" Then
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                                Else
                                    SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC.GetDataTypeName(n)).Value = DrLerPPC(n).ToString
                                End If
                            ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPPC(n))
                            ElseIf InStr(UCase(DrLerPPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), SqlDbType.Decimal).Value = DrLerPPC(n)
                            Else
                                SqlCPC.Parameters.Add("@" & DrLerPPC.GetName(n), DrLerPPC(DrLerPPC.GetName(n)))
                            End If

                            strInsUpd &= "@" & DrLerPPC.GetName(n) & ", "
                        End If
                    Next

                    ' Trims the trailing ", ": columns (A, INS, B) give "(A, B)" and "(@A, @B)".
                    strInTo = Mid(strInTo, 1, strInTo.Length - 2) & ")"
                    strInsUpd = Mid(strInsUpd, 1, strInsUpd.Length - 2) & ")"

                    SqlCPC.CommandText = "INSERT INTO " & ArrTabelas(r, 0) & " " & strInTo & " VALUES " & strInsUpd
                    strStatement = SqlCPC.CommandText
                    SqlCPC.ExecuteNonQuery()

                End While
                DrLerPPC.Close()
                ' r runs to 22, so the insert phase ends at 40 + 30 = 70.
                PBar.Value = 40 + 30 / UBound(ArrTabelas) * r
            Next

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_TratarInfo")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            'Para Coloar UPD=0
            For r = 0 To UBound(ArrTabelas) - 1
                'Coloca Ins=0 e upd=O
                SqlCePocket.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET ins = 0, upd = 0, del = 0"
                strStatement = SqlCePocket.CommandText
                SqlCePocket.ExecuteNonQuery()

                ' Indexes 0 to 21 only, since Actualizacoes has no flags to reset; index 21 gives
                ' 70 + 20 / 22 * 21 = 89.09, shown as 89.
                PBar.Value = 70 + 20 / UBound(ArrTabelas) * r
            Next

            'Para saber se já foi sincronizado
            SqlCPC.CommandText = "SELECT COUNT(1) FROM LastSync"
            ' Same single-row LastSync upkeep as in Sync, recording this run's SyncOrder and
            ' device identifier.
            If CType(SqlCPC.ExecuteScalar, Integer) > 0 Then
                SqlCPC.CommandText = "UPDATE LastSync SET PPC_ID = @PPC_ID, Data = @Data,  Sentido =" & CStr(M_Principal.SyncOrder)
            Else
                SqlCPC.CommandText = "INSERT INTO LastSync (PPC_ID, Data, Sentido) VALUES (@PPC_ID, @Data, " & CStr(M_Principal.SyncOrder) & ")"
            End If
            SqlCPC.Parameters.Clear()
            SqlCPC.Parameters.Add("@PPC_ID", If(Pocket, ""))
            SqlCPC.Parameters.Add("@Data", Format(Today, "MM-dd-yyyy"))
            strStatement = SqlCPC.CommandText
            SqlCPC.ExecuteNonQuery()

            PBar.Value = 95
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Finalizar")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            DrLerPPC.Close()
            ' PC first, then device, as in Sync.
            SqlTrans.Commit()
            SqlCeTrans.Commit()

            PBar.Value = 100
            MsgBox(LoadResLocal.GetString(AppIdioma & "_EnvioConcluido"), MsgBoxStyle.Information)

            Enviar = True

        Catch erro2 As SqlClient.SqlException
            ReportErro("SqlException")

            Try
                DrLerPPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(erro2.Number & "-" & erro2.Message, MsgBoxStyle.Critical)
            Catch treta As SqlCeException
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch treta As SqlCeException
            ReportErro("SqlCeException")

            Try
                DrLerPPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch treta2 As SqlCeException
                MsgBox(treta2.NativeError & "-" & treta2.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch
            ReportErro("Exception")

            Try
                DrLerPPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            Catch treta As SqlCeException
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Finally
            ShowWaitCursor(False)
            Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Mirror of Enviar. It empties every device table, purges del=1 rows on the PC and marks the
    ''' rest ins=1, UPD=0, del=0. It then copies those PC rows to the device with positional
    ''' placeholders and clears ins and upd on the PC. LastSync upkeep, cancel checkpoints and
    ''' handlers follow Enviar. It returns True after both commits.
    ''' </summary>
    Public Function Receber() As Boolean
        Dim CmdLerPPC As New SqlCeCommand()
        Dim CmdLerPC As New SqlCommand()

        Try
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Iniciar")
            Me.lbl_State.Refresh()
            Application.DoEvents()

            If QuerieDB.State = ConnectionState.Closed Then
                QuerieDB.Open()
            End If
            If QuerieDBCE.State = ConnectionState.Closed Then
                QuerieDBCE.Open()
            End If

            SqlTrans = QuerieDB.BeginTransaction(IsolationLevel.ReadUncommitted)
            SqlCeTrans = QuerieDBCE.BeginTransaction

            SqlCPC = New SqlCommand
            SqlCPC.Connection = QuerieDB
            SqlCPC.Transaction = SqlTrans
            SqlCPC.CommandText = "SELECT PPC_ID FROM LastSync"
            If Not IsNothing(SqlCPC.ExecuteScalar) Then
                If Pocket <> CNull(SqlCPC.ExecuteScalar.ToString, "") Then
                    Select Case MsgBox(SubstituirTexto(LoadResLocal.GetString(AppIdioma & "_PPCDif").ToString, vbNewLine), vbYesNo + vbQuestion)
                        Case vbNo
                            Cancelar()
                            Close()
                            Exit Function
                    End Select
                End If
            End If

            Me.PictureBox2.Refresh()

            SqlCePocket = New SqlCeCommand()
            SqlCePocket.Connection = QuerieDBCE
            SqlCePocket.Transaction = SqlCeTrans

            CmdLerPC.Transaction = SqlTrans

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_UpdateFlags")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If
            Dim i As Short = 0
            'Para fazer DELETES 
            For r = UBound(ArrTabelas) To 0 Step -1
                ' All 23 device tables are emptied, Actualizacoes included, from the last entry
                ' back to the first.
                SqlCePocket.CommandText = "DELETE FROM " & ArrTabelas(r, 0)
                strStatement = SqlCePocket.CommandText
                SqlCePocket.ExecuteNonQuery()

                If ArrTabelas(r, 0) <> "Actualizacoes" Then
                    SqlCPC.CommandText = "DELETE FROM " & ArrTabelas(r, 0) & " WHERE del=1"
                    strStatement = SqlCPC.CommandText
                    SqlCPC.ExecuteNonQuery()

                    ' Flags every surviving PC row for the copy. del is reset as well, though the
                    ' purge just above has already removed every del=1 row.
                    SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET ins = 1, UPD = 0, del=0"
                    strStatement = SqlCPC.CommandText
                    SqlCPC.ExecuteNonQuery()
                End If
                ' Same 5 to 35 spread as Enviar's first phase.
                PBar.Value = 5 + 30 / UBound(ArrTabelas) * i
                i = i + 1
            Next

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_ReceberInfo")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            'Para fazer INSERTS
            For r = 0 To UBound(ArrTabelas)

                CmdLerPC.Connection = QuerieDB
                If ArrTabelas(r, 0) = "Actualizacoes" Then
                    ' Actualizacoes has no flags, so every PC row is copied.
                    CmdLerPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0)
                Else
                    CmdLerPC.CommandText = "SELECT * FROM " & ArrTabelas(r, 0) & " WHERE ins=1 AND del=0"
                End If
                DrLerPC = CmdLerPC.ExecuteReader
                While DrLerPC.Read
                    strInTo = "("
                    strInsUpd = "("
                    SqlCePocket.Parameters.Clear()

                    ' Null is tested before IMAGE, as in Sync's PC-to-device inserts. The ?
                    ' placeholders are filled in the order the parameters are added.
                    For n = 0 To DrLerPC.FieldCount - 1
                        If (UCase(DrLerPC.GetName(n)) <> "INS" And UCase(DrLerPC.GetName(n)) <> "UPD") Then
                            strInTo &= DrLerPC.GetName(n) & ", "
                            If IsDBNull(DrLerPC(DrLerPC.GetName(n))) Then
                                SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DBNull.Value)
                            ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "IMAGE") <> 0 Then
                                arrPicture = Nothing
                                ms = Nothing

                                arrPicture = DrLerPC(DrLerPC.GetName(n))
                                ms = New MemoryStream(arrPicture)
                                SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Image, CInt(ms.Length)).Value = arrPicture
                            ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "VARCHAR") <> 0 Or InStr(UCase(DrLerPC.GetDataTypeName(n)), "TEXT") <> 0 Then
                                If DrLerPC(n).ToString.Trim = "" Then
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                                Else
                                    SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC.GetDataTypeName(n)).Value = DrLerPC(n).ToString
                                End If
                            ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DATE") <> 0 Then
                                SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.DateTime).Value = CDate(DrLerPC(n))
                            ElseIf InStr(UCase(DrLerPC.GetDataTypeName(n)), "DECIMAL") <> 0 Then
                                SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), SqlDbType.Decimal).Value = DrLerPC(n)
                            Else
                                SqlCePocket.Parameters.Add("@" & DrLerPC.GetName(n), DrLerPC(DrLerPC.GetName(n)))
                            End If

                            ' One ? per copied column, kept in step with the column list.
                            strInsUpd &= "?, "
                        End If
                    Next

                    strInTo = Mid(strInTo, 1, strInTo.Length - 2) & ")"
                    strInsUpd = Mid(strInsUpd, 1, strInsUpd.Length - 2) & ")"

                    SqlCePocket.CommandText = "INSERT INTO " & ArrTabelas(r, 0) & " " & strInTo & " VALUES " & strInsUpd
                    strStatement = SqlCePocket.CommandText
                    SqlCePocket.Prepare()
                    SqlCePocket.ExecuteNonQuery()
                End While
                DrLerPC.Close()
                ' r runs to 22, so the copy phase ends at 70.
                PBar.Value = 40 + 30 / UBound(ArrTabelas) * r
            Next

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_TratarInfo")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            'Para Coloar UPD=0
            For r = 0 To UBound(ArrTabelas) - 1
                ' del is not touched here; every remaining PC row already has del=0. Indexes 0 to
                ' 21 skip Actualizacoes.
                SqlCPC.CommandText = "UPDATE " & ArrTabelas(r, 0) & " SET ins = 0, upd = 0"
                strStatement = SqlCPC.CommandText
                SqlCPC.ExecuteNonQuery()

                PBar.Value = 70 + 20 / UBound(ArrTabelas) * r
            Next

            'Para saber se já foi sincronizado
            SqlCPC.CommandText = "SELECT COUNT(1) FROM LastSync"
            ' Same LastSync upkeep as in Enviar and Sync.
            If CType(SqlCPC.ExecuteScalar, Integer) > 0 Then
                SqlCPC.CommandText = "UPDATE LastSync SET PPC_ID = @PPC_ID, Data = @Data,  Sentido =" & CStr(M_Principal.SyncOrder)
            Else
                SqlCPC.CommandText = "INSERT INTO LastSync (PPC_ID, Data, Sentido) VALUES (@PPC_ID, @Data, " & CStr(M_Principal.SyncOrder) & ")"
            End If
            SqlCPC.Parameters.Clear()
            SqlCPC.Parameters.Add("@PPC_ID", If(Pocket, ""))
            SqlCPC.Parameters.Add("@Data", Format(Today, "MM-dd-yyyy"))
            strStatement = SqlCPC.CommandText
            SqlCPC.ExecuteNonQuery()

            PBar.Value = 95
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Finalizar")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            DrLerPC.Close()
            ' PC first, then device, as in the other transfers.
            SqlTrans.Commit()
            SqlCeTrans.Commit()

            PBar.Value = 100
            MsgBox(LoadResLocal.GetString(AppIdioma & "_RecebConcluido"), MsgBoxStyle.Information)

            Receber = True

        Catch erro2 As SqlClient.SqlException
            ReportErro("SqlException")

            Try
                DrLerPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(erro2.Number & "-" & erro2.Message, MsgBoxStyle.Critical)
            Catch treta As SqlCeException
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch treta As SqlCeException
            ReportErro("SqlCeException")

            Try
                DrLerPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch treta2 As SqlCeException
                MsgBox(treta2.NativeError & "-" & treta2.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch
            ReportErro("Exception")

            Try
                DrLerPC?.Close()
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            Catch treta As SqlCeException
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Finally
            ShowWaitCursor(False)
            Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Empties every PC table in ArrTabelas plus Aux_Regioes inside one ReadCommitted transaction,
    ''' commits, and then calls InfoDefaultPC. Only the PC connection is opened; the device is not
    ''' touched. A cancel at either checkpoint rolls back the deletes.
    ''' </summary>
    Public Function ClearPC() As Boolean
        Try
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Iniciar")
            Me.lbl_State.Refresh()
            Application.DoEvents()

            If QuerieDB.State = ConnectionState.Closed Then
                QuerieDB.Open()
            End If

            SqlTrans = QuerieDB.BeginTransaction(IsolationLevel.ReadCommitted)
            SqlCPC = New SqlCommand
            SqlCPC.Connection = QuerieDB
            SqlCPC.Transaction = SqlTrans

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_ApagarPC")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            Dim i As Short = 0
            'Para fazer DELETES 
            For r = UBound(ArrTabelas) To 0 Step -1
                ' Indexes 22 down to 0, so later entries are emptied before the earlier ones they
                ' follow in the list.
                SqlCPC.CommandText = "DELETE FROM " & ArrTabelas(r, 0)
                strStatement = SqlCPC.CommandText
                SqlCPC.ExecuteNonQuery()
                ' 80 / 22 per table: the 23rd table, i = 22, gives 5 + 80 = 85.
                PBar.Value = 5 + 80 / UBound(ArrTabelas) * i
                i = i + 1
            Next
            'As regiões não estão em ArrTabelas: InfoDefaultPC volta a gravá-las
            SqlCPC.CommandText = "DELETE FROM Aux_Regioes"
            SqlCPC.ExecuteNonQuery()

            PBar.Value = 95
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Finalizar")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            ' The deletes are committed before InfoDefaultPC runs, so that call works outside this
            ' transaction.
            SqlTrans.Commit()
            InfoDefaultPC()
            PBar.Value = 100
            MsgBox(LoadResLocal.GetString(AppIdioma & "_DelConcluido"), MsgBoxStyle.Information)

            ClearPC = True

        Catch erro2 As SqlClient.SqlException
            ' The handlers only need SqlTrans here, since ClearPC never opens a device
            ' transaction.
            ReportErro("SqlException")

            Try
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                MsgBox(erro2.Number & "-" & erro2.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch treta As SqlCeException
            ReportErro("SqlCeException")

            Try
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch
            ReportErro("Exception")

            Try
                If Not IsNothing((SqlTrans.Connection)) Then
                    SqlTrans.Rollback()
                End If
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Finally
            ShowWaitCursor(False)
            Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Device-side counterpart of ClearPC, using SqlCeTrans and then InfoDefault after the commit.
    ''' SqlTrans is never started here, which Cancelar's null-conditional checks allow for.
    ''' </summary>
    Public Function ClearPocket() As Boolean
        Try

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Iniciar")
            Me.lbl_State.Refresh()
            Application.DoEvents()

            If QuerieDBCE.State = ConnectionState.Closed Then
                QuerieDBCE.Open()
            End If

            SqlCeTrans = QuerieDBCE.BeginTransaction
            SqlCePocket = New SqlCeCommand
            SqlCePocket.Connection = QuerieDBCE
            SqlCePocket.Transaction = SqlCeTrans

            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_ApagarPPC")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            Dim i As Short = 0
            'Para fazer DELETES
            For r = UBound(ArrTabelas) To 0 Step -1
                ' All 23 device tables are emptied, the last entry first.
                SqlCePocket.CommandText = "DELETE FROM " & ArrTabelas(r, 0)
                strStatement = SqlCePocket.CommandText
                SqlCePocket.ExecuteNonQuery()
                ' Same 5 to 85 spread as ClearPC, then 90 at the finalize step.
                PBar.Value = 5 + 80 / UBound(ArrTabelas) * i
                i = i + 1
            Next
            'As regiões não estão em ArrTabelas: InfoDefault volta a gravá-las
            SqlCePocket.CommandText = "DELETE FROM Aux_Regioes"
            SqlCePocket.ExecuteNonQuery()

            PBar.Value = 90
            Me.lbl_State.Text = LoadResLocal.GetString(AppIdioma & "_Finalizar")
            Me.lbl_State.Refresh()
            Application.DoEvents()
            If UserCancel Then
                Cancelar()
                Close()
                Exit Function
            End If

            ' Committed before InfoDefault runs, so that call is not part of the device
            ' transaction.
            SqlCeTrans.Commit()
            InfoDefault()
            PBar.Value = 100
            MsgBox(LoadResLocal.GetString(AppIdioma & "_DelConcluido"), MsgBoxStyle.Information)

            ClearPocket = True

        Catch erro2 As SqlClient.SqlException
            ReportErro("SqlException")

            Try
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(erro2.Number & "-" & erro2.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch treta As SqlCeException
            ReportErro("SqlCeException")

            Try
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(treta.NativeError & "-" & treta.Message, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Catch
            ReportErro("Exception")

            Try
                If Not IsNothing((SqlCeTrans.Connection)) Then
                    SqlCeTrans.Rollback()
                End If
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            Catch erro1 As SqlClient.SqlException
                MsgBox(erro1.Number & "-" & erro1.Message, MsgBoxStyle.Critical)
            Catch
                MsgBox(Err.Number & "-" & Err.Description, MsgBoxStyle.Critical)
            End Try
        Finally
            ShowWaitCursor(False)
            Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Sets the fixed caption and the localized cancel-button text; Load calls it before building
    ''' the status label.
    ''' </summary>
    Public Sub FormIdiomas()
        Me.Text = "MobileTeca"

        bt_Cancelar.Text = LoadResLocal.GetString(AppIdioma & "_Cancelar")
    End Sub
End Class
