Imports System.Reflection
Imports System.Threading

' Test helpers: the program's forms are created and driven on one UI thread, its message boxes
' are answered (and their texts kept), and a test can start from a fresh database.
Public Module Ajudante

    Private Fila As New Concurrent.BlockingCollection(Of Action)
    Private UI As Thread
    Private WithEvents Relogio As Windows.Forms.Timer
    Private Respostas As New Queue(Of MsgBoxResult)
    Public Mensagens As New List(Of String)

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
                Mensagens.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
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
        fListar = Nothing
        fCDs = Nothing
        fDVDs = Nothing
        fLivros = Nothing
        IO.File.Delete(GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
        Assert.True(M_Principal.Main())
    End Sub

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

    'One value read with the program's own connection
    Public Function Valor(ByVal Sql As String) As Object
        Dim Cmd As New System.Data.SqlServerCe.SqlCeCommand(Sql, QuerieDBCE)
        If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()
        Valor = Cmd.ExecuteScalar
        QuerieDBCE.Close()
    End Function

End Module
