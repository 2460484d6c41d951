Partial Class F_ListaCompras
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents bt_Genero As System.Windows.Forms.PictureBox
    Friend WithEvents txb_Genero As System.Windows.Forms.TextBox
    Friend WithEvents txb_Titulo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tipo As System.Windows.Forms.Label
    Friend WithEvents cmb_Tipo As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Genero As System.Windows.Forms.Label
    Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents bt_Pesquisar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Gravar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_OK As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancel As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Ajuda As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents bt_Adicionar As System.Windows.Forms.ToolBarButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_ListaCompras))
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.bt_Genero = New System.Windows.Forms.PictureBox
        Me.lbl_Tipo = New System.Windows.Forms.Label
        Me.cmb_Tipo = New System.Windows.Forms.ComboBox
        Me.txb_Genero = New System.Windows.Forms.TextBox
        Me.lbl_Genero = New System.Windows.Forms.Label
        Me.txb_Titulo = New System.Windows.Forms.TextBox
        Me.lbl_Titulo = New System.Windows.Forms.Label
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Pesquisar = New System.Windows.Forms.ToolBarButton
        Me.bt_Gravar = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancelar = New System.Windows.Forms.ToolBarButton
        Me.bt_OK = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancel = New System.Windows.Forms.ToolBarButton
        Me.bt_Sep2 = New System.Windows.Forms.ToolBarButton
        Me.bt_Adicionar = New System.Windows.Forms.ToolBarButton
        Me.bt_Ajuda = New System.Windows.Forms.ToolBarButton
        Me.ImageList = New System.Windows.Forms.ImageList
        '
        'bt_Genero
        '
        Me.bt_Genero.Image = CType(resources.GetObject("bt_Genero.Image"), System.Drawing.Image)
        Me.bt_Genero.Location = New System.Drawing.Point(222, 76)
        Me.bt_Genero.Size = New System.Drawing.Size(16, 16)
        '
        'lbl_Tipo
        '
        Me.lbl_Tipo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Tipo.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Tipo.Location = New System.Drawing.Point(0, 4)
        Me.lbl_Tipo.Size = New System.Drawing.Size(56, 17)
        Me.lbl_Tipo.Text = "Tipo:"
        Me.lbl_Tipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmb_Tipo
        '
        Me.cmb_Tipo.Location = New System.Drawing.Point(56, 2)
        Me.cmb_Tipo.Size = New System.Drawing.Size(182, 21)
        '
        'txb_Genero
        '
        Me.txb_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Genero.Location = New System.Drawing.Point(56, 74)
        Me.txb_Genero.ReadOnly = True
        Me.txb_Genero.Size = New System.Drawing.Size(162, 21)
        Me.txb_Genero.Text = ""
        '
        'lbl_Genero
        '
        Me.lbl_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Genero.Location = New System.Drawing.Point(-4, 76)
        Me.lbl_Genero.Size = New System.Drawing.Size(60, 17)
        Me.lbl_Genero.Text = "Género:"
        Me.lbl_Genero.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txb_Titulo
        '
        Me.txb_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Titulo.Location = New System.Drawing.Point(56, 38)
        Me.txb_Titulo.MaxLength = 100
        Me.txb_Titulo.Size = New System.Drawing.Size(182, 21)
        Me.txb_Titulo.Text = ""
        '
        'lbl_Titulo
        '
        Me.lbl_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Titulo.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Titulo.Location = New System.Drawing.Point(-4, 40)
        Me.lbl_Titulo.Size = New System.Drawing.Size(60, 17)
        Me.lbl_Titulo.Text = "Titulo:"
        Me.lbl_Titulo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageList
        '
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        '
        'F_ListaCompras
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.lbl_Tipo)
        Me.Controls.Add(Me.cmb_Tipo)
        Me.Controls.Add(Me.txb_Genero)
        Me.Controls.Add(Me.lbl_Titulo)
        Me.Controls.Add(Me.txb_Titulo)
        Me.Controls.Add(Me.lbl_Genero)
        Me.Controls.Add(Me.bt_Genero)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Lista de Compras"

    End Sub
End Class
