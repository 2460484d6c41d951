' Lists the DVDS, CDS and Livros titles, the ListaCompras items and the Emprestimos rows as a
' two-level tree, and acts on the selected title. Picking an entry in cmb_Tipos drives the form:
' its handler calls CarregarTrv to rebuild trv_Main, fills TotalReg and the price label from COUNT
' and SUM queries, and shows only the toolbar buttons that view uses. The button handlers take the
' selected child node's Tag as the row key and write through the shared QuerieDBCE connection.
' When they remove a node, they lower TotalReg to match. Each step opens the connection only if it
' is closed and closes it again, and rows are flagged with del=1 rather than deleted.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.ComponentModel
Imports MobileTecaV2.M_Principal
Imports MobileTecaV2.M_FuncoesGerais
Imports Microsoft.VisualBasic

Public Class F_Listas
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' While this is True, Form_Closing cancels every attempt to close the form.
	''' </summary>
	Private Disparou As Boolean
	''' <summary>
	''' Row count shown in lbl_TotalReg. It is set from COUNT queries on each combo change and
	''' lowered by one whenever a handler removes a node. The three button handlers refuse to act
	''' while it is 0.
	''' </summary>
	Private TotalReg As Integer

	'  --------------------- PROCEDIMENTOS & EVENTOS ----------------------------
#Region " Codigo Gerado Pelo Windows Form Designer "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Must run after InitializeComponent, because it uses the toolbar, buttons and image list
        ' that the designer code creates.
        ConfigToolbar()


    End Sub

#End Region

	Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		FormIdiomas()

		ShowWaitCursor(True)
		' The six entries are added in the order cmb_Tipos_SelectedIndexChanged switches on:
		' indices 0 to 2 are the three media tables, 3 is ListaCompras, 4 is Emprestimos and 5 is
		' all media. Nothing is selected here, so the tree stays empty until the user picks an
		' entry.
		cmb_Tipos.Items.Clear()
		cmb_Tipos.Items.Add(LoadResGlobal.GetString(AppIdioma + "_Tipo1"))
		cmb_Tipos.Items.Add(LoadResGlobal.GetString(AppIdioma + "_Tipo2"))
		cmb_Tipos.Items.Add(LoadResGlobal.GetString(AppIdioma + "_Tipo3"))
		cmb_Tipos.Items.Add(LoadResGlobal.GetString(AppIdioma + "_ListaCompras"))
		cmb_Tipos.Items.Add(LoadResGlobal.GetString(AppIdioma + "_Emprestimos"))
		cmb_Tipos.Items.Add(LoadResGlobal.GetString(AppIdioma + "_Todos"))
		ShowWaitCursor(False)

	End Sub

	Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If Disparou Then
			e.Cancel = True
			Exit Sub
        End If

	End Sub

    '  --------------------- BOTEOES DA TOOLBAR ----------------------------
    Private Sub bt_Adicionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim CodItem As String
		Dim IdMedia As String
		Dim CampoMedia As String
		Dim NomeMedia As String
        Dim TabMedia As String
        Dim TabGeneroMedia As String
        Dim CampoGenero As String

        ' Only a node with a parent is a ListaCompras item. Top-level nodes are group headers with
        ' an empty Tag, so they are rejected here.
        If TotalReg = 0 Then
			MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf trv_Main.SelectedNode Is Nothing OrElse trv_Main.SelectedNode.Parent Is Nothing Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelRegisto"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The confirmation text is built by SubstituirTexto from the _Adicionar resource, the item
        ' title and its group caption. Any answer other than Yes leaves the data unchanged.
        If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_Adicionar").ToString, trv_Main.SelectedNode.Text, trv_Main.SelectedNode.Parent.Text), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

            ShowWaitCursor(True)

            Dim SCmdCE As SqlCeCommand = New SqlCeCommand("", QuerieDBCE)
            ' The genre links are written with their own command while SCmdCE's reader is open.
            Dim SCmdGen As SqlCeCommand = New SqlCeCommand("", QuerieDBCE)
			Dim SDrCE As SqlCeDataReader
			Dim CESqlException As SqlCeException

			If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            ' The new key comes from NewId() selected through App_Config, so ExecuteScalar returns
            ' a value only if that table has a row. This runs before the Try, so its errors are
            ' not reported by the message boxes below.
            SCmdCE.CommandText = "SELECT NewId() as GUID FROM App_Config"
            CodItem = SCmdCE.ExecuteScalar().ToString()

            Try


                ' The group's position maps to the target table because CarregarTrv(4, True)
                ' builds the ListaCompras tree with three groups in lst_Tipo order 1, 2, 3. For
                ' example, an item under the second group (index 1) becomes a CDS row linked
                ' through GeneroCD.
                Select Case trv_Main.SelectedNode.Parent.Index
                    Case 0
                        TabMedia = "DVDS"
                        IdMedia = "dvd_Cod"
                        NomeMedia = "dvd_titulo"

                        TabGeneroMedia = "GeneroDVD"
                        CampoMedia = "gDvd_DVD"
                        CampoGenero = "gDvd_Genero"
                    Case 1
                        TabMedia = "CDS"
                        IdMedia = "cd_Cod"
                        NomeMedia = "cd_titulo"

                        TabGeneroMedia = "GeneroCD"
                        CampoMedia = "gCd_CD"
                        CampoGenero = "gCd_Genero"
                    Case 2
                        TabMedia = "Livros"
                        IdMedia = "liv_Cod"
                        NomeMedia = "liv_titulo"

                        TabGeneroMedia = "GeneroLiv"
                        CampoMedia = "gLiv_Livro"
                        CampoGenero = "gLiv_Genero"
                End Select

                ' The generated key is concatenated into the SQL, while the title goes through the
                ' @Titulo parameter, so quotes in a title do not break the statement. The new row
                ' is written with ins=1.
                SCmdCE.CommandText = "INSERT INTO " & TabMedia & " (" & IdMedia & ", " & NomeMedia & ", ins) VALUES (" & "'" & CodItem & "', @Titulo, 1)"
                SCmdCE.Parameters.Add(New SqlCeParameter("@Titulo", trv_Main.SelectedNode.Text))
                SCmdCE.ExecuteNonQuery()
                ' The parameter is cleared because SCmdCE is reused for the statements below,
                ' which have no @Titulo.
                SCmdCE.Parameters.Clear()

                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                ' The node's Tag is the lst_Cod that CarregarTrv stored, so this reads the active
                ' genre codes attached to that ListaCompras row.
                SCmdCE.CommandText = "SELECT gCmp_Genero FROM GeneroCompra WHERE del=0 AND gCmp_Compra='" & trv_Main.SelectedNode.Tag & "'"

                SDrCE = SCmdCE.ExecuteReader()

                ' Each genre of the item becomes a link between the new media key and the same
                ' genre code. An item with no genres gets no links and will later appear under the
                ' _Outros node of its media tree.
                While SDrCE.Read()
                    SCmdGen.CommandText = "INSERT INTO " & TabGeneroMedia & "(" & CampoMedia & "," & CampoGenero & ", ins) VALUES (" & "'" & CodItem & "','" & SDrCE.Item("gCmp_Genero").ToString & "',1)"
                    SCmdGen.ExecuteNonQuery()
                End While
                SDrCE.Close()

                ' After copying, the genre links and the ListaCompras row are flagged del=1. This
                ' drops them from the del=0 reads that build the tree and TotalReg.
                SCmdCE.CommandText = "UPDATE GeneroCompra SET del=1 WHERE gCmp_Compra='" & trv_Main.SelectedNode.Tag & "'"
                SCmdCE.ExecuteNonQuery()

                SCmdCE.CommandText = "UPDATE ListaCompras SET del=1 WHERE lst_Cod='" & trv_Main.SelectedNode.Tag & "'"
                SCmdCE.ExecuteNonQuery()

                ' The node is removed and the count lowered only when every statement above
                ' succeeded. No transaction groups these statements, so an error partway leaves
                ' the earlier writes in place and the node in the tree.
                trv_Main.SelectedNode.Remove()

                TotalReg = TotalReg - 1
                lbl_TotalReg.Text = TotalReg

            Catch CESqlException
                MsgBox(CESqlException.NativeError.ToString + " - " + CESqlException.Message + ControlChars.Lf + ControlChars.Lf + CESqlException.Source, MsgBoxStyle.Critical)
            Catch
                MsgBox(CStr(Err.Number) + " - " + ErrorToString(), MsgBoxStyle.Exclamation)
            Finally
                ShowWaitCursor(False)
                QuerieDBCE.Close()
            End Try

        End If

    End Sub

	''' <summary>
	''' Toggles the _Emprest flag of the selected media title. A flagged title can be cleared after
	''' confirmation; an unflagged one opens F_Emprest for that title. It relies on cmb_Tipos being
	''' at index 0, 1 or 2, the only views in which CarregarTrv makes bt_Emprestar visible.
	''' </summary>
	Private Sub bt_Emprestimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim IdMedia As String
		Dim TabMedia As String
		Dim CampoCodEmprest As String
		Dim CampoEmprest As String
		Dim CodMedia As String
		Dim SCmdCE As SqlCeCommand
		Dim CESqlException As SqlCeException

        If TotalReg = 0 Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf trv_Main.SelectedNode Is Nothing OrElse trv_Main.SelectedNode.Parent Is Nothing Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelRegisto"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The combo index picks the table, its key column, its _Emprest flag column and the
        ' matching Emprestimos column. In these views a child node's Tag is that table's key.
        Select Case cmb_Tipos.SelectedIndex

            Case 0
                TabMedia = "DVDS"
                IdMedia = "dvd_Cod"
                CampoCodEmprest = "emp_CodDVD"
                CampoEmprest = "dvd_Emprest"
            Case 1
                TabMedia = "CDS"
                IdMedia = "cd_Cod"
                CampoCodEmprest = "emp_CodCD"
                CampoEmprest = "cd_Emprest"
            Case 2
                TabMedia = "Livros"
                IdMedia = "liv_Cod"
                CampoCodEmprest = "emp_CodLivro"
                CampoEmprest = "liv_Emprest"
        End Select

        SCmdCE = New SqlCeCommand("SELECT " & CampoEmprest & " FROM " & TabMedia & " WHERE " & IdMedia & "='" & trv_Main.SelectedNode.Tag & "'", QuerieDBCE)

        Try

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            ' The flag is read as a Boolean. If no row matches, ExecuteScalar gives Nothing, which
            ' CType turns into False, so the F_Emprest branch runs.
            If CType(SCmdCE.ExecuteScalar, Boolean) Then
                If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_NaoEmprest"), trv_Main.SelectedNode.Text), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    ShowWaitCursor(True)

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                    ' Every Emprestimos row pointing at this title is flagged del=1, then the
                    ' title's flag is reset to 0. Exit Sub still passes through Finally, which
                    ' closes the connection.
                    SCmdCE.CommandText = "UPDATE Emprestimos SET del=1 WHERE " & CampoCodEmprest & "='" & trv_Main.SelectedNode.Tag & "'"
                    SCmdCE.ExecuteNonQuery()

                    SCmdCE.CommandText = "UPDATE " & TabMedia & " SET " & CampoEmprest & "=0 WHERE " & IdMedia & "='" & trv_Main.SelectedNode.Tag & "'"
                    SCmdCE.ExecuteNonQuery()

                    ShowWaitCursor(False)
                    Exit Sub
                End If
            Else
                ShowWaitCursor(True)
                Dim FrmEmprest As F_Emprest = New F_Emprest

                Select Case cmb_Tipos.SelectedIndex
                    Case 0
                        ' The key is read back from the table by the Tag value. If the row is
                        ' gone, ExecuteScalar returns Nothing, and ToString raises an error that
                        ' the general Catch reports before any dialog opens.
                        SCmdCE.CommandText = "SELECT dvd_Cod FROM DVDS WHERE dvd_Cod='" & trv_Main.SelectedNode.Tag & "'"
                    Case 1
                        SCmdCE.CommandText = "SELECT cd_Cod FROM CDS WHERE Cd_Cod='" & trv_Main.SelectedNode.Tag & "'"
                    Case 2
                        SCmdCE.CommandText = "SELECT liv_Cod FROM Livros WHERE liv_Cod='" & trv_Main.SelectedNode.Tag & "'"
                End Select

                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                CodMedia = SCmdCE.ExecuteScalar().ToString()

                QuerieDBCE.Close()

                ' Iniform gets the media type as 1 to 3 (combo index plus one, so CDs at index 1
                ' give 2) and the key. The connection was closed just above, before the modal
                ' dialog is shown.
                FrmEmprest.Iniform(cmb_Tipos.SelectedIndex + 1, CodMedia)

                ShowWaitCursor(False)
                FrmEmprest.ShowDialog()

                FrmEmprest.Dispose()

            End If

        Catch CESqlException
            MsgBox(CESqlException.NativeError.ToString + " - " + CESqlException.Message + ControlChars.Lf + ControlChars.Lf + CESqlException.Source, MsgBoxStyle.Critical)
        Catch
            MsgBox(CStr(Err.Number) + " - " + ErrorToString(), MsgBoxStyle.Exclamation)
        Finally
            QuerieDBCE.Close()
            ShowWaitCursor(False)
        End Try

	End Sub

	''' <summary>
	''' Ends the Emprestimos row behind the selected node, clears the lent title's flag and removes
	''' the node. In this view the Tag is the emp_Cod, and the group's position gives the media
	''' type.
	''' </summary>
	Private Sub bt_Devolver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim IdMedia As String
		Dim SCmdCE As SqlCeCommand
		Dim CESqlException As SqlCeException

		If TotalReg = 0 Then
			MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
			Exit Sub
        ElseIf trv_Main.SelectedNode Is Nothing OrElse trv_Main.SelectedNode.Parent Is Nothing Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_SelRegisto"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

		' DefaultButton2 makes No the preselected answer. Only No returns early; with a YesNo box
		' the only other result is Yes.
		If MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_Devolucao"), trv_Main.SelectedNode.Text, vbCrLf), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle)) = MsgBoxResult.No Then Exit Sub

		ShowWaitCursor(True)

		Try

            SCmdCE = New SqlCeCommand("", QuerieDBCE)

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

			' The row is flagged before its media key is read. The SELECTs below do not filter on
			' del, so they still find it.
			SCmdCE.CommandText = "UPDATE Emprestimos SET del=1 WHERE emp_Cod ='" & trv_Main.SelectedNode.Tag & "'"
			SCmdCE.ExecuteNonQuery()

			' CarregarTrv(5, True) builds the groups in emp_Tipo order 1, 2, 3, so Parent.Index +
			' 1 equals the emp_Tipo. For example, index 0 gives 1 and the DVDS table.
			Select Case (trv_Main.SelectedNode.Parent.Index + 1)
				Case 1
                    SCmdCE.CommandText = "SELECT emp_CodDVD FROM Emprestimos WHERE emp_Cod ='" & trv_Main.SelectedNode.Tag & "'"
                    IdMedia = SCmdCE.ExecuteScalar().ToString()

                    SCmdCE.CommandText = "UPDATE DVDS SET dvd_Emprest=0 WHERE dvd_Cod='" & IdMedia & "'"
                Case 2
                    SCmdCE.CommandText = "SELECT emp_CodCD FROM Emprestimos WHERE emp_Cod ='" & trv_Main.SelectedNode.Tag & "'"
                    IdMedia = SCmdCE.ExecuteScalar().ToString()

                    SCmdCE.CommandText = "UPDATE CDS SET cd_Emprest=0 WHERE cd_Cod='" & IdMedia & "'"
                Case 3
                    SCmdCE.CommandText = "SELECT emp_CodLivro FROM Emprestimos WHERE emp_Cod ='" & trv_Main.SelectedNode.Tag & "'"
                    IdMedia = SCmdCE.ExecuteScalar().ToString()

                    SCmdCE.CommandText = "UPDATE Livros SET liv_Emprest=0 WHERE liv_Cod='" & IdMedia & "'"
			End Select

			' Runs whichever UPDATE the chosen Case left in CommandText.
			SCmdCE.ExecuteNonQuery()

			' Removing the node and lowering TotalReg keeps lbl_TotalReg in step with the tree.
			trv_Main.SelectedNode.Remove()

			TotalReg = TotalReg - 1
			lbl_TotalReg.Text = TotalReg

		Catch CESqlException
			MsgBox(CESqlException.Message + ControlChars.Lf + ControlChars.Lf + CESqlException.Source, MsgBoxStyle.Critical)
		Catch
			MsgBox(Err.Description + ControlChars.Lf + ControlChars.Lf + Err.Source, MsgBoxStyle.Critical)
		Finally
			QuerieDBCE.Close()
			ShowWaitCursor(False)
		End Try

	End Sub

	'  --------------------- FIM BOTEOES DA TOOLBAR ----------------------------

	Private Sub CarregarTrv(ByVal Tipo As Short, Optional ByVal PorTipo As Boolean = False, Optional ByVal Todos As Boolean = False)
		Dim SCmdCE As SqlCeCommand
		Dim SDrCE As SqlCeDataReader
		Dim TitMedia As String
		Dim IdMedia As String
		Dim GenMedia As String
		Dim TabMedia As String
		Dim Cont As Short
		' Holds the result of the latest Read, so each loop is entered only when the reader
		' returned a row.
		Dim A As Boolean

        Try
            ShowWaitCursor(True)

            ' Clearing first means every call rebuilds the tree from scratch. BeginUpdate holds
            ' repainting until EndUpdate.
            If trv_Main.Nodes.Count > 0 Then trv_Main.Nodes.Clear()

            trv_Main.BeginUpdate()

            SCmdCE = New SqlCeCommand
            SCmdCE.Connection = QuerieDBCE

            ' While Cont numbers groups it is 1-based, so Nodes(Cont - 1) is the group being
            ' filled.
            Cont = 1

            If Todos Then

                trv_Main.Nodes.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo1"))
                trv_Main.Nodes(0).Tag = ""

                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                SCmdCE.CommandText = "SELECT dvd_Cod, dvd_Titulo FROM DVDS WHERE del=0"
                SDrCE = SCmdCE.ExecuteReader()
                A = SDrCE.Read()

                If A Then
                    Do While A
                        trv_Main.Nodes(Cont - 1).Nodes.Add(New TreeNode(SDrCE.Item("dvd_Titulo").ToString))
                        trv_Main.Nodes(Cont - 1).Nodes(trv_Main.Nodes(Cont - 1).Nodes.Count - 1).Tag = SDrCE.Item("dvd_Cod").ToString
                        A = SDrCE.Read
                    Loop
                End If

                Cont = Cont + 1
                ' The connection is closed after each group and reopened before the next query.
                QuerieDBCE.Close()

                trv_Main.Nodes.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo2"))
                trv_Main.Nodes(1).Tag = ""

                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                SCmdCE.CommandText = "SELECT cd_Cod, cd_Titulo FROM CDS WHERE del=0"
                SDrCE = SCmdCE.ExecuteReader()
                A = SDrCE.Read()

                If A Then
                    Do While A
                        trv_Main.Nodes(Cont - 1).Nodes.Add(New TreeNode(SDrCE.Item("cd_Titulo").ToString))
                        trv_Main.Nodes(Cont - 1).Nodes(trv_Main.Nodes(Cont - 1).Nodes.Count - 1).Tag = SDrCE.Item("cd_Cod").ToString
                        A = SDrCE.Read
                    Loop
                End If

                Cont = Cont + 1
                QuerieDBCE.Close()

                trv_Main.Nodes.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo3"))
                trv_Main.Nodes(2).Tag = ""

                If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                SCmdCE.CommandText = "SELECT liv_Cod, liv_Titulo FROM Livros WHERE del=0"
                SDrCE = SCmdCE.ExecuteReader()
                A = SDrCE.Read()

                If A Then
                    Do While A
                        trv_Main.Nodes(Cont - 1).Nodes.Add(New TreeNode(SDrCE.Item("liv_Titulo").ToString))
                        trv_Main.Nodes(Cont - 1).Nodes(trv_Main.Nodes(Cont - 1).Nodes.Count - 1).Tag = SDrCE.Item("liv_Cod").ToString
                        A = SDrCE.Read
                    Loop
                End If

                ' Exit Sub inside the Try still runs Finally, which repeats EndUpdate and the
                ' close.
                trv_Main.EndUpdate()
                QuerieDBCE.Close()
                ShowWaitCursor(False)
                Exit Sub

            Else

                ' Only Tipo 4 and 5 set GenMedia, the column the PorTipo query filters on. The
                ' shown calls pass PorTipo only with those two values.
                Select Case Tipo
                    Case 1
                        TabMedia = "DVDS"
                        IdMedia = "dvd_Cod"
                        TitMedia = "dvd_Titulo"
                    Case 2
                        TabMedia = "CDS"
                        IdMedia = "cd_Cod"
                        TitMedia = "cd_Titulo"
                    Case 3
                        TabMedia = "Livros"
                        IdMedia = "liv_Cod"
                        TitMedia = "liv_Titulo"
                    Case 4
                        TabMedia = "ListaCompras"
                        IdMedia = "lst_Cod"
                        TitMedia = "lst_Titulo"
                        GenMedia = "lst_Tipo"
                    Case 5
                        TabMedia = "Emprestimos"
                        IdMedia = "emp_Cod"
                        TitMedia = "emp_Titulo"
                        GenMedia = "emp_Tipo"
                End Select

                If PorTipo Then

                    ' Cont runs from 1 to 3 and serves as both the _Tipo caption suffix and the
                    ' type value filtered. For example, Cont = 2 adds the _Tipo2 group and loads
                    ' rows whose type column equals 2.
                    While Cont < 4

                        trv_Main.Nodes.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo" & CType(Cont, String)))
                        trv_Main.Nodes(Cont - 1).Tag = ""

                        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                        SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " WHERE del=0 AND " & GenMedia & "=" & CType(Cont, String)

                        SDrCE = SCmdCE.ExecuteReader()
                        A = SDrCE.Read()

                        If A Then
                            Do While A
                                trv_Main.Nodes(Cont - 1).Nodes.Add(New TreeNode(CStr(SDrCE.Item(TitMedia))))
                                trv_Main.Nodes(Cont - 1).Nodes(trv_Main.Nodes(Cont - 1).Nodes.Count - 1).Tag = SDrCE.Item(IdMedia).ToString
                                A = SDrCE.Read
                            Loop
                        End If

                        Cont = Cont + 1
                        QuerieDBCE.Close()

                    End While

                Else

                    ' The genres of this media type become the top nodes, each tagged with its
                    ' gen_Cod for the join queries below.
                    SCmdCE.CommandText = "SELECT gen_Cod, gen_Desc FROM Aux_Generos WHERE del=0 and gen_Tipo=" & CStr(Tipo)

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                    SDrCE = SCmdCE.ExecuteReader()
                    A = SDrCE.Read()

                    If A Then
                        Do While A
                            trv_Main.Nodes.Add(SDrCE.Item("gen_Desc").ToString)
                            trv_Main.Nodes(Cont - 1).Tag = SDrCE.Item("gen_Cod").ToString
                            Cont = Cont + 1
                            A = SDrCE.Read
                        Loop
                        QuerieDBCE.Close()

                        ' Cont becomes a 0-based index here. With two genres it was left at 3, and
                        ' the loop now walks nodes 0 and 1.
                        Cont = 0

                        While Cont < trv_Main.Nodes.Count

                            Select Case Tipo
                                Case 1
                                    ' A title linked to several active genres appears once under
                                    ' each of them.
                                    SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " INNER JOIN GeneroDVD ON DVDS.dvd_Cod = GeneroDVD.gDVD_DVD WHERE DVDS.del=0 AND GeneroDVD.del=0 AND GeneroDVD.gDvd_Genero='" & trv_Main.Nodes(Cont).Tag & "'"
                                Case 2
                                    SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " INNER JOIN GeneroCD ON CDS.cd_Cod = GeneroCD.gCD_CD WHERE CDS.del=0 AND GeneroCD.del=0 AND GeneroCD.gCd_Genero='" & trv_Main.Nodes(Cont).Tag & "'"
                                Case 3
                                    SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " INNER JOIN GeneroLiv ON Livros.liv_Cod = GeneroLiv.gliv_Livro WHERE Livros.del=0 AND GeneroLiv.del=0 AND GeneroLiv.gLiv_Genero='" & trv_Main.Nodes(Cont).Tag & "'"
                            End Select

                            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                            SDrCE = SCmdCE.ExecuteReader()
                            A = SDrCE.Read()

                            If A Then
                                Do While A
                                    trv_Main.Nodes(Cont).Nodes.Add(New TreeNode(CStr(SDrCE.Item(TitMedia))))
                                    trv_Main.Nodes(Cont).Nodes(trv_Main.Nodes(Cont).Nodes.Count - 1).Tag = SDrCE.Item(IdMedia).ToString
                                    A = SDrCE.Read
                                Loop
                            End If

                            Cont = Cont + 1

                        End While

                    End If

                    QuerieDBCE.Close()

                    ' _Outros is added even when Aux_Generos has no active genre of this type. It
                    ' is always the last top node.
                    trv_Main.Nodes.Add(LoadResGlobal.GetString(AppIdioma & "_Outros"))

                    Select Case Tipo
                        Case 1
                            ' Titles without any active genre link go under _Outros. When no genre
                            ' exists for the type, the genre loop adds nothing and _Outros takes
                            ' every active title.
                            SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " WHERE del=0 AND " & IdMedia & " NOT IN (SELECT gDVD_DVD FROM GeneroDVD WHERE del=0)"
                        Case 2
                            SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " WHERE del=0 AND " & IdMedia & " NOT IN (SELECT gCD_CD FROM GeneroCD WHERE del=0)"
                        Case 3
                            SCmdCE.CommandText = "SELECT " & IdMedia & ", " & TitMedia & " FROM " & TabMedia & " WHERE del=0 AND " & IdMedia & " NOT IN (SELECT gLiv_Livro FROM GeneroLiv WHERE del=0)"
                    End Select

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                    SDrCE = SCmdCE.ExecuteReader()
                    A = SDrCE.Read

                    If A Then
                        Do While A
                            Me.trv_Main.Nodes(trv_Main.Nodes.Count - 1).Nodes.Add(New TreeNode(CStr(SDrCE.Item(TitMedia))))
                            Me.trv_Main.Nodes(trv_Main.Nodes.Count - 1).Nodes(trv_Main.Nodes(trv_Main.Nodes.Count - 1).Nodes.Count - 1).Tag = SDrCE.Item(IdMedia).ToString
                            A = SDrCE.Read
                        Loop
                    End If

                    ' Only this genre layout shows bt_Emprestar, so F_Emprest is offered just for
                    ' the three single-media views.
                    bt_Emprestar.Visible = True


                End If

            End If

            QuerieDBCE.Close()

        Catch SQLClientException As SqlCeException
            MsgBox(SQLClientException.NativeError.ToString + " - " + SQLClientException.Message + ControlChars.Lf + ControlChars.Lf + SQLClientException.Source, MsgBoxStyle.Critical)
        Catch SQLClientException As Exception
			MsgBox(SQLClientException.Message, MsgBoxStyle.Critical)
		Finally
			' The tree redraws again after an error too.
			trv_Main.EndUpdate()
			ShowWaitCursor(False)
			QuerieDBCE.Close()
		End Try

	End Sub

	''' <summary>
	''' Every selection first hides the three buttons and clears the totals. The chosen case then
	''' reloads the tree, recounts and shows only the buttons that view uses.
	''' </summary>
	Private Sub cmb_Tipos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Tipos.SelectedIndexChanged
		bt_Devolver.Visible = False
		bt_Adicionar.Visible = False
		bt_Emprestar.Visible = False

		Dim SCmdCE As New SqlCeCommand("", QuerieDBCE)
		Dim TotalValores As Double = 0

        TotalReg = 0
        lbl_TotalReg.Text = ""
        lbl_Custo.Text = ""


        Try
            ' Indices 0 to 2 load the genre tree for types 1 to 3 and total their prices. Indices
            ' 3 and 4 load the grouped ListaCompras and Emprestimos trees with counts only and
            ' hide the price panel. Index 5 loads all three media tables.
            Select Case cmb_Tipos.SelectedIndex

                Case 0
                    CarregarTrv(1)

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                    SCmdCE.CommandText = "SELECT SUM(dvd_preco) FROM DVDS WHERE del=0"
                    ' SUM over no rows yields NULL, whose ToString is an empty string; CEmpty is
                    ' handed "0" alongside it before the conversion.
                    TotalValores = CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))
                    SCmdCE.CommandText = "SELECT COUNT(1) FROM DVDS WHERE del=0"
                    ' TotalReg counts table rows, not nodes, so a title shown under several genres
                    ' is still counted once.
                    TotalReg = CInt(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    pnl_Total.Visible = True
                Case 1
                    CarregarTrv(2)

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                    SCmdCE.CommandText = "SELECT SUM(cd_preco) FROM CDS WHERE del=0"
                    TotalValores = CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))
                    SCmdCE.CommandText = "SELECT COUNT(1) FROM CDS WHERE del=0"
                    TotalReg = CInt(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    pnl_Total.Visible = True
                Case 2
                    CarregarTrv(3)
                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                    SCmdCE.CommandText = "SELECT SUM(liv_preco) FROM Livros WHERE del=0"
                    TotalValores = CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))
                    SCmdCE.CommandText = "SELECT COUNT(1) FROM Livros WHERE del=0"
                    TotalReg = CInt(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))


                    pnl_Total.Visible = True
                Case 3
                    bt_Adicionar.Visible = True

                    CarregarTrv(4, True)

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
                    SCmdCE.CommandText = "SELECT COUNT(1) FROM ListaCompras WHERE del=0"
                    ' Counts every active ListaCompras row, including any whose lst_Tipo is not 1
                    ' to 3 and which therefore has no node in the tree.
                    TotalReg = CInt(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    pnl_Total.Visible = False
                Case 4
                    bt_Devolver.Visible = True

                    CarregarTrv(5, True)
                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                    SCmdCE.CommandText = "SELECT COUNT(1) FROM Emprestimos WHERE del=0"
                    TotalReg = CInt(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))


                    pnl_Total.Visible = False
                Case 5

                    CarregarTrv(0, True, True)

                    If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

                    SCmdCE.CommandText = "SELECT SUM(dvd_preco) FROM DVDS WHERE del=0"
                    TotalValores = CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    SCmdCE.CommandText = "SELECT SUM(cd_preco) FROM CDS WHERE del=0"
                    TotalValores = TotalValores + CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    SCmdCE.CommandText = "SELECT SUM(liv_preco) FROM Livros WHERE del=0"
                    TotalValores = TotalValores + CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    SCmdCE.CommandText = "SELECT COUNT(1) FROM DVDS WHERE del=0"
                    TotalReg = CInt(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    SCmdCE.CommandText = "SELECT COUNT(1) FROM CDS WHERE del=0"
                    ' The Double from CDbl is added to the Integer TotalReg and converted back on
                    ' assignment.
                    TotalReg = TotalReg + CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))

                    SCmdCE.CommandText = "SELECT COUNT(1) FROM Livros WHERE del=0"
                    TotalReg = TotalReg + CDbl(CEmpty(SCmdCE.ExecuteScalar().ToString(), "0"))
                    pnl_Total.Visible = True

            End Select

            ' The index 3 and 4 views leave TotalValores at 0. Math.Round keeps two decimals for
            ' display, so a sum of 10.456 shows as 10.46.
            lbl_TotalReg.Text = TotalReg
            lbl_Custo.Text = Math.Round(TotalValores, 2)

        Catch SQLException As SqlCeException
			MsgBox(SQLException.NativeError.ToString + " - " + SQLException.Message + ControlChars.Lf + ControlChars.Lf + SQLException.Source, MsgBoxStyle.Critical)
		Catch SQLException As Exception
			MsgBox(SQLException.Message, MsgBoxStyle.Critical)
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try

    End Sub

	Private Sub ToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick

		' The index follows the order in which ConfigToolbar added the buttons: 0 is bt_Emprestar,
		' 1 is bt_Devolver and 2 is bt_Adicionar. The handlers are called with Nothing arguments,
		' which they do not read.
		Select Case ToolBar.Buttons.IndexOf(e.Button)
			Case 0
                bt_Emprestimo_Click(Nothing, Nothing)
			Case 1
                bt_Devolver_Click(Nothing, Nothing)
			Case 2
                bt_Adicionar_Click(Nothing, Nothing)
		End Select

	End Sub

	'TRATAMENTO DE IDIOMAS
	Sub FormIdiomas()
		' Captions come from LoadResGlobal, keyed by the AppIdioma prefix plus a suffix, the same
		' scheme the handlers use for their messages.
		Me.Text = LoadResGlobal.GetString(AppIdioma & "_ListaArtigos").ToString
		lbl_Total.Text = LoadResGlobal.GetString(AppIdioma & "_Total") & ":"
		lbl_Tipo.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo") & ":"
        lbl_SymbMoeda.Text = SymbMoeda
    End Sub

    ''' <summary>
    ''' Adds the three buttons in the order ToolBar_ButtonClick switches on. All three stay hidden
    ''' until cmb_Tipos_SelectedIndexChanged shows the ones the chosen view needs.
    ''' </summary>
    Private Sub ConfigToolbar()
        ToolBar.Buttons.Add(bt_Emprestar)
        ToolBar.Buttons.Add(bt_Devolver)
        ToolBar.Buttons.Add(bt_Adicionar)

        ToolBar.ImageList = ImageList
        BarraCE(Me, ToolBar)

        ' Image indices do not follow button order: bt_Devolver uses image 2 and bt_Adicionar uses
        ' image 1.
        bt_Emprestar.ImageIndex = 0
        bt_Emprestar.Visible = False

        bt_Devolver.ImageIndex = 2
        bt_Devolver.Visible = False

        bt_Adicionar.ImageIndex = 1
        bt_Adicionar.Visible = False

    End Sub

End Class
