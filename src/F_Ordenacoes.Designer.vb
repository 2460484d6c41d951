<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Ordenacoes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmb_Criterio1 As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_Criterio1 As System.Windows.Forms.Panel
    Friend WithEvents rb_Desc1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Asc1 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnl_Criterio2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents rb_Asc2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Desc2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_Criterio2 As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_Criterio3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents rb_Asc3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Desc3 As System.Windows.Forms.RadioButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lbl_Criterios As System.Windows.Forms.Label
    Friend WithEvents cmb_Criterio3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Form As System.Windows.Forms.Label
    Friend WithEvents iLst_Botoes As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents bt_Ok As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Ordenacoes))
        Me.lbl_Criterios = New System.Windows.Forms.Label
        Me.cmb_Criterio1 = New System.Windows.Forms.ComboBox
        Me.pnl_Criterio1 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.rb_Asc1 = New System.Windows.Forms.RadioButton
        Me.rb_Desc1 = New System.Windows.Forms.RadioButton
        Me.pnl_Criterio2 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.rb_Asc2 = New System.Windows.Forms.RadioButton
        Me.rb_Desc2 = New System.Windows.Forms.RadioButton
        Me.cmb_Criterio2 = New System.Windows.Forms.ComboBox
        Me.pnl_Criterio3 = New System.Windows.Forms.Panel
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.rb_Asc3 = New System.Windows.Forms.RadioButton
        Me.rb_Desc3 = New System.Windows.Forms.RadioButton
        Me.cmb_Criterio3 = New System.Windows.Forms.ComboBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.lbl_Form = New System.Windows.Forms.Label
        Me.iLst_Botoes = New System.Windows.Forms.ImageList
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Ok = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancelar = New System.Windows.Forms.ToolBarButton
        '
        'lbl_Criterios
        '
        Me.lbl_Criterios.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Criterios.Location = New System.Drawing.Point(0, 28)
        Me.lbl_Criterios.Size = New System.Drawing.Size(79, 20)
        Me.lbl_Criterios.Text = "Critérios:"
        '
        'cmb_Criterio1
        '
        Me.cmb_Criterio1.Location = New System.Drawing.Point(4, 2)
        Me.cmb_Criterio1.Size = New System.Drawing.Size(156, 21)
        '
        'pnl_Criterio1
        '
        Me.pnl_Criterio1.Controls.Add(Me.PictureBox2)
        Me.pnl_Criterio1.Controls.Add(Me.PictureBox1)
        Me.pnl_Criterio1.Controls.Add(Me.rb_Asc1)
        Me.pnl_Criterio1.Controls.Add(Me.rb_Desc1)
        Me.pnl_Criterio1.Controls.Add(Me.cmb_Criterio1)
        Me.pnl_Criterio1.Location = New System.Drawing.Point(0, 50)
        Me.pnl_Criterio1.Size = New System.Drawing.Size(240, 26)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(182, 4)
        Me.PictureBox2.Size = New System.Drawing.Size(16, 17)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(219, 4)
        Me.PictureBox1.Size = New System.Drawing.Size(16, 17)
        '
        'rb_Asc1
        '
        Me.rb_Asc1.Location = New System.Drawing.Point(166, 2)
        Me.rb_Asc1.Size = New System.Drawing.Size(16, 20)
        '
        'rb_Desc1
        '
        Me.rb_Desc1.Location = New System.Drawing.Point(203, 2)
        Me.rb_Desc1.Size = New System.Drawing.Size(16, 20)
        '
        'pnl_Criterio2
        '
        Me.pnl_Criterio2.Controls.Add(Me.PictureBox3)
        Me.pnl_Criterio2.Controls.Add(Me.PictureBox4)
        Me.pnl_Criterio2.Controls.Add(Me.rb_Asc2)
        Me.pnl_Criterio2.Controls.Add(Me.rb_Desc2)
        Me.pnl_Criterio2.Controls.Add(Me.cmb_Criterio2)
        Me.pnl_Criterio2.Enabled = False
        Me.pnl_Criterio2.Location = New System.Drawing.Point(0, 94)
        Me.pnl_Criterio2.Size = New System.Drawing.Size(240, 26)
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(182, 4)
        Me.PictureBox3.Size = New System.Drawing.Size(16, 17)
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(219, 4)
        Me.PictureBox4.Size = New System.Drawing.Size(16, 17)
        '
        'rb_Asc2
        '
        Me.rb_Asc2.Location = New System.Drawing.Point(166, 2)
        Me.rb_Asc2.Size = New System.Drawing.Size(16, 20)
        '
        'rb_Desc2
        '
        Me.rb_Desc2.Location = New System.Drawing.Point(203, 2)
        Me.rb_Desc2.Size = New System.Drawing.Size(16, 20)
        '
        'cmb_Criterio2
        '
        Me.cmb_Criterio2.Location = New System.Drawing.Point(4, 2)
        Me.cmb_Criterio2.Size = New System.Drawing.Size(156, 21)
        '
        'pnl_Criterio3
        '
        Me.pnl_Criterio3.Controls.Add(Me.PictureBox5)
        Me.pnl_Criterio3.Controls.Add(Me.PictureBox6)
        Me.pnl_Criterio3.Controls.Add(Me.rb_Asc3)
        Me.pnl_Criterio3.Controls.Add(Me.rb_Desc3)
        Me.pnl_Criterio3.Controls.Add(Me.cmb_Criterio3)
        Me.pnl_Criterio3.Enabled = False
        Me.pnl_Criterio3.Location = New System.Drawing.Point(0, 138)
        Me.pnl_Criterio3.Size = New System.Drawing.Size(240, 26)
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(182, 4)
        Me.PictureBox5.Size = New System.Drawing.Size(16, 17)
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(219, 4)
        Me.PictureBox6.Size = New System.Drawing.Size(16, 17)
        '
        'rb_Asc3
        '
        Me.rb_Asc3.Location = New System.Drawing.Point(166, 2)
        Me.rb_Asc3.Size = New System.Drawing.Size(16, 20)
        '
        'rb_Desc3
        '
        Me.rb_Desc3.Location = New System.Drawing.Point(203, 2)
        Me.rb_Desc3.Size = New System.Drawing.Size(16, 20)
        '
        'cmb_Criterio3
        '
        Me.cmb_Criterio3.Location = New System.Drawing.Point(4, 2)
        Me.cmb_Criterio3.Size = New System.Drawing.Size(156, 21)
        '
        'lbl_Form
        '
        Me.lbl_Form.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_Form.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Form.Size = New System.Drawing.Size(240, 16)
        Me.lbl_Form.Text = "Ordenar"
        Me.lbl_Form.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'iLst_Botoes
        '
        Me.iLst_Botoes.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.iLst_Botoes.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.iLst_Botoes.ImageSize = New System.Drawing.Size(16, 16)
        '
        'F_Ordenacoes
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(240, 295)
        Me.Controls.Add(Me.lbl_Form)
        Me.Controls.Add(Me.pnl_Criterio3)
        Me.Controls.Add(Me.pnl_Criterio2)
        Me.Controls.Add(Me.pnl_Criterio1)
        Me.Controls.Add(Me.lbl_Criterios)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Ordenar"

    End Sub
End Class
