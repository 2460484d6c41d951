Partial Class F_TabAux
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_TabAux))
        Me.InPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lbl_Form = New System.Windows.Forms.Label
        Me.lbl_Tabela = New System.Windows.Forms.Label
        Me.cmb_Tabela = New System.Windows.Forms.ComboBox
        Me.lst_Main = New System.Windows.Forms.ListBox
        Me.lbl_Desc = New System.Windows.Forms.Label
        Me.txb_Desc = New System.Windows.Forms.TextBox
        Me.ImageList = New System.Windows.Forms.ImageList
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.bt_Novo = New System.Windows.Forms.ToolBarButton
        Me.bt_Gravar = New System.Windows.Forms.ToolBarButton
        Me.bt_Cancelar = New System.Windows.Forms.ToolBarButton
        Me.bt_Apagar = New System.Windows.Forms.ToolBarButton
        '
        'lbl_Form
        '
        Me.lbl_Form.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_Form.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_Form.Size = New System.Drawing.Size(240, 16)
        Me.lbl_Form.Text = "Tabelas Auxiliares"
        Me.lbl_Form.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_Tabela
        '
        Me.lbl_Tabela.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Tabela.Location = New System.Drawing.Point(3, 24)
        Me.lbl_Tabela.Size = New System.Drawing.Size(54, 20)
        Me.lbl_Tabela.Text = "Tabela:"
        Me.lbl_Tabela.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmb_Tabela
        '
        Me.cmb_Tabela.Location = New System.Drawing.Point(60, 21)
        Me.cmb_Tabela.Size = New System.Drawing.Size(177, 22)
        '
        'lst_Main
        '
        Me.lst_Main.Location = New System.Drawing.Point(3, 48)
        Me.lst_Main.Size = New System.Drawing.Size(234, 184)
        '
        'lbl_Desc
        '
        Me.lbl_Desc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Desc.Location = New System.Drawing.Point(3, 243)
        Me.lbl_Desc.Size = New System.Drawing.Size(54, 20)
        Me.lbl_Desc.Text = "Nome:"
        Me.lbl_Desc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txb_Desc
        '
        Me.txb_Desc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txb_Desc.Location = New System.Drawing.Point(60, 240)
        Me.txb_Desc.MaxLength = 30
        Me.txb_Desc.Size = New System.Drawing.Size(177, 21)
        Me.txb_Desc.Text = ""
        '
        'ImageList
        '
        Me.ImageList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        '
        'F_TabAux
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ClientSize = New System.Drawing.Size(240, 275)
        Me.Controls.Add(Me.lbl_Form)
        Me.Controls.Add(Me.lbl_Tabela)
        Me.Controls.Add(Me.cmb_Tabela)
        Me.Controls.Add(Me.lst_Main)
        Me.Controls.Add(Me.lbl_Desc)
        Me.Controls.Add(Me.txb_Desc)
        Me.Controls.Add(Me.ToolBar)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Tabelas Auxiliares"

    End Sub
    Friend WithEvents lbl_Form As System.Windows.Forms.Label
    Friend WithEvents lbl_Tabela As System.Windows.Forms.Label
    Friend WithEvents cmb_Tabela As System.Windows.Forms.ComboBox
    Friend WithEvents lst_Main As System.Windows.Forms.ListBox
    Friend WithEvents lbl_Desc As System.Windows.Forms.Label
    Friend WithEvents txb_Desc As System.Windows.Forms.TextBox
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents bt_Novo As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Gravar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Apagar As System.Windows.Forms.ToolBarButton

End Class
