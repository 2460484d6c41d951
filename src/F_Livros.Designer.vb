Partial Public Class F_Livros
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento que se segue é necessário ao Windows Form Designer.
    ' Pode ser modificado utilizando o Windows Form Designer.
    ' Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Livros))
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pnl_Tabs = New System.Windows.Forms.Panel
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.TabLivro = New System.Windows.Forms.TabPage
        Me.lbl_Autor = New System.Windows.Forms.Label
        Me.txb_Autor = New System.Windows.Forms.TextBox
        Me.bt_Autor = New System.Windows.Forms.PictureBox
        Me.lbl_Genero = New System.Windows.Forms.Label
        Me.txb_Genero = New System.Windows.Forms.TextBox
        Me.bt_Genero = New System.Windows.Forms.PictureBox
        Me.lbl_Editora = New System.Windows.Forms.Label
        Me.cmb_Editora = New System.Windows.Forms.ComboBox
        Me.bt_Inserir = New System.Windows.Forms.PictureBox
        Me.lbl_ISBN = New System.Windows.Forms.Label
        Me.txb_ISBN = New System.Windows.Forms.TextBox
        Me.lbl_Ano = New System.Windows.Forms.Label
        Me.txb_Ano = New System.Windows.Forms.TextBox
        Me.lbl_Coleccao = New System.Windows.Forms.Label
        Me.txb_Coleccao = New System.Windows.Forms.TextBox
        Me.lbl_Numero = New System.Windows.Forms.Label
        Me.txb_Numero = New System.Windows.Forms.TextBox
        Me.lbl_Idioma = New System.Windows.Forms.Label
        Me.txb_Idioma = New System.Windows.Forms.TextBox
        Me.lbl_Custo = New System.Windows.Forms.Label
        Me.txb_Custo = New System.Windows.Forms.TextBox
        Me.pic_Classif = New System.Windows.Forms.PictureBox
        Me.cmnu_Classif = New System.Windows.Forms.ContextMenu
        Me.mnu_Classif = New System.Windows.Forms.MenuItem
        Me.lbl_Aquisicao = New System.Windows.Forms.Label
        Me.lbl_Data = New System.Windows.Forms.Label
        Me.chk_Data = New System.Windows.Forms.CheckBox
        Me.chk_Emprestado = New System.Windows.Forms.CheckBox
        Me.TabSumario = New System.Windows.Forms.TabPage
        Me.txb_Sumario = New System.Windows.Forms.TextBox
        Me.txb_Titulo = New System.Windows.Forms.TextBox
        Me.lbl_Titulo = New System.Windows.Forms.Label
        Me.pnl_Inserir = New System.Windows.Forms.Panel
        Me.cmb_Classif = New System.Windows.Forms.ComboBox
        Me.pic_Cancelar = New System.Windows.Forms.PictureBox
        Me.pic_Gravar = New System.Windows.Forms.PictureBox
        Me.lbl_Inserir = New System.Windows.Forms.Label
        Me.txb_Inserir = New System.Windows.Forms.TextBox
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Pesquisar = New System.Windows.Forms.ToolBarButton
        Me.bt_Gravar = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancelar = New System.Windows.Forms.ToolBarButton
        Me.bt_OK = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancel = New System.Windows.Forms.ToolBarButton
        Me.bt_Sep2 = New System.Windows.Forms.ToolBarButton
        Me.bt_Emprestimo = New System.Windows.Forms.ToolBarButton
        Me.bt_Ajuda = New System.Windows.Forms.ToolBarButton
        Me.ImageList = New System.Windows.Forms.ImageList
        Me.pnl_Tabs.Controls.Add(Me.Tabs)
        Me.pnl_Tabs.Location = New System.Drawing.Point(0, 24)
        Me.pnl_Tabs.Size = New System.Drawing.Size(240, 251)
        Me.Tabs.Controls.Add(Me.TabLivro)
        Me.Tabs.Controls.Add(Me.TabSumario)
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(240, 251)
        Me.TabLivro.Controls.Add(Me.lbl_Autor)
        Me.TabLivro.Controls.Add(Me.txb_Autor)
        Me.TabLivro.Controls.Add(Me.bt_Autor)
        Me.TabLivro.Controls.Add(Me.lbl_Genero)
        Me.TabLivro.Controls.Add(Me.txb_Genero)
        Me.TabLivro.Controls.Add(Me.bt_Genero)
        Me.TabLivro.Controls.Add(Me.lbl_Editora)
        Me.TabLivro.Controls.Add(Me.cmb_Editora)
        Me.TabLivro.Controls.Add(Me.bt_Inserir)
        Me.TabLivro.Controls.Add(Me.lbl_ISBN)
        Me.TabLivro.Controls.Add(Me.txb_ISBN)
        Me.TabLivro.Controls.Add(Me.lbl_Ano)
        Me.TabLivro.Controls.Add(Me.txb_Ano)
        Me.TabLivro.Controls.Add(Me.lbl_Coleccao)
        Me.TabLivro.Controls.Add(Me.txb_Coleccao)
        Me.TabLivro.Controls.Add(Me.lbl_Numero)
        Me.TabLivro.Controls.Add(Me.txb_Numero)
        Me.TabLivro.Controls.Add(Me.lbl_Idioma)
        Me.TabLivro.Controls.Add(Me.txb_Idioma)
        Me.TabLivro.Controls.Add(Me.lbl_Custo)
        Me.TabLivro.Controls.Add(Me.txb_Custo)
        Me.TabLivro.Controls.Add(Me.pic_Classif)
        Me.TabLivro.Controls.Add(Me.lbl_Aquisicao)
        Me.TabLivro.Controls.Add(Me.lbl_Data)
        Me.TabLivro.Controls.Add(Me.chk_Data)
        Me.TabLivro.Controls.Add(Me.chk_Emprestado)
        Me.TabLivro.Location = New System.Drawing.Point(4, 4)
        Me.TabLivro.Size = New System.Drawing.Size(232, 196)
        Me.TabLivro.Text = "Livro"
        Me.lbl_Autor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Autor.Location = New System.Drawing.Point(0, 4)
        Me.lbl_Autor.Size = New System.Drawing.Size(62, 17)
        Me.lbl_Autor.Text = "Autor:"
        Me.lbl_Autor.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Autor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Autor.Location = New System.Drawing.Point(64, 2)
        Me.txb_Autor.ReadOnly = True
        Me.txb_Autor.Size = New System.Drawing.Size(146, 21)
        Me.bt_Autor.Image = CType(resources.GetObject("bt_Autor.Image"), System.Drawing.Image)
        Me.bt_Autor.Location = New System.Drawing.Point(212, 4)
        Me.bt_Autor.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Genero.Location = New System.Drawing.Point(0, 28)
        Me.lbl_Genero.Size = New System.Drawing.Size(62, 17)
        Me.lbl_Genero.Text = "Género:"
        Me.lbl_Genero.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Genero.Location = New System.Drawing.Point(64, 26)
        Me.txb_Genero.ReadOnly = True
        Me.txb_Genero.Size = New System.Drawing.Size(146, 21)
        Me.bt_Genero.Image = CType(resources.GetObject("bt_Genero.Image"), System.Drawing.Image)
        Me.bt_Genero.Location = New System.Drawing.Point(212, 28)
        Me.bt_Genero.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Editora.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Editora.Location = New System.Drawing.Point(0, 52)
        Me.lbl_Editora.Size = New System.Drawing.Size(62, 17)
        Me.lbl_Editora.Text = "Editora:"
        Me.lbl_Editora.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmb_Editora.Location = New System.Drawing.Point(64, 50)
        Me.cmb_Editora.Size = New System.Drawing.Size(146, 21)
        Me.bt_Inserir.Image = CType(resources.GetObject("bt_Inserir.Image"), System.Drawing.Image)
        Me.bt_Inserir.Location = New System.Drawing.Point(212, 52)
        Me.bt_Inserir.Size = New System.Drawing.Size(16, 16)
        Me.lbl_ISBN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_ISBN.Location = New System.Drawing.Point(0, 76)
        Me.lbl_ISBN.Size = New System.Drawing.Size(62, 17)
        Me.lbl_ISBN.Text = "ISBN:"
        Me.lbl_ISBN.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_ISBN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_ISBN.Location = New System.Drawing.Point(64, 74)
        Me.txb_ISBN.MaxLength = 15
        Me.txb_ISBN.Size = New System.Drawing.Size(90, 21)
        Me.lbl_Ano.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Ano.Location = New System.Drawing.Point(154, 76)
        Me.lbl_Ano.Size = New System.Drawing.Size(36, 17)
        Me.lbl_Ano.Text = "Ano:"
        Me.lbl_Ano.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Ano.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Ano.Location = New System.Drawing.Point(190, 74)
        Me.txb_Ano.MaxLength = 4
        Me.txb_Ano.Size = New System.Drawing.Size(38, 21)
        Me.lbl_Coleccao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Coleccao.Location = New System.Drawing.Point(0, 100)
        Me.lbl_Coleccao.Size = New System.Drawing.Size(62, 17)
        Me.lbl_Coleccao.Text = "Colecção:"
        Me.lbl_Coleccao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Coleccao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Coleccao.Location = New System.Drawing.Point(64, 98)
        Me.txb_Coleccao.MaxLength = 60
        Me.txb_Coleccao.Size = New System.Drawing.Size(110, 21)
        Me.lbl_Numero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Numero.Location = New System.Drawing.Point(174, 100)
        Me.lbl_Numero.Size = New System.Drawing.Size(26, 17)
        Me.lbl_Numero.Text = "Nº:"
        Me.lbl_Numero.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Numero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Numero.Location = New System.Drawing.Point(200, 98)
        Me.txb_Numero.MaxLength = 4
        Me.txb_Numero.Size = New System.Drawing.Size(28, 21)
        Me.lbl_Idioma.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Idioma.Location = New System.Drawing.Point(0, 124)
        Me.lbl_Idioma.Size = New System.Drawing.Size(62, 17)
        Me.lbl_Idioma.Text = "Idioma:"
        Me.lbl_Idioma.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Idioma.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Idioma.Location = New System.Drawing.Point(64, 122)
        Me.txb_Idioma.MaxLength = 30
        Me.txb_Idioma.Size = New System.Drawing.Size(84, 21)
        Me.lbl_Custo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Custo.Location = New System.Drawing.Point(0, 148)
        Me.lbl_Custo.Size = New System.Drawing.Size(62, 17)
        Me.lbl_Custo.Text = "Preço (€):"
        Me.lbl_Custo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Custo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Custo.Location = New System.Drawing.Point(64, 146)
        Me.txb_Custo.MaxLength = 5
        Me.txb_Custo.Size = New System.Drawing.Size(42, 21)
        Me.pic_Classif.ContextMenu = Me.cmnu_Classif
        Me.pic_Classif.Image = CType(resources.GetObject("pic_Classif.Image"), System.Drawing.Image)
        Me.pic_Classif.Location = New System.Drawing.Point(160, 127)
        Me.pic_Classif.Size = New System.Drawing.Size(64, 12)
        Me.cmnu_Classif.MenuItems.Add(Me.mnu_Classif)
        Me.mnu_Classif.Text = "Classificar"
        Me.lbl_Aquisicao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Aquisicao.Location = New System.Drawing.Point(-4, 172)
        Me.lbl_Aquisicao.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Aquisicao.Text = "Aquisição:"
        Me.lbl_Aquisicao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_Data.Location = New System.Drawing.Point(64, 170)
        Me.lbl_Data.Size = New System.Drawing.Size(85, 21)
        Me.chk_Data.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chk_Data.Location = New System.Drawing.Point(156, 172)
        Me.chk_Data.Size = New System.Drawing.Size(68, 16)
        Me.chk_Data.Text = "S/ Data"
        Me.chk_Emprestado.Enabled = False
        Me.chk_Emprestado.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chk_Emprestado.Location = New System.Drawing.Point(120, 147)
        Me.chk_Emprestado.Size = New System.Drawing.Size(100, 20)
        Me.chk_Emprestado.Text = "Emprestado"
        Me.TabSumario.Controls.Add(Me.txb_Sumario)
        Me.TabSumario.Location = New System.Drawing.Point(4, 4)
        Me.TabSumario.Size = New System.Drawing.Size(232, 196)
        Me.TabSumario.Text = "Sumário"
        Me.txb_Sumario.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Sumario.Location = New System.Drawing.Point(2, 2)
        Me.txb_Sumario.Multiline = True
        Me.txb_Sumario.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txb_Sumario.Size = New System.Drawing.Size(226, 188)
        Me.txb_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Titulo.Location = New System.Drawing.Point(53, 2)
        Me.txb_Titulo.MaxLength = 60
        Me.txb_Titulo.Size = New System.Drawing.Size(183, 21)
        Me.lbl_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Titulo.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Titulo.Location = New System.Drawing.Point(-2, 4)
        Me.lbl_Titulo.Size = New System.Drawing.Size(53, 17)
        Me.lbl_Titulo.Text = "Titulo:"
        Me.lbl_Titulo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.pnl_Inserir.BackColor = System.Drawing.Color.Wheat
        Me.pnl_Inserir.Controls.Add(Me.cmb_Classif)
        Me.pnl_Inserir.Controls.Add(Me.pic_Cancelar)
        Me.pnl_Inserir.Controls.Add(Me.pic_Gravar)
        Me.pnl_Inserir.Controls.Add(Me.lbl_Inserir)
        Me.pnl_Inserir.Controls.Add(Me.txb_Inserir)
        Me.pnl_Inserir.Location = New System.Drawing.Point(0, 104)
        Me.pnl_Inserir.Size = New System.Drawing.Size(240, 90)
        Me.pnl_Inserir.Visible = False
        Me.cmb_Classif.Items.Add("1")
        Me.cmb_Classif.Items.Add("2")
        Me.cmb_Classif.Items.Add("3")
        Me.cmb_Classif.Items.Add("4")
        Me.cmb_Classif.Items.Add("5")
        Me.cmb_Classif.Location = New System.Drawing.Point(76, 23)
        Me.cmb_Classif.Size = New System.Drawing.Size(141, 21)
        Me.pic_Cancelar.Image = CType(resources.GetObject("pic_Cancelar.Image"), System.Drawing.Image)
        Me.pic_Cancelar.Location = New System.Drawing.Point(194, 48)
        Me.pic_Cancelar.Size = New System.Drawing.Size(23, 20)
        Me.pic_Cancelar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_Gravar.Image = CType(resources.GetObject("pic_Gravar.Image"), System.Drawing.Image)
        Me.pic_Gravar.Location = New System.Drawing.Point(169, 48)
        Me.pic_Gravar.Size = New System.Drawing.Size(20, 20)
        Me.pic_Gravar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.lbl_Inserir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Inserir.Location = New System.Drawing.Point(8, 25)
        Me.lbl_Inserir.Size = New System.Drawing.Size(67, 17)
        Me.lbl_Inserir.Text = "Editora:"
        Me.lbl_Inserir.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Inserir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Inserir.Location = New System.Drawing.Point(76, 23)
        Me.txb_Inserir.MaxLength = 30
        Me.txb_Inserir.Size = New System.Drawing.Size(141, 21)
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(240, 275)
        Me.Controls.Add(Me.lbl_Titulo)
        Me.Controls.Add(Me.txb_Titulo)
        Me.Controls.Add(Me.pnl_Inserir)
        Me.Controls.Add(Me.pnl_Tabs)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Livro"

    End Sub

    ''' <summary>
    ''' The label only marks where the date picker goes; the constructor takes it off the form.
    ''' </summary>
    Friend WithEvents lbl_Data As System.Windows.Forms.Label
    Private WithEvents dtp_Data As QuerieCF_Objs.Querie_DTPicker.Q_DateTimePicker
    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents pnl_Tabs As System.Windows.Forms.Panel
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TabLivro As System.Windows.Forms.TabPage
    Friend WithEvents TabSumario As System.Windows.Forms.TabPage
    Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
    Friend WithEvents txb_Titulo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Autor As System.Windows.Forms.Label
    Friend WithEvents txb_Autor As System.Windows.Forms.TextBox
    Friend WithEvents bt_Autor As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Genero As System.Windows.Forms.Label
    Friend WithEvents txb_Genero As System.Windows.Forms.TextBox
    Friend WithEvents bt_Genero As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Editora As System.Windows.Forms.Label
    Friend WithEvents cmb_Editora As System.Windows.Forms.ComboBox
    Friend WithEvents bt_Inserir As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_ISBN As System.Windows.Forms.Label
    Friend WithEvents txb_ISBN As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Ano As System.Windows.Forms.Label
    Friend WithEvents txb_Ano As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Coleccao As System.Windows.Forms.Label
    Friend WithEvents txb_Coleccao As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Numero As System.Windows.Forms.Label
    Friend WithEvents txb_Numero As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Idioma As System.Windows.Forms.Label
    Friend WithEvents txb_Idioma As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Custo As System.Windows.Forms.Label
    Friend WithEvents txb_Custo As System.Windows.Forms.TextBox
    Friend WithEvents pic_Classif As System.Windows.Forms.PictureBox
    Friend WithEvents cmnu_Classif As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_Classif As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_Aquisicao As System.Windows.Forms.Label
    Friend WithEvents chk_Data As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Emprestado As System.Windows.Forms.CheckBox
    Friend WithEvents txb_Sumario As System.Windows.Forms.TextBox
    Friend WithEvents pnl_Inserir As System.Windows.Forms.Panel
    Friend WithEvents cmb_Classif As System.Windows.Forms.ComboBox
    Friend WithEvents pic_Cancelar As System.Windows.Forms.PictureBox
    Friend WithEvents pic_Gravar As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Inserir As System.Windows.Forms.Label
    Friend WithEvents txb_Inserir As System.Windows.Forms.TextBox
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents bt_Pesquisar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Gravar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_OK As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancel As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Emprestimo As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Ajuda As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList As System.Windows.Forms.ImageList

End Class
