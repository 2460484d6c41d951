Imports System.Reflection
Imports System.Threading

' Test helpers: the program's forms are created and driven on one UI thread, its message boxes
' are answered (and their texts kept), a test starts from a fresh database with a main menu,
' and drives the forms through their toolbars, taps and dialogs.
Public Module Ajudante

    Private Fila As New Concurrent.BlockingCollection(Of Action)
    Private UI As Thread
    Private WithEvents Relogio As Windows.Forms.Timer
    Private Respostas As New Queue(Of MsgBoxResult)
    Public Mensagens As New List(Of String)
    Private Const Oculto As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    'The main menu of the test's database, not shown: its items open the forms as the user does
    Public Principal As F_MenuPrincipal

    'Runs the test's code on the UI thread and rethrows what it throws
    Public Sub NaUI(ByVal Accao As Action)
        If UI Is Nothing Then
            UI = New Thread(Sub()
                                Relogio = New Windows.Forms.Timer With {.Interval = 50}
                                Relogio.Start()
                                For Each a As Action In Fila.GetConsumingEnumerable
                                    a()
                                Next
                            End Sub)
            UI.IsBackground = True
            UI.SetApartmentState(ApartmentState.STA)
            UI.Start()
        End If
        Dim Erro As Exception = Nothing
        Dim Feito As New ManualResetEvent(False)
        Fila.Add(Sub()
                     Try
                         Accao()
                     Catch ex As Exception
                         Erro = ex
                     End Try
                     Feito.Set()
                 End Sub)
        Feito.WaitOne()
        If Erro IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Erro).Throw()
    End Sub

    'Answers for the next message boxes, in order; a box with no answer left gets Cancel
    Public Sub Responder(ByVal ParamArray r() As MsgBoxResult)
        Mensagens.Clear()
        Respostas = New Queue(Of MsgBoxResult)(r)
    End Sub

    Private Sub Relogio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Relogio.Tick
        For Each f As Form In Abertos()
            If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Mensagens.Add(CStr(f.GetType.GetField("msgbox_text", Oculto).GetValue(f)))
                f.DialogResult = If(Respostas.Count > 0, CType(Respostas.Dequeue, DialogResult), DialogResult.Cancel)
                GC.SuppressFinalize(f) 'never disposed; at unload its finalizer would touch a dead owner
            End If
        Next
    End Sub

    Private Function Abertos() As List(Of Form)
        Abertos = New List(Of Form)
        For Each f As Form In Application.OpenForms
            Abertos.Add(f)
        Next
    End Function

    'Lets the program's timers and events run for a while
    Public Sub Bombear(ByVal Milissegundos As Integer)
        Dim Fim As Date = Now.AddMilliseconds(Milissegundos)
        While Now < Fim
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    'A new empty database, as on the first start, with no form of the program open
    Public Sub BaseDadosNova()
        QuerieDBCE.Close()
        For Each f As Form In Abertos()
            f.Dispose()
        Next
        If Principal IsNot Nothing Then Principal.Dispose()
        fListar = Nothing
        fCDs = Nothing
        fDVDs = Nothing
        fLivros = Nothing
        IO.File.Delete(GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
        Assert.True(M_Principal.Main())
        Principal = New F_MenuPrincipal
    End Sub

    'One value read (or a statement run) with the program's own connection
    Public Function Valor(ByVal Sql As String) As Object
        Dim Cmd As New System.Data.SqlServerCe.SqlCeCommand(Sql, QuerieDBCE)
        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
        Valor = Cmd.ExecuteScalar
        QuerieDBCE.Close()
    End Function

    'The file that Accao hands to xdg-open: a stand-in on PATH writes down its argument
    Public Function PaginaAberta(ByVal Accao As Action) As String
        Dim Pasta As String = IO.Path.Combine(IO.Path.GetTempPath, "xdg-open" & Process.GetCurrentProcess.Id)
        Dim Nota As String = IO.Path.Combine(Pasta, "pagina")
        If Not IO.Directory.Exists(Pasta) Then
            IO.Directory.CreateDirectory(Pasta)
            IO.File.WriteAllText(IO.Path.Combine(Pasta, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & Nota & ".tmp && mv " & Nota & ".tmp " & Nota & vbLf)
            Process.Start("chmod", "+x " & IO.Path.Combine(Pasta, "xdg-open")).WaitForExit()
            Environment.SetEnvironmentVariable("PATH", Pasta & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        IO.File.Delete(Nota)
        Accao()
        Dim Fim As Date = Now.AddSeconds(5)
        While Not IO.File.Exists(Nota) AndAlso Now < Fim
            Thread.Sleep(20)
        End While
        PaginaAberta = IO.File.ReadAllText(Nota).Trim
        Assert.True(IO.File.Exists(PaginaAberta), PaginaAberta)
    End Function

    'A toolbar button pressed, as the form's ToolBar_ButtonClick receives it
    Public Sub Botao(ByVal tb As ToolBar, ByVal i As Integer)
        GetType(ToolBar).GetMethod("OnButtonClick", Oculto).Invoke(tb, New Object() {New ToolBarButtonClickEventArgs(tb.Buttons(i))})
    End Sub

    'A tap (OnClick, OnMouseDown, OnGotFocus, OnKeyUp...) on a control
    Public Sub Tocar(ByVal c As Control, Optional ByVal Evento As String = "OnClick", Optional ByVal e As EventArgs = Nothing)
        If e Is Nothing Then e = If(Evento = "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0), EventArgs.Empty)
        GetType(Control).GetMethod(Evento, Oculto).Invoke(c, New Object() {e})
    End Sub

    'Runs Accao on the next form of type T that opens (the dialogs the forms show with ShowDialog).
    'The program leaves some of these undisposed; Mono's finalizer would then touch their owner,
    'which the next test's BaseDadosNova has disposed.
    Public Sub Quando(Of T As Form)(ByVal Accao As Action(Of T))
        Dim r As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler r.Tick, Sub()
                               Dim f As T = Aberto(Of T)()
                               If f Is Nothing OrElse Not f.Visible Then Exit Sub
                               r.Stop()
                               GC.SuppressFinalize(f)
                               Accao(f)
                           End Sub
        r.Start()
    End Sub

    'The last open form of type T
    Public Function Aberto(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T Then Aberto = CType(f, T)
        Next
    End Function

    'The form's toolbar
    Public Function Barra(ByVal f As Form) As ToolBar
        For Each c As Control In f.Controls
            If TypeOf c Is ToolBar Then Return c
        Next
    End Function

    'A private field of a form (a control it builds in code, a choice a picker leaves)
    Public Function Campo(ByVal f As Form, ByVal Nome As String) As FieldInfo
        Return f.GetType.GetField(Nome, Oculto)
    End Function

    'Pesquisar in the list: the search dialog filled by Preencher, then its OK
    Public Sub Pesquisar(Of T As Form)(ByVal Preencher As Action(Of T))
        Quando(Of T)(Sub(p)
                         Preencher(p)
                         Botao(Barra(p), 3)
                     End Sub)
        Botao(fListar.ToolBar, 0)
    End Sub

    'Ver Detalhe of the list's row i: the form it opens
    Public Function Detalhe(Of T As Form)(ByVal i As Integer) As T
        fListar.lst_Main.SelectedIndex = i
        Botao(fListar.ToolBar, 6)
        Detalhe = Aberto(Of T)()
    End Function

    Public Function Itens(ByVal l As ListBox) As String
        Itens = ""
        For Each i As Object In l.Items
            Itens &= i.ToString & ";"
        Next
    End Function

    'Taps a link button; in the picker (F_Auxiliar) it opens, all are taken back, then each name
    'is moved across, or made through its Novo when it is not offered
    Public Sub Escolher(ByVal bt As PictureBox, ByVal ParamArray Nomes() As String)
        Quando(Of F_Auxiliar)(Sub(a)
                                  Tocar(a.bt_UnSelAll, "OnMouseDown")
                                  For Each n As String In Nomes
                                      a.lst_Dispon.SelectedIndex = a.lst_Dispon.FindStringExact(n)
                                      If a.lst_Dispon.SelectedIndex > -1 Then
                                          Tocar(a.bt_SelOne, "OnMouseDown")
                                      Else
                                          Botao(a.ToolBar, 0)
                                          a.txb_Novo.Text = n
                                          Botao(a.ToolBar, 1)
                                      End If
                                  Next
                                  a.Close()
                              End Sub)
        Tocar(bt)
    End Sub

    'A fresh database with three CDs (two with a genre) and their list, as Menu > CDs opens it
    Public Sub Cds()
        BaseDadosNova()
        Dim Cd As String = "INSERT INTO CDS (cd_Cod, cd_Titulo, cd_Artista, cd_Ano, cd_Preco) VALUES ('"
        Valor("INSERT INTO Aux_Generos (gen_Cod, gen_Tipo, gen_Desc) VALUES ('" & Rock & "', 2, 'Rock')")
        Valor("INSERT INTO Aux_Generos (gen_Cod, gen_Tipo, gen_Desc) VALUES ('" & Jazz & "', 2, 'Jazz')")
        Valor(Cd & Kind & "', 'Kind of Blue', 'Miles Davis', 1959, 12.5)")
        Valor(Cd & Abbey & "', 'Abbey Road', 'The Beatles', 1969, 10.25)")
        Valor(Cd & Guid.NewGuid.ToString & "', 'Blue Train', 'John Coltrane', 1957, 9)")
        Valor("INSERT INTO GeneroCD (gCd_CD, gCd_Genero) VALUES ('" & Kind & "', '" & Jazz & "')")
        Valor("INSERT INTO GeneroCD (gCd_CD, gCd_Genero) VALUES ('" & Abbey & "', '" & Rock & "')")
        Principal.mnu_CDs.PerformClick()
    End Sub
    Public ReadOnly Rock As String = Guid.NewGuid.ToString, Jazz As String = Guid.NewGuid.ToString
    Public ReadOnly Kind As String = Guid.NewGuid.ToString, Abbey As String = Guid.NewGuid.ToString

End Module
