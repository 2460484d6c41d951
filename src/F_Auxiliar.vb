''' <summary>
''' Lets the user move entries of a lookup table (genres, characteristics, subtitles, regions or
''' authors) between an available list and a selected list for one record, and add new entries to
''' that table. Iniform must be called first: its letter argument chooses the table, columns and
''' link-table SQL fragments kept in the private fields, then it fills lst_Dispon and lst_Select
''' from QuerieDBCE. The move handlers only change the two lists and set InfoAlt, while the save
''' handler also inserts the new entry into the lookup table. The toolbar built in the constructor
''' routes its three buttons to the new, save and cancel handlers, which show or hide the entry
''' panel.
''' </summary>
Public Class F_Auxiliar
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to True whenever the lists change or a new entry is saved; nothing in this class sets it
    ''' back to False.
    ''' </summary>
    Public InfoAlt As Boolean
    ''' <summary>
    ''' Holds the TipoCompra argument, not Tipo; it is only used as the gen_Tipo value when a new
    ''' genre is inserted.
    ''' </summary>
    Private intTipo As Int16
    ''' <summary>
    ''' Iniform handles only "G", "C", "L", "R" and "A"; any other letter leaves the table fields as
    ''' they were before the call.
    ''' </summary>
    Private Letra As String

    Private strCampoCod As String 'nome do campo com o Código na tabela
    Private strCampoDesc As String 'Nome do campo com o valor que é apresentado na ComboBox ou TextBox
    Private strTabela As String   'Nome da tabela a ler
    ''' <summary>
    ''' Only the "G" branch assigns this, so for other letters it keeps its earlier value, or
    ''' Nothing on a new form, which concatenates as an empty string.
    ''' </summary>
    Private strWHERE As String                  'Where para adicionar à query
    Private Codigo As String 'Variavel que guarda o código que está associado a um nome na tabela (associação na outra tabela)
    'Exemeplo: Codigo = COD_Género DVD (que está associado ao Código de um nome na tabela Generos (strCampoCod))
    Private strInnerJoin As String  'nome da tabela pai e com que campo deve ser comparado  (INNER JOIN)
    Private strNotIN As String      'A InnerJoin mas com NOT

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' ConfigToolbar runs after InitializeComponent because it uses the toolbar, buttons and image
    ''' list the designer creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call ConfigToolbar()
    End Sub

#End Region


    Public Function Iniform(ByVal TipoLetra As String, ByVal Titulo As String, ByVal Tipo As Int16, Optional ByVal Todos As Boolean = False, Optional ByVal Cod As String = "", Optional ByVal TipoCompra As Int16 = 0, Optional ByVal MaxLenght As Int16 = 0) As Boolean

        lbl_Titulo.Text = Titulo
        intTipo = TipoCompra
        Letra = TipoLetra
        Codigo = Cod

        lst_Dispon.Items.Clear()
        lst_Select.Items.Clear()

        Select Case Letra
            Case "G"
                strCampoCod = "gen_Cod"
                strCampoDesc = "gen_Desc"
                strTabela = "Aux_Generos"
                ' For genres, Tipo picks the link table: 1 GeneroDVD, 2 GeneroCD, 3 GeneroLiv, 4
                ' GeneroCompra. Any other value leaves strNotIN, strInnerJoin and strWHERE
                ' unchanged.
                Select Case Tipo
                    Case 1
                        strNotIN = "SELECT gDvd_Genero FROM GeneroDVD WHERE del=0 AND gDvd_DVD"
                        strInnerJoin = "GeneroDVD INNER JOIN Aux_Generos ON GeneroDVD.gDvd_Genero = Aux_Generos.gen_Cod WHERE GeneroDVD.del=0 AND GeneroDVD.gDvd_DVD"
                        strWHERE = " AND gen_Tipo=1 "
                    Case 2
                        strNotIN = "SELECT gCD_Genero FROM GeneroCD WHERE del=0 AND gCd_CD"
                        strInnerJoin = "GeneroCD INNER JOIN Aux_Generos ON GeneroCd.gCd_Genero = Aux_Generos.gen_Cod WHERE GeneroCD.del=0 AND GeneroCD.gCd_CD"
                        strWHERE = " AND gen_Tipo=2 "
                    Case 3
                        strNotIN = "SELECT gLiv_Genero FROM GeneroLiv WHERE del=0 AND gLiv_Livro"
                        strInnerJoin = "GeneroLiv INNER JOIN Aux_Generos ON GeneroLiv.gLiv_Genero = Aux_Generos.gen_Cod WHERE GeneroLiv.del=0 AND GeneroLiv.gLiv_Livro"
                        strWHERE = " AND gen_Tipo=3 "
                    Case 4
                        strNotIN = "SELECT gCmp_Genero FROM GeneroCompra WHERE del=0 AND gCmp_Compra"
                        strInnerJoin = "GeneroCompra INNER JOIN Aux_Generos ON GeneroCompra.gCmp_Genero = Aux_Generos.gen_Cod WHERE GeneroCompra.del=0 AND GeneroCompra.gCmp_Compra"
                        ' Here the filter comes from TipoCompra, so TipoCompra = 2 gives " AND
                        ' gen_Tipo= 2".
                        strWHERE = " AND gen_Tipo= " & TipoCompra

                End Select


            Case "C"
                strCampoCod = "AuxCar_Cod"
                strCampoDesc = "AuxCar_Desc"
                strTabela = "Aux_Caract"
                strNotIN = "SELECT CDvd_Caract FROM CaractDVD WHERE del=0 AND CDvd_DVD"
                strInnerJoin = "CaractDVD INNER JOIN Aux_Caract ON CaractDVD.CDvd_Caract = Aux_Caract.AuxCar_Cod WHERE CaractDVD.del=0 AND CaractDVD.CDvd_DVD "


            Case "L"
                strCampoCod = "AuxLeg_Cod"
                strCampoDesc = "AuxLeg_Desc"
                strTabela = "Aux_Legendas"
                strNotIN = "SELECT LDvd_Legenda FROM LegendaDVD WHERE LegendaDVD.del=0 AND LDvd_DVD "
                strInnerJoin = "LegendaDVD INNER JOIN Aux_Legendas ON LegendaDVD.LDvd_Legenda = Aux_Legendas.AuxLeg_Cod WHERE LegendaDVD.del=0 AND LegendaDVD.LDvd_DVD "

            Case "R"
                strCampoCod = "AuxReg_Cod"
                strCampoDesc = "AuxReg_Desc"
                strTabela = "Aux_Regioes"
                strNotIN = "SELECT rDvd_Regiao FROM RegiaoDVD WHERE RegiaoDVD.del=0 AND rDvd_DVD "
                strInnerJoin = "RegiaoDVD INNER JOIN Aux_Regioes ON RegiaoDVD.rDvd_Regiao = Aux_Regioes.AuxReg_Cod WHERE RegiaoDVD.del=0 AND RegiaoDVD.rDvd_DVD "
                ' Hides the new-entry button for regions; bt_Novo_Click has no "R" case either.
                bt_Novo.Visible = False

            Case "A"
                strCampoCod = "AuxAut_Cod"
                strCampoDesc = "AuxAut_Nome"
                strTabela = "Aux_Autores"
                strNotIN = "SELECT aLiv_Autor FROM AutorLiv WHERE AutorLiv.del=0 AND aLiv_Livro "
                strInnerJoin = "AutorLiv INNER JOIN Aux_Autores ON AutorLiv.aLiv_Autor = Aux_Autores.AuxAut_Cod WHERE AutorLiv.del=0 AND AutorLiv.aLiv_Livro "

        End Select


        Try
            Dim cmdCE As New SqlServerCE.SqlCeCommand("", QuerieDBCE)
            Dim drCE As SqlServerCE.SqlCeDataReader
            Dim ThereAreRecords As Boolean

            ' The connection is opened only if it is closed, and the Finally block closes it on
            ' every path.
            If QuerieDBCE.State = ConnectionState.Closed Then
                QuerieDBCE.Open()
            End If

            If Todos = True Then
                ' For Letra "C" this becomes "SELECT AuxCar_Cod, AuxCar_Desc FROM Aux_Caract WHERE
                ' del=0  ORDER BY AuxCar_Desc".
                cmdCE.CommandText = "SELECT " & strCampoCod & ", " & strCampoDesc & " FROM " & strTabela & " WHERE del=0 " & strWHERE & " ORDER BY " & strCampoDesc
                drCE = cmdCE.ExecuteReader
                ThereAreRecords = drCE.Read
                If ThereAreRecords = True Then
                    While ThereAreRecords = True
                        lst_Dispon.Items.Add(New C_ListBox(drCE.Item(strCampoDesc).ToString, drCE.Item(strCampoCod).ToString))
                        ThereAreRecords = drCE.Read()
                    End While
                End If
            Else

                ' The parameter is added once and used by both queries below.
                cmdCE.Parameters.Add(New SqlServerCE.SqlCeParameter("@Codigo", Codigo))
                ' Available entries are those not already linked to the record. For Letra "L" the
                ' subquery reads "SELECT LDvd_Legenda FROM LegendaDVD WHERE LegendaDVD.del=0 AND
                ' LDvd_DVD  = @Codigo".
                cmdCE.CommandText = "SELECT DISTINCT " & strCampoCod & ", " & strCampoDesc & " FROM " & strTabela & " WHERE del=0 " & strWHERE & " AND (" & strCampoCod & " NOT IN ( " & strNotIN & " = @Codigo)) ORDER BY " & strCampoDesc
                drCE = cmdCE.ExecuteReader
                ThereAreRecords = drCE.Read
                If ThereAreRecords = True Then
                    While ThereAreRecords = True
                        lst_Dispon.Items.Add(New C_ListBox(drCE.Item(strCampoDesc).ToString, drCE.Item(strCampoCod).ToString))
                        ThereAreRecords = drCE.Read()
                    End While
                End If

                'Fecha o data reader para o ciclo seguinte
                drCE.Close()
                ' Selected entries are the ones joined to the record through the link table. With
                ' strInnerJoin from "A" the FROM part ends "AutorLiv.aLiv_Livro  = @Codigo".
                cmdCE.CommandText = "SELECT DISTINCT " & strCampoCod & ", " & strCampoDesc & " FROM " & strInnerJoin & " = @Codigo ORDER BY " & strCampoDesc
                drCE = cmdCE.ExecuteReader
                ThereAreRecords = drCE.Read
                If ThereAreRecords = True Then
                    While ThereAreRecords = True
                        lst_Select.Items.Add(New C_ListBox(CStr(drCE.Item(strCampoDesc)), drCE.Item(strCampoCod).ToString))
                        ThereAreRecords = drCE.Read()
                    End While
                End If
            End If

            If MaxLenght > 0 Then
                txb_Novo.MaxLength = MaxLenght
            End If

            Iniform = True


        Catch excSqlCe As SqlServerCE.SqlCeException
            MsgBox(excSqlCe.NativeError & " - " & excSqlCe.Message & vbLf & vbLf & excSqlCe.Source, vbCritical)
            Iniform = False
        Catch exc As Exception
            MsgBox(exc.Message, vbCritical)
            Iniform = False
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try

    End Function

    ''' <summary>
    ''' Opens the entry panel and disables the lists so items can't be moved while a name is typed.
    ''' The label text is read from the resources by the AppIdioma prefix, and for "R" the label is
    ''' left unchanged.
    ''' </summary>
    Private Sub bt_Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        pnl_Novo.Visible = True
        pnl_Listas.Enabled = False
        txb_Novo.Text = ""
        txb_Novo.Focus()
        Select Case Letra
            Case "G"
                lbl_Novo.Text = LoadResGlobal.GetString(AppIdioma & "_Genero") & ":"
            Case "L"
                lbl_Novo.Text = LoadResGlobal.GetString(AppIdioma & "_Legenda") & ":"
            Case "C"
                lbl_Novo.Text = LoadResGlobal.GetString(AppIdioma & "_Caract") & ":"
            Case "A"
                lbl_Novo.Text = LoadResGlobal.GetString(AppIdioma & "_Autor") & ":"
        End Select

        bt_Novo.Visible = False
        bt_Gravar.Visible = True
        bt_Cancelar.Visible = True

    End Sub

    Private Sub bt_Gravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' An empty name does nothing and the panel stays open.
        If txb_Novo.Text = "" Then Exit Sub
        ShowWaitCursor(True)
        Dim cmdCE As New SqlServerCE.SqlCeCommand("", QuerieDBCE)

        If QuerieDBCE.State = ConnectionState.Closed Then
            QuerieDBCE.Open()
        End If
        Try

            Dim GuidGerado As System.Guid
            ' The code is a new GUID made here. Its string goes both into the INSERT and into the
            ' list item, so the new entry carries the same code as its row.
            GuidGerado = PocketGuid.NewGuid
            If Letra = "G" Then
                ' Genres also store gen_Tipo, taken from intTipo (the TipoCompra argument), not
                ' from Tipo.
                cmdCE.CommandText = "INSERT INTO " & strTabela & "(" & strCampoCod & "," & strCampoDesc & ", gen_Tipo, ins) VALUES ('" & GuidGerado.ToString & "', @Desc," & intTipo & ", 1)"
            Else
                cmdCE.CommandText = "INSERT INTO " & strTabela & "(" & strCampoCod & "," & strCampoDesc & ", ins) VALUES ('" & GuidGerado.ToString & "', @Desc, 1)"
            End If
            ' Apostrophes are stored as "´", while the list item below keeps the text as typed.
            cmdCE.Parameters.Add(New SqlServerCE.SqlCeParameter("@Desc", Replace(txb_Novo.Text, "'", "´")))
            cmdCE.ExecuteNonQuery()
            ' A newly saved entry goes straight into the selected list.
            lst_Select.Items.Add(New C_ListBox(txb_Novo.Text, GuidGerado.ToString))
            InfoAlt = True
        Catch excSqlCe As SqlServerCE.SqlCeException
            MsgBox(excSqlCe.NativeError & " - " & excSqlCe.Message & vbLf & vbLf & excSqlCe.Source, vbCritical)
            ' Exit Sub skips the panel reset below, so after an error the entry panel stays open
            ' with the typed text; Finally still closes the connection.
            Exit Sub
        Catch exc As Exception
            MsgBox(exc.Message, vbCritical)
            Exit Sub
        Finally
            ShowWaitCursor(False)
            QuerieDBCE.Close()
        End Try

        pnl_Novo.Visible = False
        pnl_Listas.Enabled = True
        bt_Novo.Visible = True
        bt_Gravar.Visible = False
        bt_Cancelar.Visible = False
    End Sub

    Private Sub bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        pnl_Novo.Visible = False
        pnl_Listas.Enabled = True
        bt_Novo.Visible = True
        bt_Gravar.Visible = False
        bt_Cancelar.Visible = False

    End Sub

    ''' <summary>
    ''' Moves the highlighted selected item back to the available list and highlights it there.
    ''' </summary>
    Private Sub bt_UnselOne_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bt_UnSelOne.MouseDown
        'tira um
        If lst_Select.SelectedIndex = -1 Then
            Exit Sub
        End If
        lst_Dispon.Items.Add(lst_Select.SelectedItem)
        ' Changing the selection in lst_Dispon leaves lst_Select.SelectedIndex as it was, so
        ' RemoveAt still removes the item that was moved.
        lst_Dispon.SelectedIndex = lst_Dispon.Items.Count - 1
        lst_Select.Items.RemoveAt(lst_Select.SelectedIndex) 'Elimina o item seleccionado
        InfoAlt = True
    End Sub

    Private Sub bt_UnselAll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bt_UnSelAll.MouseDown
        'tira todos
        Dim i As Integer = 0
        ' The count is read once when the loop starts, and each pass takes item 0 because removing
        ' it shifts the rest up. For 3 items it runs 3 times, and for an empty list it runs 0
        ' times, though InfoAlt is still set.
        For i = 0 To lst_Select.Items.Count - 1
            lst_Dispon.Items.Add(lst_Select.Items(0))
            lst_Select.Items.Remove(lst_Select.Items(0))
        Next
        InfoAlt = True
    End Sub

    Private Sub bt_SelAll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bt_SelAll.MouseDown
        'Selecciona todos
        Dim i As Integer = 0
        ' Same index-0 pattern as the loop in bt_UnselAll_MouseDown, moving every available item
        ' to the selected list.
        For i = 0 To lst_Dispon.Items.Count - 1
            lst_Select.Items.Add(lst_Dispon.Items(0))
            lst_Dispon.Items.Remove(lst_Dispon.Items(0))
        Next
        InfoAlt = True
    End Sub

    ''' <summary>
    ''' Moves the highlighted available item to the selected list and highlights it there; nothing
    ''' happens when no item is highlighted.
    ''' </summary>
    Private Sub bt_SelOne_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bt_SelOne.MouseDown

        If lst_Dispon.SelectedIndex = -1 Then
            Exit Sub
        End If
        lst_Select.Items.Add(lst_Dispon.SelectedItem)
        lst_Select.SelectedIndex = lst_Select.Items.Count - 1
        lst_Dispon.Items.RemoveAt(lst_Dispon.SelectedIndex) 'Elimina o item seleccionado
        InfoAlt = True


    End Sub

    Private Sub ToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        ' The indexes follow the order in which ConfigToolbar adds the buttons. The handlers are
        ' called with Nothing because they don't use their arguments.
        Select Case ToolBar.Buttons.IndexOf(e.Button)

            Case 0 ' Novo
                Call bt_Novo_Click(Nothing, Nothing)

            Case 1 'Gravar
                Call bt_Gravar_Click(Nothing, Nothing)

            Case 2 'Cancelar
                Call bt_Cancelar_Click(Nothing, Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' InPanel is enabled only while the new-name box has focus, and txb_LostFocus disables it
    ''' again; errors from this are ignored.
    ''' </summary>
    Private Sub txb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Novo.GotFocus
        Try
            InPanel.Enabled = True
        Catch
        End Try 'ignora erro
    End Sub

    Private Sub txb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txb_Novo.LostFocus
        Try
            InPanel.Enabled = False
        Catch
        End Try 'ignora erro
    End Sub

#Region " Metodos Locais "

    ''' <summary>
    ''' The order of these Add calls gives the indexes 0, 1 and 2 that ToolBar_ButtonClick uses.
    ''' Each ImageIndex points into ImageList. Save and cancel stay hidden until bt_Novo_Click shows
    ''' them.
    ''' </summary>
    Private Sub ConfigToolbar()
        ToolBar.Buttons.Add(bt_Novo)
        ToolBar.Buttons.Add(bt_Gravar)
        ToolBar.Buttons.Add(bt_Cancelar)
        ToolBar.ImageList = ImageList
        BarraCE(Me, ToolBar)

        bt_Novo.ImageIndex = 0


        bt_Gravar.ImageIndex = 1
        bt_Gravar.Visible = False

        bt_Cancelar.ImageIndex = 2
        bt_Cancelar.Visible = False

    End Sub


#End Region

End Class
