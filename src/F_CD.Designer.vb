Imports System.Data.Common
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms

Partial Public Class F_CD
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'NOTA: O procedimento que se segue é necessário ao Windows Form Designer.
    ' Pode ser modificado utilizando o Windows Form Designer.
    ' Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_CD))
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pnl_Tabs = New System.Windows.Forms.Panel
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.TabCd = New System.Windows.Forms.TabPage
        Me.lbl_Custo = New System.Windows.Forms.Label
        Me.txb_Artista = New System.Windows.Forms.TextBox
        Me.lbl_Artista = New System.Windows.Forms.Label
        Me.bt_Genero = New System.Windows.Forms.PictureBox
        Me.lbl_Ano = New System.Windows.Forms.Label
        Me.lbl_NMusicas = New System.Windows.Forms.Label
        Me.chk_Varios = New System.Windows.Forms.CheckBox
        Me.pic_Classif = New System.Windows.Forms.PictureBox
        Me.cmnu_Classif = New System.Windows.Forms.ContextMenu
        Me.mnu_Classif = New System.Windows.Forms.MenuItem
        Me.chk_Data = New System.Windows.Forms.CheckBox
        Me.lbl_Data = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.txb_Ano = New System.Windows.Forms.TextBox
        Me.txb_Custo = New System.Windows.Forms.TextBox
        Me.chk_Emprestado = New System.Windows.Forms.CheckBox
        Me.bt_Inserir = New System.Windows.Forms.PictureBox
        Me.txb_Genero = New System.Windows.Forms.TextBox
        Me.lbl_Editora = New System.Windows.Forms.Label
        Me.cmb_Editora = New System.Windows.Forms.ComboBox
        Me.lbl_Genero = New System.Windows.Forms.Label
        Me.txb_NMusicas = New System.Windows.Forms.TextBox
        Me.TabMusicas = New System.Windows.Forms.TabPage
        Me.pnl_ListaM = New System.Windows.Forms.Panel
        Me.bt_ApagarM = New System.Windows.Forms.PictureBox
        Me.bt_DetalheM = New System.Windows.Forms.PictureBox
        Me.bt_NovoM = New System.Windows.Forms.PictureBox
        Me.lsv_Musicas = New System.Windows.Forms.ListView
        Me.col_CodM = New System.Windows.Forms.ColumnHeader
        Me.col_N = New System.Windows.Forms.ColumnHeader
        Me.col_Musica = New System.Windows.Forms.ColumnHeader
        Me.col_ArtistaM = New System.Windows.Forms.ColumnHeader
        Me.col_Tempo = New System.Windows.Forms.ColumnHeader
        Me.pnl_FichaM = New System.Windows.Forms.Panel
        Me.pic_CancelarM = New System.Windows.Forms.PictureBox
        Me.pic_GravarM = New System.Windows.Forms.PictureBox
        Me.txb_NumeroM = New System.Windows.Forms.TextBox
        Me.lbl_N = New System.Windows.Forms.Label
        Me.txb_Tempo = New System.Windows.Forms.TextBox
        Me.lbl_Tempo = New System.Windows.Forms.Label
        Me.txb_ArtistaM = New System.Windows.Forms.TextBox
        Me.lbl_ArtistaM = New System.Windows.Forms.Label
        Me.txb_Musica = New System.Windows.Forms.TextBox
        Me.lbl_Musica = New System.Windows.Forms.Label
        Me.tab_Foto = New System.Windows.Forms.TabPage
        Me.pic_Foto = New System.Windows.Forms.PictureBox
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
        Me.pnl_Tabs.Size = New System.Drawing.Size(250, 256)
        Me.Tabs.Controls.Add(Me.TabCd)
        Me.Tabs.Controls.Add(Me.TabMusicas)
        Me.Tabs.Controls.Add(Me.tab_Foto)
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(234, 248)
        Me.TabCd.Controls.Add(Me.lbl_Custo)
        Me.TabCd.Controls.Add(Me.txb_Artista)
        Me.TabCd.Controls.Add(Me.lbl_Artista)
        Me.TabCd.Controls.Add(Me.bt_Genero)
        Me.TabCd.Controls.Add(Me.lbl_Ano)
        Me.TabCd.Controls.Add(Me.lbl_NMusicas)
        Me.TabCd.Controls.Add(Me.chk_Varios)
        Me.TabCd.Controls.Add(Me.pic_Classif)
        Me.TabCd.Controls.Add(Me.chk_Data)
        Me.TabCd.Controls.Add(Me.lbl_Data)
        Me.TabCd.Controls.Add(Me.label1)
        Me.TabCd.Controls.Add(Me.txb_Ano)
        Me.TabCd.Controls.Add(Me.txb_Custo)
        Me.TabCd.Controls.Add(Me.chk_Emprestado)
        Me.TabCd.Controls.Add(Me.bt_Inserir)
        Me.TabCd.Controls.Add(Me.txb_Genero)
        Me.TabCd.Controls.Add(Me.lbl_Editora)
        Me.TabCd.Controls.Add(Me.cmb_Editora)
        Me.TabCd.Controls.Add(Me.lbl_Genero)
        Me.TabCd.Controls.Add(Me.txb_NMusicas)
        Me.TabCd.Location = New System.Drawing.Point(4, 4)
        Me.TabCd.Size = New System.Drawing.Size(226, 222)
        Me.TabCd.Text = "CD's"
        Me.lbl_Custo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Custo.Location = New System.Drawing.Point(5, 70)
        Me.lbl_Custo.Size = New System.Drawing.Size(64, 17)
        Me.lbl_Custo.Text = "Preço (€):"
        Me.lbl_Custo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Artista.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Artista.Location = New System.Drawing.Point(71, 4)
        Me.txb_Artista.MaxLength = 60
        Me.txb_Artista.Size = New System.Drawing.Size(166, 21)
        Me.txb_Artista.Text = ""
        Me.lbl_Artista.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Artista.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Artista.Location = New System.Drawing.Point(5, 6)
        Me.lbl_Artista.Size = New System.Drawing.Size(64, 17)
        Me.lbl_Artista.Text = "Artista:"
        Me.lbl_Artista.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.bt_Genero.Image = CType(resources.GetObject("bt_Genero.Image"), System.Drawing.Image)
        Me.bt_Genero.Location = New System.Drawing.Point(222, 38)
        Me.bt_Genero.Size = New System.Drawing.Size(16, 16)
        Me.lbl_Ano.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Ano.Location = New System.Drawing.Point(156, 70)
        Me.lbl_Ano.Size = New System.Drawing.Size(40, 17)
        Me.lbl_Ano.Text = "Ano:"
        Me.lbl_Ano.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_NMusicas.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_NMusicas.Location = New System.Drawing.Point(140, 102)
        Me.lbl_NMusicas.Size = New System.Drawing.Size(72, 17)
        Me.lbl_NMusicas.Text = "Nº Músicas:"
        Me.lbl_NMusicas.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chk_Varios.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chk_Varios.Location = New System.Drawing.Point(71, 100)
        Me.chk_Varios.Size = New System.Drawing.Size(61, 20)
        Me.chk_Varios.Text = "Vários"
        Me.pic_Classif.ContextMenu = Me.cmnu_Classif
        Me.pic_Classif.Image = CType(resources.GetObject("pic_Classif.Image"), System.Drawing.Image)
        Me.pic_Classif.Location = New System.Drawing.Point(5, 199)
        Me.pic_Classif.Size = New System.Drawing.Size(64, 12)
        Me.cmnu_Classif.MenuItems.Add(Me.mnu_Classif)
        Me.mnu_Classif.Text = "Classificar"
        Me.chk_Data.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chk_Data.Location = New System.Drawing.Point(164, 165)
        Me.chk_Data.Size = New System.Drawing.Size(65, 16)
        Me.chk_Data.Text = "S/ Data"
        Me.lbl_Data.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl_Data.Location = New System.Drawing.Point(71, 163)
        Me.lbl_Data.Size = New System.Drawing.Size(85, 21)
        Me.lbl_Data.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1.Location = New System.Drawing.Point(3, 165)
        Me.label1.Size = New System.Drawing.Size(66, 17)
        Me.label1.Text = "Aquisição:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Ano.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Ano.Location = New System.Drawing.Point(196, 68)
        Me.txb_Ano.MaxLength = 4
        Me.txb_Ano.Size = New System.Drawing.Size(42, 21)
        Me.txb_Ano.Text = "2003"
        Me.txb_Custo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Custo.Location = New System.Drawing.Point(71, 68)
        Me.txb_Custo.MaxLength = 5
        Me.txb_Custo.Size = New System.Drawing.Size(42, 21)
        Me.txb_Custo.Text = ""
        Me.chk_Emprestado.Enabled = False
        Me.chk_Emprestado.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chk_Emprestado.Location = New System.Drawing.Point(71, 195)
        Me.chk_Emprestado.Text = "Emprestado"
        Me.bt_Inserir.Image = CType(resources.GetObject("bt_Inserir.Image"), System.Drawing.Image)
        Me.bt_Inserir.Location = New System.Drawing.Point(222, 133)
        Me.bt_Inserir.Size = New System.Drawing.Size(16, 16)
        Me.txb_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Genero.Location = New System.Drawing.Point(71, 36)
        Me.txb_Genero.ReadOnly = True
        Me.txb_Genero.Size = New System.Drawing.Size(150, 21)
        Me.txb_Genero.Text = ""
        Me.lbl_Editora.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Editora.Location = New System.Drawing.Point(5, 133)
        Me.lbl_Editora.Size = New System.Drawing.Size(64, 17)
        Me.lbl_Editora.Text = "Editora:"
        Me.lbl_Editora.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmb_Editora.Location = New System.Drawing.Point(71, 131)
        Me.cmb_Editora.Size = New System.Drawing.Size(148, 21)
        Me.lbl_Genero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Genero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Genero.Location = New System.Drawing.Point(5, 38)
        Me.lbl_Genero.Size = New System.Drawing.Size(64, 17)
        Me.lbl_Genero.Text = "Género:"
        Me.lbl_Genero.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_NMusicas.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_NMusicas.Location = New System.Drawing.Point(214, 100)
        Me.txb_NMusicas.MaxLength = 2
        Me.txb_NMusicas.Size = New System.Drawing.Size(24, 21)
        Me.txb_NMusicas.Text = ""
        Me.TabMusicas.Controls.Add(Me.pnl_ListaM)
        Me.TabMusicas.Controls.Add(Me.pnl_FichaM)
        Me.TabMusicas.Location = New System.Drawing.Point(4, 4)
        Me.TabMusicas.Size = New System.Drawing.Size(226, 222)
        Me.TabMusicas.Text = "Músicas"
        Me.pnl_ListaM.Controls.Add(Me.bt_ApagarM)
        Me.pnl_ListaM.Controls.Add(Me.bt_DetalheM)
        Me.pnl_ListaM.Controls.Add(Me.bt_NovoM)
        Me.pnl_ListaM.Controls.Add(Me.lsv_Musicas)
        Me.pnl_ListaM.Size = New System.Drawing.Size(238, 224)
        Me.bt_ApagarM.Image = CType(resources.GetObject("bt_ApagarM.Image"), System.Drawing.Image)
        Me.bt_ApagarM.Location = New System.Drawing.Point(32, 196)
        Me.bt_ApagarM.Size = New System.Drawing.Size(23, 23)
        Me.bt_ApagarM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.bt_DetalheM.Image = CType(resources.GetObject("bt_DetalheM.Image"), System.Drawing.Image)
        Me.bt_DetalheM.Location = New System.Drawing.Point(104, 196)
        Me.bt_DetalheM.Size = New System.Drawing.Size(23, 23)
        Me.bt_DetalheM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.bt_NovoM.Image = CType(resources.GetObject("bt_NovoM.Image"), System.Drawing.Image)
        Me.bt_NovoM.Location = New System.Drawing.Point(8, 196)
        Me.bt_NovoM.Size = New System.Drawing.Size(23, 23)
        Me.bt_NovoM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.lsv_Musicas.Columns.Add(Me.col_CodM)
        Me.lsv_Musicas.Columns.Add(Me.col_N)
        Me.lsv_Musicas.Columns.Add(Me.col_Musica)
        Me.lsv_Musicas.Columns.Add(Me.col_ArtistaM)
        Me.lsv_Musicas.Columns.Add(Me.col_Tempo)
        Me.lsv_Musicas.FullRowSelect = True
        Me.lsv_Musicas.Location = New System.Drawing.Point(1, 0)
        Me.lsv_Musicas.Size = New System.Drawing.Size(233, 193)
        Me.lsv_Musicas.View = System.Windows.Forms.View.Details
        Me.col_CodM.Text = "cod"
        Me.col_CodM.Width = 0
        Me.col_N.Text = "Nº"
        Me.col_N.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.col_N.Width = 30
        Me.col_Musica.Text = "Música"
        Me.col_Musica.Width = 120
        Me.col_ArtistaM.Text = "Artista"
        Me.col_ArtistaM.Width = 65
        Me.col_Tempo.Text = "Tempo"
        Me.col_Tempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.col_Tempo.Width = 55
        Me.pnl_FichaM.Controls.Add(Me.pic_CancelarM)
        Me.pnl_FichaM.Controls.Add(Me.pic_GravarM)
        Me.pnl_FichaM.Controls.Add(Me.txb_NumeroM)
        Me.pnl_FichaM.Controls.Add(Me.lbl_N)
        Me.pnl_FichaM.Controls.Add(Me.txb_Tempo)
        Me.pnl_FichaM.Controls.Add(Me.lbl_Tempo)
        Me.pnl_FichaM.Controls.Add(Me.txb_ArtistaM)
        Me.pnl_FichaM.Controls.Add(Me.lbl_ArtistaM)
        Me.pnl_FichaM.Controls.Add(Me.txb_Musica)
        Me.pnl_FichaM.Controls.Add(Me.lbl_Musica)
        Me.pnl_FichaM.Size = New System.Drawing.Size(232, 224)
        Me.pic_CancelarM.Image = CType(resources.GetObject("pic_CancelarM.Image"), System.Drawing.Image)
        Me.pic_CancelarM.Location = New System.Drawing.Point(202, 112)
        Me.pic_CancelarM.Size = New System.Drawing.Size(23, 20)
        Me.pic_CancelarM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_GravarM.Image = CType(resources.GetObject("pic_GravarM.Image"), System.Drawing.Image)
        Me.pic_GravarM.Location = New System.Drawing.Point(176, 112)
        Me.pic_GravarM.Size = New System.Drawing.Size(23, 20)
        Me.pic_GravarM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.txb_NumeroM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_NumeroM.Location = New System.Drawing.Point(58, 47)
        Me.txb_NumeroM.MaxLength = 2
        Me.txb_NumeroM.Size = New System.Drawing.Size(32, 21)
        Me.txb_NumeroM.Text = ""
        Me.lbl_N.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_N.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_N.Location = New System.Drawing.Point(9, 47)
        Me.lbl_N.Size = New System.Drawing.Size(48, 17)
        Me.lbl_N.Text = "Nº:"
        Me.lbl_N.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Tempo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Tempo.Location = New System.Drawing.Point(168, 47)
        Me.txb_Tempo.MaxLength = 5
        Me.txb_Tempo.Size = New System.Drawing.Size(36, 21)
        Me.txb_Tempo.Text = ""
        Me.lbl_Tempo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Tempo.Location = New System.Drawing.Point(104, 47)
        Me.lbl_Tempo.Size = New System.Drawing.Size(64, 17)
        Me.lbl_Tempo.Text = "Tempo:"
        Me.lbl_Tempo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_ArtistaM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_ArtistaM.Location = New System.Drawing.Point(58, 87)
        Me.txb_ArtistaM.MaxLength = 60
        Me.txb_ArtistaM.Size = New System.Drawing.Size(173, 21)
        Me.txb_ArtistaM.Text = ""
        Me.lbl_ArtistaM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_ArtistaM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_ArtistaM.Location = New System.Drawing.Point(-6, 87)
        Me.lbl_ArtistaM.Size = New System.Drawing.Size(64, 17)
        Me.lbl_ArtistaM.Text = "Artista:"
        Me.lbl_ArtistaM.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Musica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Musica.Location = New System.Drawing.Point(58, 7)
        Me.txb_Musica.MaxLength = 100
        Me.txb_Musica.Size = New System.Drawing.Size(173, 21)
        Me.txb_Musica.Text = ""
        Me.lbl_Musica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Musica.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Musica.Location = New System.Drawing.Point(-6, 7)
        Me.lbl_Musica.Size = New System.Drawing.Size(64, 17)
        Me.lbl_Musica.Text = "Música:"
        Me.lbl_Musica.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.tab_Foto.Controls.Add(Me.pic_Foto)
        Me.tab_Foto.Location = New System.Drawing.Point(4, 4)
        Me.tab_Foto.Size = New System.Drawing.Size(226, 222)
        Me.tab_Foto.Text = "Imagem"
        Me.pic_Foto.Image = CType(resources.GetObject("pic_Foto.Image"), System.Drawing.Image)
        Me.pic_Foto.Location = New System.Drawing.Point(38, 35)
        Me.pic_Foto.Size = New System.Drawing.Size(150, 150)
        Me.pic_Foto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.txb_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Titulo.Location = New System.Drawing.Point(53, 2)
        Me.txb_Titulo.MaxLength = 100
        Me.txb_Titulo.Size = New System.Drawing.Size(185, 21)
        Me.txb_Titulo.Text = ""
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
        Me.pnl_Inserir.Size = New System.Drawing.Size(238, 90)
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
        Me.lbl_Inserir.Text = "Realiz:"
        Me.lbl_Inserir.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txb_Inserir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Inserir.Location = New System.Drawing.Point(76, 23)
        Me.txb_Inserir.MaxLength = 30
        Me.txb_Inserir.Size = New System.Drawing.Size(141, 21)
        Me.txb_Inserir.Text = ""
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
        Me.Text = "CD's"

    End Sub

#End Region
End Class
