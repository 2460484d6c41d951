<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Registo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbl_ProdId As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim res As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Registo))
        Me.lbl_ProdId = New System.Windows.Forms.Label
        Me.lbl_Owner = New System.Windows.Forms.Label
        Me.lbl_Empresa = New System.Windows.Forms.Label
        Me.lbl_Licence = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbl_ActiveID = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.pic_Activar = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbl_PPCID = New System.Windows.Forms.Label
        Me.lbl_App = New System.Windows.Forms.Label
        Me.lbl_Versao = New System.Windows.Forms.Label
        '
        'lbl_ProdId
        '
        Me.lbl_ProdId.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_ProdId.ForeColor = System.Drawing.Color.FromArgb(CType(54, Byte), CType(79, Byte), CType(143, Byte))
        Me.lbl_ProdId.Location = New System.Drawing.Point(1, 158)
        Me.lbl_ProdId.Size = New System.Drawing.Size(232, 16)
        Me.lbl_ProdId.Text = "-"
        Me.lbl_ProdId.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_Owner
        '
        Me.lbl_Owner.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl_Owner.ForeColor = System.Drawing.Color.FromArgb(CType(54, Byte), CType(79, Byte), CType(143, Byte))
        Me.lbl_Owner.Location = New System.Drawing.Point(1, 222)
        Me.lbl_Owner.Size = New System.Drawing.Size(233, 14)
        Me.lbl_Owner.Text = "-"
        Me.lbl_Owner.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_Empresa
        '
        Me.lbl_Empresa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl_Empresa.ForeColor = System.Drawing.Color.FromArgb(CType(54, Byte), CType(79, Byte), CType(143, Byte))
        Me.lbl_Empresa.Location = New System.Drawing.Point(1, 239)
        Me.lbl_Empresa.Size = New System.Drawing.Size(233, 14)
        Me.lbl_Empresa.Text = "-"
        Me.lbl_Empresa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_Licence
        '
        Me.lbl_Licence.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Licence.ForeColor = System.Drawing.Color.Black
        Me.lbl_Licence.Location = New System.Drawing.Point(1, 190)
        Me.lbl_Licence.Size = New System.Drawing.Size(232, 29)
        Me.lbl_Licence.Text = "Este Produto é original e está licenciado a :"
        Me.lbl_Licence.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(1, 139)
        Me.Label1.Size = New System.Drawing.Size(232, 16)
        Me.Label1.Text = "Identificação do Produto:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_ActiveID
        '
        Me.lbl_ActiveID.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_ActiveID.ForeColor = System.Drawing.Color.FromArgb(CType(54, Byte), CType(79, Byte), CType(143, Byte))
        Me.lbl_ActiveID.Location = New System.Drawing.Point(1, 82)
        Me.lbl_ActiveID.Size = New System.Drawing.Size(232, 16)
        Me.lbl_ActiveID.Text = "-"
        Me.lbl_ActiveID.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(1, 63)
        Me.Label3.Size = New System.Drawing.Size(232, 16)
        Me.Label3.Text = "Código de Activação:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(res.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(5, 1)
        Me.PictureBox2.Size = New System.Drawing.Size(54, 58)
        '
        'pic_Activar
        '
        Me.pic_Activar.Location = New System.Drawing.Point(80, 262)
        Me.pic_Activar.Size = New System.Drawing.Size(75, 22)
        Me.pic_Activar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(1, 101)
        Me.Label2.Size = New System.Drawing.Size(232, 16)
        Me.Label2.Text = "Identificação do PDA:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_PPCID
        '
        Me.lbl_PPCID.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_PPCID.ForeColor = System.Drawing.Color.FromArgb(CType(54, Byte), CType(79, Byte), CType(143, Byte))
        Me.lbl_PPCID.Location = New System.Drawing.Point(1, 120)
        Me.lbl_PPCID.Size = New System.Drawing.Size(232, 16)
        Me.lbl_PPCID.Text = "-"
        Me.lbl_PPCID.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_App
        '
        Me.lbl_App.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_App.Location = New System.Drawing.Point(96, 8)
        Me.lbl_App.Size = New System.Drawing.Size(136, 20)
        Me.lbl_App.Text = "app"
        Me.lbl_App.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_Versao
        '
        Me.lbl_Versao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Versao.Location = New System.Drawing.Point(96, 32)
        Me.lbl_Versao.Size = New System.Drawing.Size(136, 20)
        Me.lbl_Versao.Text = "v1.2"
        Me.lbl_Versao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'F_Registo
        '
        Me.ClientSize = New System.Drawing.Size(234, 295)
        Me.Controls.Add(Me.lbl_Versao)
        Me.Controls.Add(Me.lbl_App)
        Me.Controls.Add(Me.lbl_Owner)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbl_PPCID)
        Me.Controls.Add(Me.pic_Activar)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lbl_ActiveID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl_Licence)
        Me.Controls.Add(Me.lbl_Empresa)
        Me.Controls.Add(Me.lbl_ProdId)
        Me.Controls.Add(Me.Label3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Registo"

    End Sub

#End Region

    Friend WithEvents lbl_Owner As System.Windows.Forms.Label
    Friend WithEvents lbl_Empresa As System.Windows.Forms.Label
    Friend WithEvents lbl_Licence As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_ActiveID As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_Activar As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbl_PPCID As System.Windows.Forms.Label
    Friend WithEvents lbl_App As System.Windows.Forms.Label
    Friend WithEvents lbl_Versao As System.Windows.Forms.Label
End Class
