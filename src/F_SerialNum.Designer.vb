<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_SerialNum
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txb_Cod1 As System.Windows.Forms.TextBox
    Friend WithEvents txb_Cod2 As System.Windows.Forms.TextBox
    Friend WithEvents txb_Cod3 As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Idioma As System.Windows.Forms.Label
    Friend WithEvents rb_PT As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnl_Idioma As System.Windows.Forms.Panel
    Friend WithEvents pnl_Codigo As System.Windows.Forms.Panel
    Friend WithEvents pic_Cancelar As System.Windows.Forms.PictureBox
    Friend WithEvents pic_Ok As System.Windows.Forms.PictureBox
    Friend WithEvents pic_OKIdioma As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Cod1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Cod2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Active As System.Windows.Forms.Label
    Friend WithEvents txb_Active2 As System.Windows.Forms.TextBox
    Friend WithEvents txb_Active1 As System.Windows.Forms.TextBox
    Friend WithEvents pic_OnLine As System.Windows.Forms.PictureBox
    Friend WithEvents txb_PDA2 As System.Windows.Forms.TextBox
    Friend WithEvents txb_PDA1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Sep As System.Windows.Forms.Label
    Friend WithEvents label_PDA As System.Windows.Forms.Label
    Friend WithEvents label_Produto As System.Windows.Forms.Label
    Friend WithEvents label_Act As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_SerialNum))
        Me.txb_Cod1 = New System.Windows.Forms.TextBox
        Me.txb_Cod2 = New System.Windows.Forms.TextBox
        Me.txb_Cod3 = New System.Windows.Forms.TextBox
        Me.lbl_Cod1 = New System.Windows.Forms.Label
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnl_Idioma = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.rb_EN = New System.Windows.Forms.RadioButton
        Me.rb_PT = New System.Windows.Forms.RadioButton
        Me.lbl_Idioma = New System.Windows.Forms.Label
        Me.pic_OKIdioma = New System.Windows.Forms.PictureBox
        Me.pnl_Codigo = New System.Windows.Forms.Panel
        Me.lbl_Sep = New System.Windows.Forms.Label
        Me.txb_PDA2 = New System.Windows.Forms.TextBox
        Me.txb_PDA1 = New System.Windows.Forms.TextBox
        Me.label_Produto = New System.Windows.Forms.Label
        Me.pic_OnLine = New System.Windows.Forms.PictureBox
        Me.lbl_Active = New System.Windows.Forms.Label
        Me.label_Act = New System.Windows.Forms.Label
        Me.pic_Cancelar = New System.Windows.Forms.PictureBox
        Me.pic_Ok = New System.Windows.Forms.PictureBox
        Me.lbl_Cod2 = New System.Windows.Forms.Label
        Me.txb_Active2 = New System.Windows.Forms.TextBox
        Me.txb_Active1 = New System.Windows.Forms.TextBox
        Me.label_PDA = New System.Windows.Forms.Label
        '
        'txb_Cod1
        '
        Me.txb_Cod1.AcceptsTab = True
        Me.txb_Cod1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_Cod1.ForeColor = System.Drawing.Color.Navy
        Me.txb_Cod1.Location = New System.Drawing.Point(33, 80)
        Me.txb_Cod1.MaxLength = 4
        Me.txb_Cod1.Size = New System.Drawing.Size(40, 22)
        Me.txb_Cod1.Text = ""
        Me.txb_Cod1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txb_Cod2
        '
        Me.txb_Cod2.AcceptsTab = True
        Me.txb_Cod2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_Cod2.ForeColor = System.Drawing.Color.Navy
        Me.txb_Cod2.Location = New System.Drawing.Point(89, 80)
        Me.txb_Cod2.MaxLength = 5
        Me.txb_Cod2.Size = New System.Drawing.Size(51, 22)
        Me.txb_Cod2.Text = ""
        Me.txb_Cod2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txb_Cod3
        '
        Me.txb_Cod3.AcceptsTab = True
        Me.txb_Cod3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_Cod3.ForeColor = System.Drawing.Color.Navy
        Me.txb_Cod3.Location = New System.Drawing.Point(156, 80)
        Me.txb_Cod3.MaxLength = 5
        Me.txb_Cod3.Size = New System.Drawing.Size(51, 22)
        Me.txb_Cod3.Text = ""
        Me.txb_Cod3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Cod1
        '
        Me.lbl_Cod1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Cod1.ForeColor = System.Drawing.Color.Black
        Me.lbl_Cod1.Location = New System.Drawing.Point(77, 85)
        Me.lbl_Cod1.Size = New System.Drawing.Size(8, 12)
        Me.lbl_Cod1.Text = "-"
        Me.lbl_Cod1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Size = New System.Drawing.Size(240, 72)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 286)
        Me.PictureBox1.Size = New System.Drawing.Size(240, 16)
        '
        'pnl_Idioma
        '
        Me.pnl_Idioma.Controls.Add(Me.Label3)
        Me.pnl_Idioma.Controls.Add(Me.rb_EN)
        Me.pnl_Idioma.Controls.Add(Me.rb_PT)
        Me.pnl_Idioma.Controls.Add(Me.lbl_Idioma)
        Me.pnl_Idioma.Controls.Add(Me.pic_OKIdioma)
        Me.pnl_Idioma.Location = New System.Drawing.Point(0, 74)
        Me.pnl_Idioma.Size = New System.Drawing.Size(240, 206)
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(0, 2)
        Me.Label3.Size = New System.Drawing.Size(240, 28)
        Me.Label3.Text = "Choose the language of the application"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'rb_EN
        '
        Me.rb_EN.Checked = True
        Me.rb_EN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rb_EN.Location = New System.Drawing.Point(18, 42)
        Me.rb_EN.Size = New System.Drawing.Size(75, 20)
        Me.rb_EN.Text = "English"
        '
        'rb_PT
        '
        Me.rb_PT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rb_PT.Location = New System.Drawing.Point(139, 42)
        Me.rb_PT.Size = New System.Drawing.Size(83, 20)
        Me.rb_PT.Text = "Português"
        '
        'lbl_Idioma
        '
        Me.lbl_Idioma.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl_Idioma.ForeColor = System.Drawing.Color.Black
        Me.lbl_Idioma.Location = New System.Drawing.Point(0, 104)
        Me.lbl_Idioma.Size = New System.Drawing.Size(240, 32)
        Me.lbl_Idioma.Text = "Seleccione o idioma em que deseja iniciar a aplicação"
        Me.lbl_Idioma.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pic_OKIdioma
        '
        Me.pic_OKIdioma.Image = CType(resources.GetObject("pic_OKIdioma.Image"), System.Drawing.Image)
        Me.pic_OKIdioma.Location = New System.Drawing.Point(85, 152)
        Me.pic_OKIdioma.Size = New System.Drawing.Size(70, 24)
        '
        'pnl_Codigo
        '
        Me.pnl_Codigo.BackColor = System.Drawing.Color.White
        Me.pnl_Codigo.Controls.Add(Me.lbl_Sep)
        Me.pnl_Codigo.Controls.Add(Me.txb_PDA2)
        Me.pnl_Codigo.Controls.Add(Me.txb_PDA1)
        Me.pnl_Codigo.Controls.Add(Me.label_Produto)
        Me.pnl_Codigo.Controls.Add(Me.pic_OnLine)
        Me.pnl_Codigo.Controls.Add(Me.lbl_Active)
        Me.pnl_Codigo.Controls.Add(Me.label_Act)
        Me.pnl_Codigo.Controls.Add(Me.pic_Cancelar)
        Me.pnl_Codigo.Controls.Add(Me.pic_Ok)
        Me.pnl_Codigo.Controls.Add(Me.txb_Cod2)
        Me.pnl_Codigo.Controls.Add(Me.txb_Cod3)
        Me.pnl_Codigo.Controls.Add(Me.txb_Cod1)
        Me.pnl_Codigo.Controls.Add(Me.lbl_Cod1)
        Me.pnl_Codigo.Controls.Add(Me.lbl_Cod2)
        Me.pnl_Codigo.Controls.Add(Me.txb_Active2)
        Me.pnl_Codigo.Controls.Add(Me.txb_Active1)
        Me.pnl_Codigo.Controls.Add(Me.label_PDA)
        Me.pnl_Codigo.Location = New System.Drawing.Point(0, 74)
        Me.pnl_Codigo.Size = New System.Drawing.Size(240, 198)
        Me.pnl_Codigo.Visible = False
        '
        'lbl_Sep
        '
        Me.lbl_Sep.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Sep.ForeColor = System.Drawing.Color.Black
        Me.lbl_Sep.Location = New System.Drawing.Point(124, 129)
        Me.lbl_Sep.Size = New System.Drawing.Size(8, 17)
        Me.lbl_Sep.Text = "-"
        Me.lbl_Sep.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txb_PDA2
        '
        Me.txb_PDA2.AcceptsTab = True
        Me.txb_PDA2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_PDA2.ForeColor = System.Drawing.Color.Navy
        Me.txb_PDA2.Location = New System.Drawing.Point(136, 126)
        Me.txb_PDA2.MaxLength = 4
        Me.txb_PDA2.ReadOnly = True
        Me.txb_PDA2.Size = New System.Drawing.Size(40, 22)
        Me.txb_PDA2.Text = ""
        '
        'txb_PDA1
        '
        Me.txb_PDA1.AcceptsTab = True
        Me.txb_PDA1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_PDA1.ForeColor = System.Drawing.Color.Navy
        Me.txb_PDA1.Location = New System.Drawing.Point(64, 126)
        Me.txb_PDA1.MaxLength = 6
        Me.txb_PDA1.ReadOnly = True
        Me.txb_PDA1.Size = New System.Drawing.Size(56, 22)
        Me.txb_PDA1.Text = ""
        Me.txb_PDA1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label_Produto
        '
        Me.label_Produto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label_Produto.ForeColor = System.Drawing.Color.Black
        Me.label_Produto.Location = New System.Drawing.Point(0, 60)
        Me.label_Produto.Size = New System.Drawing.Size(240, 16)
        Me.label_Produto.Text = "Identificação do Produto:"
        Me.label_Produto.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pic_OnLine
        '
        Me.pic_OnLine.Image = CType(resources.GetObject("pic_OnLine.Image"), System.Drawing.Image)
        Me.pic_OnLine.Location = New System.Drawing.Point(8, 152)
        Me.pic_OnLine.Size = New System.Drawing.Size(70, 24)
        '
        'lbl_Active
        '
        Me.lbl_Active.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Active.ForeColor = System.Drawing.Color.Black
        Me.lbl_Active.Location = New System.Drawing.Point(124, 37)
        Me.lbl_Active.Size = New System.Drawing.Size(8, 17)
        Me.lbl_Active.Text = "-"
        Me.lbl_Active.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_Act
        '
        Me.label_Act.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label_Act.ForeColor = System.Drawing.Color.Black
        Me.label_Act.Location = New System.Drawing.Point(0, 2)
        Me.label_Act.Size = New System.Drawing.Size(240, 28)
        Me.label_Act.Text = "Introduza o Código de Identificação do Produto"
        Me.label_Act.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pic_Cancelar
        '
        Me.pic_Cancelar.Location = New System.Drawing.Point(162, 152)
        Me.pic_Cancelar.Size = New System.Drawing.Size(70, 24)
        '
        'pic_Ok
        '
        Me.pic_Ok.Image = CType(resources.GetObject("pic_Ok.Image"), System.Drawing.Image)
        Me.pic_Ok.Location = New System.Drawing.Point(85, 152)
        Me.pic_Ok.Size = New System.Drawing.Size(70, 24)
        '
        'lbl_Cod2
        '
        Me.lbl_Cod2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Cod2.ForeColor = System.Drawing.Color.Black
        Me.lbl_Cod2.Location = New System.Drawing.Point(144, 84)
        Me.lbl_Cod2.Size = New System.Drawing.Size(8, 15)
        Me.lbl_Cod2.Text = "-"
        Me.lbl_Cod2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txb_Active2
        '
        Me.txb_Active2.AcceptsTab = True
        Me.txb_Active2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_Active2.ForeColor = System.Drawing.Color.Navy
        Me.txb_Active2.Location = New System.Drawing.Point(136, 34)
        Me.txb_Active2.MaxLength = 4
        Me.txb_Active2.Size = New System.Drawing.Size(40, 22)
        Me.txb_Active2.Text = ""
        '
        'txb_Active1
        '
        Me.txb_Active1.AcceptsTab = True
        Me.txb_Active1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txb_Active1.ForeColor = System.Drawing.Color.Navy
        Me.txb_Active1.Location = New System.Drawing.Point(64, 34)
        Me.txb_Active1.MaxLength = 6
        Me.txb_Active1.Size = New System.Drawing.Size(56, 22)
        Me.txb_Active1.Text = ""
        Me.txb_Active1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label_PDA
        '
        Me.label_PDA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label_PDA.ForeColor = System.Drawing.Color.Black
        Me.label_PDA.Location = New System.Drawing.Point(16, 106)
        Me.label_PDA.Size = New System.Drawing.Size(208, 16)
        Me.label_PDA.Text = "Identificação do PDA:"
        Me.label_PDA.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'F_SerialNum
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.pnl_Codigo)
        Me.Controls.Add(Me.pnl_Idioma)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False

    End Sub

End Class
