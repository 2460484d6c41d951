' Stand-in support shared by the SQL Server CE and SQL Server replacements (SqlServerCe.vb,
' SqlClient.vb): both store in SQLite through Mono.Data.Sqlite. This module turns their
' connection strings and SQL into SQLite's, binds parameters and reads results the way the
' program's code expects them from SQL Server CE / SQL Server.
Imports Mono.Data.Sqlite
Imports System.Text.RegularExpressions

Namespace Global.SqliteStandIn

    Public Module SqliteBase

        Private Registado As Boolean

        'Folder of the office server's databases (SqlClient.vb), as the program's .config names it
        Public PastaServidor As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Configuration.ConfigurationManager.AppSettings("PastaServidorSQL") & "")

        'Reads one key ("data source", "initial catalog"...) of a connection string; "" if absent
        Public Function Chave(ByVal ConnectionString As String, ByVal Nome As String) As String
            For Each Parte As String In ConnectionString.Split(";"c)
                Dim i As Integer = Parte.IndexOf("="c)
                If i > 0 AndAlso String.Compare(Parte.Substring(0, i).Trim, Nome, True) = 0 Then Return Parte.Substring(i + 1).Trim
            Next
            Return ""
        End Function

        'Connection string of SQLite for a database file: no password (no encryption here), GUIDs
        'as text, dates as ISO text, and a missing file fails as it does on the device.
        Public Function NovaLigacao(ByVal Ficheiro As String) As SqliteConnection
            If Not Registado Then
                SqliteFunction.RegisterFunction(GetType(FuncaoNewId))
                SqliteFunction.RegisterFunction(GetType(ColacaoTexto))
                SqliteFunction.RegisterFunction(GetType(FuncaoLike))
                Registado = True
            End If
            Return New SqliteConnection("Data Source=" & Ficheiro & ";FailIfMissing=True;BinaryGUID=False")
        End Function

        'SQL of the program -> SQL of SQLite
        Public Function Traduzir(ByVal Sql As String) As String
            If Regex.IsMatch(Sql, "^\s*CREATE\s+TABLE", RegexOptions.IgnoreCase) Then Return TraduzirTabela(Sql)
            'Dates are written as 'MM-dd-yyyy' literals; stored and compared as ISO text
            Return Regex.Replace(Sql, "'(\d{2})-(\d{2})-(\d{4})'", "'$3-$1-$2 00:00:00'")
        End Function

        Private Function TraduzirTabela(ByVal Sql As String) As String
            Dim o As RegexOptions = RegexOptions.IgnoreCase
            Sql = Regex.Replace(Sql, "\s+ROWGUIDCOL", "", o)
            Sql = Regex.Replace(Sql, "DEFAULT\s+Newid\(\)", "DEFAULT (newid())", o)
            Sql = Regex.Replace(Sql, "PRIMARY KEY", "NOT NULL PRIMARY KEY", o)
            Sql = Regex.Replace(Sql, "\buniqueidentifier\b", "uniqueidentifier COLLATE NOCASE", o)
            Sql = Regex.Replace(Sql, "national character varying\s*\((\d+)\)", "nvarchar($1) COLLATE SQLCE", o)
            Sql = Regex.Replace(Sql, "\bntext\b", "ntext COLLATE SQLCE", o)
            Sql = Regex.Replace(Sql, "\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", "", o)
            'A bit holds 0 or 1: any other value written (CInt(True) = -1) is stored as 1
            Dim Tabela As String = Regex.Match(Sql, "CREATE\s+TABLE\s+(\w+)", o).Groups(1).Value
            Dim Bits As New List(Of String)
            For Each m As Match In Regex.Matches(Sql, "[(,]\s*(\w+)\s+bit\b", o)
                Bits.Add(m.Groups(1).Value & " = (" & m.Groups(1).Value & " <> 0)")
            Next
            If Bits.Count > 0 Then
                For Each Evento As String In New String() {"INSERT", "UPDATE"}
                    Sql &= "; CREATE TRIGGER " & Tabela & "_bit_" & Evento & " AFTER " & Evento & " ON " & Tabela & _
                           " BEGIN UPDATE " & Tabela & " SET " & String.Join(", ", Bits.ToArray) & " WHERE rowid = NEW.rowid; END"
                Next
            End If
            Return Sql
        End Function

        'Parameter value as SQLite binds it: 'MM-dd-yyyy' texts are dates
        Public Function Valor(ByVal v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            If TypeOf v Is String AndAlso Regex.IsMatch(CStr(v), "^\d{2}-\d{2}-\d{4}$") Then
                Return Date.ParseExact(CStr(v), "MM-dd-yyyy", Globalization.CultureInfo.InvariantCulture)
            End If
            Return v
        End Function

        'Type names as SQL Server gives them (the sync branches on them)
        Public Function NomeTipo(ByVal Declarado As String) As String
            Declarado = Declarado.ToLower
            If Declarado.IndexOf("(") >= 0 Then Declarado = Declarado.Substring(0, Declarado.IndexOf("(")).Trim
            If Declarado.StartsWith("national character varying") Then Return "nvarchar"
            Return Declarado
        End Function

        'The whole result, read at once: the program re-uses a command while its reader is open
        Public Class Resultado
            Public Nomes() As String
            Public Tipos() As String
            Public Linhas As New List(Of Object())

            Public Sub New(ByVal r As SqliteDataReader)
                ReDim Nomes(r.FieldCount - 1)
                ReDim Tipos(r.FieldCount - 1)
                For i As Integer = 0 To r.FieldCount - 1
                    Nomes(i) = r.GetName(i)
                    Tipos(i) = NomeTipo(r.GetDataTypeName(i))
                Next
                While r.Read
                    Dim Linha(r.FieldCount - 1) As Object
                    r.GetValues(Linha)
                    Linhas.Add(Linha)
                End While
                r.Close()
            End Sub

            Public Function Indice(ByVal Nome As String) As Integer
                For i As Integer = 0 To Nomes.Length - 1
                    If String.Compare(Nomes(i), Nome, True) = 0 Then Return i
                Next
                Throw New IndexOutOfRangeException(Nome)
            End Function
        End Class

        <SqliteFunction(Name:="NEWID", Arguments:=0, FuncType:=FunctionType.Scalar)> _
        Public Class FuncaoNewId
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return Guid.NewGuid.ToString
            End Function
        End Class

        'Text compares and sorts as on SQL Server: case-insensitive, trailing spaces ignored
        <SqliteFunction(Name:="SQLCE", FuncType:=FunctionType.Collation)> _
        Public Class ColacaoTexto
            Inherits SqliteFunction
            Public Overrides Function Compare(ByVal param1 As String, ByVal param2 As String) As Integer
                Return String.Compare(param1.TrimEnd, param2.TrimEnd, Globalization.CultureInfo.CurrentCulture, Globalization.CompareOptions.IgnoreCase)
            End Function
        End Class

        'LIKE ignores case in every letter, accented ones too
        <SqliteFunction(Name:="LIKE", Arguments:=2, FuncType:=FunctionType.Scalar)> _
        Public Class FuncaoLike
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
                Dim Padrao As String = "^" & Regex.Escape(CStr(args(0))).Replace("%", ".*").Replace("_", ".") & "$"
                Return Regex.IsMatch(CStr(args(1)), Padrao, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            End Function
        End Class

    End Module

End Namespace
