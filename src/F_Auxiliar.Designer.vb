Partial Class F_Auxiliar
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Auxiliar))
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lbl_Form = New System.Windows.Forms.Label
        Me.lst_Dispon = New System.Windows.Forms.ListBox
        Me.bt_UnSelAll = New System.Windows.Forms.PictureBox
        Me.bt_SelAll = New System.Windows.Forms.PictureBox
        Me.bt_SelOne = New System.Windows.Forms.PictureBox
        Me.bt_UnSelOne = New System.Windows.Forms.PictureBox
        Me.lst_Select = New System.Windows.Forms.ListBox
        Me.lbl_Titulo = New System.Windows.Forms.Label
        Me.txb_Novo = New System.Windows.Forms.TextBox
        Me.pnl_Novo = New System.Windows.Forms.Panel
        Me.lbl_Novo = New System.Windows.Forms.Label
        Me.pnl_Listas = New System.Windows.Forms.Panel
        Me.ImageList = New System.Windows.Forms.ImageList
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Novo = New System.Windows.Forms.ToolBarButton
        Me.bt_Gravar = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancelar = New System.Windows.Forms.ToolBarButton
        '
        'lbl_Form
        '
        Me.lbl_Form.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_Form.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Form.Size = New System.Drawing.Size(240, 16)
        Me.lbl_Form.Text = "Géneros"
        Me.lbl_Form.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lst_Dispon
        '
        Me.lst_Dispon.Location = New System.Drawing.Point(3, 8)
        Me.lst_Dispon.Size = New System.Drawing.Size(105, 158)
        '
        'bt_UnSelAll
        '
        Me.bt_UnSelAll.Image = CType(resources.GetObject("bt_UnSelAll.Image"), System.Drawing.Image)
        Me.bt_UnSelAll.Location = New System.Drawing.Point(113, 87)
        Me.bt_UnSelAll.Size = New System.Drawing.Size(16, 16)
        '
        'bt_SelAll
        '
        Me.bt_SelAll.Image = CType(resources.GetObject("bt_SelAll.Image"), System.Drawing.Image)
        Me.bt_SelAll.Location = New System.Drawing.Point(113, 63)
        Me.bt_SelAll.Size = New System.Drawing.Size(16, 16)
        '
        'bt_SelOne
        '
        Me.bt_SelOne.Image = CType(resources.GetObject("bt_SelOne.Image"), System.Drawing.Image)
        Me.bt_SelOne.Location = New System.Drawing.Point(113, 39)
        Me.bt_SelOne.Size = New System.Drawing.Size(16, 16)
        '
        'bt_UnSelOne
        '
        Me.bt_UnSelOne.Image = CType(resources.GetObject("bt_UnSelOne.Image"), System.Drawing.Image)
        Me.bt_UnSelOne.Location = New System.Drawing.Point(113, 111)
        Me.bt_UnSelOne.Size = New System.Drawing.Size(16, 16)
        '
        'lst_Select
        '
        Me.lst_Select.Location = New System.Drawing.Point(133, 8)
        Me.lst_Select.Size = New System.Drawing.Size(105, 158)
        '
        'lbl_Titulo
        '
        Me.lbl_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Titulo.Location = New System.Drawing.Point(0, 23)
        Me.lbl_Titulo.Size = New System.Drawing.Size(240, 30)
        Me.lbl_Titulo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txb_Novo
        '
        Me.txb_Novo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Novo.Location = New System.Drawing.Point(70, 30)
        Me.txb_Novo.MaxLength = 30
        Me.txb_Novo.Size = New System.Drawing.Size(130, 21)
        Me.txb_Novo.Text = ""
        '
        'pnl_Novo
        '
        Me.pnl_Novo.BackColor = System.Drawing.Color.Wheat
        Me.pnl_Novo.Controls.Add(Me.lbl_Novo)
        Me.pnl_Novo.Controls.Add(Me.txb_Novo)
        Me.pnl_Novo.Location = New System.Drawing.Point(15, 90)
        Me.pnl_Novo.Size = New System.Drawing.Size(210, 90)
        Me.pnl_Novo.Visible = False
        '
        'lbl_Novo
        '
        Me.lbl_Novo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Novo.Location = New System.Drawing.Point(10, 30)
        Me.lbl_Novo.Size = New System.Drawing.Size(54, 20)
        Me.lbl_Novo.Text = "Género:"
        Me.lbl_Novo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnl_Listas
        '
        Me.pnl_Listas.Controls.Add(Me.lst_Select)
        Me.pnl_Listas.Controls.Add(Me.lst_Dispon)
        Me.pnl_Listas.Controls.Add(Me.bt_SelAll)
        Me.pnl_Listas.Controls.Add(Me.bt_SelOne)
        Me.pnl_Listas.Controls.Add(Me.bt_UnSelAll)
        Me.pnl_Listas.Controls.Add(Me.bt_UnSelOne)
        Me.pnl_Listas.Location = New System.Drawing.Point(0, 54)
        Me.pnl_Listas.Size = New System.Drawing.Size(240, 216)
        '
        'ImageList
        '
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        '
        'F_Auxiliar
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(240, 275)
        Me.Controls.Add(Me.lbl_Titulo)
        Me.Controls.Add(Me.lbl_Form)
        Me.Controls.Add(Me.pnl_Novo)
        Me.Controls.Add(Me.pnl_Listas)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Géneros"

    End Sub
    Friend WithEvents lst_Dispon As System.Windows.Forms.ListBox
    Friend WithEvents bt_UnSelAll As System.Windows.Forms.PictureBox
    Friend WithEvents bt_SelAll As System.Windows.Forms.PictureBox
    Friend WithEvents bt_SelOne As System.Windows.Forms.PictureBox
    Friend WithEvents bt_UnSelOne As System.Windows.Forms.PictureBox
    Friend WithEvents txb_Novo As System.Windows.Forms.TextBox
    Friend WithEvents lst_Select As System.Windows.Forms.ListBox
    Friend WithEvents pnl_Novo As System.Windows.Forms.Panel
    Friend WithEvents pnl_Listas As System.Windows.Forms.Panel
    Friend WithEvents lbl_Form As System.Windows.Forms.Label
    Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
    Friend WithEvents lbl_Novo As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents bt_Novo As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Gravar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton

End Class
