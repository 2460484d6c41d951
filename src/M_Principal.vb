' Opens the app's local SQL Server CE database, building it from scratch when the .sdf file is
' missing or empty, then loads language and currency settings and seeds reference rows. Main runs
' the start-up sequence: it creates the file and every table through the shared QuerieDBCE
' connection, calls InfoDefault to seed rows, captures culture separators, then calls VerConfig
' and RegistryKeys, and any of these steps can make it return False. The module-level fields hold
' state shared across the program, including the form instances, the active item id and the SQL
' Server connection used by InfoDefaultPC. VerConfig and both seeding routines open their
' connection only when it is closed and always close it in Finally, so they can be called one
' after another.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Data.Common
Imports System.Globalization

Module M_Principal

    'Objecto de comunicação com a base de dados (SQL-CE)
    Public QuerieDBCE As SqlCeConnection = New SqlCeConnection("data source = " & M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf; Password = " & M_FuncoesGerais.EncDec("", -1).Trim)
    'Objecto de comunicação com o engine da base de dados (SQL-CE)
    Public QuerieEngCE As SqlCeEngine

    'Objecto de comunicação com a base de dados (SQL-SERVER)
    Public QuerieDB As SqlConnection

    ''' <summary>
    ''' SyncOrder starts at 0, and nothing in this module changes it.
    ''' </summary>
    Public SyncOrder As Short = 0

    ''' <summary>
    ''' VerConfig sets this only after the configuration row has been read or written without error,
    ''' so it stays Nothing when VerConfig fails.
    ''' </summary>
    Public LoadResGlobal As System.Resources.ResourceManager
    ''' <summary>
    ''' Main fills both from the current culture only after the database step succeeds, so they stay
    ''' Nothing if Main returns early from its catch.
    ''' </summary>
    Public DataSep, DecSep As String

    ''' <summary>
    ''' VerConfig sets this from App_Config, or to the euro sign when it has to insert the first
    ''' configuration row.
    ''' </summary>
    Public SymbMoeda As String

    'Guarda o ID do DVD activo
    Public gActiveID As String = "-"
    Public gProdID As String = "" 'id do DVD/CD/Livro

    Public Owner_Info As String
    Public Owner_Empresa As String
    Public PocketID As System.Guid

    'Constantes
    'Identificação da aplicação
    Public Const AppID As String = "MT"
    Public Const AppVersao As String = "2.1"
    Public Const AppNome As String = "MobileTeca"
    Public Const AppSubVersao As String = "1"
    Public Const AppCodigo As String = "2839"
    Public Const AppCodPos As String = "3"
    Public Const AppDaysBlock As Short = 30
    Public Const Fact_Enc As Short = 1 'filtro para os produtos encomendados

    ''' <summary>
    ''' VerConfig reads this before inserting defaults: a value already assigned here is stored as
    ''' the language when App_Config has no row, and only an empty value falls back to "pt".
    ''' </summary>
    Public AppIdioma As String

    Public strOrdenacao As String

    ''' <summary>
    ''' These module-level form references let any code reach a shared instance of each form;
    ''' nothing in this module creates them.
    ''' </summary>
    Public fListar As F_Listar
    Public fCDs As F_CD
    Public fDVDs As F_DVDs
    Public fLivros As F_Livros

    'Função Main
    Public Function Main() As Boolean

        ' Only SqlCeException is caught here, so any other exception from the file checks or table
        ' creation leaves Main unhandled.
        Try
            ' This engine has no connection string; on the creation path it is replaced before
            ' CreateDatabase, so only that second instance does any work.
            QuerieEngCE = New SqlCeEngine()
            ' The database is rebuilt when the file is absent, or present with zero length;
            ' AndAlso makes the size check run only when the file exists. Example: a 0-byte .sdf
            ' left by an interrupted run is deleted and created again.
            If (Not (System.IO.File.Exists(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")) Or (System.IO.File.Exists(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf") AndAlso M_FuncoesGerais.TamanhoFicheiro(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf") = 0)) Then
                'Apaga a base de dados antiga e cria uma vazia
                If (System.IO.File.Exists(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")) Then
                    Dim fn As System.IO.FileInfo = New System.IO.FileInfo(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
                    ' Clearing attributes such as read-only first lets File.Delete remove the
                    ' file.
                    fn.Attributes = System.IO.FileAttributes.Normal
                    System.IO.File.Delete(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
                End If

                'Criar uma base de dados vazia de SQL Mobile
                QuerieEngCE = New SqlCeEngine("data source =" & M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf; Password = " & M_FuncoesGerais.EncDec("", -1).Trim)
                ' CreateDatabase writes the file with the given password; QuerieDBCE was built at
                ' module load with the same path and password, so it can open the new file next.
                QuerieEngCE.CreateDatabase()

                'Criar o SQL Command
                QuerieDBCE.Open()

                ' App_Config gets its column defaults here; VerConfig later reads AppCon_Idioma
                ' and AppCon_Moeda from its first row.
                Dim Cmd As SqlCeCommand = New SqlCeCommand("CREATE TABLE App_Config (AppCon_Idioma national character varying (3) NOT NULL DEFAULT 'pt', AppCon_Moeda national character varying (4) NULL DEFAULT '€', AppCon_ServidorPC national character varying (30) NULL DEFAULT '', AppCon_BDPC national character varying (30) NOT NULL DEFAULT 'Q_MOBILETECA_BDSQL')", QuerieDBCE)
                '                                                  ,0           ,1                                                        ,2                      ,3
                Cmd.ExecuteNonQuery()

                ' Actualizacoes receives its single seed row from InfoDefault.
                Cmd.CommandText = "CREATE TABLE Actualizacoes (act_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), act_Data datetime NULL, act_LastPub int NULL DEFAULT 0)"
                Cmd.ExecuteNonQuery()

                ' Most tables carry Ins, Upd and Del bit columns defaulting to 0; App_Config,
                ' Actualizacoes and Publicidade do not.
                Cmd.CommandText = "CREATE TABLE Aux_Realiz(AuxRea_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxRea_Nome national character varying (50) NOT NULL, AuxRea_Data datetime NULL, AuxRea_Nacionalidade national character varying (30) NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_Autores(AuxAut_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxAut_Nome national character varying (50) NOT NULL, AuxAut_Data datetime NULL, AuxAut_Nacionalidade national character varying (20) NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_Estudios(AuxEst_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxEst_Desc national character varying (30) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_EditCD (AuxEdCD_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxEdCD_Desc national character varying (30) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_EditLiv (AuxEdLiv_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxEdLiv_Desc national character varying (30) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_Legendas (AuxLeg_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxLeg_Desc national character varying (30) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_Regioes(AuxReg_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxReg_Desc national character varying (2) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_Caract (AuxCar_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), AuxCar_Desc national character varying (60) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Aux_Generos (gen_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), gen_Tipo smallint NOT NULL, gen_Desc national character varying (30) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE ListaCompras (lst_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), lst_Tipo smallint NOT NULL, lst_Titulo national character varying (100) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                ' Tables are created in dependency order: DVDS references Aux_Realiz and
                ' Aux_Estudios, so both must already exist, and the same holds for CDS after
                ' Aux_EditCD, Musicas after CDS and Livros after Aux_EditLiv.
                Cmd.CommandText = "CREATE TABLE DVDS (dvd_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), dvd_Titulo national character varying (100) NOT NULL, dvd_TituloOrig national character varying (100) NULL, dvd_Realiz uniqueidentifier REFERENCES Aux_Realiz(Auxrea_Cod) NULL, dvd_Actores national character varying (100) NULL, dvd_Estudio uniqueidentifier REFERENCES Aux_Estudios(AuxEst_Cod) NULL, dvd_Audio national character varying (100) NULL, dvd_Video national character varying (100) NULL, dvd_Duracao int NULL, dvd_Ano smallint NULL, dvd_Preco real NULL DEFAULT 0, dvd_Sumario ntext NULL DEFAULT '', dvd_Emprest bit NULL DEFAUlT 0, dvd_FileName national character varying (100) NULL, dvd_Foto Image NULL, dvd_Data datetime NULL, dvd_Classif tinyint NULL DEFAUlT 0, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE CDS (cd_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), cd_Titulo national character varying (100) NOT NULL, cd_NMusicas smallint NULL, cd_Artista national character varying (60) NULL, cd_Editora uniqueidentifier REFERENCES Aux_EditCD(AuxEdCD_Cod) NULL, cd_Ano smallint NULL, cd_Preco real NULL DEFAULT 0, cd_Emprest bit NULL DEFAUlT 0, cd_Varios bit NULL DEFAUlT 0, cd_CDDBId national character varying (30) NULL, cd_FileName national character varying (100) NULL, cd_Foto Image NULL, Ins bit NULL DEFAUlT 0, cd_Data datetime NULL, cd_Classif tinyint NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Musicas (mus_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), mus_CD uniqueidentifier REFERENCES CDS(cd_Cod) NOT NULL, mus_Nome national character varying (100) NOT NULL, mus_Numero smallint null, mus_Artista national character varying (60) NOT NULL, mus_Tempo national character varying (5) NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE Livros (liv_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), liv_Titulo national character varying (60) NOT NULL, liv_Editora uniqueidentifier REFERENCES Aux_EditLiv(AuxEdLiv_Cod) NULL, liv_Ano smallint NULL, liv_ISBN national character varying (15) NULL DEFAUlT '', liv_Preco real NULL DEFAULT 0, liv_Sumario ntext NULL DEFAULT '', liv_FileName national character varying (100) NULL, liv_Foto Image NULL, liv_Emprest bit NULL DEFAUlT 0, liv_Coleccao national character varying (60) NULL DEFAUlT '', liv_Numero national character varying (4) NULL DEFAUlT '', liv_Idioma national character varying (30) NULL DEFAUlT '', liv_Data datetime NULL, liv_Classif tinyint NULL DEFAUlT 0, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                ' Emprestimos holds three nullable foreign keys, one each to DVDS, CDS and Livros,
                ' so it has to come after all three.
                Cmd.CommandText = "CREATE TABLE Emprestimos(emp_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), emp_Titulo national character varying (60) NOT NULL, emp_Nome national character varying (60) NOT NULL, emp_Data datetime NOT NULL, emp_Devolucao datetime NULL, emp_Tipo smallint NOT NULL, emp_Obs national character varying (255) NULL, emp_NDias smallint NULL, emp_CodDVD uniqueidentifier REFERENCES DVDS(dvd_Cod) NULL, emp_CodCD uniqueidentifier REFERENCES CDS(cd_Cod) NULL, emp_CodLivro uniqueidentifier REFERENCES Livros(liv_Cod) NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                'Tabelas Multi-Valor
                Cmd.CommandText = "CREATE TABLE GeneroDVD (gDVD_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), gDvd_DVD uniqueidentifier REFERENCES DVDS(dvd_Cod) NOT NULL, gDvd_Genero uniqueidentifier  REFERENCES Aux_Generos(gen_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                ' Like GeneroDVD, each link table here has a NOT NULL key to its item and a
                ' nullable key to a lookup table, letting one item hold many entries; RegiaoDVD is
                ' the one whose lookup key is also NOT NULL.
                Cmd.CommandText = "CREATE TABLE LegendaDVD (lDVD_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), lDvd_DVD uniqueidentifier REFERENCES DVDS(dvd_Cod) NOT NULL, lDvd_Legenda uniqueidentifier  REFERENCES Aux_Legendas(AuxLeg_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE CaractDVD (cDVD_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), cDvd_DVD uniqueidentifier REFERENCES DVDS(dvd_Cod) NOT NULL, cDvd_Caract uniqueidentifier  REFERENCES Aux_Caract(AuxCar_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE RegiaoDVD (rDVD_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), rDvd_DVD uniqueidentifier REFERENCES DVDS(dvd_Cod) NOT NULL, rDvd_Regiao uniqueidentifier  REFERENCES Aux_Regioes(AuxReg_Cod) NOT NULL, Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE GeneroCD (gCd_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), gCd_CD uniqueidentifier  REFERENCES CDS(cd_Cod) NOT NULL, gCd_Genero uniqueidentifier REFERENCES Aux_Generos(gen_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE GeneroLiv (gLiv_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), gLiv_Livro uniqueidentifier  REFERENCES Livros(liv_Cod) NOT NULL, gLiv_Genero uniqueidentifier  REFERENCES Aux_Generos(gen_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE AutorLiv (aLiv_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(),aLiv_Livro uniqueidentifier  REFERENCES Livros(liv_Cod) NOT NULL, aLiv_Autor uniqueidentifier  REFERENCES Aux_Autores(auxaut_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "CREATE TABLE GeneroCompra (gCmp_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(),gCmp_Compra uniqueidentifier  REFERENCES ListaCompras(lst_Cod) NOT NULL, gCmp_Genero uniqueidentifier REFERENCES Aux_Generos(gen_Cod), Ins bit NULL DEFAUlT 0, Upd bit NULL DEFAUlT 0, Del bit NULL DEFAUlT 0)"
                Cmd.ExecuteNonQuery()

                ' Publicidade has an IDENTITY counter, pub_Numero, beside its GUID key, and
                ' pub_Tempo defaults to 3000.
                Cmd.CommandText = "CREATE TABLE Publicidade (pub_Cod uniqueidentifier ROWGUIDCOL PRIMARY KEY DEFAULT Newid(), pub_Numero int IDENTITY (1, 1) NOT NULL, pub_Local smallint NULL, pub_Inicio datetime NULL, pub_Fim datetime NULL, pub_Imagem image NULL, pub_FileName national character varying (50) NULL, pub_Tempo int DEFAULT 3000)"
                Cmd.ExecuteNonQuery()

                'Fecha a conecção
                QuerieDBCE.Close()

                ' The connection was just closed and InfoDefault reopens it itself; its Boolean
                ' result is not checked, so a seeding failure shows a message but Main carries on.
                InfoDefault()
            Else
                'Por precaução...
                Dim fn As System.IO.FileInfo = New System.IO.FileInfo(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
                ' An existing database is kept as it is; resetting its attributes to Normal clears
                ' read-only so later writes can open the file.
                fn.Attributes = System.IO.FileAttributes.Normal
            End If
        Catch ex As SqlCeException
            MsgBox(ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
            'A half-built database is not kept: the next start creates it again
            QuerieDBCE.Close()
            System.IO.File.Delete(M_FuncoesGerais.GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
            ' Returning here skips the separator capture, VerConfig and RegistryKeys.
            Return False
        End Try

        ' Both separators are read again from the current culture on each start.
        DataSep = DateTimeFormatInfo.CurrentInfo.DateSeparator
        DecSep = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

        ' Main takes VerConfig's result first, and RegistryKeys is still called even when
        ' VerConfig failed.
        Main = VerConfig()

        ' A False from RegistryKeys overrides a True from VerConfig, while a True leaves Main as
        ' VerConfig set it.
        If RegistryKeys() = False Then
            Main = False
        End If

    End Function

    'Rotina que verifica se já configurou alguma coisa na aplicação
    Public Function VerConfig() As Boolean

        ' Reads the configuration row or, when the table is empty, inserts one with defaults,
        ' setting AppIdioma and SymbMoeda either way. It returns True only on success, and only
        ' then loads the global resource manager.
        Dim Cmd As SqlCeCommand
        Dim Dr As SqlCeDataReader

        Try
            'Abre a conecção
            Cmd = New SqlCeCommand("Select * from App_Config", QuerieDBCE)
            ' The connection is opened only when closed, but the Finally block closes it in every
            ' case, even if the caller had it open.
            If QuerieDBCE.State = ConnectionState.Closed Then
                QuerieDBCE.Open()
            End If
            Dr = Cmd.ExecuteReader

            'Verifica se já escolheu uma configuração
            If Dr.Read Then
                ' Only the first row is used; any further rows are ignored.
                AppIdioma = Dr.Item("AppCon_Idioma").ToString
                SymbMoeda = Dr.Item("AppCon_Moeda").ToString
            Else
                ' The reader is released before the same command object is reused for the INSERT.
                Dr.Close()

                ' In VB, Nothing compares equal to "", so both an unset and an empty language
                ' become "pt"; any other value set earlier is stored as is.
                If AppIdioma = "" Then
                    AppIdioma = "pt"
                End If

                ' The currency is always reset to the euro sign here, unlike the language.
                SymbMoeda = "€"

                ' The values are passed as parameters, and the other App_Config columns take their
                ' table defaults.
                Cmd.CommandText = "INSERT INTO App_Config (AppCon_Idioma, AppCon_Moeda) VALUES (@Idioma, @Moeda)"
                Cmd.Parameters.Add(New SqlCeParameter("@Idioma", AppIdioma))
                Cmd.Parameters.Add(New SqlCeParameter("@Moeda", SymbMoeda))
                Cmd.ExecuteNonQuery()
            End If

            ' This line is reached only when the read or the insert finished without an exception.
            VerConfig = True

        Catch ex As SqlCeException
            ' SQL CE errors also show the native error number; other errors show only the message.
            MsgBox(ex.NativeError & " - " & ex.Message & vbLf & vbLf & ex.Source, MsgBoxStyle.Critical)
            VerConfig = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            VerConfig = False
        Finally
            'Esconde o cursor de espera
            M_FuncoesGerais.ShowWaitCursor(False)

            'Fecha a conecção
            QuerieDBCE.Close()
        End Try

        ' This check runs after Finally, so the connection is already closed when the resource
        ' manager is created.
        If VerConfig = True Then
            'Adiciona a informação do idioma escolhido
            LoadResGlobal = New System.Resources.ResourceManager("MobileTecaV2.ResGlobal", GetType(M_Principal).Module.Assembly)

        End If

    End Function

    ''' <summary>
    ''' Seeds a new local database over QuerieDBCE with one Actualizacoes row and seven Aux_Regioes
    ''' rows that have fixed keys. It returns False after showing a message on any failure. No
    ''' transaction wraps the inserts, so rows written before an error remain, and Finally closes
    ''' the connection on every path.
    ''' </summary>
    Public Function InfoDefault() As Boolean

        Dim Cmd As SqlCeCommand

        Try
            Cmd = New SqlCeCommand("", QuerieDBCE)

            If QuerieDBCE.State = ConnectionState.Closed Then QuerieDBCE.Open()

            ' The key comes from PocketGuid.NewGuid, the date is today as month-day-year text, and
            ' act_LastPub starts at 0; all three are built into the SQL text.
            Cmd.CommandText = "INSERT INTO Actualizacoes (act_cod, act_Data, act_LastPub) VALUES ('" & PocketGuid.NewGuid.ToString & "', '" & Format(Today, "MM-dd-yyyy") & "', 0)"
            Cmd.ExecuteNonQuery()

            ' The seven keys are literal GUIDs, identical to those in InfoDefaultPC, so both
            ' databases hold the same codes for these rows; the descriptions run from 1 to 7.
            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('B339D541-11D7-4D35-8727-C191A981B226', 1)"
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('EF7A6B21-6920-478D-A11A-554547D98D32', 2)"
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('CC6953E1-9D36-4D46-A77F-7ED2BC104831', 3)"
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('7B4A2647-68EE-4BB9-8D2F-29FD62AD2A10', 4)"
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('ECFA034A-E3DB-4DA6-980B-F149EBE360D5', 5)"
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('A1398A83-C30B-41E2-B83C-3671EFDE5EF1', 6)"
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('4E2CBEC6-5050-4F42-878A-69B84492450B', 7)"
            Cmd.ExecuteNonQuery()

            ' This line is reached only when all eight inserts succeeded.
            InfoDefault = True

        Catch ex As SqlCeException
            MsgBox(ex.NativeError & "-" & ex.Message, MsgBoxStyle.Critical)
            InfoDefault = False
        Catch ex As Exception
            ' Err.Number gives the VB error number for the non-SQL exception, shown before its
            ' message.
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
            InfoDefault = False
        Finally
            QuerieDBCE.Close()
        End Try

    End Function


    ''' <summary>
    ''' Does the same seeding as InfoDefault, with the same literal keys and date format, against
    ''' the SQL Server connection QuerieDB. QuerieDB has no initializer in this module, so it must
    ''' be assigned before this call. Finally closes QuerieDB on every path, even if it was open
    ''' before the call.
    ''' </summary>
    Public Function InfoDefaultPC() As Boolean
        Dim cmd As SqlCommand

        Try
            cmd = New SqlCommand("", QuerieDB)

            If QuerieDB.State = ConnectionState.Closed Then QuerieDB.Open()

            ' The date text uses month-day-year order, as in InfoDefault.
            cmd.CommandText = "INSERT INTO Actualizacoes (act_cod, act_Data, act_LastPub) VALUES ('" & PocketGuid.NewGuid.ToString & "', '" & Format(Today, "MM-dd-yyyy") & "', 0)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('B339D541-11D7-4D35-8727-C191A981B226', 1)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('EF7A6B21-6920-478D-A11A-554547D98D32', 2)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('CC6953E1-9D36-4D46-A77F-7ED2BC104831', 3)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('7B4A2647-68EE-4BB9-8D2F-29FD62AD2A10', 4)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('ECFA034A-E3DB-4DA6-980B-F149EBE360D5', 5)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('A1398A83-C30B-41E2-B83C-3671EFDE5EF1', 6)"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO Aux_Regioes(AuxReg_Cod, AuxReg_Desc) VALUES ('4E2CBEC6-5050-4F42-878A-69B84492450B', 7)"
            cmd.ExecuteNonQuery()

            InfoDefaultPC = True

        Catch ex As SqlException
            ' SqlException messages are shown without a native error number, unlike the SQL CE
            ' branch.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            InfoDefaultPC = False
        Catch ex As Exception
            MsgBox(Err.Number & " - " & ex.Message, MsgBoxStyle.Critical)
            InfoDefaultPC = False
        Finally
            QuerieDB.Close()
        End Try

    End Function

End Module
