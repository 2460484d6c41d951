Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class F_CD
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
