Partial Class F_Listas
#Region " Windows Form Designer generated code "
	Inherits System.Windows.Forms.Form
	
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents trv_Main As System.Windows.Forms.TreeView
	Friend WithEvents lbl_SymbMoeda As System.Windows.Forms.Label
	Friend WithEvents lbl_Tipo As System.Windows.Forms.Label
	Friend WithEvents lbl_Total As System.Windows.Forms.Label
	Friend WithEvents cmb_Tipos As System.Windows.Forms.ComboBox
	Friend WithEvents lbl_Custo As System.Windows.Forms.Label
	Friend WithEvents pnl_Total As System.Windows.Forms.Panel
	Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
	Friend WithEvents ImageList As System.Windows.Forms.ImageList
	Friend WithEvents bt_Emprestar As System.Windows.Forms.ToolBarButton
	Friend WithEvents bt_Devolver As System.Windows.Forms.ToolBarButton
	Friend WithEvents bt_Adicionar As System.Windows.Forms.ToolBarButton
	Friend WithEvents lbl_TotalReg As System.Windows.Forms.Label

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Listas))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.trv_Main = New System.Windows.Forms.TreeView
        Me.cmb_Tipos = New System.Windows.Forms.ComboBox
        Me.lbl_Tipo = New System.Windows.Forms.Label
        Me.lbl_Total = New System.Windows.Forms.Label
        Me.lbl_SymbMoeda = New System.Windows.Forms.Label
        Me.lbl_Custo = New System.Windows.Forms.Label
        Me.pnl_Total = New System.Windows.Forms.Panel
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Emprestar = New System.Windows.Forms.ToolBarButton
        Me.bt_Devolver = New System.Windows.Forms.ToolBarButton
        Me.bt_Adicionar = New System.Windows.Forms.ToolBarButton
        Me.ImageList = New System.Windows.Forms.ImageList
        Me.lbl_TotalReg = New System.Windows.Forms.Label
        '
        'trv_Main
        '
        Me.trv_Main.ImageIndex = -1
        Me.trv_Main.Location = New System.Drawing.Point(1, 26)
        Me.trv_Main.SelectedImageIndex = -1
        Me.trv_Main.Size = New System.Drawing.Size(238, 216)
        '
        'cmb_Tipos
        '
        Me.cmb_Tipos.Location = New System.Drawing.Point(57, 2)
        Me.cmb_Tipos.Size = New System.Drawing.Size(182, 21)
        '
        'lbl_Tipo
        '
        Me.lbl_Tipo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Tipo.Location = New System.Drawing.Point(0, 4)
        Me.lbl_Tipo.Size = New System.Drawing.Size(56, 17)
        Me.lbl_Tipo.Text = "Tipo:"
        Me.lbl_Tipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_Total
        '
        Me.lbl_Total.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Total.Location = New System.Drawing.Point(-1, 7)
        Me.lbl_Total.Size = New System.Drawing.Size(41, 14)
        Me.lbl_Total.Text = "Total:"
        Me.lbl_Total.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_SymbMoeda
        '
        Me.lbl_SymbMoeda.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_SymbMoeda.Location = New System.Drawing.Point(84, 7)
        Me.lbl_SymbMoeda.Size = New System.Drawing.Size(27, 14)
        Me.lbl_SymbMoeda.Text = "€"
        '
        'lbl_Custo
        '
        Me.lbl_Custo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl_Custo.Location = New System.Drawing.Point(37, 7)
        Me.lbl_Custo.Size = New System.Drawing.Size(44, 14)
        Me.lbl_Custo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnl_Total
        '
        Me.pnl_Total.Controls.Add(Me.lbl_Custo)
        Me.pnl_Total.Controls.Add(Me.lbl_Total)
        Me.pnl_Total.Controls.Add(Me.lbl_SymbMoeda)
        Me.pnl_Total.Location = New System.Drawing.Point(3, 244)
        Me.pnl_Total.Size = New System.Drawing.Size(125, 28)
        Me.pnl_Total.Visible = False
        '
        'ImageList
        '
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        '
        'lbl_TotalReg
        '
        Me.lbl_TotalReg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_TotalReg.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_TotalReg.Location = New System.Drawing.Point(175, 250)
        Me.lbl_TotalReg.Size = New System.Drawing.Size(64, 16)
        Me.lbl_TotalReg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'F_Listas
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(240, 275)
        Me.Controls.Add(Me.lbl_TotalReg)
        Me.Controls.Add(Me.cmb_Tipos)
        Me.Controls.Add(Me.lbl_Tipo)
        Me.Controls.Add(Me.trv_Main)
        Me.Controls.Add(Me.pnl_Total)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Lista de Artigos"

    End Sub
#End Region
End Class
