Imports System.Data.SqlServerCe

' The handheld database: created by M_Principal.Main on the first start, and the SQL Server CE
' rules the program's queries rest on, as the SQLite stand-in must keep them.
Public Class BaseDadosTests

    Private Shared Function Executar(ByVal Sql As String) As Integer
        Dim Cmd As New SqlCeCommand(Sql, QuerieDBCE)
        QuerieDBCE.Open()
        Executar = Cmd.ExecuteNonQuery
        QuerieDBCE.Close()
    End Function

    <Fact>
    Public Sub PrimeiroArranqueCriaABaseEOSegundoGuardaOsDados()
        NaUI(Sub()
                 BaseDadosNova()
                 Assert.True(IO.File.Exists(GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf"))
                 Assert.Equal(26L, Valor("SELECT COUNT(1) FROM sqlite_master WHERE type = 'table'"))
                 Assert.Equal(7L, Valor("SELECT COUNT(1) FROM Aux_Regioes"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Actualizacoes"))
                 Assert.Equal("pt", Valor("SELECT AppCon_Idioma FROM App_Config"))
                 Assert.Equal("€", Valor("SELECT AppCon_Moeda FROM App_Config"))
                 Executar("INSERT INTO CDS (cd_Titulo) VALUES ('Fica')")
                 Assert.True(M_Principal.Main())
                 Assert.Equal("Fica", Valor("SELECT cd_Titulo FROM CDS"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM App_Config"))
             End Sub)
    End Sub

    <Fact>
    Public Sub GuidsEncontramSeEmQualquerCaixaEComoParametro()
        NaUI(Sub()
                 BaseDadosNova()
                 'InfoDefault writes the regions in upper case; the forms write Guid.ToString
                 Dim Dvd As Guid = Guid.NewGuid
                 Executar("INSERT INTO DVDS (dvd_Cod, dvd_Titulo) VALUES ('" & Dvd.ToString & "', 'X')")
                 Executar("INSERT INTO RegiaoDVD (rDvd_DVD, rDvd_Regiao) VALUES ('" & Dvd.ToString.ToUpper & "', 'b339d541-11d7-4d35-8727-c191a981b226')")
                 Assert.IsType(Of Guid)(Valor("SELECT rDvd_Cod FROM RegiaoDVD"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM Aux_Regioes INNER JOIN RegiaoDVD ON AuxReg_Cod = rDvd_Regiao INNER JOIN DVDS ON dvd_Cod = rDvd_DVD"))
                 Assert.Equal(6L, Valor("SELECT COUNT(1) FROM Aux_Regioes WHERE AuxReg_Cod NOT IN (SELECT rDvd_Regiao FROM RegiaoDVD)"))
                 Dim Cmd As New SqlCeCommand("SELECT AuxReg_Desc FROM Aux_Regioes WHERE AuxReg_Cod = @cod", QuerieDBCE)
                 Cmd.Parameters.Add(New SqlCeParameter("@cod", New Guid("EF7A6B21-6920-478D-A11A-554547D98D32")))
                 QuerieDBCE.Open()
                 Assert.Equal("2", Cmd.ExecuteScalar)
                 QuerieDBCE.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub DatasComparamComoDatasELeemComoDate()
        NaUI(Sub()
                 BaseDadosNova()
                 'Loans due across months and years, written as the loan form writes them
                 For Each Dev As String In New String() {"12-31-2008", "01-15-2009", Format(Today.AddDays(1), "MM-dd-yyyy")}
                     Executar("INSERT INTO Emprestimos (emp_Titulo, emp_Nome, emp_Data, emp_Devolucao, emp_Tipo) VALUES ('T', 'N', '06-01-2008', '" & Dev & "', 1)")
                 Next
                 'the overdue count of the start (F_MenuPrincipal.tmrInicio_Tick)
                 Assert.Equal(2L, Valor("SELECT Count(1) from Emprestimos Where del=0 AND emp_Devolucao <'" & Format(Today, "MM-dd-yyyy") & "'"))
                 Assert.Equal(1L, Valor("SELECT Count(1) from Emprestimos Where emp_Devolucao = '01-15-2009'"))
                 Dim Dt As New DataTable
                 Dim Adp As New SqlCeDataAdapter("SELECT * FROM Emprestimos ORDER BY emp_Devolucao", QuerieDBCE)
                 Adp.Fill(Dt)
                 Assert.Equal(#12/31/2008#, Dt.Rows(0)("emp_Devolucao"))
                 Assert.Equal(#1/15/2009#, Dt.Rows(1)("emp_Devolucao"))
                 'a text parameter in MM-dd-yyyy (F_CD.4 SavInfo) is stored as a date
                 Dim Cmd As New SqlCeCommand("UPDATE Emprestimos SET emp_Data = @data", QuerieDBCE)
                 Cmd.Parameters.Add(New SqlCeParameter("@data", "02-29-2008"))
                 QuerieDBCE.Open()
                 Cmd.ExecuteNonQuery()
                 QuerieDBCE.Close()
                 Assert.Equal(3L, Valor("SELECT COUNT(1) FROM Emprestimos WHERE emp_Data < '03-01-2008'"))
             End Sub)
    End Sub

    <Fact>
    Public Sub BitsGuardamUmEOTextoIgnoraMaiusculas()
        NaUI(Sub()
                 BaseDadosNova()
                 'F_CD.4 writes CInt(chk_Varios.Checked), -1, into the SQL text
                 Executar("INSERT INTO CDS (cd_Titulo, cd_Varios) VALUES ('Ópera Rock', " & CInt(True) & ")")
                 Executar("INSERT INTO CDS (cd_Titulo, cd_Varios) VALUES ('abba', 0)")
                 Assert.Equal(True, Valor("SELECT cd_Varios FROM CDS WHERE cd_Varios = 1"))
                 Assert.Equal("Ópera Rock", Valor("SELECT cd_Titulo FROM CDS WHERE cd_Titulo = 'ópera rock '"))
                 Assert.Equal(1L, Valor("SELECT COUNT(1) FROM CDS WHERE cd_Titulo LIKE '%ÓPERA%'"))
                 Assert.Equal("abba", Valor("SELECT cd_Titulo FROM CDS ORDER BY cd_Titulo"))
             End Sub)
    End Sub

    <Fact>
    Public Sub ComandoReutilizadoComLeitorAbertoEErrosComoSqlCe()
        NaUI(Sub()
                 BaseDadosNova()
                 'F_Listar changes the text of a command whose reader is still open
                 Dim Cmd As New SqlCeCommand("SELECT AuxReg_Cod FROM Aux_Regioes", QuerieDBCE)
                 QuerieDBCE.Open()
                 Dim Dr As SqlCeDataReader = Cmd.ExecuteReader
                 Dim n As Integer
                 While Dr.Read
                     Cmd.CommandText = "INSERT INTO Aux_Generos (gen_Tipo, gen_Desc) VALUES (1, 'g')"
                     Cmd.ExecuteNonQuery()
                     n += 1
                 End While
                 Assert.Equal(7, n)
                 Cmd.CommandText = "SELECT * FROM Tabela_Que_Nao_Existe"
                 Dim Ex As SqlCeException = Assert.Throws(Of SqlCeException)(Sub() Cmd.ExecuteReader())
                 Assert.NotEqual(0, Ex.NativeError)
                 Assert.Throws(Of InvalidOperationException)(Sub() QuerieDBCE.Open())
                 QuerieDBCE.Close()
                 Assert.Equal(7L, Valor("SELECT COUNT(1) FROM Aux_Generos"))
                 Dim Falta As New SqlCeConnection("data source = " & GetAppPath() & "nao_existe.sdf; Password = ")
                 Assert.Throws(Of SqlCeException)(Sub() Falta.Open())
             End Sub)
    End Sub

End Class
