<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Sync
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Tmr_Sync As System.Windows.Forms.Timer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Sync))
        Me.bt_Cancelar = New System.Windows.Forms.Button
        Me.PBar = New System.Windows.Forms.ProgressBar
        Me.Tmr_Sync = New System.Windows.Forms.Timer
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.bt_Cancelar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bt_Cancelar.Location = New System.Drawing.Point(82, 240)
        Me.bt_Cancelar.Size = New System.Drawing.Size(70, 21)
        Me.bt_Cancelar.Text = "Annullare"
        Me.PBar.Location = New System.Drawing.Point(8, 220)
        Me.PBar.Size = New System.Drawing.Size(216, 15)
        Me.Tmr_Sync.Enabled = True
        Me.Tmr_Sync.Interval = 250
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Size = New System.Drawing.Size(240, 304)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(234, 298)
        Me.Controls.Add(Me.bt_Cancelar)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.PictureBox2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

    End Sub
    Friend WithEvents bt_Cancelar As System.Windows.Forms.Button
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_State As QuerieCF_Objs.Q_Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
