Imports Mono.Data.Sqlite
Imports SqliteStandIn

' Synchronisation with the office database: each job of F_Sincronizacao (Diversos > Sincronizar)
' run through F_Sync as the user starts it, against an office database made from
' stubs/BDEscritorio.sql in a temporary folder; then the conflict rule of Sincronizar and the
' connection errors.
Public Class SyncTests

    Private Shared Escritorio As String
    'The DVD's summary, kept as it is written on its way to the office and back
    Private Const Sumario As String = "Porto d'outrora," & vbCrLf & "1942"

    'A fresh handheld holding a DVD, a CD with a track, a book, a loan and a shopping entry, as
    'the forms leave them (ins=1), the office server as Testar saves it, and a new empty office
    'database
    Private Shared Sub Preparar()
        BaseDadosNova()
        Valor("UPDATE App_Config SET AppCon_ServidorPC = 'localhost'")
        QuerieDB = Nothing
        SqliteBase.PastaServidor = IO.Path.Combine(IO.Path.GetTempPath, "MobileTecaSync" & Process.GetCurrentProcess.Id)
        IO.Directory.CreateDirectory(SqliteBase.PastaServidor)
        Escritorio = IO.Path.Combine(SqliteBase.PastaServidor, "Q_MOBILETECA_BDSQL.mdf")
        IO.File.Delete(Escritorio)
        PC(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/BDEscritorio.sql")))
        For Each Sql As String In New String() {
            "INSERT INTO DVDS (dvd_Cod, dvd_Titulo, dvd_Sumario, dvd_Foto, dvd_Data, ins) VALUES ('dddddddd-0000-0000-0000-000000000001', 'Aniki-Bóbó', 'Porto d''outrora,' || char(13, 10) || '1942', X'FFD8', '06-01-2008', 1)",
            "INSERT INTO CDS (cd_Cod, cd_Titulo, ins) VALUES ('44444444-0000-0000-0000-000000000001', 'Fado', 1)",
            "INSERT INTO Musicas (mus_CD, mus_Nome, mus_Artista, ins) VALUES ('44444444-0000-0000-0000-000000000001', 'Barco Negro', 'Amália', 1)",
            "INSERT INTO Livros (liv_Titulo, ins) VALUES ('Os Maias', 1)",
            "INSERT INTO Emprestimos (emp_Titulo, emp_Nome, emp_Data, emp_Tipo, emp_CodDVD, ins) VALUES ('Aniki-Bóbó', 'Rui', '06-01-2008', 1, 'dddddddd-0000-0000-0000-000000000001', 1)",
            "INSERT INTO ListaCompras (lst_Tipo, lst_Titulo, ins) VALUES (3, 'Memorial do Convento', 1)"}
            Valor(Sql)
        Next
    End Sub

    'One value read (or a statement run) on the office database
    Private Shared Function PC(ByVal Sql As String) As Object
        Using Ligacao As New SqliteConnection("Data Source=" & Escritorio)
            Ligacao.Open()
            Return New SqliteCommand(Sql, Ligacao).ExecuteScalar
        End Using
    End Function

    'Diversos > Sincronizar, with Accao on the form it opens (closed after it, if still open)
    Private Shared Sub Sincronizar(ByVal Accao As Action(Of F_Sincronizacao))
        Quando(Of F_Sincronizacao)(Sub(f)
                                       Accao(f)
                                       If Not f.IsDisposed Then f.Close()
                                   End Sub)
        Principal.mnu_Sincronizar.PerformClick()
    End Sub

    'Diversos > Sincronizar, the priority chosen and an action clicked, its confirmations answered Yes
    Private Shared Sub Correr(ByVal Accao As Func(Of F_Sincronizacao, Control), Optional ByVal Sentido As Integer = 0)
        Responder(MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes)
        Sincronizar(Sub(f)
                        f.cmb_Sentido.SelectedIndex = Sentido
                        Tocar(Accao(f))
                    End Sub)
    End Sub

    <Fact>
    Public Sub EnviarPoeNoPCOsRegistosDoPocket()
        NaUI(Sub()
                 Preparar()
                 Correr(Function(f) f.pic_Enviar)
                 Assert.Equal("Aniki-Bóbó", PC("SELECT dvd_Titulo FROM DVDS WHERE dvd_Data = '2008-06-01 00:00:00' AND hex(dvd_Foto) = 'FFD8'"))
                 Assert.Equal(6L, PC("SELECT (SELECT COUNT(1) FROM CDS) + (SELECT COUNT(1) FROM Musicas) + (SELECT COUNT(1) FROM Livros) + (SELECT COUNT(1) FROM Emprestimos) + (SELECT COUNT(1) FROM ListaCompras) + (SELECT COUNT(1) FROM Actualizacoes)"))
                 Assert.Equal(0L, PC("SELECT COUNT(1) FROM DVDS WHERE ins + upd + del > 0"))
                 Assert.Equal(Sumario, PC("SELECT dvd_Sumario FROM DVDS"))
                 Assert.Equal(CalcularID, PC("SELECT PPC_ID FROM LastSync"))
             End Sub)
    End Sub

    <Fact>
    Public Sub LimparPocketDuasVezesSincronizarEReceberTrazemDeVoltaOsRegistos()
        NaUI(Sub()
                 Preparar()
                 Correr(Function(f) f.pic_Enviar)
                 For Vez As Integer = 1 To 2
                     Correr(Function(f) f.pic_ApagarPPC)
                     Assert.Equal(3, Mensagens.Count)
                     Assert.Equal("0 1 7", Valor("SELECT (SELECT COUNT(1) FROM DVDS) || ' ' || (SELECT COUNT(1) FROM Actualizacoes) || ' ' || (SELECT COUNT(1) FROM Aux_Regioes)"))
                 Next
                 Correr(Function(f) f.pic_Sync, 1)
                 Assert.Equal(2, Mensagens.Count)
                 Correr(Function(f) f.pic_Receber)
                 Assert.Equal("Barco Negro", Valor("SELECT mus_Nome FROM Musicas INNER JOIN CDS ON mus_CD = cd_Cod"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Emprestimos INNER JOIN DVDS ON emp_CodDVD = dvd_Cod WHERE dvd_Foto IS NOT NULL"))
                 Assert.Equal(Sumario, Valor("SELECT dvd_Sumario FROM DVDS"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Actualizacoes"))
                 Assert.Equal(7L, Valor("SELECT COUNT(1) FROM Aux_Regioes"))
             End Sub)
    End Sub

    <Fact>
    Public Sub LimparPCDuasVezesDeixaSoOsRegistosDeOrigem()
        NaUI(Sub()
                 Preparar()
                 Correr(Function(f) f.pic_Enviar)
                 For Vez As Integer = 1 To 2
                     Correr(Function(f) f.pic_ApagarPC)
                     Assert.Equal(3, Mensagens.Count)
                     Assert.Equal(0L, PC("SELECT COUNT(1) FROM DVDS"))
                     Assert.Equal(1L, PC("SELECT COUNT(1) FROM Actualizacoes"))
                     Assert.Equal(7L, PC("SELECT COUNT(1) FROM Aux_Regioes"))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub SincronizarJuntaOsDoisLadosEOEscolhidoGanhaOConflito()
        NaUI(Sub()
                 Preparar()
                 Correr(Function(f) f.pic_Enviar)
                 'the office program writes its keys in upper case
                 PC("UPDATE DVDS SET dvd_Cod = upper(dvd_Cod)")
                 'and a track it added, an apostrophe in its name, comes to the handheld
                 PC("INSERT INTO Musicas (mus_Cod, mus_CD, mus_Nome, mus_Artista, ins) VALUES ('44444444-0000-0000-0000-000000000002', '44444444-0000-0000-0000-000000000001', 'Canção d''embalar', 'Zeca', 1)")
                 For Sentido As Integer = 0 To 1
                     'the DVD changed on both sides; a new CD track on the handheld; the book deleted on the office
                     Valor("UPDATE DVDS SET dvd_Titulo = 'Pocket''s', upd = 1")
                     Valor("INSERT INTO Musicas (mus_CD, mus_Nome, mus_Artista, ins) VALUES ('44444444-0000-0000-0000-000000000001', 'Faixa " & Sentido & "', 'Amália', 1)")
                     PC("UPDATE DVDS SET dvd_Titulo = 'PC''s', upd = 1")
                     PC("UPDATE Livros SET del = 1")
                     Correr(Function(f) f.pic_Sync, Sentido)
                     Assert.Equal(If(Sentido = 0, "PC's", "Pocket's"), Valor("SELECT dvd_Titulo FROM DVDS"))
                     Assert.Equal(Valor("SELECT dvd_Titulo FROM DVDS"), PC("SELECT dvd_Titulo FROM DVDS"))
                     Assert.Equal(3L + Sentido, PC("SELECT COUNT(1) FROM Musicas"))
                     Assert.Equal(0L, Valor("SELECT COUNT(1) FROM Livros"))
                     Assert.Equal(0L, PC("SELECT COUNT(1) FROM Livros"))
                 Next
                 Assert.Equal("Canção d'embalar", Valor("SELECT mus_Nome FROM Musicas WHERE mus_Cod = '44444444-0000-0000-0000-000000000002'"))
                 'an office database without LastSync: Sincronizar, Enviar and Receber show its error
                 PC("ALTER TABLE LastSync RENAME TO Antiga")
                 For Each Accao As Func(Of F_Sincronizacao, Control) In New Func(Of F_Sincronizacao, Control)() {Function(f) f.pic_Sync, Function(f) f.pic_Enviar, Function(f) f.pic_Receber}
                     Correr(Accao)
                     Assert.Contains("no such table: LastSync", Mensagens.Last)
                 Next
             End Sub)
    End Sub

    'Clicks F_Sync's Cancelar at the first message the program handles once F_Sync is open: a
    'timer of Mono's ticks too seldom to fall within a job's DoEvents
    Private Class CancelarSync
        Implements IMessageFilter
        Private Feito As Boolean

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If Feito OrElse Aberto(Of F_Sync)() Is Nothing Then Return False
            Feito = True
            Aberto(Of F_Sync)().bt_Cancelar.PerformClick()
            Return False
        End Function
    End Class

    'Cancel, answered Yes, during Enviar, Limpar PPC or Limpar PC: no error box, the form stays
    'open and neither side changes
    <Fact>
    Public Sub CancelarDuranteOEnvioOuALimpezaNaoMudaNada()
        For Each Accao As Func(Of F_Sincronizacao, Control) In New Func(Of F_Sincronizacao, Control)() {Function(f) f.pic_Enviar, Function(f) f.pic_ApagarPPC, Function(f) f.pic_ApagarPC}
            NaUI(Sub()
                     Preparar()
                     Dim Filtro As New CancelarSync
                     Application.AddMessageFilter(Filtro)
                     Dim Fechado As Boolean = True
                     Responder(MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes)
                     Sincronizar(Sub(f)
                                     Tocar(Accao(f))
                                     Fechado = f.IsDisposed
                                 End Sub)
                     Application.RemoveMessageFilter(Filtro)
                     Assert.False(Fechado)
                     Assert.Equal(3, Mensagens.Count)
                     Assert.Equal(0L, PC("SELECT COUNT(1) FROM DVDS"))
                     Assert.Equal(0L, PC("SELECT COUNT(1) FROM LastSync"))
                     Assert.Equal(True, Valor("SELECT ins FROM DVDS"))
                 End Sub)
        Next
    End Sub

    <Fact>
    Public Sub TestarRecusaOutroServidorEBaseQueNaoExisteEGuardaABoa()
        NaUI(Sub()
                 Preparar()
                 Dim Nulo As Boolean, Servidor As String = ""
                 Responder()
                 Sincronizar(Sub(f)
                                 f.txb_Servidor.Text = "outro-servidor"
                                 f.bt_Connect.PerformClick()
                                 f.txb_Servidor.Text = Environment.MachineName
                                 f.txb_BaseDados.Text = "Nao_Existe"
                                 f.bt_Connect.PerformClick()
                                 Nulo = QuerieDB Is Nothing
                                 f.txb_BaseDados.Text = "Q_MOBILETECA_BDSQL"
                                 f.bt_Connect.PerformClick()
                             End Sub)
                 Assert.Contains(vbNewLine & "17 - ", Mensagens(0))
                 Assert.Contains(vbNewLine & "4060 - ", Mensagens(1))
                 Assert.True(Nulo)
                 Assert.Equal(3, Mensagens.Count)
                 Assert.Equal(Environment.MachineName, Valor("SELECT AppCon_ServidorPC FROM App_Config"))
                 Sincronizar(Sub(f) Servidor = f.txb_Servidor.Text)
                 Assert.Equal(Environment.MachineName, Servidor)
             End Sub)
    End Sub

End Class
