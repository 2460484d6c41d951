' Stand-in for System.Data.SqlClient (the office SQL Server the handheld synchronises with,
' which can't be had here): the classes and members the program calls. The server is this
' machine; a database is the SQLite file <initial catalog>.mdf in the folder the program's
' .config names (SqliteBase.PastaServidor), run by the SQL Server CE stand-in's classes with
' SQL Server's connection string and errors. Compiled into the program, so it wins over the
' System.Data.SqlClient of Mono's System.Data.dll. The login is neither checked nor read.
Imports System.Data.SqlServerCe
Imports SqliteStandIn

Namespace Global.System.Data.SqlClient

    Public Class SqlConnection
        Inherits SqlCeConnection

        Private mConnectionString As String

        Public Sub New(ByVal connectionString As String)
            MyBase.New("data source=" & IO.Path.Combine(SqliteBase.PastaServidor, SqliteBase.Chave(connectionString, "initial catalog") & ".mdf"))
            mConnectionString = connectionString
        End Sub

        Public Shadows ReadOnly Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
        End Property

        'Only this machine answers (else 17, as a server not found); a missing database is 4060
        Public Shadows Sub Open()
            Dim Servidor As String = SqliteBase.Chave(mConnectionString, "data source").Split("\"c, ","c)(0).Trim.ToLower
            If Array.IndexOf(New String() {"localhost", "127.0.0.1", ".", "(local)", Environment.MachineName.ToLower}, Servidor) < 0 Then
                Throw New SqlException(17, "SQL Server does not exist or access denied.")
            End If
            Try
                MyBase.Open()
            Catch ex As SqlCeException
                Throw New SqlException(4060, "Cannot open database """ & SqliteBase.Chave(mConnectionString, "initial catalog") & """ requested by the login. The login failed.")
            End Try
        End Sub

        'SQLite has one writer: every isolation level runs as the CE stand-in's transaction
        Public Shadows Function BeginTransaction(Optional ByVal isolationLevel As IsolationLevel = IsolationLevel.ReadCommitted) As SqlTransaction
            Return New SqlTransaction(Me)
        End Function
    End Class

    Public Class SqlTransaction
        Inherits SqlCeTransaction

        Friend Sub New(ByVal Ligacao As SqlConnection)
            MyBase.New(Ligacao)
        End Sub
    End Class

    Public Class SqlCommand
        Inherits SqlCeCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlConnection)
            MyBase.New(commandText, connection)
        End Sub

        'Runs it as the CE stand-in does; its errors come out as SQL Server's
        Private Function Executar(Of T)(ByVal Accao As Func(Of T)) As T
            Try
                Return Accao()
            Catch ex As SqlCeException
                Throw New SqlException(ex.NativeError, ex.Message)
            End Try
        End Function

        Public Shadows Function ExecuteNonQuery() As Integer
            Return Executar(Function() MyBase.ExecuteNonQuery)
        End Function

        Public Shadows Function ExecuteScalar() As Object
            Return Executar(Function() MyBase.ExecuteScalar)
        End Function

        Public Shadows Function ExecuteReader() As SqlDataReader
            Return Executar(Function() New SqlDataReader(MyBase.ExecuteReader))
        End Function
    End Class

    Public Class SqlDataReader
        Inherits SqlCeDataReader

        Friend Sub New(ByVal Leitor As SqlCeDataReader)
            MyBase.New(Leitor.Dados)
        End Sub
    End Class

    Public Class SqlDataAdapter
        Inherits SqlCeDataAdapter
    End Class

    Public Class SqlException
        Inherits SystemException

        Public ReadOnly Number As Integer

        Friend Sub New(ByVal Number As Integer, ByVal Message As String)
            MyBase.New(Message)
            Me.Number = Number
        End Sub
    End Class

End Namespace
