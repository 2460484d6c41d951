''' <summary>
''' Shows a list of DVDs, CDs, books, loans or shopping-list entries and acts on the selected row;
''' the one-letter TipoInfo code (D, C, B, E or L) picks which. CarregarInfo fills lst_Main from any
''' SELECT, pairing a code column with a description column and an optional extra column, and sets
''' which toolbar buttons are visible for the type. Toolbar buttons and menu items all route into
''' the bt_*_Click handlers, which read the selected item's Codigo. Those handlers open the matching
''' detail, search, sort or loan form, or run UPDATEs that set del=1, through the shared
''' M_Principal.QuerieDBCE connection. LinhaNum tracks the selected row and is shared by loading,
''' selection changes and the incremental search, while lbl_Total shows it as position/count.
''' Callers must set TipoInfo before calling CarregarInfo, because both the button layout and every
''' handler branch on it.
''' </summary>
Public Class F_Listar

    Public Sub New()
        MyBase.New()

        'Chamada necessária para o Windows Form Designer.
        InitializeComponent()

        ' ConfigToolbar adds the designer's button objects to ToolBar, so it has to run after
        ' InitializeComponent has created them.
        ConfigToolbar()
        'Adicionar qualquer inicialização após a chamada InitializeComponent()

    End Sub

    ''' <summary>
    ''' Index of the current row in lst_Main, or -1 after an empty load. CarregarInfo seeds it,
    ''' lst_Main_SelectedIndexChanged keeps it in step with the selection, and txb_Procura_KeyUp
    ''' starts its scan from it.
    ''' </summary>
    Public LinhaNum As Integer = 0
    Private Disparou As Boolean 'para sair de forma normal
    ''' <summary>
    ''' Type code that every handler branches on: D = DVDS table, C = CDS, B = Livros, E =
    ''' Emprestimos, L = ListaCompras. It must be set before CarregarInfo runs, because CarregarInfo
    ''' uses it to choose the visible buttons.
    ''' </summary>
    Public TipoInfo As String

    ''' <summary>
    ''' Only applies the language texts and clears the search box; the list itself is filled by
    ''' CarregarInfo. The Finally clears the wait cursor whether or not anything failed.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FormIdiomas()

            txb_Procura.Text = ""

        Catch errSql As SqlServerCe.SqlCeException
            MsgBox(errSql.NativeError & " - " & errSql.Message, vbOKOnly + vbCritical)
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, vbOKOnly + vbCritical)
        Finally
            M_FuncoesGerais.ShowWaitCursor(False)
        End Try

    End Sub

    ''' <summary>
    ''' Closing is cancelled in both branches, so this event never lets the form close. The branch
    ''' for Disparou = False also hides the form, which keeps the instance and its loaded list for
    ''' later reuse.
    ''' </summary>
    Private Sub Form_Closing(ByVal eventSender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Disparou Then
            e.Cancel = True
        Else
            'the close box hides the list, as the device's (X) does; the menu shows it again
            e.Cancel = True
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Runs strSelect on its own connection and turns each row into a C_CombosGUID whose Codigo
    ''' comes from Campocod and whose Descricao comes from campoDesc. It then selects row
    ''' RegistoNum, updates the counter, sets the caption to Titulo and shows the toolbar buttons
    ''' that fit TipoInfo. Errors are shown in a message box, not raised to the caller.
    ''' </summary>
    Public Function CarregarInfo(ByVal RegistoNum As Integer, ByVal strSelect As String, ByVal Campocod As String, ByVal campoDesc As String, _
                        Optional ByVal campoExtra As String = "", Optional ByVal Titulo As String = "") As Boolean

        Dim connDK As SqlServerCe.SqlCeConnection
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim command As SqlServerCe.SqlCeCommand
        Dim Combo As C_CombosGUID
        Dim sconn As String

        ' Kept before the query so the selection step below can use it. When rows exist,
        ' RegistoNum must be a valid index (0 to count-1), or setting SelectedIndex throws and the
        ' generic Catch reports it.
        LinhaNum = RegistoNum

        ' The shared connection is closed first, so this method reads through a separate
        ' connection built from the shared one's settings.
        If M_Principal.QuerieDBCE.State = ConnectionState.Open Then M_Principal.QuerieDBCE.Close()

        ' The new connection string is the shared one's string plus a Password clause whose value
        ' comes from M_FuncoesGerais.EncDec, trimmed.
        sconn = M_Principal.QuerieDBCE.ConnectionString & (";Password = " & _
                M_FuncoesGerais.EncDec("", -1).Trim)

        connDK = New SqlServerCe.SqlCeConnection(sconn)

        command = New SqlServerCe.SqlCeCommand(strSelect, connDK)

        Try

            M_FuncoesGerais.ShowWaitCursor(True)

            connDK.Open()
            dr = command.ExecuteReader()
            ' The list is cleared only after the reader has opened. A failed query therefore
            ' leaves the previous items on screen.
            lst_Main.Items.Clear()

            While dr.Read
                Combo = New C_CombosGUID
                Combo.Codigo = dr.Item(Campocod)
                Combo.Descricao = dr.Item(campoDesc)

                ' Example of the extra column: a row titled Alien with year 1979 becomes "Alien
                ' (1979)", and a NULL year gives "Alien (-)". When campoExtra is blank, as for the
                ' shopping list, the title is used unchanged.
                If campoExtra.Trim <> "" Then
                    If Not IsDBNull(dr.Item(campoExtra)) Then
                        Combo.Descricao &= " (" & dr.Item(campoExtra) & ")"
                    Else
                        Combo.Descricao &= " (-)"
                    End If
                End If

                lst_Main.Items.Add(Combo)
            End While

            ' Example: selecting row 0 of 12 loaded rows sets the label to "1/12". Setting
            ' SelectedIndex also raises lst_Main_SelectedIndexChanged, which writes LinhaNum and
            ' the same label.
            If lst_Main.Items.Count > 0 Then
                lst_Main.SelectedIndex = LinhaNum
                lbl_Total.Text = (lst_Main.SelectedIndex + 1) & "/" & lst_Main.Items.Count
            Else
                ' An empty result marks "no row" with -1, which txb_Procura_KeyUp treats as a
                ' restart from the top.
                LinhaNum = -1
                lbl_Total.Text = "0"
            End If

            Me.Text = Titulo

            ' Picks one action button per type: DVDs, CDs and books get lend (Emprestar), loans
            ' get return (Devolver), and shopping-list entries get add-to-collection (Adicionar).
            ' Any other code leaves the three buttons as they were.
            Select Case TipoInfo
                Case "D", "C", "B" 'DVDS, CDS e livros
                    bt_Adicionar.Visible = False
                    bt_Devolver.Visible = False
                    bt_Emprestar.Visible = True

                Case "E"
                    bt_Adicionar.Visible = False
                    bt_Devolver.Visible = True
                    bt_Emprestar.Visible = False

                Case "L"
                    bt_Adicionar.Visible = True
                    bt_Devolver.Visible = False
                    bt_Emprestar.Visible = False

            End Select

            ' Deleting is offered for every type except loans, which are ended through Devolver.
            ' The menu item follows the toolbar button.
            bt_Apagar.Visible = TipoInfo <> "E"
            mnu_Apagar.Visible = bt_Apagar.Visible

        Catch errSql As SqlServerCe.SqlCeException
            MsgBox(errSql.NativeError & " - " & errSql.Message, vbOKOnly + vbCritical)
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, vbOKOnly + vbCritical)
        Finally
            ' connDK is local to this call and closed here even after an error. The shared
            ' QuerieDBCE stays closed until another handler reopens it.
            connDK.Close()
            M_FuncoesGerais.ShowWaitCursor(False)
        End Try

    End Function

    ''' <summary>
    ''' Opens a blank entry form for the current type. DVD, CD and book forms are single instances
    ''' held in M_Principal and created on first use, while loan and shopping-list forms are new
    ''' each time.
    ''' </summary>
    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        M_Principal.QuerieDBCE.Close()
        M_FuncoesGerais.ShowWaitCursor(True)

        Try

            Select Case TipoInfo

                Case "D"
                    If IsNothing(M_Principal.fDVDs) Then M_Principal.fDVDs = New F_DVDs
                    M_Principal.fDVDs.Iniform()
                    M_Principal.fDVDs.Show()

                Case "C"
                    If IsNothing(M_Principal.fCDs) Then M_Principal.fCDs = New F_CD
                    M_Principal.fCDs.Iniform()
                    M_Principal.fCDs.Show()

                Case "B"
                    If IsNothing(M_Principal.fLivros) Then M_Principal.fLivros = New F_Livros
                    M_Principal.fLivros.Iniform()
                    M_Principal.fLivros.Show()

                ' The arguments -1 and "" give the loan form no preselected item type or item
                ' code, unlike the lend path in bt_Emprestar_Click.
                Case "E"
                    Dim fEmprest As New F_Emprest
                    fEmprest.Iniform(-1, "")
                    fEmprest.Show()

                Case "L"
                    Dim fCompra As New F_ListaCompras
                    fCompra.Iniform()
                    fCompra.Show()

            End Select

        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, vbOKOnly + vbCritical)
        Finally
            M_FuncoesGerais.ShowWaitCursor(False)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected entry by setting del=1 in its dependent tables and then in its own
    ''' table, so rows are flagged rather than removed. Deletion needs a non-empty list, a selected
    ''' row and a Yes answer first.
    ''' </summary>
    Private Sub bt_Apagar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        If lst_Main.Items.Count = 0 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SemReg"), vbExclamation)
            Exit Sub
        End If

        If lst_Main.SelectedIndex = -1 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SelRegisto"), vbExclamation)
            Exit Sub
        End If

        ' vbDefaultButton2 makes No the default answer, so pressing Enter on the prompt cancels
        ' the delete.
        If MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Apagar"), vbYesNo + vbCritical + vbDefaultButton2) = Windows.Forms.DialogResult.No Then Exit Sub

        M_FuncoesGerais.ShowWaitCursor(True)

        Try

            Dim command As New SqlServerCe.SqlCeCommand("", M_Principal.QuerieDBCE)
            Dim Cod As String

            If M_Principal.QuerieDBCE.State = ConnectionState.Closed Then M_Principal.QuerieDBCE.Open()

            ' Codigo is turned into text and pasted between quotes in each statement below, so it
            ' matches the text form of the key columns.
            Cod = CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString

            Select Case TipoInfo

                Case "D"
                    ' Counts loans of this DVD that are still active (del=0). A non-zero count
                    ' means the user must confirm deleting an item that is out on loan.
                    command.CommandText = "SELECT Count(1) FROM Emprestimos WHERE del=0 AND emp_CodDVD ='" & Cod & "'"
                    If command.ExecuteScalar > 0 Then 'se o dvd está emprestado
                        M_FuncoesGerais.ShowWaitCursor(False)
                        ' This Exit Sub is inside the Try, so the Finally still closes the shared
                        ' connection and clears the wait cursor.
                        If MsgBox(M_FuncoesGerais.SubstituirTexto(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_ArtigoEmprest"), _
                                  "DVD", CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao, vbCrLf), vbYesNo + vbQuestion + vbDefaultButton2) = Windows.Forms.DialogResult.No Then Exit Sub
                    End If
                    M_FuncoesGerais.ShowWaitCursor(True)
                    ' Dependent rows are flagged first: loans, then the features, region, subtitle
                    ' and genre links, and the DVD row last. No transaction wraps these
                    ' statements, so a failure part-way leaves the earlier rows already flagged.
                    command.CommandText = "UPDATE Emprestimos SET del=1 WHERE emp_CodDVD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE CaractDVD SET del=1 WHERE cDvd_DVD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE RegiaoDVD SET del=1 WHERE rDvd_DVD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE LegendaDVD SET del=1 WHERE lDvd_DVD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE GeneroDVD SET del=1 WHERE gDvd_DVD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE DVDS SET del=1 WHERE dvd_Cod ='" & Cod & "'"
                    command.ExecuteNonQuery()

                Case "C"
                    command.CommandText = "SELECT Count(1) FROM Emprestimos WHERE del=0 AND emp_CodCD ='" & Cod & "'"
                    If command.ExecuteScalar > 0 Then 'se o cd está emprestado
                        M_FuncoesGerais.ShowWaitCursor(False)
                        If MsgBox(M_FuncoesGerais.SubstituirTexto(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_ArtigoEmprest"), _
                                  M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipo2"), CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao, vbCrLf), vbYesNo + vbQuestion + vbDefaultButton2) = Windows.Forms.DialogResult.No Then Exit Sub
                    End If
                    M_FuncoesGerais.ShowWaitCursor(True)
                    command.CommandText = "UPDATE Emprestimos SET del=1 WHERE emp_CodCD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE GeneroCD SET del=1 WHERE gCd_CD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE Musicas SET del=1 WHERE mus_CD ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE CDS SET del=1 WHERE cd_Cod = '" & Cod & "'"
                    command.ExecuteNonQuery()

                Case "B"
                    command.CommandText = "SELECT Count(1) FROM Emprestimos WHERE del=0 AND emp_CodLivro ='" & Cod & "'"
                    If command.ExecuteScalar > 0 Then 'se o livro está emprestado
                        M_FuncoesGerais.ShowWaitCursor(False)
                        If MsgBox(M_FuncoesGerais.SubstituirTexto(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_ArtigoEmprest"), _
                                  M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipo3"), CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao, vbCrLf), vbYesNo + vbQuestion + vbDefaultButton2) = Windows.Forms.DialogResult.No Then Exit Sub
                    End If
                    M_FuncoesGerais.ShowWaitCursor(True)
                    command.CommandText = "UPDATE Emprestimos SET del=1 WHERE emp_CodLivro ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE AutorLiv SET del=1 WHERE aLiv_Livro ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE GeneroLiv SET del=1 WHERE gLiv_Livro ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "UPDATE Livros SET del=1 WHERE liv_Cod = '" & Cod & "'"
                    command.ExecuteNonQuery()

                ' Shopping-list entries cannot be on loan, so only their genre links and the entry
                ' itself are flagged.
                Case "L"
                    M_FuncoesGerais.ShowWaitCursor(True)
                    command.CommandText = "UPDATE GeneroCompra SET del=1 WHERE gCmp_Compra ='" & Cod & "'"
                    command.ExecuteNonQuery()
                    command.CommandText = "Update ListaCompras SET del=1 WHERE lst_Cod = '" & Cod & "'"
                    command.ExecuteNonQuery()

            End Select

            ' The item leaves the list only after every UPDATE has succeeded, because an exception
            ' jumps past this line to the Catch blocks.
            lst_Main.Items.RemoveAt(lst_Main.SelectedIndex)
            lbl_Total.Text = (lst_Main.SelectedIndex + 1) & "/" & lst_Main.Items.Count

        Catch errSql As SqlServerCe.SqlCeException
            MsgBox(errSql.NativeError & " - " & errSql.Message, vbOKOnly + vbCritical)
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, vbOKOnly + vbCritical)
        Finally
            M_Principal.QuerieDBCE.Close()
            M_FuncoesGerais.ShowWaitCursor(False)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the search entry point of the form for the current type and marks it with EntraPesq
    ''' before showing it. DVD, CD and book forms open modeless, with their insert buttons hidden,
    ''' while loan and shopping-list forms open modally.
    ''' </summary>
    Private Sub bt_Pesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        M_FuncoesGerais.ShowWaitCursor(True)

        Select Case TipoInfo
            Case "D"
                If IsNothing(M_Principal.fDVDs) Then M_Principal.fDVDs = New F_DVDs
                With M_Principal.fDVDs
                    .bt_Pesquisar_Click(Nothing, Nothing)
                    .EntraPesq = True
                    .bt_InserirEst.Visible = False
                    .bt_InserirRea.Visible = False
                    .Show()
                End With

            Case "C"
                If IsNothing(M_Principal.fCDs) Then M_Principal.fCDs = New F_CD
                With M_Principal.fCDs
                    .bt_Pesquisar_Click(Nothing, Nothing)
                    .EntraPesq = True
                    .bt_Inserir.Visible = False
                    .Show()
                End With

            Case "B"
                If IsNothing(M_Principal.fLivros) Then M_Principal.fLivros = New F_Livros
                With M_Principal.fLivros
                    .bt_Pesquisar_Click(Nothing, Nothing)
                    .EntraPesq = True
                    .bt_Inserir.Visible = False
                    .Show()
                End With

            Case "E"
                Dim fEmprest As New F_Emprest
                With fEmprest
                    .bt_Pesquisar_Click(Nothing, Nothing)
                    .EntraPesq = True
                    .ShowDialog()
                End With

            Case "L"
                Dim fCompra As New F_ListaCompras
                With fCompra
                    .bt_Pesquisar_Click(Nothing, Nothing)
                    .EntraPesq = True
                    .ShowDialog()
                End With

        End Select

        ' Reveals the "show all" checkbox so the user can reload the full list;
        ' chk_Todos_CheckStateChanged hides it again afterwards.
        chk_Todos.Visible = True

        M_FuncoesGerais.ShowWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Needs a selected row, then asks the form for its type to load that code through VerDetalhe.
    ''' The form is shown only when VerDetalhe returns True.
    ''' </summary>
    Private Sub bt_Detalhe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If lst_Main.Items.Count = 0 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SemReg"), vbExclamation)
            Exit Sub
        End If

        If lst_Main.SelectedIndex = -1 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SelRegisto"), vbExclamation)
            Exit Sub
        End If

        M_FuncoesGerais.ShowWaitCursor(True)

        Select Case TipoInfo

            Case "D"
                If IsNothing(M_Principal.fDVDs) Then M_Principal.fDVDs = New F_DVDs
                If M_Principal.fDVDs.VerDetalhe(CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo) Then M_Principal.fDVDs.Show()

            Case "C"
                If IsNothing(M_Principal.fCDs) Then M_Principal.fCDs = New F_CD
                If M_Principal.fCDs.VerDetalhe(CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo) Then M_Principal.fCDs.Show()

            Case "B"
                If IsNothing(M_Principal.fLivros) Then M_Principal.fLivros = New F_Livros
                If M_Principal.fLivros.VerDetalhe(CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo) Then M_Principal.fLivros.Show()

            Case "E"
                Dim fEmprest As New F_Emprest
                If fEmprest.VerDetalhe(CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo) Then fEmprest.Show()

            Case "L"
                Dim fCompra As New F_ListaCompras
                If fCompra.VerDetalhe(CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo) Then fCompra.Show()

        End Select

    End Sub

    Private Sub bt_Ordenar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If lst_Main.Items.Count = 0 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SemReg"), vbExclamation)
            Exit Sub
        End If

        M_FuncoesGerais.ShowWaitCursor(True)

        Dim fOrdenacao As New F_Ordenacoes

        ' Tells the sort dialog which entity it serves: 1 DVDs, 2 CDs, 3 books, 4 loans, 5
        ' shopping list, the same order as the type codes D, C, B, E, L.
        Select Case TipoInfo
            Case "D"
                fOrdenacao.Iniform(1)
            Case "C"
                fOrdenacao.Iniform(2)
            Case "B"
                fOrdenacao.Iniform(3)
            Case "E"
                fOrdenacao.Iniform(4)
            Case "L"
                fOrdenacao.Iniform(5)
        End Select

        M_FuncoesGerais.ShowWaitCursor(False)

        ' Modal, so M_Principal.strOrdenacao has its new value by the time the next line reads it.
        fOrdenacao.ShowDialog()

        ' A blank strOrdenacao leaves the list untouched. Any other text is appended verbatim
        ' after ORDER BY and must therefore be a valid ordering for the table's columns.
        If M_Principal.strOrdenacao.Trim <> "" Then

            M_FuncoesGerais.ShowWaitCursor(True)

            Try

                Select Case TipoInfo

                    Case "D"
                        ' The reload always selects row 0 and uses the same code, title and extra
                        ' columns as chk_Todos_CheckStateChanged, with a different ORDER BY.
                        CarregarInfo(0, "SELECT dvd_Cod, dvd_Titulo, dvd_Ano FROM DVDS WHERE del=0 ORDER BY " & M_Principal.strOrdenacao, "dvd_Cod", "dvd_Titulo", "dvd_Ano", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipos1"))

                    Case "C"
                        CarregarInfo(0, "SELECT cd_Cod, cd_Titulo, cd_Ano FROM CDS WHERE del=0 ORDER BY " & M_Principal.strOrdenacao, "cd_Cod", "cd_Titulo", "cd_Ano", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipos2"))

                    Case "B"
                        CarregarInfo(0, "SELECT liv_Cod, liv_Titulo, liv_Ano FROM Livros WHERE del=0 ORDER BY " & M_Principal.strOrdenacao, "liv_Cod", "liv_Titulo", "liv_Ano", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Livros"))

                    Case "E"
                        CarregarInfo(0, "SELECT emp_Cod, emp_Titulo, emp_Data FROM Emprestimos WHERE del=0 ORDER BY " & M_Principal.strOrdenacao, "emp_Cod", "emp_Titulo", "emp_Data", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Emprestimos"))

                    Case "L"
                        CarregarInfo(0, "SELECT lst_Cod, lst_Titulo FROM ListaCompras WHERE del=0 ORDER BY " & M_Principal.strOrdenacao, "lst_Cod", "lst_Titulo", "", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_ListaCompras"))

                End Select

            Catch errSql As SqlServerCe.SqlCeException
                MsgBox(errSql.NativeError & " - " & errSql.Message & vbLf & vbLf & errSql.Source, vbOKOnly + vbCritical)
            Catch
                MsgBox(Err.Number & " - " & ErrorToString(), vbOKOnly + vbExclamation)
            Finally
                M_FuncoesGerais.ShowWaitCursor(False)
            End Try

        End If

        ' Disposed here because the dialog was created in this method and is not reused.
        fOrdenacao.Dispose()

    End Sub

    ''' <summary>
    ''' Turns the selected shopping-list entry into a real DVD, CD or book with a new key. It copies
    ''' the entry's genres to that item, then flags the entry and its genre links with del=1. It
    ''' runs only for type L with a row selected.
    ''' </summary>
    Private Sub bt_Adicionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TipoInfo <> "L" Then Exit Sub

        If lst_Main.Items.Count = 0 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SemReg"), vbExclamation)
            Exit Sub
        End If

        If lst_Main.SelectedIndex = -1 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SelRegisto"), vbExclamation)
            Exit Sub
        End If

        Dim command As New SqlServerCe.SqlCeCommand("", M_Principal.QuerieDBCE)
        If M_Principal.QuerieDBCE.State = ConnectionState.Closed Then M_Principal.QuerieDBCE.Open()
        command.CommandText = "SELECT lst_Tipo from ListaCompras WHERE lst_Cod ='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
        ' lst_Tipo chooses the target: 1 DVD, 2 CD, any other value a book. Example: lst_Tipo = 2
        ' puts "_Tipos2" after AppIdioma to form the resource key naming the type in the prompt,
        ' and sends the insert to CDS.
        Dim Tipo As Short = CType(command.ExecuteScalar, Short)

        If MsgBox(M_FuncoesGerais.SubstituirTexto(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Adicionar").ToString, _
                  CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao, M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipos" & Tipo)), _
                  vbYesNo + vbQuestion) = Windows.Forms.DialogResult.Yes Then

            M_FuncoesGerais.ShowWaitCursor(True)

            ' The new item's key is generated here and used both for the main row and for every
            ' genre link inserted below.
            Dim guid As Guid = M_FuncoesGerais.PocketGuid.NewGuid
            'Não esquecer de alterar também no toolbarbutton emprestar
            Dim TTab, FTab, TCod, FCod, FGen, Art As String

            Try

                ' Sets the table and column names that get pasted into the INSERT statements. The
                ' Case Else branch means any lst_Tipo other than 1 or 2 becomes a book.
                Select Case Tipo

                    Case 1
                        TTab = "DVDS"
                        TCod = "dvd_Cod"
                        Art = "dvd_titulo"
                        FTab = "GeneroDVD"
                        FCod = "gDvd_DVD"
                        FGen = "gDvd_Genero"

                    Case 2
                        TTab = "CDS"
                        TCod = "cd_Cod"
                        Art = "cd_titulo"
                        FTab = "GeneroCD"
                        FCod = "gCd_CD"
                        FGen = "gCd_Genero"

                    Case Else
                        TTab = "Livros"
                        TCod = "liv_Cod"
                        Art = "liv_titulo"
                        FTab = "GeneroLiv"
                        FCod = "gLiv_Livro"
                        FGen = "gLiv_Genero"

                End Select

                ' Only the code, the title and ins=1 are written. Apostrophes in the title are
                ' doubled so the quoted SQL literal stays intact.
                command.CommandText = "INSERT INTO " & TTab & " (" & TCod & ", " & Art & ", ins) VALUES ('" & guid.ToString & "', '" & _
                                        Replace(CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao, "'", "''") & "', 1)"
                command.ExecuteNonQuery()

                If M_Principal.QuerieDBCE.State = ConnectionState.Closed Then M_Principal.QuerieDBCE.Open()
                command.CommandText = "SELECT gCmp_Genero FROM GeneroCompra WHERE del=0 AND gCmp_Compra='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
                Dim lGen As SqlServerCe.SqlCeDataReader = command.ExecuteReader
                ' The genre links are written with their own command while this one's reader is open.
                While lGen.Read
                    With New SqlServerCe.SqlCeCommand("", M_Principal.QuerieDBCE)
                        .CommandText = "INSERT INTO " & FTab & "(" & FCod & "," & FGen & ", ins) VALUES ('" & guid.ToString & "','" & lGen.Item("gCmp_Genero").ToString & "',1)"
                        .ExecuteNonQuery()
                    End With
                End While
                lGen.Close()

                ' The entry's genre links and then the entry itself are flagged only after the
                ' copies exist. An earlier failure leaves the entry in the list.
                command.CommandText = "UPDATE GeneroCompra SET del=1 WHERE gCmp_Compra='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
                command.ExecuteNonQuery()

                command.CommandText = "UPDATE ListaCompras SET del=1 WHERE lst_Cod='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
                command.ExecuteNonQuery()

                ' Unlike bt_Apagar_Click, lbl_Total is not rewritten here.
                lst_Main.Items.RemoveAt(lst_Main.SelectedIndex)

            Catch errSql As SqlServerCe.SqlCeException
                MsgBox(errSql.NativeError & " - " & errSql.Message & vbLf & vbLf & errSql.Source, vbOKOnly + vbCritical)
            Catch
                MsgBox(Err.Number & " - " & ErrorToString(), vbOKOnly + vbExclamation)
            Finally
                M_FuncoesGerais.ShowWaitCursor(False)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Toggles the lend state of a DVD, CD or book. A lent item can be returned after confirmation;
    ''' an unlent one opens the loan form on it. Loans and shopping-list entries exit at once.
    ''' </summary>
    Private Sub bt_Emprestar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TipoInfo = "L" OrElse TipoInfo = "E" Then Exit Sub

        If lst_Main.Items.Count = 0 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SemReg"), vbExclamation)
            Exit Sub
        End If

        If lst_Main.SelectedIndex = -1 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SelRegisto"), vbExclamation)
            Exit Sub
        End If

        Dim command As New SqlServerCe.SqlCeCommand("", M_Principal.QuerieDBCE)

        If M_Principal.QuerieDBCE.State = ConnectionState.Closed Then M_Principal.QuerieDBCE.Open()

        ' Table and column names for the three lendable types. NumF (1 DVD, 2 CD, 3 book) follows
        ' the same numbering as the sort dialog and lst_Tipo.
        Dim Cod, Emprest, CodFicha, Art As String, NumF As Short

        Select Case TipoInfo

            Case "D"
                Art = "DVDS"
                Emprest = "dvd_Emprest"
                Cod = "dvd_Cod"
                CodFicha = "emp_CodDVD"
                NumF = 1

            Case "C"
                Art = "CDS"
                Emprest = "cd_Emprest"
                Cod = "cd_Cod"
                CodFicha = "emp_CodCD"
                NumF = 2

            Case "B"
                Art = "Livros"
                Emprest = "liv_Emprest"
                Cod = "liv_Cod"
                CodFicha = "emp_CodLivro"
                NumF = 3

        End Select

        ' Example for TipoInfo "C": SELECT cd_Emprest FROM CDS WHERE cd_Cod='<code>', whose value
        ' is converted to Boolean to decide the branch.
        command.CommandText = "SELECT " & Emprest & " FROM " & Art & " WHERE " & Cod & "='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
        If CType(command.ExecuteScalar, Boolean) Then 'está emprestado

            If MsgBox(M_FuncoesGerais.SubstituirTexto(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_NaoEmprest"), CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao), _
                      vbYesNo + vbQuestion) = Windows.Forms.DialogResult.Yes Then

                M_FuncoesGerais.ShowWaitCursor(True)

                If M_Principal.QuerieDBCE.State = ConnectionState.Closed Then M_Principal.QuerieDBCE.Open()

                ' Ending a loan flags every loan row for this item and then clears the item's lend
                ' flag, so both tables agree it is available.
                command.CommandText = "UPDATE Emprestimos SET del=1 WHERE " & CodFicha & "='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
                command.ExecuteNonQuery()

                command.CommandText = "UPDATE " & Art & " SET " & Emprest & "=0 WHERE " & Cod & "='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
                command.ExecuteNonQuery()

                M_FuncoesGerais.ShowWaitCursor(False)

            End If

        Else 'não está emprestado

            M_FuncoesGerais.ShowWaitCursor(True)

            Dim fEmprest As New F_Emprest
            ' The loan form gets the item type number and code. It is shown modally and disposed
            ' once it closes.
            fEmprest.Iniform(NumF, CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString)

            M_FuncoesGerais.ShowWaitCursor(False)

            fEmprest.ShowDialog()

            fEmprest.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Returns the selected loan. It flags the loan row with del=1, then reads which item the loan
    ''' refers to and clears that DVD, CD or book's lend flag. Only type E is accepted.
    ''' </summary>
    Private Sub bt_Devolver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TipoInfo <> "E" Then Exit Sub

        If lst_Main.Items.Count = 0 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SemReg"), vbExclamation)
            Exit Sub
        End If

        If lst_Main.SelectedIndex = -1 Then
            MsgBox(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_SelRegisto"), vbExclamation)
            Exit Sub
        End If

        If MsgBox(M_FuncoesGerais.SubstituirTexto(M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Devolucao"), _
                  CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Descricao, vbCrLf), vbYesNo + vbQuestion + vbDefaultButton2) = Windows.Forms.DialogResult.No Then Exit Sub

        M_FuncoesGerais.ShowWaitCursor(True)

        Try

            Dim command As New SqlServerCe.SqlCeCommand("", M_Principal.QuerieDBCE)

            If M_Principal.QuerieDBCE.State = ConnectionState.Closed Then M_Principal.QuerieDBCE.Open()

            ' The loan row is flagged before its item codes are read. The SELECT below does not
            ' filter on del, so it still finds the row.
            command.CommandText = "UPDATE Emprestimos SET del=1 WHERE emp_Cod ='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
            command.ExecuteNonQuery()

            M_Principal.QuerieDBCE.Close()

            M_Principal.QuerieDBCE.Open()

            command.CommandText = "SELECT emp_CodDVD, emp_CodCD, emp_CodLivro FROM Emprestimos WHERE emp_Cod ='" & CType(lst_Main.Items(lst_Main.SelectedIndex), C_CombosGUID).Codigo.ToString & "'"
            Dim rst As SqlServerCe.SqlCeDataReader = command.ExecuteReader
            ' A loan points at one item: the first non-NULL code among DVD and CD is used, and
            ' otherwise the book code. The UPDATE is only prepared here and runs after the reader
            ' is closed.
            If rst.Read Then
                If Not IsDBNull(rst.Item("emp_CodDVD")) Then
                    command.CommandText = "UPDATE DVDS SET dvd_Emprest=0 WHERE dvd_Cod='" & rst.Item("emp_CodDVD").ToString & "'"
                ElseIf Not IsDBNull(rst.Item("emp_CodCD")) Then
                    command.CommandText = "UPDATE CDS SET cd_Emprest=0 WHERE cd_Cod='" & rst.Item("emp_CodCD").ToString & "'"
                Else
                    command.CommandText = "UPDATE Livros SET liv_Emprest=0 WHERE liv_Cod='" & rst.Item("emp_CodLivro").ToString & "'"
                End If
            End If

            M_Principal.QuerieDBCE.Close()
            rst.Close()
            M_Principal.QuerieDBCE.Open()

            ' Runs the item UPDATE prepared inside the reader block, on the reopened shared
            ' connection.
            command.ExecuteNonQuery()

            lst_Main.Items.RemoveAt(lst_Main.SelectedIndex)
            lbl_Total.Text = (lst_Main.SelectedIndex + 1) & "/" & lst_Main.Items.Count

        Catch errSql As SqlServerCe.SqlCeException
            MsgBox(errSql.Message & vbLf & vbLf & errSql.Source, vbOKOnly + vbCritical)
        Catch
            MsgBox(Err.Description & vbLf & vbLf & Err.Source, vbOKOnly + vbCritical)
        Finally
            M_FuncoesGerais.ShowWaitCursor(False)
        End Try

    End Sub

#Region " Eventos de Menu "

    ''' <summary>
    ''' Maps the button's position in ToolBar.Buttons to a handler. The index numbers rely on the
    ''' Add order in ConfigToolbar, so reordering the buttons there means renumbering these cases.
    ''' </summary>
    Private Sub ToolBar_ButtonClick(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick

        Select Case ToolBar.Buttons.IndexOf(e.Button)

            Case 0 'pesquisar
                bt_Pesquisar_Click(Nothing, Nothing)

            Case 1 'ordenar
                bt_Ordenar_Click(Nothing, Nothing)

            ' Separator positions (2 and 5) have no action.
            Case 2 'separa

            Case 3 'novo
                bt_Novo_Click(Nothing, Nothing)

            Case 4 'apagar
                bt_Apagar_Click(Nothing, Nothing)

            Case 5 'separa

            Case 6 'verdetalhe
                bt_Detalhe_Click(Nothing, Nothing)

            Case 7 'emprestar
                bt_Emprestar_Click(Nothing, Nothing)

            Case 8 'devolver
                bt_Devolver_Click(Nothing, Nothing)

            Case 9 'adicionar de compra
                bt_Adicionar_Click(Nothing, Nothing)


        End Select

    End Sub

    ''' <summary>
    ''' The menu items reuse the toolbar handlers, so both paths do the same checks.
    ''' </summary>
    Private Sub mnu_Apagar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Apagar.Click
        bt_Apagar_Click(Nothing, Nothing)
    End Sub

    Private Sub mnu_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Novo.Click
        bt_Novo_Click(Nothing, Nothing)
    End Sub

    Private Sub mnu_Show_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Show.Click
        bt_Detalhe_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the on-screen input panel while the search box has focus. Error number 5 from the
    ''' panel is ignored, and other errors are shown.
    ''' </summary>
    Private Sub txb_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txb_Procura.GotFocus
        Try
            InputPanel.Enabled = True
        Catch
            If Err.Number <> 5 Then MsgBox(Err.Description)
        End Try
    End Sub

    Private Sub txb_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txb_Procura.LostFocus
        Try
            InputPanel.Enabled = False
        Catch
            If Err.Number <> 5 Then MsgBox(Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the list less height while the input panel is up and restores it when the panel is
    ''' hidden: 158 against 249, a difference of 91.
    ''' </summary>
    Private Sub InputPanel_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel.EnabledChanged
        Try
            If InputPanel.Enabled Then
                lst_Main.Height = 158
            Else
                lst_Main.Height = 249
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Incremental search: after each key, selects the first item at or after a start row whose
    ''' ToString text begins with the typed text, ignoring case. Blank or whitespace-only text
    ''' selects nothing.
    ''' </summary>
    Private Sub txb_Procura_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txb_Procura.KeyUp

        Dim x As Integer
        Dim y As Integer

        ' The scan restarts from 0 when the last match was the final row, when LinhaNum lags
        ' behind the selection, or when nothing is selected. Example: with 10 items and LinhaNum =
        ' 9 the scan starts at 0; with LinhaNum = 3 it starts at 3, so items above row 3 are not
        ' searched on that keystroke.
        If LinhaNum = lst_Main.Items.Count - 1 Or LinhaNum < lst_Main.SelectedIndex Or LinhaNum < 0 Then
            y = 0
        Else
            y = LinhaNum
        End If

        For x = y To lst_Main.Items.Count - 1
            If (lst_Main.Items(x)).ToString.ToUpper.StartsWith(txb_Procura.Text.ToUpper) And txb_Procura.Text.Trim <> "" Then
                ' Selecting raises lst_Main_SelectedIndexChanged, which moves LinhaNum to x, so
                ' the next keystroke continues from this match.
                lst_Main.SelectedIndex = x
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Keeps LinhaNum and the counter in step with every selection change. No selection gives -1
    ''' and a label such as "0/12".
    ''' </summary>
    Private Sub lst_Main_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_Main.SelectedIndexChanged
        LinhaNum = lst_Main.SelectedIndex
        lbl_Total.Text = (lst_Main.SelectedIndex + 1) & "/" & lst_Main.Items.Count
    End Sub

    ''' <summary>
    ''' Reloads the whole list of the current type sorted by title when the box is checked, then
    ''' hides and unchecks it.
    ''' </summary>
    Private Sub chk_Todos_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Todos.CheckStateChanged

        ' Unchecking at the end of this handler raises the event again, and this early exit stops
        ' that second run.
        If chk_Todos.Checked = False Then Exit Sub

        Select Case TipoInfo

            Case "D"
                CarregarInfo(0, "SELECT dvd_Cod, dvd_Titulo, dvd_Ano FROM DVDS WHERE del=0 ORDER BY dvd_Titulo", "dvd_Cod", "dvd_Titulo", "dvd_Ano", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipos1"))

            Case "C"
                CarregarInfo(0, "SELECT cd_Cod, cd_Titulo, cd_Ano FROM CDS WHERE del=0 ORDER BY cd_Titulo", "cd_Cod", "cd_Titulo", "cd_Ano", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tipos2"))

            Case "B"
                CarregarInfo(0, "SELECT liv_Cod, liv_Titulo, liv_Ano FROM Livros WHERE del=0 ORDER BY liv_Titulo", "liv_Cod", "liv_Titulo", "liv_Ano", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Livros"))

            Case "E"
                CarregarInfo(0, "SELECT emp_Cod, emp_Titulo, emp_Data FROM Emprestimos WHERE del=0 ORDER BY emp_Titulo", "emp_Cod", "emp_Titulo", "emp_Data", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Emprestimos"))

            Case "L"
                CarregarInfo(0, "SELECT lst_Cod, lst_Titulo FROM ListaCompras WHERE del=0 ORDER BY lst_Titulo", "lst_Cod", "lst_Titulo", "", M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_ListaCompras"))

        End Select

        chk_Todos.Visible = False
        chk_Todos.Checked = False

    End Sub

    ''' <summary>
    ''' Each resource key is the current M_Principal.AppIdioma value followed by a suffix such as
    ''' _mnuApagar, so the texts follow the selected language. It is Public so the texts can be
    ''' refreshed from outside the form.
    ''' </summary>
    Public Sub FormIdiomas()

        mnu_Apagar.Text = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_mnuApagar")
        mnu_Novo.Text = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_mnuNovo")
        mnu_Show.Text = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_mnuDetalhe")
        chk_Todos.Text = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Tudo")

    End Sub

    ''' <summary>
    ''' Builds the toolbar in a fixed order. That order gives the indexes 0 to 9 that
    ''' ToolBar_ButtonClick switches on, with separators at 2 and 5.
    ''' </summary>
    Private Sub ConfigToolbar()

        ToolBar.Buttons.Add(bt_Pesquisar)
        ToolBar.Buttons.Add(bt_Ordenar)
        ToolBar.Buttons.Add(bt_Sep2)
        ToolBar.Buttons.Add(bt_Novo)
        ToolBar.Buttons.Add(bt_Apagar)
        ToolBar.Buttons.Add(bt_Sep)
        ToolBar.Buttons.Add(bt_Detalhe)
        ToolBar.Buttons.Add(bt_Emprestar)
        ToolBar.Buttons.Add(bt_Devolver)
        ToolBar.Buttons.Add(bt_Adicionar)

        ' The image list is attached before BarraCE runs and before the image indexes below are
        ' set.
        ToolBar.ImageList = ImageList
        BarraCE(Me, ToolBar)

        ' Image indexes 0 to 7 go to the eight real buttons in toolbar order, skipping the two
        ' separators.
        bt_Pesquisar.ImageIndex = 0
        bt_Ordenar.ImageIndex = 1
        bt_Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        bt_Novo.ImageIndex = 2
        bt_Apagar.ImageIndex = 3
        bt_Sep.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        bt_Detalhe.ImageIndex = 4
        bt_Emprestar.ImageIndex = 5
        bt_Devolver.ImageIndex = 6
        bt_Adicionar.ImageIndex = 7

    End Sub

End Class
