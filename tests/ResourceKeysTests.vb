Imports System.IO
Imports System.Resources
Imports System.Text.RegularExpressions
Imports Xunit

Public Class ResourceKeysTests

    ' LoadResGlobal reads MobileTecaV2.ResGlobal; a form's LoadResLocal reads MobileTecaV2.<form>Res.
    Private Shared ReadOnly Chamada As New Regex("LoadRes(Global|Local)\.GetString\((?:M_Principal\.)?AppIdioma\s*[&+]\s*""(_\w+)""\s*\)")

    Private Shared Function PastaSrc() As String
        Dim Bin As String = Path.GetDirectoryName(New Uri(GetType(ResourceKeysTests).Assembly.CodeBase).LocalPath)
        Return Path.GetFullPath(Path.Combine(Bin, "..", "..", "..", "..", "src"))
    End Function

    <Fact>
    Public Sub CadaChaveExisteEmPtEEn()
        ' Keys built at run time: "_Tipos" & lst_Tipo, "_Tipo" & Cont, "_" & MainTable.
        Dim Chaves As New List(Of String())
        For Each Sufixo As String In New String() {"_Tipos1", "_Tipos2", "_Tipos3", "_Tipo1", "_Tipo2", "_Tipo3", "_ListaCompras"}
            Chaves.Add(New String() {"ResGlobal", Sufixo})
        Next
        For Each Ficheiro As String In Directory.GetFiles(PastaSrc(), "*.vb", SearchOption.AllDirectories)
            Dim Form As String = Path.GetFileName(Ficheiro).Split("."c)(0)
            For Each m As Match In Chamada.Matches(File.ReadAllText(Ficheiro))
                Chaves.Add(New String() {If(m.Groups(1).Value = "Global", "ResGlobal", Form & "Res"), m.Groups(2).Value})
            Next
        Next
        Assert.True(Chaves.Count > 250, "poucas chamadas encontradas em " & PastaSrc())

        Dim Asm As Reflection.Assembly = GetType(MobileTecaV2.F_MenuPrincipal).Assembly
        Dim Faltam As New List(Of String)
        For Each c As String() In Chaves
            Dim rm As New ResourceManager("MobileTecaV2." & c(0), Asm)
            For Each Idioma As String In New String() {"pt", "en"}
                Dim Chave As String = c(0) & ": " & Idioma & c(1)
                If rm.GetString(Idioma & c(1)) Is Nothing AndAlso Not Faltam.Contains(Chave) Then Faltam.Add(Chave)
            Next
        Next
        Assert.Empty(Faltam)
    End Sub

End Class
