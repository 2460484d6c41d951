' Shows a form maximized and closes it when its background picture is clicked or when Timer1
' ticks.
Imports System
Imports System.Media
Imports System.Windows
Imports System.Drawing.Font
Imports System.Drawing.Color
Imports System.Windows.Forms

Imports System.ComponentModel

Imports System.Data.SqlClient

Partial Public Class F_Final
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub pic_Fundo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Fundo.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each tick closes the form, so the first tick ends its display if the user has not clicked
    ''' before then.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Private Sub F_Final_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting this on Load makes the form first appear already maximized.
        Me.WindowState = Windows.Forms.FormWindowState.Maximized
    End Sub
End Class
