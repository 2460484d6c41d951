''' <summary>
''' Registration screen: on load it fills labels with gProdID, gActiveID, the CalcularID result,
''' owner data and captions looked up by AppIdioma. Clicking the activate picture opens F_SerialNum
''' modally, unless already activated, and then shows both IDs again.
''' </summary>
Public Class F_Registo

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub F_Registo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_ProdId.Text = gProdID
        lbl_ActiveID.Text = gActiveID
        lbl_PPCID.Text = CalcularID()
        lbl_Owner.Text = Owner_Info
        lbl_Empresa.Text = Owner_Empresa

        'load pic activar
        LoadImagem(pic_Activar, "bt_activar_" & AppIdioma & ".jpg", True, "")

        'versão!
        lbl_App.Text = "MobileTeca"
        lbl_Versao.Text = "v2.11"

        lbl_Licence.Text = LoadResGlobal.GetString(AppIdioma & "_Lic")
        Label1.Text = LoadResGlobal.GetString(AppIdioma & "_ProdID") & ":"
        Label2.Text = LoadResGlobal.GetString(AppIdioma & "_PPCID") & ":"
        Label3.Text = LoadResGlobal.GetString(AppIdioma & "_ActivID") & ":"

        Me.Text = "MobileTeca v2.1"
    End Sub

    Private Sub pic_Activar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Activar.Click
        ' Any activation ID other than "-" counts as already activated, so the serial dialog is
        ' not offered again.
        If gActiveID <> "-" Then
            MsgBox(LoadResGlobal.GetString(AppIdioma & "_FoiActive"), MsgBoxStyle.Exclamation) : Exit Sub
        End If

        'pedir serial info
        ShowWaitCursor(True)
        Dim f As New F_SerialNum()
        f.Iniform()
        ShowWaitCursor(False)

        f.ShowDialog()

        'refresh form
        lbl_ProdId.Text = gProdID
        lbl_ActiveID.Text = gActiveID
    End Sub
End Class
