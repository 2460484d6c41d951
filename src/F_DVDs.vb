' UNFINISHED: temporary form holding only the members its callers use; written in issue 6.
Public Class F_DVDs
    Inherits Form
    Public EntraPesq As Boolean
    Friend bt_InserirEst As New PictureBox
    Friend bt_InserirRea As New PictureBox
    Public Function Iniform() As Boolean
        Return False
    End Function
    Public Function VerDetalhe(ByVal Cod As Guid) As Boolean
        Return False
    End Function
    Public Sub bt_Pesquisar_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Sub FormIdiomas()
    End Sub
End Class
