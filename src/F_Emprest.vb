' Manages loans of DVDs, CDs and books in the Emprestimos table over the shared SQL Server CE
' connection QuerieDBCE: showing one loan, creating one, editing it, searching the list and
' marking a loan as returned. A caller sets the mode before the form loads, either with VerDetalhe
' (one loan by key, detail mode) or Iniform (blank new loan, optionally with a fixed type and
' item). Adp_Main fills Dt_Main, and RegNum picks the row shown by MostraRegistos. The flags
' InfoAlt and RegNovo track unsaved edits, and EmPesq marks search mode. Saving writes SQL
' directly and refills Dt_Main from a narrowed query, and Form_Closing then patches or reloads the
' list on fListar according to Recarrega and the mode flags.
Imports System.Data.SqlServerCe
Imports QuerieCF_Objs
Imports System.Text

Public Class F_Emprest

	''' <summary>
	''' Holds this form's own strings, looked up with keys prefixed by AppIdioma; shared strings
	''' come from LoadResGlobal.
	''' </summary>
	Public LoadResLocal As System.Resources.ResourceManager
	''' <summary>
	''' Loan date picker, created in the constructor in place of lbl_Data.
	''' </summary>
	Private WithEvents dtp_Data As Querie_DTPicker.Q_DateTimePicker
	''' <summary>
	''' Return date picker, created in the constructor in place of lbl_Dev; its value is ignored
	''' whenever chk_Dev is checked.
	''' </summary>
	Private WithEvents dtp_Dev As Querie_DTPicker.Q_DateTimePicker

	''' <summary>
	''' Set by Iniform. It sends bt_Gravar through SavEmp, and on closing it makes the form append
	''' the new loan to fListar and fill CodArtigo.
	''' </summary>
	Private ModoNovo As Boolean
	''' <summary>
	''' Set True only by SavEmp after the insert and the reload succeed.
	''' </summary>
	Public TudoOK As Boolean
	Private ModoAtraso As Boolean

	''' <summary>
	''' Spliced into the SELECT texts built in SavInfo, SavEmp, Pesquisar, VerDetalhe and Iniform;
	''' the initial adapter query and strAdp_Main spell the table out instead.
	''' </summary>
	Private Const MainTable As String = "Emprestimos"
	'Nomes dos Campos das Keys
	Private MainTableKeys As String = "emp_Cod"
	'Nome do Campo "Descrição" da Tabela, para MsgBoxes
	Private MainTableDesc As String = "emp_Titulo"
	'Campo para Ordenação
	Private MainTableSort As String = "ORDER BY emp_Data"

	'Variável que administra alterações à info
	Private InfoAlt As Boolean = False

	'Variável que administra Registos
	Private RegNovo As Boolean = False
	''' <summary>
	''' Index into Dt_Main of the loan on screen. VerDetalhe and Pesquisar reset it to 0 after
	''' changing the query, and the save paths narrow the query to one key, so the shown row is row
	''' 0 there.
	''' </summary>
	Private RegNum As Int32 = 0

	'Variável que administra Acções na Tabela
	Private Dt_Main As New DataTable

	'Adapter Principal
	Private Adp_Main As New SqlCeDataAdapter("SELECT * FROM Emprestimos WHERE del=0 " + MainTableSort, QuerieDBCE)
	''' <summary>
	''' Full list query that Pesquisar puts back when the user keeps searching after a search with
	''' no matches.
	''' </summary>
	Private strAdp_Main As String = "SELECT Emprestimos.* FROM Emprestimos WHERE Emprestimos.del=0 " + MainTableSort
	Private Bldr_Main As SqlCeCommandBuilder

	'Controlo de eventos vários
	Private Disparou As Boolean
	Private TagForm As String
	''' <summary>
	''' When True, choosing a period in cmb_Dias no longer moves the return date.
	''' </summary>
	Private ModoPesquisa As Boolean
	''' <summary>
	''' True from bt_Pesquisar_Click until OK or Cancel. While set, control changes do not count as
	''' edits and bt_Ok_Click runs Pesquisar.
	''' </summary>
	Private EmPesq As Boolean

	'Determinação de ModoDetalhe
	Private ModoDet As Boolean = False
	''' <summary>
	''' When True, SavInfo outside new mode resets Adp_Main to the full list before refilling.
	''' </summary>
	Private EntraNovo As Boolean = False

	''' <summary>
	''' When True, cancelling a search closes the form instead of redisplaying the current loan.
	''' </summary>
	Public EntraPesq As Boolean = False

	Private strCombo As String

	''' <summary>
	''' True when Iniform received a type above -1. Cancelar then closes the form, and SavEmp leaves
	''' Recarrega False so no list line is added.
	''' </summary>
	Private Emprestar As Boolean

	''' <summary>
	''' Read by Form_Closing to decide whether fListar is patched or reloaded. Saves and successful
	''' searches set it; a return clears it.
	''' </summary>
	Public Recarrega As Boolean

	Private MostraReg As Boolean
	''' <summary>
	''' On closing in new mode this receives the saved loan's key, or Guid.Empty when no loan was
	''' saved.
	''' </summary>
	Public CodArtigo As Guid

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Resource base name inside this form's own assembly; its keys are read with the AppIdioma
		' prefix.
		LoadResLocal = New System.Resources.ResourceManager("MobileTecaV2.F_EmprestRes", Me.GetType.Module.Assembly)
		ConfigToolbar()

		'Data
		dtp_Data = New Querie_DTPicker.Q_DateTimePicker
		dtp_Data.Location = lbl_Data.Location
		dtp_Data.Size = lbl_Data.Size
		lbl_Data.Parent.Controls.Add(dtp_Data)
		lbl_Data.Parent.Controls.Remove(lbl_Data)
		dtp_Data.Format = QuerieCF_Objs.Querie_DTPicker.DateTimePickerFormat.Short

		'Devolução
		dtp_Dev = New Querie_DTPicker.Q_DateTimePicker
		dtp_Dev.Location = lbl_Dev.Location
		dtp_Dev.Size = lbl_Dev.Size
		lbl_Dev.Parent.Controls.Add(dtp_Dev)
		lbl_Dev.Parent.Controls.Remove(lbl_Dev)
		dtp_Dev.Format = QuerieCF_Objs.Querie_DTPicker.DateTimePickerFormat.Short

		' Fills the period choices before any loan is shown, because MostraRegistos finds a stored
		' period by its item text.
		CarregarDias()

		' These three items, in this order, map to emp_Tipo as index + 1: 1 DVD, 2 CD, 3 book.
		cmb_Tipo.Items.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo1"))
		cmb_Tipo.Items.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo2"))
		cmb_Tipo.Items.Add(LoadResGlobal.GetString(AppIdioma & "_Tipo3"))

	End Sub

	Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = LoadResGlobal.GetString(AppIdioma & "_Emprestimos")
		Recarrega = False

		'Detecta qual o modo de operação do formulário
		If ModoDet Then MostraRegistos()
		FormIdiomas()
	End Sub

#Region " Funções CRUD "

	Private Sub Form_Closing(ByVal eventSender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Disparou blocks closing outright. SavRegTest clears it after each answer.
		If Disparou = True Then
			e.Cancel = True
			Exit Sub
		End If
		' True means the user cancelled the save prompt or the save failed, so the close is
		' cancelled and the form stays up.
		If SavRegTest() Then
			e.Cancel = True

			Me.Refresh()
			Me.Show()
			Exit Sub
		Else
			' After SavEmp, Dt_Main holds only the new loan, since the query was narrowed to its
			' key. If nothing was saved, Iniform's Guid.Empty query leaves the table empty, giving
			' Guid.Empty.
			If ModoNovo Then
				If Dt_Main.Rows.Count > 0 Then
					CodArtigo = Dt_Main.Rows(RegNum).Item(MainTableKeys)
				Else
					CodArtigo = Guid.Empty
				End If
			End If

			If Not IsNothing(fListar) Then
				' In new and detail modes the list entry is patched in place. Otherwise a search
				' led here, and the list is reloaded from Adp_Main's current query.
				If ModoNovo OrElse ModoDet Then
					If Recarrega Then
						With fListar
							Dim NovoCombo As New C_CombosGUID
							NovoCombo.Codigo = Dt_Main.Rows(RegNum).Item(MainTableKeys)
							' List text has the form "Title (MM/dd/yyyy)", built from the row's
							' title and the date picker.
							NovoCombo.Descricao = Dt_Main.Rows(RegNum).Item("emp_Titulo") & " (" & Format(dtp_Data.Value, "MM/dd/yyyy") & ")"
							'Adiciona o Novo Registo à Listbox
							If ModoNovo Then
								.lst_Main.Items.Add(NovoCombo)
								.lst_Main.SelectedIndex = .lst_Main.Items.Count - 1
							Else
								' The new entry goes in after the selected one before the old one
								' is removed, so SelectedIndex still points at the old entry. For
								' example, with 4 selected: insert at 5, remove 4, and the updated
								' entry ends up at 4.
								.lst_Main.Items.Insert(.lst_Main.SelectedIndex + 1, NovoCombo)
								.lst_Main.Items.RemoveAt(.lst_Main.SelectedIndex)
							End If
						End With
					End If
				Else
					If Recarrega Then
						' Passes the search query Pesquisar left in Adp_Main, together with the
						' key, title and date column names.
						fListar.CarregarInfo(0, Adp_Main.SelectCommand.CommandText, "emp_Cod", "emp_Titulo", "emp_Data", LoadResGlobal.GetString(AppIdioma & "_Emprestimos"))
					End If
				End If
			End If
			' Clears the modes and the reload flag, then closes the shared connection.
			ModoDet = False
			ModoNovo = False
			Recarrega = False
			QuerieDBCE.Close()
		End If
	End Sub

	Private Sub MostraRegistos()
		Try
			' emp_Tipo 1..3 becomes index 0..2. Setting it fires cmb_Tipo_SelectedIndexChanged,
			' which reloads cmb_Titulo, so this must come before the title lookup.
			cmb_Tipo.SelectedIndex = (Dt_Main.Rows(RegNum).Item("emp_Tipo") - 1)

			' The type decides which foreign key column holds the item's key.
			Select Case cmb_Tipo.SelectedIndex
				Case 0
					FindComboItemGUID(cmb_Titulo, Dt_Main.Rows(RegNum).Item("emp_codDVD"))
				Case 1
					FindComboItemGUID(cmb_Titulo, Dt_Main.Rows(RegNum).Item("emp_codCD"))
				Case 2
					FindComboItemGUID(cmb_Titulo, Dt_Main.Rows(RegNum).Item("emp_codLivro"))
			End Select

			dtp_Data.Value = Dt_Main.Rows(RegNum).Item("emp_Data").ToString
			If Not IsDBNull(Dt_Main.Rows(RegNum).Item("emp_Devolucao")) Then
				dtp_Dev.Value = Dt_Main.Rows(RegNum).Item("emp_Devolucao").ToString
			End If
			' A checked chk_Dev means no return date (NULL). dtp_Dev then keeps whatever value it
			' last had.
			chk_Dev.Checked = IsDBNull(Dt_Main.Rows(RegNum).Item("emp_Devolucao"))

			If Dt_Main.Rows(RegNum).Item("emp_NDias") > 0 Then
				' emp_NDias holds the number of days picked, not its place in the list: picking "30"
				' stores 30 and loads back as the item "30". 0 is no period.
				cmb_Dias.SelectedIndex = cmb_Dias.Items.IndexOf(Dt_Main.Rows(RegNum).Item("emp_Ndias").ToString)
			Else
				cmb_Dias.SelectedIndex = -1
			End If

			txb_Nome.Text = Dt_Main.Rows(RegNum).Item("emp_Nome").ToString
			txb_Obs.Text = Dt_Main.Rows(RegNum).Item("emp_obs").ToString

			' The overdue label is shown only when a return date exists and falls before today.
			If Not chk_Dev.Checked AndAlso dtp_Dev.Value < Today Then
				lbl_EmAtraso.Visible = True
			Else
				lbl_EmAtraso.Visible = False
			End If
			' In detail mode the toolbar stays as VerDetalhe set it.
			If Not ModoDet Then
				BotoesVisible(True)
			End If
			chk_Data.Visible = False

			' Filling the controls above fires change handlers that set InfoAlt and show
			' Gravar/Cancelar. That is why InfoAlt is reset here, after them, and
			' BotoesVisible(True) hides the buttons again.
			InfoAlt = False
			MostraReg = False
		Catch ex As Exception
			MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
		Finally
			QuerieDBCE.Close()
		End Try
		ShowWaitCursor(False)
	End Sub

	Private Sub LimpaForm()
		' Each reset is attempted even if an earlier one raises an error.
		On Error Resume Next
		cmb_Tipo.SelectedIndex = -1
		cmb_Titulo.SelectedIndex = -1
		chk_Dev.Checked = False
		dtp_Dev.Enabled = True

		cmb_Dias.SelectedIndex = -1

		txb_Nome.Text = ""

		chk_Data.Checked = False
		dtp_Data.Enabled = True

		txb_Obs.Text = ""

		' The resets fire change handlers that set InfoAlt, so it is cleared last.
		InfoAlt = False
	End Sub

	''' <summary>
	''' Returns True when a required field is missing, matching the save functions, where True means
	''' nothing was saved. Missing fields are collected into one message, and focus ends on the last
	''' one checked.
	''' </summary>
	Private Function Validar() As Boolean
		Dim Faltam As String = ""
		Dim Msg As Boolean

		If cmb_Tipo.SelectedIndex = -1 Then
			Faltam = Faltam & LoadResGlobal.GetString(AppIdioma & "_Tipo") & ", "
			Msg = True
			cmb_Tipo.Focus()
		End If
		' chk_Data is visible only in search mode, so this check applies only there.
		If chk_Data.Visible AndAlso chk_Data.Checked Then
			Faltam = Faltam & LoadResGlobal.GetString(AppIdioma & "_Data") & ", "
			Msg = True
			dtp_Data.Focus()
		End If
		If cmb_Titulo.SelectedIndex = -1 Then
			Faltam = Faltam & LoadResGlobal.GetString(AppIdioma & "_Titulo") & ", "
			Msg = True
			cmb_Titulo.Focus()
		End If
		If txb_Nome.Text.Trim = "" Then
			Faltam = Faltam & LoadResGlobal.GetString(AppIdioma & "_Nome") & ", "
			Msg = True
			txb_Nome.Focus()
		End If

		' Drops the trailing ", ": for example "Tipo, Nome, " becomes "Tipo, Nome". With nothing
		' missing, the function returns its default, False.
		If Len(Faltam) > 0 Then Faltam = Mid(Faltam, 1, Len(Faltam) - 2)

		If Msg Then
			Beep()
			Beep()
			ShowWaitCursor(False)

			MsgBox(LoadResGlobal.GetString(AppIdioma & "_Obrig") & " " & Faltam, MsgBoxStyle.Information)
			Return True
		End If
	End Function

	''' <summary>
	''' Saves the form: it inserts when RegNovo is set and updates row RegNum otherwise. It returns
	''' False on success, and True when validation, the date order check or the database stops the
	''' save.
	''' </summary>
	Private Function SavInfo() As Boolean
		'Verifica Campos Obrigatórios
		Dim DevS As String
		Dim NewGuid As Guid
		Dim NDias As Int16      'núm. dias para o prazo de empréstimo

		If Validar() Then Return True
		Try
			' A return date earlier than the loan date is refused, unless the loan has no return
			' date.
			If Not chk_Dev.Checked AndAlso dtp_Data.Value > dtp_Dev.Value Then
				MsgBox(LoadResLocal.GetString(AppIdioma & "_DevInferior"), MsgBoxStyle.Exclamation)
				Return True
			End If

			ShowWaitCursor(True)
			Dim SelectCommand As New SqlCeCommand("", QuerieDBCE)

			' Opens the shared connection only if it is closed. Every exit path closes it again in
			' Finally.
			If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

			If cmb_Dias.SelectedIndex = -1 Then
				NDias = 0
			Else
				' The item text is converted to a number, so "30" is stored as 30; 0 means no
				' period.
				NDias = cmb_Dias.SelectedItem
			End If

			' DevS is either a SQL NULL or a quoted MM-dd-yyyy literal, so it is spliced into the
			' statements without quotes around it.
			If chk_Dev.Checked Then
				DevS = " NULL "
			Else
				DevS = " '" & Format(dtp_Dev.Value, "MM-dd-yyyy") & "'"
			End If

			' A new loan gets a fresh GUID and the item key column that matches its type. Single
			' quotes are doubled in the title and turned into ´ in the name and notes. The type is
			' stored as index + 1 and ins is set to 1. The loaned item's emprest flag is then set
			' to 1, with upd=1.
			If RegNovo Then
				NewGuid = PocketGuid.NewGuid

				Select Case cmb_Tipo.SelectedIndex
					Case 0      'DVD
						SelectCommand.CommandText = "INSERT INTO Emprestimos(" & _
						"emp_Cod, " & _
						"emp_Titulo, " & _
						"emp_Nome, " & _
						"emp_Data, " & _
						"emp_Devolucao, " & _
						"emp_Tipo, " & _
						"emp_Obs, " & _
						"emp_NDias, " & _
						"emp_CodDVD, " & _
						"ins) " & _
						"VALUES ('" & _
						NewGuid.ToString & "', '" & _
						Replace(DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Descricao, "'", "''") & "', '" & _
						Replace(txb_Nome.Text, "'", "´") & "', '" & _
						Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
						DevS & ", " & _
						(cmb_Tipo.SelectedIndex + 1) & ", '" & _
						Replace(txb_Obs.Text, "'", "´") & "', " & _
						NDias & ", '" & _
						DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Codigo.ToString & _
						"', " & _
						"1)"
						SelectCommand.ExecuteNonQuery()

						'Marca o item como emprestado
						SelectCommand.CommandText = "UPDATE DVDS SET dvd_Emprest=1, upd=1 WHERE dvd_Cod='" & DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Codigo.ToString & "'"
						SelectCommand.ExecuteNonQuery()
					Case 1      'CD
						SelectCommand.CommandText = "INSERT INTO Emprestimos(" & _
						"emp_Cod, " & _
						"emp_Titulo, " & _
						"emp_Nome, " & _
						"emp_Data, " & _
						"emp_Devolucao, " & _
						"emp_Tipo, " & _
						"emp_Obs, " & _
						"emp_NDias, " & _
						"emp_CodCD, " & _
						"ins) " & _
						"VALUES ('" & _
						NewGuid.ToString & "', '" & _
						Replace(DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Descricao, "'", "''") & "', '" & _
						Replace(txb_Nome.Text, "'", "´") & "', '" & _
						Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
						DevS & ", " & _
						(cmb_Tipo.SelectedIndex + 1) & ", '" & _
						Replace(txb_Obs.Text, "'", "´") & "', " & _
						NDias & ", '" & _
						DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Codigo.ToString & _
						"', " & _
						"1)"
						SelectCommand.ExecuteNonQuery()

						'Marca o item como emprestado
						SelectCommand.CommandText = "UPDATE CDS SET cd_Emprest=1, upd=1 WHERE cd_Cod='" & DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Codigo.ToString & "'"
						SelectCommand.ExecuteNonQuery()

					Case 2      'Livro
						SelectCommand.CommandText = "INSERT INTO Emprestimos(" & _
						"emp_Cod, " & _
						"emp_Titulo, " & _
						"emp_Nome, " & _
						"emp_Data, " & _
						"emp_Devolucao, " & _
						"emp_Tipo, " & _
						"emp_Obs, " & _
						"emp_NDias, " & _
						"emp_CodLivro, " & _
						"ins) " & _
						"VALUES ('" & _
						NewGuid.ToString & "', '" & _
						Replace(DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Descricao, "'", "''") & "', '" & _
						Replace(txb_Nome.Text, "'", "´") & "', '" & _
						Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
						DevS & ", " & _
						(cmb_Tipo.SelectedIndex + 1) & ", '" & _
						Replace(txb_Obs.Text, "'", "´") & "', " & _
						NDias & ", '" & _
						DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Codigo.ToString & _
						"', " & _
						"1)"
						SelectCommand.ExecuteNonQuery()

						'Marca o item como emprestado
						SelectCommand.CommandText = "UPDATE Livros SET liv_Emprest=1, upd=1 WHERE liv_Cod='" & DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Codigo.ToString & "'"
						SelectCommand.ExecuteNonQuery()

				End Select
			Else
				'Actualiza registo
				NewGuid = Dt_Main.Rows(RegNum).Item(MainTableKeys)
				SelectCommand.CommandText = "UPDATE Emprestimos SET " & _
				"emp_Nome ='" & Replace(txb_Nome.Text, "'", "´") & "', " & _
				"emp_Data = '" & Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
				"emp_Devolucao =" & DevS & ", " & _
				"emp_Obs='" & Replace(txb_Obs.Text, "'", "´") & "', " & _
				"emp_nDias=" & NDias & ", " & _
				"upd=1 " & _
				"WHERE " & _
				"emp_Cod= '" & NewGuid.ToString & "'"
				SelectCommand.ExecuteNonQuery()

			End If
			QuerieDBCE.Close()

			' Success value. The edit flags are cleared before the reload so that MostraRegistos
			' shows a clean state.
			SavInfo = False                 'Retorna bTratandoErro
			InfoAlt = False
			RegNovo = False

			'Fazer SELECT ao registo acabado de alterar e mostrá-lo
			If ModoNovo Then
				Adp_Main.SelectCommand.CommandText = "SELECT Emprestimos.* FROM " & MainTable & " WHERE Emprestimos.del=0 AND " & MainTableKeys & " = '" & NewGuid.ToString & "' " & MainTableSort
			Else
				If EntraNovo Then
					Adp_Main.SelectCommand.CommandText = "SELECT Emprestimos.* FROM " & MainTable & " WHERE Emprestimos.del=0 " & MainTableSort
				End If
			End If

			' Tells Form_Closing to update fListar with this loan.
			Recarrega = True

			'Recarrega a informação contida no form.
			Dt_Main.Clear()
			Adp_Main.Fill(Dt_Main)

			QuerieDBCE.Close()
			' Redisplays the values as stored and leaves the form read-only until the next edit.
			MostraRegistos()
			BotoesVisible(True)
			InPanel.Enabled = False
		Catch ex As SqlCeException
			MsgBox(ex.NativeError & " - " & ex.Message, MsgBoxStyle.Critical)
			Return True
		Catch ex As Exception
			MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
			Return True
		Finally
			QuerieDBCE.Close()
			ShowWaitCursor(False)
		End Try
	End Function

	''' <summary>
	''' New-mode save used by bt_Gravar, which closes the form when this returns False. It always
	''' inserts, whatever RegNovo says, with the same quoting and flag updates as SavInfo, but it
	''' does not redisplay the loan.
	''' </summary>
	Private Function SavEmp() As Boolean
		'Verifica Campos Obrigatórios
		Dim DevS As String
		Dim NewGuid As Guid
		Dim ArtigoCod, ArtigoDesc As String
		Dim NDias As Int16      'núm. dias para o prazo de empréstimo

		If Validar() Then Return True
		Try
			If Not chk_Dev.Checked AndAlso dtp_Data.Value > dtp_Dev.Value Then
				MsgBox(LoadResLocal.GetString(AppIdioma & "_DevInferior"), MsgBoxStyle.Exclamation)
				Return True
			End If

			ShowWaitCursor(True)
			Dim SelectCommand As New SqlCeCommand("", QuerieDBCE)

			If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

			If cmb_Dias.SelectedIndex = -1 Then
				NDias = 0
			Else
				NDias = cmb_Dias.SelectedItem
			End If

			If chk_Dev.Checked Then
				DevS = " NULL "
			Else
				DevS = " '" & Format(dtp_Dev.Value, "MM-dd-yyyy") & "'"
			End If

			NewGuid = PocketGuid.NewGuid
			' Reading through Items.Item(SelectedIndex) gives the same entry as SelectedItem. Both
			' the key and the quoted title are taken once and reused by each case.
			ArtigoCod = DirectCast(cmb_Titulo.Items.Item(cmb_Titulo.SelectedIndex), C_CombosGUID).Codigo.ToString
			ArtigoDesc = Replace(DirectCast(cmb_Titulo.Items.Item(cmb_Titulo.SelectedIndex), C_CombosGUID).Descricao, "'", "''")

			Select Case cmb_Tipo.SelectedIndex
				Case 0  'DVD
					SelectCommand.CommandText = "INSERT INTO Emprestimos(" & _
					"emp_Cod, " & _
					"emp_Titulo, " & _
					"emp_Nome, " & _
					"emp_Data, " & _
					"emp_Devolucao, " & _
					"emp_Tipo, " & _
					"emp_Obs, " & _
					"emp_NDias, " & _
					"emp_CodDVD, " & _
					"ins) " & _
					"VALUES ('" & _
					NewGuid.ToString & "', '" & _
					ArtigoDesc & "', '" & _
					Replace(txb_Nome.Text, "'", "´") & "', '" & _
					Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
					DevS & ", " & _
					(cmb_Tipo.SelectedIndex + 1) & ", '" & _
					Replace(txb_Obs.Text, "'", "´") & "', " & _
					NDias & ", '" & _
					ArtigoCod & _
					"', " & _
					"1)"
					SelectCommand.ExecuteNonQuery()

					'Marca o item como emprestado
					SelectCommand.CommandText = "UPDATE DVDS SET dvd_Emprest=1, upd=1 WHERE dvd_Cod='" & ArtigoCod & "'"
					SelectCommand.ExecuteNonQuery()
				Case 1  'CD
					SelectCommand.CommandText = "INSERT INTO Emprestimos(" & _
					"emp_Cod, " & _
					"emp_Titulo, " & _
					"emp_Nome, " & _
					"emp_Data, " & _
					"emp_Devolucao, " & _
					"emp_Tipo, " & _
					"emp_Obs, " & _
					"emp_NDias, " & _
					"emp_CodCD, " & _
					"ins) " & _
					"VALUES ('" & _
					NewGuid.ToString & "', '" & _
					ArtigoDesc & "', '" & _
					Replace(txb_Nome.Text, "'", "´") & "', '" & _
					Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
					DevS & ", " & _
					(cmb_Tipo.SelectedIndex + 1) & ", '" & _
					Replace(txb_Obs.Text, "'", "´") & "', " & _
					NDias & ", '" & _
					ArtigoCod & _
					"', " & _
					"1)"
					SelectCommand.ExecuteNonQuery()

					'Marca o item como emprestado
					SelectCommand.CommandText = "UPDATE CDS SET cd_Emprest=1, upd=1 WHERE cd_Cod='" & ArtigoCod & "'"
					SelectCommand.ExecuteNonQuery()

				Case 2  'Livro
					SelectCommand.CommandText = "INSERT INTO Emprestimos(" & _
					"emp_Cod, " & _
					"emp_Titulo, " & _
					"emp_Nome, " & _
					"emp_Data, " & _
					"emp_Devolucao, " & _
					"emp_Tipo, " & _
					"emp_Obs, " & _
					"emp_NDias, " & _
					"emp_CodLivro, " & _
					"ins) " & _
					"VALUES ('" & _
					NewGuid.ToString & "', '" & _
					ArtigoDesc & "', '" & _
					Replace(txb_Nome.Text, "'", "´") & "', '" & _
					Format(dtp_Data.Value, "MM-dd-yyyy") & "', " & _
					DevS & ", " & _
					(cmb_Tipo.SelectedIndex + 1) & ", '" & _
					Replace(txb_Obs.Text, "'", "´") & "', " & _
					NDias & ", '" & _
					ArtigoCod & _
					"', " & _
					"1)"
					SelectCommand.ExecuteNonQuery()

					'Marca o item como emprestado
					SelectCommand.CommandText = "UPDATE Livros SET liv_Emprest=1, upd=1 WHERE liv_Cod='" & ArtigoCod & "'"
					SelectCommand.ExecuteNonQuery()

			End Select

			QuerieDBCE.Close()

			SavEmp = False  'Retorna bTratandoErro
			InfoAlt = False
			RegNovo = False

			'Fazer SELECT ao registo acabado de alterar e mostrá-lo
			Adp_Main.SelectCommand.CommandText = "SELECT Emprestimos.* FROM " & MainTable & " WHERE Emprestimos.del=0 AND " & MainTableKeys & " = '" & NewGuid.ToString & "' " & MainTableSort

			'Recarrega a informação contida no form.
			Dt_Main.Clear()
			Adp_Main.Fill(Dt_Main)
			' The reloaded row gives the closing code the loan's key (CodArtigo). A loan for a preset
			' item adds no line to the list form (fListar).
			If Not Emprestar Then Recarrega = True

			TudoOK = True
			' Leaves with the False set above; Finally still closes the connection.
			Exit Function
		Catch ex As SqlCeException
			MsgBox(ex.NativeError & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
			Return True
		Catch
			MsgBox(Err.Number.ToString & " - " & ErrorToString(), MsgBoxStyle.Exclamation)
			Return True
		Finally
			ShowWaitCursor(False)
			QuerieDBCE.Close()
		End Try
	End Function

	''' <summary>
	''' Returns True when the form must stay as it is: the user chose Cancel or the save failed.
	''' With no pending edits it returns False and asks nothing. Answering No discards the edits and
	''' shows the current row, or starts a blank loan when Dt_Main is empty.
	''' </summary>
	Private Function SavRegTest() As Boolean
		Dim bDesc As Integer
		Dim Resp As Boolean
		Try
			If InfoAlt Or RegNovo Then
				bDesc = MsgBox(LoadResGlobal.GetString(AppIdioma & "_SavRegTest"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
				If bDesc = MsgBoxResult.Yes Then
					Resp = SavInfo()
					Disparou = False
				ElseIf bDesc = MsgBoxResult.No Then
					InfoAlt = False
					Resp = False
					RegNovo = False
					Disparou = False
					If Dt_Main.Rows.Count > 0 Then
						MostraRegistos()
					Else
						' bt_Novo_Click calls this function again, but both flags are already
						' cleared, so the user is not asked twice.
						bt_Novo_Click(Nothing, Nothing)
					End If
				Else
					InfoAlt = True
					Resp = True
					Disparou = False
				End If
			End If
		Catch ex As Exception
			ShowWaitCursor(False)
			MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
		End Try
		Return Resp
	End Function

	''' <summary>
	''' True hides Gravar and Cancelar; False shows them while an edit is pending.
	''' </summary>
	Private Sub BotoesVisible(ByRef ActivarNovo As Boolean)
		bt_Cancelar.Visible = Not ActivarNovo
		bt_Gravar.Visible = Not ActivarNovo
	End Sub

	''' <summary>
	''' True gives the search layout: only OK and Cancel are shown. False restores the normal
	''' layout, with Gravar and Cancelar shown only if edits are pending.
	''' </summary>
	Private Sub HideBts(ByVal Novo As Boolean)
		bt_Cancel.Visible = Novo
		bt_OK.Visible = Novo
		bt_Devolver.Visible = Not Novo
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

	''' <summary>
	''' Returns 0 when matches were found and the form is closing with them, 1 when there were no
	''' criteria, the user declined or the count failed, and 2 when the user asked to keep
	''' searching with the full list restored.
	''' </summary>
	Private Function Pesquisar() As Int16
		' Each filled criterion adds a clause followed by " AND ". The trailing one is cut off
		' when the WHERE clause is built.
		Dim strSQL As StringBuilder = New StringBuilder

		'Quais os critérios de pesquisa ???
		If cmb_Titulo.Text.Trim <> "" Then
			strSQL.Append("Emprestimos.emp_titulo = '" & Replace(DirectCast(cmb_Titulo.SelectedItem, C_CombosGUID).Descricao, "'", "''") & "'")
			strSQL.Append(" AND ")
		End If
		If cmb_Tipo.Text.Trim <> "" Then
			strSQL.Append("Emprestimos.emp_tipo = " & cmb_Tipo.SelectedIndex + 1)
			strSQL.Append(" AND ")
		End If
		' bt_Pesquisar_Click checks both no-date boxes, so dates filter only when the user
		' unchecks one, and then by exact date.
		If Not chk_Dev.Checked Then
			strSQL.Append(MainTable)
			strSQL.Append(".emp_Devolucao ='" & Format(dtp_Dev.Value, "MM-dd-yyyy"))
			strSQL.Append("' AND ")
		End If
		If Not chk_Data.Checked Then
			strSQL.Append(MainTable)
			strSQL.Append(".emp_Data ='" & Format(dtp_Data.Value, "MM-dd-yyyy") & "'")
			strSQL.Append(" AND ")
		End If
		If txb_Nome.Text <> "" Then
			strSQL.Append("Emprestimos.emp_Nome ='" & Replace(txb_Nome.Text, "'", "´") & "'")
			strSQL.Append(" AND ")
		End If
		If cmb_Dias.SelectedIndex <> -1 Then
			strSQL.Append("Emprestimos.emp_NDias=" & cmb_Dias.SelectedItem)
			strSQL.Append(" AND ")
		End If
		If txb_Obs.Text.Trim <> "" Then
			' Notes match as a substring; the other criteria need an exact match.
			strSQL.Append("Emprestimos.emp_Obs Like '%" & Replace(txb_Obs.Text, "'", "´") & "%'")
			strSQL.Append(" AND ")
		End If

		ShowWaitCursor(False)
		If strSQL.Length = 0 Then Return 1
		' A count that fails ends the search as declining it does.
		Pesquisar = 1
		'Mostra os registos da pesquisa
		Try
			Dim SelectCommand As New SqlCeCommand("", QuerieDBCE)

			' Mid keeps all but the last 4 characters, which removes "AND " and keeps the space.
			' For example, "a=1 AND " (8 characters) becomes "a=1 ", and the ORDER BY can follow
			' it directly.
			SelectCommand.CommandText = "SELECT COUNT(1) FROM Emprestimos WHERE Emprestimos.del=0 AND " & Mid(strSQL.ToString, 1, strSQL.Length - 4)
			If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

			' With zero matches, answering No returns 1, and the caller closes the form. Yes
			' restores the full list query and returns 2, so the user can search again.
			If SelectCommand.ExecuteScalar = 0 Then
				If MsgBox(LoadResGlobal.GetString(AppIdioma & "_ResultPesq"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
					Return 1
				Else
					If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

					Adp_Main.SelectCommand.CommandText = strAdp_Main
					Return 2
				End If
			Else
				'Cria uma string com as opções de pesquisa

				Adp_Main.SelectCommand.CommandText = "SELECT Emprestimos.* FROM Emprestimos WHERE Emprestimos.del=0 AND " & _
				Mid(strSQL.ToString, 1, strSQL.Length - 4) & _
				MainTableSort
				RegNum = 0

				'Recarrega a informação contida no form.
				Recarrega = True
				Me.Close()
				Return 0
			End If
		Catch ex As SqlCeException
			MsgBox(ex.NativeError & "-" + ex.Message, MsgBoxStyle.Critical)
		Catch ex As Exception
			MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
		Finally
			QuerieDBCE.Close()
			ShowWaitCursor(False)
			' Clears InfoAlt so that the search input is not treated as an unsaved edit.
			InfoAlt = False
		End Try
	End Function

	''' <summary>
	''' New loans offer only items whose emprest flag is 0. Existing loans, and searches, list items
	''' flagged 1, so a lent item can still be found in the combo.
	''' </summary>
	Private Sub CarregarTitulo(ByVal Tabela As String, ByVal CampoCod As String, ByVal CampoDesc As String, ByVal CampoEmprest As String)
		If RegNovo Then
			CarregarComboGUID(Tabela, cmb_Titulo, CampoCod, CampoDesc, " del=0 AND " & CampoEmprest & "=0 ", False, "", "", "", "")
		Else
			CarregarComboGUID(Tabela, cmb_Titulo, CampoCod, CampoDesc, " del=0 AND " & CampoEmprest & "=1 ", False, "", "", "", "")
		End If
	End Sub

	''' <summary>
	''' Fills the periods 5 to 60 days, plus a blank last entry. Choosing the blank entry clears the
	''' selection in cmb_Dias_SelectedIndexChanged.
	''' </summary>
	Private Sub CarregarDias()
		'Reset da ComboBox

		cmb_Dias.Items.Clear()

		Try

			cmb_Dias.Visible = False

			'limpou, carrega a combobox

			cmb_Dias.Items.Add("5")
			cmb_Dias.Items.Add("10")
			cmb_Dias.Items.Add("15")
			cmb_Dias.Items.Add("30")
			cmb_Dias.Items.Add("45")
			cmb_Dias.Items.Add("60")
			cmb_Dias.Items.Add("")
			cmb_Dias.Visible = True
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		Finally
			QuerieDBCE.Close()
		End Try
	End Sub

	''' <summary>
	''' Loads one loan by key into Dt_Main at row 0, sets up the detail toolbar with only Devolver
	''' among the editing buttons, and sets ModoDet so that Form_Load shows it. It returns False
	''' after reporting a database or other error.
	''' </summary>
	Public Function VerDetalhe(ByVal Cod As System.Guid) As Boolean
		Try	'Refaz a query
			Try
				With Adp_Main
					.SelectCommand.CommandText = "SELECT Emprestimos.* FROM " & MainTable & " WHERE Emprestimos.del=0 AND " & _
					MainTableKeys & " = '" & Cod.ToString & "' " & MainTableSort

					Dt_Main.Clear()
					.Fill(Dt_Main)
				End With
				bt_Pesquisar.Visible = False
				bt_Gravar.Visible = False
				bt_Cancelar.Visible = False
				bt_Sep2.Visible = False
				bt_Devolver.Visible = True
				bt_Cancel.Visible = False
				bt_OK.Visible = False

				ModoDet = True
				RegNum = 0
				Return True
			Catch ex As SqlCeException
				MsgBox(ex.NativeError & " - " & ex.Message, MsgBoxStyle.Critical)
				Return False
			Catch ex As Exception
				MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
				Return False
			End Try
		Finally
			ShowWaitCursor(False)
		End Try
	End Function

	''' <summary>
	''' Prepares a new loan. The Guid.Empty query fills Dt_Main with the table's columns and,
	''' normally, no rows. bt_Novo_Click then clears the form. A Tipo above -1 fixes the type: "2"
	''' selects index 1 (CD) and loads CD titles. A non-blank guidArtigo then selects and locks that
	''' item.
	''' </summary>
	Public Function Iniform(ByVal Tipo As String, ByVal guidArtigo As String) As Boolean
		Try
			Try
				With Adp_Main
					.SelectCommand.CommandText = "SELECT Emprestimos.* FROM " & MainTable & " WHERE Emprestimos.del=0 AND " & MainTableKeys & "='" & Guid.Empty.ToString & "' " & MainTableSort
					Dt_Main.Clear()
					.Fill(Dt_Main)
				End With
				bt_Pesquisar.Visible = False
				bt_Devolver.Visible = False
				bt_Cancel.Visible = False
				bt_OK.Visible = False
				bt_Sep2.Visible = False
				ModoNovo = True
				bt_Novo_Click(Nothing, Nothing)
				' The type is set before the item lookup so that cmb_Titulo already holds that
				' type's items not on loan.
				If CDbl(Tipo) > -1 Then
					cmb_Tipo.SelectedIndex = CDbl(Tipo) - 1
					cmb_Tipo.Enabled = False
				End If

				Emprestar = CDbl(Tipo) > -1

				If guidArtigo.Trim <> "" Then
					FindComboItemGUID(Me.cmb_Titulo, String2Guid(guidArtigo))
					cmb_Titulo.Enabled = False
				End If
			Catch ex As Exception
				MsgBox(Err.Number.ToString & " - " & ex.Message, MsgBoxStyle.Critical)
			End Try

		Finally
			ShowWaitCursor(False)
		End Try
	End Function

#End Region

#Region " Eventos: Botões "

	'Funções sobre os botões de Tollbar ou um qualquer Visível/ Invisível

	'Função para Novo
	Private Sub bt_Novo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Runs only when there are no pending edits or they were just saved.
		If Not SavRegTest() Then
			LimpaForm()
			' RegNovo is set before the user picks a type, so CarregarTitulo offers only items not
			' on loan.
			RegNovo = True
			InfoAlt = True
			txb_Nome.Focus()

			dtp_Data.Value = Today
			' A new loan starts without a return date.
			chk_Dev.Checked = True
			BotoesVisible(False)

			cmb_Tipo.Enabled = True
			cmb_Titulo.Enabled = True
			chk_Data.Visible = False
		End If

	End Sub

	'Botão OK
	Private Sub bt_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Dispatches on Pesquisar's result. Result 0 means the form is already closing, and the
		' code falls through to restore the toolbar.
		If EmPesq Then
			Select Case Pesquisar()
				Case 0
					EmPesq = False
				Case 1
					EmPesq = False
					RegNum = 0
					Recarrega = False
					Me.Close()
					Exit Sub
				Case 2
					LimpaForm()
					txb_Nome.Focus()
					Exit Sub
			End Select
			EntraPesq = False
		End If

		HideBts(False)
		' Search is not offered while creating a new loan.
		bt_Pesquisar.Visible = Not ModoNovo
		InPanel.Enabled = False

	End Sub

	'Botão Cancel
	Private Sub bt_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Leaving search closes the form if it was opened straight into search; otherwise the
		' current loan is shown again.
		If EmPesq Then
			EmPesq = False
			If EntraPesq Then
				Close()
				Exit Sub
			Else
				MostraRegistos()
			End If
		End If
		HideBts(False)
		InPanel.Enabled = False
	End Sub

	''' <summary>
	''' Returns the loan on screen: it marks the loan del=1, clears the item's emprest flag, removes
	''' the selected line from fListar, and closes with Recarrega False so that Form_Closing leaves
	''' the list alone.
	''' </summary>
	Private Sub bt_Devolver_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim SelectCommand As SqlCeCommand
		If Dt_Main.Rows.Count = 0 Then
			MsgBox(LoadResGlobal.GetString(AppIdioma & "_SemReg").ToString, MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		If (MsgBox(SubstituirTexto(LoadResGlobal.GetString(AppIdioma & "_Devolucao"), Dt_Main.Rows(RegNum).Item("emp_Titulo").ToString, vbNewLine), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, LoadResLocal.GetString(AppIdioma & "_DevTitulo"))) = MsgBoxResult.No Then Exit Sub
		ShowWaitCursor(True)
		Try
			SelectCommand = New SqlCeCommand("", QuerieDBCE)
			If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
			SelectCommand.CommandText = "UPDATE Emprestimos SET del=1 WHERE emp_Cod ='" & Dt_Main.Rows(RegNum).Item(MainTableKeys).ToString & "'"
			SelectCommand.ExecuteNonQuery()

			'Marcar como devolvido
			Select Case Dt_Main.Rows(RegNum).Item("emp_Tipo")

				Case 1      'DVD
					SelectCommand.CommandText = "UPDATE DVDS SET dvd_Emprest=0, upd=1  WHERE dvd_Cod='" & Dt_Main.Rows(RegNum).Item("emp_CodDVD").ToString & "'"
				Case 2      'CD
					SelectCommand.CommandText = "UPDATE CDS SET cd_Emprest=0, upd=1  WHERE cd_Cod='" & Dt_Main.Rows(RegNum).Item("emp_CodcD").ToString & "'"
				Case 3      'LIVRO
					SelectCommand.CommandText = "UPDATE Livros SET liv_Emprest=0, upd=1  WHERE liv_Cod='" & Dt_Main.Rows(RegNum).Item("emp_CodLivro").ToString & "'"

			End Select
			SelectCommand.ExecuteNonQuery()

			fListar.lst_Main.Items.RemoveAt(fListar.lst_Main.SelectedIndex)
			Recarrega = False
			Me.Close()

		Catch ex As SqlCeException
			MsgBox(ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
		Catch
			MsgBox(Err.Description & vbLf & vbLf & Err.Source, MsgBoxStyle.Critical)
		Finally
			ShowWaitCursor(False)
		End Try
	End Sub

	'Opção de Gravar os Dados,
	Private Sub bt_Gravar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		ShowWaitCursor(True)
		' In new mode a successful SavEmp closes the form. Otherwise SavInfo keeps it open,
		' showing the saved loan.
		If ModoNovo Then
			If Not SavEmp() Then Close()
		Else
			SavInfo()
		End If
		ShowWaitCursor(False)

	End Sub

	'Opção de Cancelar,restaura os valores anteriormente introduzidos
	Private Sub bt_Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		'Anula quaisquer alterações à informação
		InfoAlt = False

		RegNovo = False

		' A loan started with a fixed type is abandoned by closing the form.
		If Emprestar = True Then
			ShowWaitCursor(False)
			Me.Close()
			Exit Sub
		End If

		' With no loans loaded, cancelling starts a blank new loan; otherwise the stored values
		' are shown again.
		If Dt_Main.Rows.Count = 0 Then
			'Ficheiro não tem registos

			QuerieDBCE.Close()
			bt_Novo_Click(Nothing, Nothing)
		Else
			BotoesVisible(True)

			MostraRegistos()
		End If
		ShowWaitCursor(False)
	End Sub

	'Botão para pesquisa
	Public Sub bt_Pesquisar_Click(ByVal Sender As Object, ByVal e As EventArgs)
		' Enters search mode only if pending edits were saved or discarded. Both no-date boxes
		' start checked, so dates are left out of the search by default.
		If Not SavRegTest() Then
			ShowWaitCursor(True)
			LimpaForm()
			InfoAlt = False
			RegNovo = False
			EmPesq = True
			HideBts(True)
			chk_Data.Visible = True
			chk_Data.Checked = True
			chk_Dev.Checked = True
			ShowWaitCursor(False)
		End If

	End Sub
#End Region

#Region " Eventos  de CheckBoxes e ComboBoxes"

	''' <summary>
	''' Outside search, the first change to a field marks the loan as edited and shows Gravar and
	''' Cancelar; the handlers below follow the same rule.
	''' </summary>
	Private Sub chk_Data_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Data.CheckStateChanged
		dtp_Data.Enabled = Not chk_Data.Checked
		If EmPesq Then Exit Sub
		If Not InfoAlt Then
			InfoAlt = True
			BotoesVisible(False)
		End If
	End Sub

	Private Sub dtp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_Data.ValueChanged, dtp_Dev.ValueChanged
		If EmPesq Then Exit Sub
		If Not InfoAlt Then
			InfoAlt = True
			BotoesVisible(False)
		End If
	End Sub

	Private Sub chk_Dev_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Dev.CheckStateChanged
		dtp_Dev.Enabled = Not chk_Dev.Checked
		If EmPesq Then Exit Sub
		If Not InfoAlt Then
			InfoAlt = True
			BotoesVisible(False)
		End If
	End Sub

	Private Sub cmb_Titulo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Titulo.SelectedIndexChanged
		If EmPesq Then Exit Sub
		If Not InfoAlt Then
			InfoAlt = True
			BotoesVisible(False)
		End If
	End Sub

	''' <summary>
	''' Choosing a period sets the return date to that many days after the loan date, for example 15
	''' days past it for "15", but only while a return date is in use.
	''' </summary>
	Private Sub cmb_Dias_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Dias.SelectedIndexChanged
		'Define uma data de devolução para n dias depois do empréstimo
		If cmb_Dias.SelectedIndex = cmb_Dias.Items.Count - 1 Then
			cmb_Dias.SelectedIndex = -1
			Exit Sub
		End If

		If EmPesq Then Exit Sub
		If Not InfoAlt Then
			InfoAlt = True
			BotoesVisible(False)
		End If
		If cmb_Dias.SelectedIndex = -1 Then Exit Sub
		If Not ModoPesquisa Then
			If Not chk_Dev.Checked Then
				'So muda a data de devolução
				dtp_Dev.Value = DateAdd(DateInterval.Day, CType(cmb_Dias.SelectedItem, Double), dtp_Data.Value)
			End If
		End If
	End Sub

	''' <summary>
	''' The chosen type selects the table and columns used to fill cmb_Titulo.
	''' </summary>
	Private Sub cmb_Tipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Tipo.SelectedIndexChanged
		Select Case cmb_Tipo.SelectedIndex
			Case 0
				CarregarTitulo("DVDS", "dvd_Cod", "dvd_Titulo", "dvd_emprest")
			Case 1
				CarregarTitulo("CDS", "cd_Cod", "cd_Titulo", "cd_emprest")
			Case 2
				CarregarTitulo("Livros", "liv_Cod", "liv_Titulo", "liv_emprest")
			Case cmb_Tipo.Items.Count - 1
				cmb_Tipo.SelectedIndex = -1
		End Select
	End Sub

#End Region

	'       TextBoxes

	'Eventos de keypress
#Region " Eventos de KeyPress "

	''' <summary>
	''' Typing in the name or notes counts as an edit outside search mode.
	''' </summary>
	Private Sub txb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb_Obs.KeyPress, txb_Nome.KeyPress
		If EmPesq Then Exit Sub
		If Not InfoAlt Then
			InfoAlt = True
			BotoesVisible(False)
		End If
	End Sub

	'Eventos de GotFocus
	Private Sub txb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Obs.GotFocus, txb_Nome.GotFocus

		' InPanel is enabled only while one of these text boxes has focus. Errors raised by
		' toggling it are ignored.
		Try
			InPanel.Enabled = True
		Catch
		End Try

	End Sub

	Private Sub txb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Obs.LostFocus, txb_Nome.LostFocus

		Try
			InPanel.Enabled = False
		Catch
		End Try

	End Sub
#End Region

	Private Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
		' The indices follow the order in which ConfigToolbar adds the buttons, so both places
		' must change together.
		Select Case Me.ToolBar.Buttons.IndexOf(e.Button)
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
				bt_Devolver_Click(Nothing, Nothing)
			Case 7
				Try
					' Opens the HTML file for the current language from the application folder.
					OpenNETCF.WinAPI.Core.ShellExecute(GetAppPath() & "Loans_" & AppIdioma & ".htm", "")
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
		End Select

	End Sub

	''' <summary>
	''' Sets the labels from shared resources in the current language. Both no-date checkboxes use
	''' the same "_SemData" text.
	''' </summary>
	Public Sub FormIdiomas()
		'Obtém a STR da tag do form, independentemente do idioma presente
		TagForm = LoadResLocal.GetString(AppIdioma & "_Tag")
		'Faz os arranjos do form
		lbl_DataCaption.Text = LoadResGlobal.GetString(AppIdioma & "_Data") & ":"
		lbl_Devolucao.Text = LoadResGlobal.GetString(AppIdioma & "_Dev") & ":"
		lbl_Dias.Text = LoadResGlobal.GetString(AppIdioma & "_Dias") & ":"
		lbl_Nome.Text = LoadResGlobal.GetString(AppIdioma & "_Nome") & ":"
		lbl_Obs.Text = LoadResGlobal.GetString(AppIdioma & "_Obs") & ":"
		lbl_Tipo.Text = LoadResGlobal.GetString(AppIdioma & "_Tipo") & ":"
		lbl_Titulo.Text = LoadResGlobal.GetString(AppIdioma & "_Titulo") & ":"
		lbl_EmAtraso.Text = LoadResGlobal.GetString(AppIdioma & "_EmAtraso") & ":"
		chk_Data.Text = LoadResGlobal.GetString(AppIdioma & "_SemData")
		chk_Dev.Text = LoadResGlobal.GetString(AppIdioma & "_SemData")

	End Sub


	''' <summary>
	''' The order of Add sets the button indices used by ToolBar_ButtonClick. The image indices
	''' point into ImageList. Gravar, Cancelar, OK and Cancel start hidden until an edit or a search
	''' shows them.
	''' </summary>
	Private Sub ConfigToolbar()
		ToolBar.Buttons.Add(bt_Pesquisar)
		ToolBar.Buttons.Add(bt_Gravar)
		ToolBar.Buttons.Add(bt_Cancelar)
		ToolBar.Buttons.Add(bt_OK)
		ToolBar.Buttons.Add(bt_Cancel)
		ToolBar.Buttons.Add(bt_Sep2)
		ToolBar.Buttons.Add(bt_Devolver)
		ToolBar.Buttons.Add(bt_Ajuda)
		ToolBar.ImageList = ImageList
		BarraCE(Me, ToolBar)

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
		bt_Devolver.ImageIndex = 2
		bt_Ajuda.ImageIndex = 5
	End Sub

End Class
