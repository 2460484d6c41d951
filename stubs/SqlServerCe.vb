' Stand-in for System.Data.SqlServerCe (SQL Server CE, the handheld's database engine, a
' Windows CE library that can't be had here): the classes and members the program calls,
' storing the .sdf database as a SQLite file through Mono.Data.Sqlite (see SqliteBase.vb).
Imports Mono.Data.Sqlite
Imports SqliteStandIn

Namespace Global.System.Data.SqlServerCe

    Public Class SqlCeConnection

        Friend Sqlite As SqliteConnection
        Private mConnectionString As String

        Public Sub New(ByVal connectionString As String)
            mConnectionString = connectionString
            Sqlite = SqliteBase.NovaLigacao(SqliteBase.Chave(connectionString, "data source"))
        End Sub

        Public ReadOnly Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Try
                Sqlite.Open()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(Me)
        End Function
    End Class

    Public Class SqlCeTransaction
        Implements IDisposable

        Private Interna As SqliteTransaction
        Private mConnection As SqlCeConnection

        Friend Sub New(ByVal Ligacao As SqlCeConnection)
            mConnection = Ligacao
            Interna = Ligacao.Sqlite.BeginTransaction
        End Sub

        'Nothing once the transaction has been committed or rolled back
        Public ReadOnly Property Connection() As SqlCeConnection
            Get
                Return mConnection
            End Get
        End Property

        Public Sub Commit()
            Interna.Commit()
            mConnection = Nothing
        End Sub

        Public Sub Rollback()
            Interna.Rollback()
            mConnection = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Interna.Dispose()
        End Sub
    End Class

    Public Class SqlCeParameter
        Public ParameterName As String
        Public Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits List(Of SqlCeParameter)

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Dim p As New SqlCeParameter(parameterName, value)
            Add(p)
            Return p
        End Function

        ''' <summary>
        ''' Here the type is ignored and the value starts as Nothing, which Comando binds as DBNull.
        ''' SQL Server CE, unlike this stub, sets the parameter's SqlDbType.
        ''' </summary>
        Public Overloads Function Add(ByVal parameterName As String, ByVal type As SqlDbType) As SqlCeParameter
            Return Add(parameterName, CObj(Nothing))
        End Function

        ''' <summary>
        ''' The type and size are both ignored here. SQL Server CE sets them on the parameter.
        ''' </summary>
        Public Overloads Function Add(ByVal parameterName As String, ByVal type As SqlDbType, ByVal size As Integer) As SqlCeParameter
            Return Add(parameterName, CObj(Nothing))
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Return Add(parameterName, value)
        End Function
    End Class

    Public Class SqlCeCommand
        Public CommandText As String
        Public Connection As SqlCeConnection
        Public Transaction As SqlCeTransaction
        Public ReadOnly Parameters As New SqlCeParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        'A new SQLite command on each run
        Friend Function Comando() As SqliteCommand
            Dim c As New SqliteCommand(SqliteBase.Traduzir(CommandText), Connection.Sqlite)
            For Each p As SqlCeParameter In Parameters
                c.Parameters.Add(New SqliteParameter(p.ParameterName, SqliteBase.Valor(p.Value)))
            Next
            Return c
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Using c As SqliteCommand = Comando()
                    Return c.ExecuteNonQuery
                End Using
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Using c As SqliteCommand = Comando()
                    Return New SqlCeDataReader(New SqliteBase.Resultado(c.ExecuteReader))
                End Using
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Dim r As SqlCeDataReader = ExecuteReader()
            If r.Read Then Return r(0)
            Return Nothing
        End Function

        ''' <summary>
        ''' In this stub Prepare does nothing, unlike SQL Server CE, which prepares the command
        ''' before it runs.
        ''' </summary>
        Public Sub Prepare()
        End Sub

        ''' <summary>
        ''' In this stub Dispose releases nothing, unlike SQL Server CE, which frees the command's
        ''' resources.
        ''' </summary>
        Public Sub Dispose()
        End Sub
    End Class

    Public Class SqlCeDataReader
        Friend Dados As SqliteBase.Resultado
        Private Linha As Integer = -1

        Friend Sub New(ByVal Dados As SqliteBase.Resultado)
            Me.Dados = Dados
        End Sub

        Public Function Read() As Boolean
            Linha += 1
            Return Linha < Dados.Linhas.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Dados.Linhas(Linha)(Dados.Indice(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return Dados.Linhas(Linha)(ordinal)
            End Get
        End Property

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return Dados.Nomes.Length
            End Get
        End Property

        Public Function GetName(ByVal ordinal As Integer) As String
            Return Dados.Nomes(ordinal)
        End Function

        Public Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return Dados.Tipos(ordinal)
        End Function

        ''' <summary>
        ''' In this stub Close does nothing, so Read and Item keep working afterwards; SQL Server CE
        ''' throws on reads from a closed reader.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Private Interno As New SqliteDataAdapter
        Public SelectCommand As SqlCeCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlCeConnection)
            SelectCommand = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

        Public ReadOnly Property TableMappings() As Common.DataTableMappingCollection
            Get
                Return Interno.TableMappings
            End Get
        End Property

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Try
                Interno.SelectCommand = SelectCommand.Comando
                Return Interno.Fill(dataTable)
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Try
                Interno.SelectCommand = SelectCommand.Comando
                Return Interno.Fill(dataSet, srcTable)
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function
    End Class

    'Declared by the forms, never built
    Public Class SqlCeCommandBuilder
    End Class

    Public Class SqlCeEngine
        Private mConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            mConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' This stub does not check for an existing file, unlike SQL Server CE, which throws when
        ''' the database file already exists.
        ''' </summary>
        Public Sub CreateDatabase()
            SqliteConnection.CreateFile(SqliteBase.Chave(mConnectionString, "data source"))
        End Sub
    End Class

    Public Class SqlCeException
        Inherits SystemException

        Private mNativeError As Integer

        Friend Sub New(ByVal ex As SqliteException)
            MyBase.New(ex.Message, ex)
            mNativeError = ex.ErrorCode
        End Sub

        Public ReadOnly Property NativeError() As Integer
            Get
                Return mNativeError
            End Get
        End Property
    End Class

End Namespace
