Partial Class F_Listar
    Inherits System.Windows.Forms.Form

#Region " Código gerado pelo Windows Form Designer "

    'Form substitui dispose para limpar a lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lbl_Total As System.Windows.Forms.Label

    Friend WithEvents InputPanel As Microsoft.WindowsCE.Forms.InputPanel

    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents txb_Procura As System.Windows.Forms.TextBox
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents bt_Pesquisar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Novo As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Apagar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Sep As System.Windows.Forms.ToolBarButton
    Friend WithEvents Cmnu_Geral As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_Novo As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Apagar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Show As System.Windows.Forms.MenuItem
    Friend WithEvents lst_Main As System.Windows.Forms.ListBox
    Friend WithEvents chk_Todos As System.Windows.Forms.CheckBox
    Friend WithEvents bt_Detalhe As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Ordenar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Emprestar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Devolver As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Adicionar As System.Windows.Forms.ToolBarButton

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Listar))
        Me.ImageList = New System.Windows.Forms.ImageList
        Me.lbl_Total = New System.Windows.Forms.Label
        Me.InputPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.lst_Main = New System.Windows.Forms.ListBox
        Me.Cmnu_Geral = New System.Windows.Forms.ContextMenu
        Me.mnu_Novo = New System.Windows.Forms.MenuItem
        Me.mnu_Apagar = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnu_Show = New System.Windows.Forms.MenuItem
        Me.txb_Procura = New System.Windows.Forms.TextBox
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Pesquisar = New System.Windows.Forms.ToolBarButton
        Me.bt_Ordenar = New System.Windows.Forms.ToolBarButton
        Me.bt_Sep2 = New System.Windows.Forms.ToolBarButton
        Me.bt_Novo = New System.Windows.Forms.ToolBarButton
        Me.bt_Apagar = New System.Windows.Forms.ToolBarButton
        Me.bt_Sep = New System.Windows.Forms.ToolBarButton
        Me.bt_Detalhe = New System.Windows.Forms.ToolBarButton
        Me.bt_Emprestar = New System.Windows.Forms.ToolBarButton
        Me.bt_Devolver = New System.Windows.Forms.ToolBarButton
        Me.bt_Adicionar = New System.Windows.Forms.ToolBarButton
        Me.chk_Todos = New System.Windows.Forms.CheckBox
        '
        'ImageList
        '
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        '
        'lbl_Total
        '
        Me.lbl_Total.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl_Total.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Total.Location = New System.Drawing.Point(175, 5)
        Me.lbl_Total.Size = New System.Drawing.Size(64, 15)
        Me.lbl_Total.Text = "9999/9999"
        Me.lbl_Total.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lst_Main
        '
        Me.lst_Main.ContextMenu = Me.Cmnu_Geral
        Me.lst_Main.Location = New System.Drawing.Point(1, 24)
        Me.lst_Main.Size = New System.Drawing.Size(238, 249)
        '
        'Cmnu_Geral
        '
        Me.Cmnu_Geral.MenuItems.Add(Me.mnu_Novo)
        Me.Cmnu_Geral.MenuItems.Add(Me.mnu_Apagar)
        Me.Cmnu_Geral.MenuItems.Add(Me.MenuItem3)
        Me.Cmnu_Geral.MenuItems.Add(Me.mnu_Show)
        '
        'mnu_Novo
        '
        Me.mnu_Novo.Text = "Novo"
        '
        'mnu_Apagar
        '
        Me.mnu_Apagar.Text = "Apagar"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "_________"
        '
        'mnu_Show
        '
        Me.mnu_Show.Text = "Ver Detalhe"
        '
        'txb_Procura
        '
        Me.txb_Procura.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Procura.Location = New System.Drawing.Point(1, 2)
        Me.txb_Procura.MaxLength = 30
        Me.txb_Procura.Size = New System.Drawing.Size(123, 21)
        Me.txb_Procura.Text = ""
        Me.txb_Procura.WordWrap = False
        '
        'chk_Todos
        '
        Me.chk_Todos.Location = New System.Drawing.Point(126, 2)
        Me.chk_Todos.Size = New System.Drawing.Size(48, 21)
        Me.chk_Todos.Text = "Tudo"
        Me.chk_Todos.Visible = False
        '
        'F_Listar
        '
        Me.ClientSize = New System.Drawing.Size(240, 272)
        Me.Controls.Add(Me.chk_Todos)
        Me.Controls.Add(Me.txb_Procura)
        Me.Controls.Add(Me.lst_Main)
        Me.Controls.Add(Me.lbl_Total)
        Me.Controls.Add(Me.ToolBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu

    End Sub

#End Region

End Class
