Partial Public Class F_MenuPrincipal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mnu_DVDs As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CDs As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Livros As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Emprestimos As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Compras As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Artigos As System.Windows.Forms.MenuItem
    Friend WithEvents tmr_Final As System.Windows.Forms.Timer
    Friend WithEvents mnu_Sincronizar As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Generos As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sair As System.Windows.Forms.MenuItem
    Friend WithEvents pic_Fundo As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnu_Menu As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Diversos As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Config As System.Windows.Forms.MenuItem
    Friend WithEvents tmrInicio As System.Windows.Forms.Timer
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_TabAux As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Ajuda As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Idioma As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Online As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_About As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_MenuPrincipal))
        Me.pic_Fundo = New System.Windows.Forms.PictureBox
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.mnu_Menu = New System.Windows.Forms.MenuItem
        Me.mnu_DVDs = New System.Windows.Forms.MenuItem
        Me.mnu_CDs = New System.Windows.Forms.MenuItem
        Me.mnu_Livros = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnu_Emprestimos = New System.Windows.Forms.MenuItem
        Me.mnu_Compras = New System.Windows.Forms.MenuItem
        Me.mnu_Artigos = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnu_Config = New System.Windows.Forms.MenuItem
        Me.mnu_Generos = New System.Windows.Forms.MenuItem
        Me.mnu_TabAux = New System.Windows.Forms.MenuItem
        Me.mnu_Sair = New System.Windows.Forms.MenuItem
        Me.mnu_Diversos = New System.Windows.Forms.MenuItem
        Me.mnu_Sincronizar = New System.Windows.Forms.MenuItem
        Me.mnu_Online = New System.Windows.Forms.MenuItem
        Me.mnu_Idioma = New System.Windows.Forms.MenuItem
        Me.mnu_About = New System.Windows.Forms.MenuItem
        Me.mnu_Ajuda = New System.Windows.Forms.MenuItem
        Me.tmr_Final = New System.Windows.Forms.Timer
        Me.tmrInicio = New System.Windows.Forms.Timer
        '
        'pic_Fundo
        '
        Me.pic_Fundo.Image = CType(resources.GetObject("pic_Fundo.Image"), System.Drawing.Image)
        Me.pic_Fundo.Location = CType(resources.GetObject("pic_Fundo.Location"), System.Drawing.Point)
        Me.pic_Fundo.Size = CType(resources.GetObject("pic_Fundo.Size"), System.Drawing.Size)
        Me.pic_Fundo.SizeMode = CType(resources.GetObject("pic_Fundo.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.pic_Fundo.Text = resources.GetString("pic_Fundo.Text")
        Me.pic_Fundo.Visible = CType(resources.GetObject("pic_Fundo.Visible"), Boolean)
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.Add(Me.mnu_Menu)
        Me.MainMenu.MenuItems.Add(Me.mnu_Diversos)
        Me.MainMenu.MenuItems.Add(Me.mnu_Ajuda)
        '
        'mnu_Menu
        '
        Me.mnu_Menu.Enabled = CType(resources.GetObject("mnu_Menu.Enabled"), Boolean)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_DVDs)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_CDs)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_Livros)
        Me.mnu_Menu.MenuItems.Add(Me.MenuItem3)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_Emprestimos)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_Compras)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_Artigos)
        Me.mnu_Menu.MenuItems.Add(Me.MenuItem2)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_Config)
        Me.mnu_Menu.MenuItems.Add(Me.mnu_Sair)
        Me.mnu_Menu.Text = resources.GetString("mnu_Menu.Text")
        '
        'mnu_DVDs
        '
        Me.mnu_DVDs.Enabled = CType(resources.GetObject("mnu_DVDs.Enabled"), Boolean)
        Me.mnu_DVDs.Text = resources.GetString("mnu_DVDs.Text")
        '
        'mnu_CDs
        '
        Me.mnu_CDs.Enabled = CType(resources.GetObject("mnu_CDs.Enabled"), Boolean)
        Me.mnu_CDs.Text = resources.GetString("mnu_CDs.Text")
        '
        'mnu_Livros
        '
        Me.mnu_Livros.Enabled = CType(resources.GetObject("mnu_Livros.Enabled"), Boolean)
        Me.mnu_Livros.Text = resources.GetString("mnu_Livros.Text")
        '
        'MenuItem3
        '
        Me.MenuItem3.Enabled = CType(resources.GetObject("MenuItem3.Enabled"), Boolean)
        Me.MenuItem3.Text = resources.GetString("MenuItem3.Text")
        '
        'mnu_Emprestimos
        '
        Me.mnu_Emprestimos.Enabled = CType(resources.GetObject("mnu_Emprestimos.Enabled"), Boolean)
        Me.mnu_Emprestimos.Text = resources.GetString("mnu_Emprestimos.Text")
        '
        'mnu_Compras
        '
        Me.mnu_Compras.Enabled = CType(resources.GetObject("mnu_Compras.Enabled"), Boolean)
        Me.mnu_Compras.Text = resources.GetString("mnu_Compras.Text")
        '
        'mnu_Artigos
        '
        Me.mnu_Artigos.Enabled = CType(resources.GetObject("mnu_Artigos.Enabled"), Boolean)
        Me.mnu_Artigos.Text = resources.GetString("mnu_Artigos.Text")
        '
        'MenuItem2
        '
        Me.MenuItem2.Enabled = CType(resources.GetObject("MenuItem2.Enabled"), Boolean)
        Me.MenuItem2.Text = resources.GetString("MenuItem2.Text")
        '
        'mnu_Config
        '
        Me.mnu_Config.Enabled = CType(resources.GetObject("mnu_Config.Enabled"), Boolean)
        Me.mnu_Config.MenuItems.Add(Me.mnu_Generos)
        Me.mnu_Config.MenuItems.Add(Me.mnu_TabAux)
        Me.mnu_Config.Text = resources.GetString("mnu_Config.Text")
        '
        'mnu_Generos
        '
        Me.mnu_Generos.Enabled = CType(resources.GetObject("mnu_Generos.Enabled"), Boolean)
        Me.mnu_Generos.Text = resources.GetString("mnu_Generos.Text")
        '
        'mnu_TabAux
        '
        Me.mnu_TabAux.Enabled = CType(resources.GetObject("mnu_TabAux.Enabled"), Boolean)
        Me.mnu_TabAux.Text = resources.GetString("mnu_TabAux.Text")
        '
        'mnu_Sair
        '
        Me.mnu_Sair.Enabled = CType(resources.GetObject("mnu_Sair.Enabled"), Boolean)
        Me.mnu_Sair.Text = resources.GetString("mnu_Sair.Text")
        '
        'mnu_Diversos
        '
        Me.mnu_Diversos.Enabled = CType(resources.GetObject("mnu_Diversos.Enabled"), Boolean)
        Me.mnu_Diversos.MenuItems.Add(Me.mnu_Sincronizar)
        Me.mnu_Diversos.MenuItems.Add(Me.mnu_Online)
        Me.mnu_Diversos.MenuItems.Add(Me.mnu_Idioma)
        Me.mnu_Diversos.MenuItems.Add(Me.mnu_About)
        Me.mnu_Diversos.Text = resources.GetString("mnu_Diversos.Text")
        '
        'mnu_Sincronizar
        '
        Me.mnu_Sincronizar.Enabled = CType(resources.GetObject("mnu_Sincronizar.Enabled"), Boolean)
        Me.mnu_Sincronizar.Text = resources.GetString("mnu_Sincronizar.Text")
        '
        'mnu_Online
        '
        Me.mnu_Online.Enabled = CType(resources.GetObject("mnu_Online.Enabled"), Boolean)
        Me.mnu_Online.Text = resources.GetString("mnu_Online.Text")
        '
        'mnu_Idioma
        '
        Me.mnu_Idioma.Enabled = CType(resources.GetObject("mnu_Idioma.Enabled"), Boolean)
        Me.mnu_Idioma.Text = resources.GetString("mnu_Idioma.Text")
        '
        'mnu_About
        '
        Me.mnu_About.Enabled = CType(resources.GetObject("mnu_About.Enabled"), Boolean)
        Me.mnu_About.Text = resources.GetString("mnu_About.Text")
        '
        'mnu_Ajuda
        '
        Me.mnu_Ajuda.Enabled = CType(resources.GetObject("mnu_Ajuda.Enabled"), Boolean)
        Me.mnu_Ajuda.Text = resources.GetString("mnu_Ajuda.Text")
        '
        'tmr_Final
        '
        Me.tmr_Final.Interval = 4000
        '
        'tmrInicio
        '
        Me.tmrInicio.Interval = 4000
        '
        'F_MenuPrincipal
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.pic_Fundo)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.MinimizeBox = False
        Me.Text = resources.GetString("$this.Text")
        Me.Visible = CType(resources.GetObject("$this.Visible"), Boolean)

    End Sub

End Class
