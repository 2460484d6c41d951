Partial Class F_Emprest
	Inherits System.Windows.Forms.Form

	Friend WithEvents lbl_Data As System.Windows.Forms.Label
	Friend WithEvents cmb_Titulo As System.Windows.Forms.ComboBox
	Friend WithEvents chk_Data As System.Windows.Forms.CheckBox
	Friend WithEvents bt_Ajuda As System.Windows.Forms.ToolBarButton
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
	Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
	Friend WithEvents bt_Sep2 As System.Windows.Forms.ToolBarButton
	Friend WithEvents lbl_Tipo As System.Windows.Forms.Label
	Friend WithEvents bt_Cancel As System.Windows.Forms.ToolBarButton
	Friend WithEvents cmb_Dias As System.Windows.Forms.ComboBox
	Friend WithEvents cmb_Tipo As System.Windows.Forms.ComboBox
	Friend WithEvents lbl_Obs As System.Windows.Forms.Label
	Friend WithEvents lbl_Dias As System.Windows.Forms.Label
	Friend WithEvents lbl_Nome As System.Windows.Forms.Label
	Friend WithEvents txb_Obs As System.Windows.Forms.TextBox
	Friend WithEvents bt_Devolver As System.Windows.Forms.ToolBarButton
	Friend WithEvents lbl_EmAtraso As System.Windows.Forms.Label
	Friend WithEvents chk_Dev As System.Windows.Forms.CheckBox
	Friend WithEvents lbl_Devolucao As System.Windows.Forms.Label
	Friend WithEvents lbl_Dev As System.Windows.Forms.Label
	Friend WithEvents lbl_DataCaption As System.Windows.Forms.Label
	Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton
	Friend WithEvents ImageList As System.Windows.Forms.ImageList
	Friend WithEvents bt_Gravar As System.Windows.Forms.ToolBarButton
	Friend WithEvents txb_Nome As System.Windows.Forms.TextBox
	Friend WithEvents bt_Pesquisar As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
	Friend WithEvents bt_OK As System.Windows.Forms.ToolBarButton

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Emprest))
		Me.txb_Obs = New System.Windows.Forms.TextBox()
		Me.lbl_Obs = New System.Windows.Forms.Label()
		Me.lbl_Devolucao = New System.Windows.Forms.Label()
		Me.lbl_DataCaption = New System.Windows.Forms.Label()
		Me.lbl_Dias = New System.Windows.Forms.Label()
		Me.lbl_Nome = New System.Windows.Forms.Label()
		Me.lbl_Titulo = New System.Windows.Forms.Label()
		Me.cmb_Dias = New System.Windows.Forms.ComboBox()
		Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel()
		Me.MainMenu1 = New System.Windows.Forms.MainMenu()
		Me.txb_Nome = New System.Windows.Forms.TextBox()
		Me.lbl_Tipo = New System.Windows.Forms.Label()
		Me.cmb_Tipo = New System.Windows.Forms.ComboBox()
		Me.cmb_Titulo = New System.Windows.Forms.ComboBox()
		Me.ImageList = New System.Windows.Forms.ImageList()
		Me.ToolBar = New System.Windows.Forms.ToolBar()
		Me.bt_Pesquisar = New System.Windows.Forms.ToolBarButton()
		Me.bt_Gravar = New System.Windows.Forms.ToolBarButton()
		Me.bt_Cancelar = New System.Windows.Forms.ToolBarButton()
		Me.bt_OK = New System.Windows.Forms.ToolBarButton()
		Me.bt_Cancel = New System.Windows.Forms.ToolBarButton()
		Me.bt_Sep2 = New System.Windows.Forms.ToolBarButton()
		Me.bt_Devolver = New System.Windows.Forms.ToolBarButton()
		Me.bt_Ajuda = New System.Windows.Forms.ToolBarButton()
		Me.lbl_EmAtraso = New System.Windows.Forms.Label()
		Me.lbl_Dev = New System.Windows.Forms.Label()
		Me.lbl_Data = New System.Windows.Forms.Label()
		Me.chk_Dev = New System.Windows.Forms.CheckBox()
		Me.chk_Data = New System.Windows.Forms.CheckBox()
		Me.txb_Obs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
		Me.txb_Obs.location = New System.Drawing.Point(56, 152)
		Me.txb_Obs.MaxLength = 100
		Me.txb_Obs.Multiline = True
		Me.txb_Obs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txb_Obs.Size = New System.Drawing.Size(179, 39)
		Me.txb_Obs.text = ""
		Me.lbl_Obs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_Obs.location = New System.Drawing.Point(-8, 152)
		Me.lbl_Obs.Size = New System.Drawing.Size(64, 17)
		Me.lbl_Obs.text = "Obs.:"
		Me.lbl_Obs.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lbl_Devolucao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_Devolucao.location = New System.Drawing.Point(8, 129)
		Me.lbl_Devolucao.Size = New System.Drawing.Size(48, 17)
		Me.lbl_Devolucao.text = "Dev.:"
		Me.lbl_Devolucao.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lbl_DataCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_DataCaption.ForeColor = System.Drawing.Color.SaddleBrown
		Me.lbl_DataCaption.location = New System.Drawing.Point(15, 79)
		Me.lbl_DataCaption.Size = New System.Drawing.Size(41, 17)
		Me.lbl_DataCaption.text = "Data:"
		Me.lbl_DataCaption.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lbl_Dias.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_Dias.location = New System.Drawing.Point(16, 104)
		Me.lbl_Dias.Size = New System.Drawing.Size(40, 17)
		Me.lbl_Dias.text = "Dias:"
		Me.lbl_Dias.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lbl_Nome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_Nome.ForeColor = System.Drawing.Color.SaddleBrown
		Me.lbl_Nome.location = New System.Drawing.Point(6, 54)
		Me.lbl_Nome.Size = New System.Drawing.Size(50, 17)
		Me.lbl_Nome.text = "Nome:"
		Me.lbl_Nome.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lbl_Titulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_Titulo.ForeColor = System.Drawing.Color.SaddleBrown
		Me.lbl_Titulo.location = New System.Drawing.Point(6, 29)
		Me.lbl_Titulo.Size = New System.Drawing.Size(50, 17)
		Me.lbl_Titulo.text = "Titulo:"
		Me.lbl_Titulo.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.cmb_Dias.location = New System.Drawing.Point(56, 102)
		Me.cmb_Dias.Size = New System.Drawing.Size(53, 21)
		Me.txb_Nome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
		Me.txb_Nome.location = New System.Drawing.Point(56, 52)
		Me.txb_Nome.MaxLength = 60
		Me.txb_Nome.Size = New System.Drawing.Size(179, 21)
		Me.txb_Nome.text = ""
		Me.lbl_Tipo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lbl_Tipo.ForeColor = System.Drawing.Color.SaddleBrown
		Me.lbl_Tipo.location = New System.Drawing.Point(0, 4)
		Me.lbl_Tipo.Size = New System.Drawing.Size(56, 17)
		Me.lbl_Tipo.text = "Tipo:"
		Me.lbl_Tipo.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.cmb_Tipo.location = New System.Drawing.Point(56, 2)
		Me.cmb_Tipo.Size = New System.Drawing.Size(62, 21)
		Me.cmb_Titulo.location = New System.Drawing.Point(56, 27)
		Me.cmb_Titulo.Size = New System.Drawing.Size(179, 21)
		Me.ImageList.Images.Add(resources.GetObject("resource"))
		Me.ImageList.Images.Add(resources.GetObject("resource1"))
		Me.ImageList.Images.Add(resources.GetObject("resource2"))
		Me.ImageList.Images.Add(resources.GetObject("resource3"))
		Me.ImageList.Images.Add(resources.GetObject("resource4"))
		Me.ImageList.Images.Add(resources.GetObject("resource5"))
		Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
		Me.lbl_EmAtraso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
		Me.lbl_EmAtraso.ForeColor = System.Drawing.Color.Red
		Me.lbl_EmAtraso.location = New System.Drawing.Point(0, 200)
		Me.lbl_EmAtraso.Size = New System.Drawing.Size(232, 20)
		Me.lbl_EmAtraso.text = "Em Atraso"
		Me.lbl_EmAtraso.Visible = False
		Me.lbl_Dev.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
		Me.lbl_Dev.location = New System.Drawing.Point(56, 127)
		Me.lbl_Dev.Size = New System.Drawing.Size(85, 21)
		Me.lbl_Dev.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lbl_Data.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
		Me.lbl_Data.location = New System.Drawing.Point(56, 77)
		Me.lbl_Data.Size = New System.Drawing.Size(85, 21)
		Me.lbl_Data.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.chk_Dev.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
		Me.chk_Dev.location = New System.Drawing.Point(170, 129)
		Me.chk_Dev.Size = New System.Drawing.Size(65, 16)
		Me.chk_Dev.text = "S/ Data"
		Me.chk_Data.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
		Me.chk_Data.location = New System.Drawing.Point(170, 79)
		Me.chk_Data.Size = New System.Drawing.Size(65, 16)
		Me.chk_Data.text = "S/ Data"
		Me.chk_Data.Visible = False
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.ClientSize = New System.Drawing.Size(234, 275)
		Me.Controls.Add(Me.chk_Data)
		Me.Controls.Add(Me.chk_Dev)
		Me.Controls.Add(Me.lbl_Data)
		Me.Controls.Add(Me.lbl_Dev)
		Me.Controls.Add(Me.lbl_EmAtraso)
		Me.Controls.Add(Me.lbl_Tipo)
		Me.Controls.Add(Me.cmb_Tipo)
		Me.Controls.Add(Me.lbl_Obs)
		Me.Controls.Add(Me.lbl_Devolucao)
		Me.Controls.Add(Me.lbl_Dias)
		Me.Controls.Add(Me.lbl_Nome)
		Me.Controls.Add(Me.lbl_Titulo)
		Me.Controls.Add(Me.cmb_Dias)
		Me.Controls.Add(Me.lbl_DataCaption)
		Me.Controls.Add(Me.cmb_Titulo)
		Me.Controls.Add(Me.txb_Nome)
		Me.Controls.Add(Me.txb_Obs)
		Me.Controls.Add(Me.ToolBar)
		Me.MaximizeBox = False
		Me.Menu = Me.MainMenu1
		Me.MinimizeBox = False
		Me.text = "Empréstimos"

	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

End Class
