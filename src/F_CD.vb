' Defines a Windows CE form for editing CD, disc or vinyl records and their tracks, using SQL
' Server Compact adapters over the CDS and Musicas tables. Construction runs in a fixed order. The
' base form is built, the field initializers create the adapters and tables, the designer controls
' are laid out, and the toolbar is configured. After that, a custom date picker takes the place of
' the lbl_Data label. The state flags declared here are shared with the form's event handlers in
' its other partial parts.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class F_CD
    Inherits System.Windows.Forms.Form

    '************************************************************************************************************************
    '************************************************************************************************************************


#Region " BASE DE DADOS "

    '************************************************************************************
    '*
    '* CONTROLO DE ACESSOS ÀS TABELAS / VIEWS / STORED PROCEDURES
    '* 25/07/2008
    '************************************************************************************

#Region "Oficiais"

    '************************************************************************************
    '* TAREFAS:
    '* 05/07/2008

    '* MainTable [CDS]
    Private Const MainTable As String = "CDS"
    '             CD, Disco ou Vinil

    '* MainTableKeys :   Primary Keys
    Private MainTableKeys As String = "cd_Cod"
    '                                  CD_Cod

    '* MainTableDesc :      Descrição					               Campo mais importante
    Private MainTableDesc As String = "cd_Titulo"
    '                       ---------------------
    '                       CD_Titulo            
    '                       ---------------------

    '* MainTableSort :   Ordem de Listagem
    Private MainTableSort As String = ""
    '                      Manual   

    '************************************************************************************
    '* TABELAS AUXILIARES DESTE FORM

    '* Tabelas para Leitura
    '  Usar sempre [NOLOCK]

    '* Tabelas para Alteração
    '  'Generos', 'Editoras'

#End Region

#Region "Pessoais"

    '* INICIO ALTERAÇÕES:     [8.7.2008]
    '* ALTERAÇÕES EFECTUADAS: [8.7.2008]

#End Region

#End Region

#Region "CONSTRUCTOR"

    '************************************************************************************
    '*
    '* TABELAS / REGISTOS
    '* 07/07/2008
    '************************************************************************************

    Public Sub New()

        ' Field initializers run right after this call, so Dt_Main, Adp_Main and Adp_Musicas
        ' already exist before InitializeComponent builds the controls.
        MyBase.New()

        '
        ' Requerido pelo Windows Form Designer
        '
        InitializeComponent()
        '

        '* Instanciar DTP
        ConfigToolbar()
        '
        dtp_Data = New QuerieCF_Objs.Querie_DTPicker.Q_DateTimePicker
        '
        dtp_Data.Location = lbl_Data.Location
        ' The picker copies the label's position and size, so it fills exactly the slot the
        ' designer laid out for the date.
        dtp_Data.Size = lbl_Data.Size
        '
        lbl_Data.Parent.Controls.Add(dtp_Data)
        ' The picker must be added before the label is removed, because removing the label clears
        ' its Parent and lbl_Data.Parent would then be Nothing.
        lbl_Data.Parent.Controls.Remove(lbl_Data)
        '
        dtp_Data.Format = QuerieCF_Objs.Querie_DTPicker.DateTimePickerFormat.Custom
        '

    End Sub

    '************************************************************************************
    '* Dispose( disposing )
    '* adiciona código dos componentes colocados na tela
    '* assim como algum código de cleanup extra.

    Protected Overloads Overrides Sub Dispose( _
        ByVal disposing As Boolean)

        ' Only the base class disposal runs here; this override adds no cleanup of its own.
        MyBase.Dispose(disposing)
        '       disposing (TRUE=Release both managed and unmanaged resources; FALSE=Release only unmanaged resources.)

    End Sub

#End Region

#Region " CD - VARIAVEIS "

    ''' <summary>
    ''' These flags start False or 0 and are read and set by the form's handlers to track the
    ''' editing state of the current record.
    ''' </summary>
    Dim InfoAlt As Boolean = False
    '
    Dim RegNovo As Boolean = False
    ''' <summary>
    ''' Both counters start at zero when the form is created.
    ''' </summary>
    Dim RegNum As Integer = 0
    Dim RegNumM As Integer = 0

    ''' <summary>
    ''' Empty table that Adp_Main is meant to fill with the CDS rows.
    ''' </summary>
    Dim Dt_Main As New DataTable
    ''' <summary>
    ''' Only rows with del=0 are selected, so rows marked as deleted stay hidden. MainTableSort is
    ''' appended after a trailing space, so it must hold a complete clause. With it empty, as here,
    ''' the text is "SELECT * FROM CDS WHERE del=0 " with no ORDER BY.
    ''' </summary>
    Dim Adp_Main As New SqlCeDataAdapter("SELECT * FROM " & MainTable & _
               " WHERE del=0 " & MainTableSort, QuerieDBCE)
    ''' <summary>
    ''' Same filter as Adp_Main, but with the columns and del qualified by the table name. With the
    ''' empty sort this gives "SELECT CDS.* FROM CDS WHERE CDS.del=0 ".
    ''' </summary>
    Dim strAdp_Main As String = "SELECT " & MainTable & ".* FROM " & MainTable & _
               " WHERE " & MainTable & ".del=0 " & MainTableSort
    '
    ' tb_PK_FK
    Dim Bldr_Main As SqlCeCommandBuilder

    '* Música
    Dim Dt_Musicas As New DataTable
    ''' <summary>
    ''' This loads every non-deleted Musicas row in mus_Numero order, with no filter by CD in the
    ''' query text itself.
    ''' </summary>
    Dim Adp_Musicas As New SqlCeDataAdapter("SELECT * FROM Musicas WHERE del=0 ORDER BY mus_Numero", QuerieDBCE)

    Dim Disparou As Boolean
    Dim TagForm As String
    Dim ModoPesquisa As Boolean
    ''' <summary>
    ''' A VB array bound of 1 gives two elements, indexes 0 and 1.
    ''' </summary>
    Dim aGenero(1) As String
    Dim GenAlt As Boolean

    ''' <summary>
    ''' Short holds the index of a tab page.
    ''' </summary>
    Dim TabSelected As Short
    Dim EmPesq As Boolean
    'Separador Músicas escondido (o Visible de um TabPage não esconde o separador)
    Dim MusicasOcultas As Boolean
    ''' <summary>
    ''' These three mode flags all start False, so a freshly built form is in none of those modes.
    ''' </summary>
    Dim ModoDet As Boolean = False
    Dim ModoNovo As Boolean = False
    Dim EntraNovo As Boolean = False
    ''' <summary>
    ''' Public, so code outside this class can read or set it.
    ''' </summary>
    Public EntraPesq As Boolean = False
    Dim strCombo As String

    '* Refrescar Main Table (lsv_Main)
    Public Recarrega As Boolean
    '* Mostra só o Reg Corrente (lsv_Main)
    Dim MostraReg As Boolean
    '* Passagem de Código (através DataMarkers)
    Public CodArtigo As Guid

#End Region

#Region " WINDOWS FORM DESIGNER "

    ''' <summary>
    ''' Used only as a layout placeholder; the constructor detaches it, so it no longer belongs to
    ''' any container once the form is built.
    ''' </summary>
    Friend WithEvents lbl_Data As System.Windows.Forms.Label
    ''' <summary>
    ''' Not created by the designer; the constructor creates it and puts it in lbl_Data's place, and
    ''' WithEvents lets handlers bind to its events.
    ''' </summary>
    Private WithEvents dtp_Data As QuerieCF_Objs.Querie_DTPicker.Q_DateTimePicker
    ''' <summary>
    ''' The Windows CE software input panel.
    ''' </summary>
    Friend WithEvents InPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Friend WithEvents txb_Custo As System.Windows.Forms.TextBox
    Friend WithEvents bt_Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancel As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Ajuda As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Cancelar As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Separates the CD, Musicas and photo pages. Per the existing note, hiding the Musicas tab
    ''' needs more than its TabPage Visible property.
    ''' </summary>
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TabCd As System.Windows.Forms.TabPage
    Friend WithEvents TabMusicas As System.Windows.Forms.TabPage
    Friend WithEvents pnl_Tabs As System.Windows.Forms.Panel
    Friend WithEvents bt_Gravar As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
    Friend WithEvents chk_Varios As System.Windows.Forms.CheckBox
    Friend WithEvents txb_Inserir As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Inserir As System.Windows.Forms.Label
    Friend WithEvents pic_Gravar As System.Windows.Forms.PictureBox
    Friend WithEvents cmb_Classif As System.Windows.Forms.ComboBox
    Friend WithEvents pic_Classif As System.Windows.Forms.PictureBox
    Friend WithEvents mnu_Classif As System.Windows.Forms.MenuItem
    Friend WithEvents cmnu_Classif As System.Windows.Forms.ContextMenu
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents pic_Cancelar As System.Windows.Forms.PictureBox
    Friend WithEvents bt_Inserir As System.Windows.Forms.PictureBox
    Friend WithEvents txb_Genero As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Editora As System.Windows.Forms.Label
    Friend WithEvents cmb_Editora As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Custo As System.Windows.Forms.Label
    Friend WithEvents pnl_Inserir As System.Windows.Forms.Panel
    Friend WithEvents txb_NMusicas As System.Windows.Forms.TextBox
    Friend WithEvents chk_Data As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Emprestado As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Column headers of lsv_Musicas, which lists the tracks.
    ''' </summary>
    Friend WithEvents col_CodM As System.Windows.Forms.ColumnHeader
    Friend WithEvents txb_NumeroM As System.Windows.Forms.TextBox
    Friend WithEvents lsv_Musicas As System.Windows.Forms.ListView
    Friend WithEvents pnl_ListaM As System.Windows.Forms.Panel
    ''' <summary>
    ''' Track editing uses two panels: pnl_ListaM holds the list and pnl_FichaM holds the fields of
    ''' a single track.
    ''' </summary>
    Friend WithEvents pnl_FichaM As System.Windows.Forms.Panel
    Friend WithEvents bt_NovoM As System.Windows.Forms.PictureBox
    Friend WithEvents bt_DetalheM As System.Windows.Forms.PictureBox
    Friend WithEvents bt_ApagarM As System.Windows.Forms.PictureBox
    Friend WithEvents pic_GravarM As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_N As System.Windows.Forms.Label
    Friend WithEvents lbl_Musica As System.Windows.Forms.Label
    Friend WithEvents txb_Musica As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ArtistaM As System.Windows.Forms.Label
    Friend WithEvents col_N As System.Windows.Forms.ColumnHeader
    Friend WithEvents txb_ArtistaM As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tempo As System.Windows.Forms.Label
    Friend WithEvents txb_Tempo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Ano As System.Windows.Forms.Label
    Friend WithEvents txb_Titulo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Artista As System.Windows.Forms.Label
    Friend WithEvents txb_Artista As System.Windows.Forms.TextBox
    Friend WithEvents pic_CancelarM As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Genero As System.Windows.Forms.Label
    Friend WithEvents lbl_NMusicas As System.Windows.Forms.Label
    Friend WithEvents bt_Genero As System.Windows.Forms.PictureBox
    Friend WithEvents col_Musica As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_ArtistaM As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_Tempo As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Third tab page, holding the picture box pic_Foto.
    ''' </summary>
    Friend WithEvents tab_Foto As System.Windows.Forms.TabPage
    Friend WithEvents pic_Foto As System.Windows.Forms.PictureBox
    Friend WithEvents txb_Ano As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Toolbar buttons laid out by ConfigToolbar and InitializeComponent in the constructor.
    ''' </summary>
    Friend WithEvents bt_Pesquisar As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_OK As System.Windows.Forms.ToolBarButton
    Friend WithEvents bt_Emprestimo As System.Windows.Forms.ToolBarButton

#End Region

End Class
