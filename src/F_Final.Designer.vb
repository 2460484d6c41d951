Partial Class F_Final
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Timer1.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Final))
        Me.pic_Fundo = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        '
        'pic_Fundo
        '
        Me.pic_Fundo.Image = CType(resources.GetObject("pic_Fundo.Image"), System.Drawing.Image)
        Me.pic_Fundo.Size = New System.Drawing.Size(246, 320)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5000
        '
        'F_Final
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.pic_Fundo)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

    End Sub

    Friend WithEvents pic_Fundo As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
