Partial Public Class F_DVDs
    Inherits System.Windows.Forms.Form

    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
    Friend WithEvents txb_Titulo As System.Windows.Forms.TextBox
    Friend WithEvents pnl_Tabs As System.Windows.Forms.Panel
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TabDvd As System.Windows.Forms.TabPage
    Friend WithEvents lbl_TituloOrig As System.Windows.Forms.Label
    Friend WithEvents txb_TituloOrig As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Realiz As System.Windows.Forms.Label
    Friend WithEvents cmb_Realiz As System.Windows.Forms.ComboBox
    Friend WithEvents bt_InserirRea As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Actores As System.Windows.Forms.Label
    Friend WithEvents txb_Actores As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Estudio As System.Windows.Forms.Label
    Friend WithEvents cmb_Estudio As System.Windows.Forms.ComboBox
    Friend WithEvents bt_InserirEst As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Genero As System.Windows.Forms.Label
    Friend WithEvents txb_Genero As System.Windows.Forms.TextBox
    Friend WithEvents bt_Genero As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Custo As System.Windows.Forms.Label
    Friend WithEvents txb_Custo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Ano As System.Windows.Forms.Label
    Friend WithEvents txb_Ano As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Duracao As System.Windows.Forms.Label
    Friend WithEvents txb_Duracao As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Aquisicao As System.Windows.Forms.Label
    ''' <summary>
    ''' Marks where dtp_Data goes; the constructor puts the picker in its place and removes it.
    ''' </summary>
    Friend WithEvents lbl_Data As System.Windows.Forms.Label
    Friend WithEvents chk_Data As System.Windows.Forms.CheckBox
    Friend WithEvents pic_Classif As System.Windows.Forms.PictureBox
    Friend WithEvents cmnu_Classif As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_Classif As System.Windows.Forms.MenuItem
    Friend WithEvents chk_Emprestado As System.Windows.Forms.CheckBox
    Friend WithEvents TabExtra As System.Windows.Forms.TabPage
    Friend WithEvents lbl_Audio As System.Windows.Forms.Label
    Friend WithEvents txb_Audio As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Video As System.Windows.Forms.Label
    Friend WithEvents txb_Video As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Legendas As System.Windows.Forms.Label
    Friend WithEvents txb_Legendas As System.Windows.Forms.TextBox
    Friend WithEvents bt_Legenda As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Regiao As System.Windows.Forms.Label
    Friend WithEvents txb_Regiao As System.Windows.Forms.TextBox
    Friend WithEvents bt_Regiao As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Caract As System.Windows.Forms.Label
    Friend WithEvents txb_Caract As System.Windows.Forms.TextBox
    Friend WithEvents bt_Caract As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Sumario As System.Windows.Forms.Label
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

#Region " Windows Form Designer generated code "
    'NOTA: O procedimento que se segue é necessário ao Windows Form Designer.
    ' Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_DVDs))
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lbl_Titulo = New System.Windows.Forms.Label
        Me.txb_Titulo = New System.Windows.Forms.TextBox
        Me.pnl_Tabs = New System.Windows.Forms.Panel
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.TabDvd = New System.Windows.Forms.TabPage
        Me.lbl_TituloOrig = New System.Windows.Forms.Label
        Me.txb_TituloOrig = New System.Windows.Forms.TextBox
        Me.lbl_Realiz = New System.Windows.Forms.Label
        Me.cmb_Realiz = New System.Windows.Forms.ComboBox
        Me.bt_InserirRea = New System.Windows.Forms.PictureBox
        Me.lbl_Actores = New System.Windows.Forms.Label
        Me.txb_Actores = New System.Windows.Forms.TextBox
        Me.lbl_Estudio = New System.Windows.Forms.Label
        Me.cmb_Estudio = New System.Windows.Forms.ComboBox
        Me.bt_InserirEst = New System.Windows.Forms.PictureBox
        Me.lbl_Genero = New System.Windows.Forms.Label
        Me.txb_Genero = New System.Windows.Forms.TextBox
        Me.bt_Genero = New System.Windows.Forms.PictureBox
        Me.lbl_Custo = New System.Windows.Forms.Label
        Me.txb_Custo = New System.Windows.Forms.TextBox
        Me.lbl_Ano = New System.Windows.Forms.Label
        Me.txb_Ano = New System.Windows.Forms.TextBox
        Me.lbl_Duracao = New System.Windows.Forms.Label
        Me.txb_Duracao = New System.Windows.Forms.TextBox
        Me.lbl_Aquisicao = New System.Windows.Forms.Label
        Me.lbl_Data = New System.Windows.Forms.Label
        Me.chk_Data = New System.Windows.Forms.CheckBox
        Me.pic_Classif = New System.Windows.Forms.PictureBox
        Me.cmnu_Classif = New System.Windows.Forms.ContextMenu
        Me.mnu_Classif = New System.Windows.Forms.MenuItem
        Me.chk_Emprestado = New System.Windows.Forms.CheckBox
        Me.TabExtra = New System.Windows.Forms.TabPage
        Me.lbl_Audio = New System.Windows.Forms.Label
        Me.txb_Audio = New System.Windows.Forms.TextBox
        Me.lbl_Video = New System.Windows.Forms.Label
        Me.txb_Video = New System.Windows.Forms.TextBox
        Me.lbl_Legendas = New System.Windows.Forms.Label
        Me.txb_Legendas = New System.Windows.Forms.TextBox
        Me.bt_Legenda = New System.Windows.Forms.PictureBox
        Me.lbl_Regiao = New System.Windows.Forms.Label
        Me.txb_Regiao = New System.Windows.Forms.TextBox
        Me.bt_Regiao = New System.Windows.Forms.PictureBox
        Me.lbl_Caract = New System.Windows.Forms.Label
        Me.txb_Caract = New System.Windows.Forms.TextBox
        Me.bt_Caract = New System.Windows.Forms.PictureBox
        Me.lbl_Sumario = New System.Windows.Forms.Label
        Me.txb_Sumario = New System.Windows.Forms.TextBox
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
        Me.lbl_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Titulo.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Titulo.Location = New System.Drawing.Point(-2, 4)
        Me.lbl_Titulo.Size = New System.Drawing.Size(53, 17)
        Me.lbl_Titulo.Text = "Título:"
        Me.lbl_Titulo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Titulo.Location = New System.Drawing.Point(53, 2)
        Me.txb_Titulo.MaxLength = 100
        Me.txb_Titulo.Size = New System.Drawing.Size(179, 21)
        Me.pnl_Tabs.Controls.Add(Me.Tabs)
        Me.pnl_Tabs.Location = New System.Drawing.Point(0, 24)
        Me.pnl_Tabs.Size = New System.Drawing.Size(234, 256)
        Me.Tabs.Controls.Add(Me.TabDvd)
        Me.Tabs.Controls.Add(Me.TabExtra)
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(234, 248)
        Me.TabDvd.Controls.Add(Me.lbl_TituloOrig)
        Me.TabDvd.Controls.Add(Me.txb_TituloOrig)
        Me.TabDvd.Controls.Add(Me.lbl_Realiz)
        Me.TabDvd.Controls.Add(Me.cmb_Realiz)
        Me.TabDvd.Controls.Add(Me.bt_InserirRea)
        Me.TabDvd.Controls.Add(Me.lbl_Actores)
        Me.TabDvd.Controls.Add(Me.txb_Actores)
        Me.TabDvd.Controls.Add(Me.lbl_Estudio)
        Me.TabDvd.Controls.Add(Me.cmb_Estudio)
        Me.TabDvd.Controls.Add(Me.bt_InserirEst)
        Me.TabDvd.Controls.Add(Me.lbl_Genero)
        Me.TabDvd.Controls.Add(Me.txb_Genero)
        Me.TabDvd.Controls.Add(Me.bt_Genero)
        Me.TabDvd.Controls.Add(Me.lbl_Custo)
        Me.TabDvd.Controls.Add(Me.txb_Custo)
        Me.TabDvd.Controls.Add(Me.lbl_Ano)
        Me.TabDvd.Controls.Add(Me.txb_Ano)
        Me.TabDvd.Controls.Add(Me.lbl_Duracao)
        Me.TabDvd.Controls.Add(Me.txb_Duracao)
        Me.TabDvd.Controls.Add(Me.lbl_Aquisicao)
        Me.TabDvd.Controls.Add(Me.lbl_Data)
        Me.TabDvd.Controls.Add(Me.chk_Data)
        Me.TabDvd.Controls.Add(Me.pic_Classif)
        Me.TabDvd.Controls.Add(Me.chk_Emprestado)
        Me.TabDvd.Location = New System.Drawing.Point(4, 4)
        Me.TabDvd.Size = New System.Drawing.Size(226, 222)
        Me.TabDvd.Text = "DVD"
        Me.lbl_TituloOrig.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_TituloOrig.Location = New System.Drawing.Point(0, 6)
        Me.lbl_TituloOrig.Size = New System.Drawing.Size(66, 17)
        Me.lbl_TituloOrig.Text = "Tít. Orig.:"
        Me.lbl_TituloOrig.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_TituloOrig.Location = New System.Drawing.Point(67, 4)
        Me.txb_TituloOrig.MaxLength = 100
        Me.txb_TituloOrig.Size = New System.Drawing.Size(155, 21)
        Me.lbl_Realiz.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Realiz.Location = New System.Drawing.Point(0, 30)
        Me.lbl_Realiz.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Realiz.Text = "Realizador:"
        Me.lbl_Realiz.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmb_Realiz.Location = New System.Drawing.Point(67, 28)
        Me.cmb_Realiz.Size = New System.Drawing.Size(136, 21)
        Me.bt_InserirRea.Image = CType(resources.GetObject("bt_InserirRea.Image"), System.Drawing.Image)
        Me.bt_InserirRea.Location = New System.Drawing.Point(205, 30)
        Me.bt_InserirRea.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Actores.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Actores.Location = New System.Drawing.Point(0, 54)
        Me.lbl_Actores.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Actores.Text = "Actores:"
        Me.lbl_Actores.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Actores.Location = New System.Drawing.Point(67, 52)
        Me.txb_Actores.MaxLength = 100
        Me.txb_Actores.Size = New System.Drawing.Size(155, 21)
        Me.lbl_Estudio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Estudio.Location = New System.Drawing.Point(0, 78)
        Me.lbl_Estudio.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Estudio.Text = "Estúdio:"
        Me.lbl_Estudio.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmb_Estudio.Location = New System.Drawing.Point(67, 76)
        Me.cmb_Estudio.Size = New System.Drawing.Size(136, 21)
        Me.bt_InserirEst.Image = CType(resources.GetObject("bt_InserirEst.Image"), System.Drawing.Image)
        Me.bt_InserirEst.Location = New System.Drawing.Point(205, 78)
        Me.bt_InserirEst.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Genero.Location = New System.Drawing.Point(0, 102)
        Me.lbl_Genero.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Genero.Text = "Género:"
        Me.lbl_Genero.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Genero.Location = New System.Drawing.Point(67, 100)
        Me.txb_Genero.ReadOnly = True
        Me.txb_Genero.Size = New System.Drawing.Size(136, 21)
        Me.bt_Genero.Image = CType(resources.GetObject("bt_Genero.Image"), System.Drawing.Image)
        Me.bt_Genero.Location = New System.Drawing.Point(205, 102)
        Me.bt_Genero.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Custo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Custo.Location = New System.Drawing.Point(0, 126)
        Me.lbl_Custo.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Custo.Text = "Preço:"
        Me.lbl_Custo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Custo.Location = New System.Drawing.Point(67, 124)
        Me.txb_Custo.MaxLength = 6
        Me.txb_Custo.Size = New System.Drawing.Size(50, 21)
        Me.lbl_Ano.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Ano.Location = New System.Drawing.Point(126, 126)
        Me.lbl_Ano.Size = New System.Drawing.Size(56, 17)
        Me.lbl_Ano.Text = "Ano:"
        Me.lbl_Ano.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Ano.Location = New System.Drawing.Point(182, 124)
        Me.txb_Ano.MaxLength = 4
        Me.txb_Ano.Size = New System.Drawing.Size(40, 21)
        Me.lbl_Duracao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Duracao.Location = New System.Drawing.Point(0, 150)
        Me.lbl_Duracao.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Duracao.Text = "Duração:"
        Me.lbl_Duracao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Duracao.Location = New System.Drawing.Point(67, 148)
        Me.txb_Duracao.MaxLength = 4
        Me.txb_Duracao.Size = New System.Drawing.Size(50, 21)
        Me.lbl_Aquisicao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Aquisicao.Location = New System.Drawing.Point(0, 174)
        Me.lbl_Aquisicao.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Aquisicao.Text = "Aquisição:"
        Me.lbl_Aquisicao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_Data.Location = New System.Drawing.Point(67, 172)
        Me.lbl_Data.Size = New System.Drawing.Size(90, 21)
        Me.chk_Data.Location = New System.Drawing.Point(160, 174)
        Me.chk_Data.Size = New System.Drawing.Size(64, 16)
        Me.chk_Data.Text = "S/ Data"
        Me.pic_Classif.ContextMenu = Me.cmnu_Classif
        Me.pic_Classif.Image = CType(resources.GetObject("pic_Classif.Image"), System.Drawing.Image)
        Me.pic_Classif.Location = New System.Drawing.Point(5, 202)
        Me.pic_Classif.Size = New System.Drawing.Size(64, 12)
        Me.cmnu_Classif.MenuItems.Add(Me.mnu_Classif)
        Me.mnu_Classif.Text = "Classificar"
        Me.chk_Emprestado.Enabled = False
        Me.chk_Emprestado.Location = New System.Drawing.Point(67, 198)
        Me.chk_Emprestado.Size = New System.Drawing.Size(120, 20)
        Me.chk_Emprestado.Text = "Emprestado"
        Me.TabExtra.Controls.Add(Me.lbl_Audio)
        Me.TabExtra.Controls.Add(Me.txb_Audio)
        Me.TabExtra.Controls.Add(Me.lbl_Video)
        Me.TabExtra.Controls.Add(Me.txb_Video)
        Me.TabExtra.Controls.Add(Me.lbl_Legendas)
        Me.TabExtra.Controls.Add(Me.txb_Legendas)
        Me.TabExtra.Controls.Add(Me.bt_Legenda)
        Me.TabExtra.Controls.Add(Me.lbl_Regiao)
        Me.TabExtra.Controls.Add(Me.txb_Regiao)
        Me.TabExtra.Controls.Add(Me.bt_Regiao)
        Me.TabExtra.Controls.Add(Me.lbl_Caract)
        Me.TabExtra.Controls.Add(Me.txb_Caract)
        Me.TabExtra.Controls.Add(Me.bt_Caract)
        Me.TabExtra.Controls.Add(Me.lbl_Sumario)
        Me.TabExtra.Controls.Add(Me.txb_Sumario)
        Me.TabExtra.Location = New System.Drawing.Point(4, 4)
        Me.TabExtra.Size = New System.Drawing.Size(226, 222)
        Me.TabExtra.Text = "Extra"
        Me.lbl_Audio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Audio.Location = New System.Drawing.Point(0, 6)
        Me.lbl_Audio.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Audio.Text = "Áudio:"
        Me.lbl_Audio.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Audio.Location = New System.Drawing.Point(67, 4)
        Me.txb_Audio.MaxLength = 100
        Me.txb_Audio.Size = New System.Drawing.Size(155, 21)
        Me.lbl_Video.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Video.Location = New System.Drawing.Point(0, 30)
        Me.lbl_Video.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Video.Text = "Vídeo:"
        Me.lbl_Video.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Video.Location = New System.Drawing.Point(67, 28)
        Me.txb_Video.MaxLength = 100
        Me.txb_Video.Size = New System.Drawing.Size(155, 21)
        Me.lbl_Legendas.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Legendas.Location = New System.Drawing.Point(0, 54)
        Me.lbl_Legendas.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Legendas.Text = "Legendas:"
        Me.lbl_Legendas.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Legendas.Location = New System.Drawing.Point(67, 52)
        Me.txb_Legendas.ReadOnly = True
        Me.txb_Legendas.Size = New System.Drawing.Size(136, 21)
        Me.bt_Legenda.Image = CType(resources.GetObject("bt_Legenda.Image"), System.Drawing.Image)
        Me.bt_Legenda.Location = New System.Drawing.Point(205, 54)
        Me.bt_Legenda.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Regiao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Regiao.Location = New System.Drawing.Point(0, 78)
        Me.lbl_Regiao.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Regiao.Text = "Regiões:"
        Me.lbl_Regiao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Regiao.Location = New System.Drawing.Point(67, 76)
        Me.txb_Regiao.ReadOnly = True
        Me.txb_Regiao.Size = New System.Drawing.Size(136, 21)
        Me.bt_Regiao.Image = CType(resources.GetObject("bt_Regiao.Image"), System.Drawing.Image)
        Me.bt_Regiao.Location = New System.Drawing.Point(205, 78)
        Me.bt_Regiao.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Caract.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Caract.Location = New System.Drawing.Point(0, 102)
        Me.lbl_Caract.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Caract.Text = "Extras:"
        Me.lbl_Caract.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Caract.Location = New System.Drawing.Point(67, 100)
        Me.txb_Caract.ReadOnly = True
        Me.txb_Caract.Size = New System.Drawing.Size(136, 21)
        Me.bt_Caract.Image = CType(resources.GetObject("bt_Caract.Image"), System.Drawing.Image)
        Me.bt_Caract.Location = New System.Drawing.Point(205, 102)
        Me.bt_Caract.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Sumario.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Sumario.Location = New System.Drawing.Point(0, 126)
        Me.lbl_Sumario.Size = New System.Drawing.Size(66, 17)
        Me.lbl_Sumario.Text = "Sumário:"
        Me.lbl_Sumario.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Sumario.Location = New System.Drawing.Point(5, 145)
        Me.txb_Sumario.Multiline = True
        Me.txb_Sumario.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txb_Sumario.Size = New System.Drawing.Size(216, 74)
        Me.pnl_Inserir.BackColor = System.Drawing.Color.Wheat
        Me.pnl_Inserir.Controls.Add(Me.cmb_Classif)
        Me.pnl_Inserir.Controls.Add(Me.pic_Cancelar)
        Me.pnl_Inserir.Controls.Add(Me.pic_Gravar)
        Me.pnl_Inserir.Controls.Add(Me.lbl_Inserir)
        Me.pnl_Inserir.Controls.Add(Me.txb_Inserir)
        Me.pnl_Inserir.Location = New System.Drawing.Point(0, 104)
        Me.pnl_Inserir.Size = New System.Drawing.Size(234, 90)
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
        Me.lbl_Inserir.Location = New System.Drawing.Point(0, 25)
        Me.lbl_Inserir.Size = New System.Drawing.Size(75, 17)
        Me.lbl_Inserir.Text = "Realizador:"
        Me.lbl_Inserir.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Inserir.Location = New System.Drawing.Point(76, 23)
        Me.txb_Inserir.MaxLength = 50
        Me.txb_Inserir.Size = New System.Drawing.Size(141, 21)
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.lbl_Titulo)
        Me.Controls.Add(Me.txb_Titulo)
        Me.Controls.Add(Me.pnl_Inserir)
        Me.Controls.Add(Me.pnl_Tabs)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "DVD"

    End Sub

#End Region
End Class
