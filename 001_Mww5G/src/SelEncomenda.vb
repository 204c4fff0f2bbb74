' Presents the lines of one supplier order as a modal picker: material lines fill LVArtigos and
' other lines fill LVOutros. Each row read from ReqEncItemConsul becomes an
' Encomendas.ItemsEncomendados record in ItemsEncomenda and a ListViewItem whose Tag holds that
' record's CodIntRegisto. The caller sets Tag, RegEncomenda and, for warehouse entries, CodArmazem
' before showing the form, and Load uses them to decide which lists to fill. Selecting a row or
' switching tabs finds the record by that Tag and shows its imputation details. Line costs are
' scaled by the order's extra costs and its currency value, rows outside the user's entities or
' systems are greyed and locked, and confirming returns OK only when some row is checked.
Imports ObsaRen

Public Class SelEncomenda

    ''' <summary>
    ''' Sorter for LVArtigos. Its Data and Numeric flags are set again on each column click, while
    ''' SortColumn and Order persist between clicks so that a repeat click on the same column can
    ''' reverse the direction.
    ''' </summary>
    Private ReadOnly CSArtigos As New ListViewSorter
    ''' <summary>
    ''' Sorter for LVOutros, kept in the same way as CSArtigos.
    ''' </summary>
    Private ReadOnly CSOutros As New ListViewSorter

    ''' <summary>
    ''' Supplies both the description columns that are spliced into the SELECT lists and the readers
    ''' that later pull those same columns out of each returned row, keyed by Idioma.
    ''' </summary>
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funcoes As New Functions With {.Produto = Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Produto}

    ''' <summary>
    ''' Cost centre codes allowed to the current user. Filled once in Load and compared by exact
    ''' match when greying internal-entity rows.
    ''' </summary>
    Private ReadOnly UtilizadorCentrosCusto As New List(Of String)
    ''' <summary>
    ''' Client codes allowed to the current user. Filled once in Load and compared by exact match
    ''' when greying client rows.
    ''' </summary>
    Private ReadOnly UtilizadorClientes As New List(Of String)
    ''' <summary>
    ''' System codes allowed to the current user. Greys a row whose CodSistem is missing from this
    ''' list when the user is restricted by systems.
    ''' </summary>
    Private ReadOnly UtilizadorSistemas As New List(Of String)

    ''' <summary>
    ''' Starts at 2, but Load overwrites it from Propriedades before any query, so the DscParam
    ''' fragments and readers use the configured language.
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' Read only in RegEntrada mode, where it limits the material lines to those booked to this
    ''' warehouse. It must be set before the form loads.
    ''' </summary>
    Public CodArmazem As String = String.Empty
    ''' <summary>
    ''' Supplies the order key and supplier code for every query, the header text and VlrMoeda,
    ''' which divides all displayed costs.
    ''' </summary>
    Public RegEncomenda As New Parametros.Encomenda
    ''' <summary>
    ''' One record per listed row from both lists. CarregarImputacao finds a row's record here by
    ''' matching CodIntRegisto against the ListViewItem Tag.
    ''' </summary>
    Public ItemsEncomenda As New List(Of Encomendas.ItemsEncomendados)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With ImageList
            ' The keys are added in order, so the images sit at indices 0, 1 and 2. The ImageIndex
            ' values set in CarregarArtigos and CarregarOutros refer to these positions.
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVerde)
        End With

    End Sub

    Private Sub SelEncomenda_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult on a form shown modally closes it, so Escape dismisses the picker
        ' with Cancel.
        If e.KeyCode = Keys.Escape Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub SelEncomenda_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Me
            ' Idioma must be set before CarregarArtigos or CarregarOutros build their SELECT
            ' lists, which is why it comes first.
            Idioma = Propriedades.Idioma
            With Funcoes
                Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Encomenda)
                Text = .LoadString("F2688")
                ' The header shows the order's text in upper case.
                Encomenda.Text = RegEncomenda.Texto.ToUpper
                VaiPara.Text = .LoadString("F0307")
                LBEncomenda.Text = .LoadString("F2688")
                TBArtigos.Text = .LoadString("F0431")
                TBOutros.Text = .LoadString("F0674")
                GBImputacao.Text = .LoadString("F0049")
                OPAplDirecta.Text = .LoadString("F1982")
                ' Both radio buttons are disabled, so they only display the imputation. Load sets
                ' them from Tag, and CarregarImputacao updates them for each selected line.
                OPAplDirecta.Enabled = False
                OPEntArmazem.Text = .LoadString("F1979")
                OPEntArmazem.Enabled = False
                LBArmazem.Text = .LoadString("F1943")
                LBOT.Text = .LoadString("F0050")
                ' The caption key depends on Produto. Two product values use one string and every
                ' other value uses the other.
                LBObjecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
                ' Only the initial caption. CarregarImputacao replaces LBEntidade.Text according
                ' to the selected line's FlgTipEnt.
                If LoginEntidade.Tag Is Nothing Or LoginEntidade.Tag = "CenCusto" Then
                    LBEntidade.Text = .LoadString("F0052")
                ElseIf LoginEntidade.Tag = "Cliente" Then
                    LBEntidade.Text = .LoadString("F0053")
                End If
                LBRubrica.Text = .LoadString("F0054")
                VaiParaMenuItem.Text = .LoadString("F0307")
            End With

            With LVArtigos
                ' ListView.Clear removes columns as well as items, so the column set is rebuilt
                ' from nothing on every load.
                .Clear()
                ' The order of these eight columns must match the SubItems added in
                ' CarregarArtigos and the case numbers in LVArtigos_ColumnClick.
                .Columns.Add(Funcoes.LoadString("F0102"), 70, HorizontalAlignment.Left)
                .Columns.Add(Funcoes.LoadString("F0045"), 170, HorizontalAlignment.Left)
                .Columns.Add(Funcoes.LoadString("F3944"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funcoes.LoadString("F2725"), 60, HorizontalAlignment.Right)
                .Columns.Add(Funcoes.LoadString("F2726"), 60, HorizontalAlignment.Right)
                .Columns.Add(Funcoes.LoadString("F0166"), 45, HorizontalAlignment.Left)
                .Columns.Add(Funcoes.LoadString("F2727"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funcoes.LoadString("F2728"), 90, HorizontalAlignment.Right)
                ' The initial sort is ascending text order on column 0. Item numbers are padded to
                ' two digits, so text order matches numeric order for numbers below 100: "02"
                ' sorts before "10".
                CSArtigos.Data = False
                CSArtigos.Numeric = False
                CSArtigos.Order = SortOrder.Ascending
                CSArtigos.SortColumn = 0
                .ListViewItemSorter = CSArtigos
                .Sort()
            End With

            With LVOutros
                .Clear()
                .Columns.Add(Funcoes.LoadString("F0102"), 70, HorizontalAlignment.Left)
                ' LVOutros has five columns, so the description column is given the width the
                ' article list splits among its quantity and unit columns.
                .Columns.Add(Funcoes.LoadString("F0137"), 335, HorizontalAlignment.Left)
                .Columns.Add(Funcoes.LoadString("F3944"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funcoes.LoadString("F2727"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funcoes.LoadString("F2728"), 90, HorizontalAlignment.Right)
                CSOutros.Data = False
                CSOutros.Numeric = False
                CSOutros.Order = SortOrder.Ascending
                CSOutros.SortColumn = 0
                .ListViewItemSorter = CSOutros
                .Sort()
            End With

        End With

        'Carregar Cencustos associadas ao utilizador
        UtilizadorCentrosCusto.AddRange(Funcoes.CarregarUtilizadorCentrosCusto(Utilizador))

        'Carregar Clientes associadas ao utilizador
        UtilizadorClientes.AddRange(Funcoes.CarregarUtilizadorClientes(Utilizador))

        'Carregar Sistemas associadas ao utilizador
        UtilizadorSistemas.AddRange(Funcoes.CarregarUtilizadorSistemas(Utilizador))

        ' Emptied before loading so the records match only the rows about to be listed. Selection
        ' lookups depend on every Tag having exactly one matching record.
        ItemsEncomenda.Clear()

        ' The caller must set Tag before showing the form. Any value other than these four loads
        ' nothing and leaves both radio buttons unchecked. CarregarImputacao picks the list by the
        ' selected tab page, so removing a tab here does not change which list is read.
        If Me.Tag = "RegEntrada" Then
            ' Warehouse entry mode shows only material lines booked to CodArmazem. The imputation
            ' is forced to warehouse entry here and again in CarregarImputacao.
            OPEntArmazem.Checked = True
            ' RemoveByKey matches the tab page Name. The LVOutros control still exists afterwards
            ' but stays empty because CarregarOutros is not called.
            TBSelEncomendas.TabPages.RemoveByKey("TBOutros")
            CarregarArtigos()
        ElseIf Me.Tag = "RegDocCusto" Then
            ' This radio setting only lasts until the first item is selected. CarregarArtigos
            ' selects item 0, which raises SelectedIndexChanged and reloads the imputation from
            ' that line.
            OPAplDirecta.Checked = True
            CarregarArtigos()
            CarregarOutros()
        ElseIf Me.Tag = "RegDocCustoArtigo" Then
            OPAplDirecta.Checked = True
            TBSelEncomendas.TabPages.RemoveByKey("TBOutros")
            CarregarArtigos()
        ElseIf Me.Tag = "RegDocCustoOutro" Then
            OPAplDirecta.Checked = True
            ' Only the other-lines list is shown in this mode.
            TBSelEncomendas.TabPages.RemoveByKey("TBArtigos")
            CarregarOutros()
        End If

    End Sub

    Private Sub SelEncomenda_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Both lists are passed on every resize, even when Load removed one tab, because the
        ' controls themselves remain on the form.
        Funcoes.RedimListView(LVArtigos)
        Funcoes.RedimListView(LVOutros)

    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag keeps its value between calls and is true only while the Show call below
        ' is running.
        If NoRato Then Exit Sub
        NoRato = True
        ' Reopens the menu at the mouse position, given in screen coordinates.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' One handler serves every caption label and its value box, drawing a CadetBlue outline around
    ''' each.
    ''' </summary>
    Private Sub Encomenda_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBEncomenda.Paint, Rubrica.Paint, LBRubrica.Paint, Entidade.Paint, LBEntidade.Paint, Objecto.Paint, LBObjecto.Paint, OT.Paint, LBOT.Paint, Armazem.Paint, LBArmazem.Paint, Encomenda.Paint

        'Desenhar o contorno dos objectos 
        Dim Contorno As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        ' The rectangle is 1 pixel smaller than the control because DrawRectangle covers width+1
        ' by height+1 pixels. Without this, the right and bottom edges would fall outside the
        ' control. Width and height are read late-bound from sender.
        e.Graphics.DrawRectangle(Pens.CadetBlue, Contorno)

    End Sub

    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick

        ' Sets the comparison kind for the clicked column. Going by the SubItems order in
        ' CarregarArtigos, columns 2, 3, 4, 6 and 7 (request number, ordered quantity, received
        ' quantity and both costs) compare as numbers, while 0, 1 and 5 (item, article, unit)
        ' compare as text.
        Select Case e.Column
            Case 0 ' ItmArtigo
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 1 ' CodArtigo
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 2 ' CodPedido
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 3 ' UndArtigo
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 4 ' RemFinal
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 5 ' QtdArtigoEnc
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 6 ' CstTotal
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 7 ' CstTotalRec
                CSArtigos.Data = False
                CSArtigos.Numeric = True
        End Select

        ' Clicking the current column reverses its order, and any other column starts ascending.
        ' For example, clicking column 6 twice gives ascending and then descending cost, and
        ' clicking column 1 next returns to ascending.
        If e.Column = CSArtigos.SortColumn Then
            CSArtigos.Order = If(CSArtigos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = SortOrder.Ascending
        End If
        ' The sorter is assigned again and Sort is called so the changed settings take effect
        ' immediately.
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()

    End Sub

    ''' <summary>
    ''' While the list has focus, a check change is undone when the cursor is more than 20 pixels
    ''' from the list's left edge or the row is grey. Only a click in the checkbox area toggles a
    ''' row, and grey rows cannot be toggled by the user at all. Changes made while the list is not
    ''' focused pass through.
    ''' </summary>
    Private Sub LVArtigos_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LVArtigos.ItemCheck

        'Impedir que fique checked caso não pertença à entidade indicada
        With LVArtigos
            If .Focused Then
                If .PointToClient(Cursor.Position).X > 20 Or .Items(e.Index).ForeColor = Color.Gray Then
                    ' Setting NewValue back to CurrentValue cancels the change.
                    e.NewValue = e.CurrentValue
                End If
            End If
        End With

    End Sub

    Private Sub LVArtigos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVArtigos.SelectedIndexChanged

        ' Each selection change refreshes the imputation panel from the newly selected row.
        CarregarImputacao()

    End Sub

    Private Sub LVOutros_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutros.ColumnClick

        ' Columns 0 and 1 (item and description) compare as text. Columns 2 to 4 (request number
        ' and both costs) compare as numbers.
        Select Case e.Column
            Case 0 ' ItmOutro
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 1 ' DscOutro
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 2 ' CodPedido
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 3 ' CstTotal
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 4 ' CstTotalRec
                CSOutros.Data = False
                CSOutros.Numeric = True
        End Select

        ' Toggles or resets the order in the same way as LVArtigos_ColumnClick.
        If e.Column = CSOutros.SortColumn Then
            CSOutros.Order = If(CSOutros.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSOutros.SortColumn = e.Column
            CSOutros.Order = SortOrder.Ascending
        End If
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()

    End Sub

    Private Sub LVOutros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVOutros.SelectedIndexChanged

        CarregarImputacao()

    End Sub

    Private Sub LVOutros_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LVOutros.ItemCheck

        'Impedir que fique checked caso não pertença à entidade indicada
        With LVOutros
            If .Focused Then
                ' Applies the same rule as LVArtigos: only a checkbox-area click on a non-grey row
                ' can change its check.
                If .PointToClient(Cursor.Position).X > 20 Or .Items(e.Index).ForeColor = Color.Gray Then
                    e.NewValue = e.CurrentValue
                End If
            End If
        End With
    End Sub

    Private Sub TBSelEncomendas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBSelEncomendas.SelectedIndexChanged

        ' CarregarImputacao chooses the list from SelectedTab, so switching tabs shows the
        ' selected row of the list now visible.
        CarregarImputacao()

    End Sub

    Private Sub VaiPara_Click(sender As Object, e As EventArgs) Handles VaiParaMenuItem.Click, VaiPara.Click

        ' The button and the context menu item both go through the same checks.
        VerificarVaiPara()

    End Sub

    ''' <summary>
    ''' Builds the material-line query for this order and supplier, then creates a record and a list
    ''' row for each usable result. Costs are adjusted for discount, extra costs and currency, and
    ''' the status icon and grey state are set. Rows are appended to LVArtigos, which Load has
    ''' already cleared.
    ''' </summary>
    Public Sub CarregarArtigos()

        Dim SQLText As String = String.Empty
        Dim Artigos As New List(Of ListViewItem)
        Dim TotalCstMP As Double = 0
        Dim ValorEncomendado As Double = 0

        ' ValorEncomendado is the sum of TotVlrEnc over all lines of this order and supplier.
        ' TotalCstMP adds the order's extra costs. For example, lines worth 1000 plus extra costs
        ' of 100 give 1100, a scaling factor of 1.1.
        ValorEncomendado = TotalEncomendado()
        TotalCstMP = ValorEncomendado + TotalEncomenda()


        ' JET takes True/False and SQL Server takes 1/0 for the flag. If MotorBD is neither, no
        ' warehouse filter is added. In RegEntrada mode only lines flagged for the warehouse in
        ' CodArmazem are listed; in every other mode only lines not flagged for the warehouse are
        ' listed.
        If Me.Tag = "RegEntrada" Then
            ' The warehouse code goes through FixString before it is placed inside the quoted
            ' literal.
            If Propriedades.MotorBD = "JET" Then
                SQLText = "AND " & _
                          "ReqEncItemConsul.FlgArmaze = True " & _
                              "AND ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(CodArmazem) & "' "
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQLText = "AND " & _
                          "ReqEncItemConsul.FlgArmaze = 1 " & _
                              "AND ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(CodArmazem) & "' "
            End If
        Else
            If Propriedades.MotorBD = "JET" Then
                SQLText = "AND " & _
                          "(ReqEncItemConsul.FlgArmaze IS NULL OR ReqEncItemConsul.FlgArmaze = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQLText = "AND " & _
                          "(ReqEncItemConsul.FlgArmaze IS NULL OR ReqEncItemConsul.FlgArmaze = 0) "
            End If
        End If

        ' The right-hand side reads the warehouse filter held in SQLText before the variable is
        ' overwritten with the full statement. The WHERE keeps only type 'M' lines of this order
        ' and supplier. A line with a client code stays only if the joined Forneced row has
        ' CodTipEnt 'C', so the client name also comes from Forneced.
        SQLText = "SELECT " & _
                       "ReqEncItemConsul.UltRqcItm, " & _
                       "ReqEncItemConsul.ItmEncArt, " & _
                       "ReqEncItemConsul.CodArtigo, " & _
                       "MestreArtigos.DscArtigo, " & _
                       "MestreArtigos.UndArtigo, " & _
                       "ReqEncItemConsul.QtdArtEnc, " & _
                       "ReqEncItemConsul.QtdArtRec, " & _
                       "ReqEncItemConsul.CstArtEnc, " & _
                       "ReqEncItemConsul.FlgArtFim, " & _
                       "ReqEncItemConsul.DesVlrEnc, " & _
                       "ReqEncItemConsul.CodTaxIva, " & _
                       "ReqEncItemConsul.TotVlrRec, " & _
                       "ReqEncItemConsul.FlgArmaze, " & _
                       "ReqEncItemConsul.CodArmaze, " & _
                       "Armazem.DscArmaze, " & _
                       "ReqEncItemConsul.CodOrdClb, " & _
                       "Calibra.DscOrdClb, " & _
                       "ReqEncItemConsul.CodObjeto, " & _
                       "Objectos.DscObjeto, " & _
                       "ReqEncItemConsul.CodSistem, " & _
                       "ReqEncItemConsul.FlgTipEnt, " & _
                       "ReqEncItemConsul.CodCenCst, " & _
                       DscParam.DscCentroCusto(Idioma) & ", " & _
                       "ReqEncItemConsul.CodCliNte, " & _
                       "Forneced.NomFtsFcd, " & _
                       "ReqEncItemConsul.CodConta_, " & _
                       DscParam.DscRubrica(Idioma) & ", " & _
                       "ReqEncItemConsul.FlgReqCmp, " & _
                       "ReqCompra.NroReqCmp " & _
                       "FROM (((((((((ReqEncItemConsul " & _
                           "LEFT JOIN ReqEncCompra ON ReqEncItemConsul.UltRqcEnc = ReqEncCompra.UltRqcEnc AND ReqEncItemConsul.ItmEncArt = ReqEncCompra.ItmEncArt) " & _
                           "LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp) " & _
                           "LEFT JOIN MestreArtigos ON ReqEncItemConsul.CodArtigo = MestreArtigos.CodArtigo) " & _
                           "LEFT JOIN Armazem ON ReqEncItemConsul.CodArmaze = Armazem.CodArmaze) " & _
                           "LEFT JOIN Calibra ON ReqEncItemConsul.CodOrdClb = Calibra.CodOrdClb) " & _
                           "LEFT JOIN Objectos ON ReqEncItemConsul.CodObjeto = Objectos.CodObjeto) " & _
                           "LEFT JOIN Cencusto ON ReqEncItemConsul.CodCenCst = Cencusto.CodCenCst) " & _
                           "LEFT JOIN Forneced ON ReqEncItemConsul.CodCliNte = Forneced.CodForncd) " & _
                           "LEFT JOIN Conta ON ReqEncItemConsul.CodConta_ = Conta.CodConta_) " & _
                       "WHERE " & _
                           "ReqEncItemConsul.UltRqcEnc = " & RegEncomenda.CodIntEncomenda & " AND " & _
                           "ReqEncItemConsul.CodTipReg = 'M' AND " & _
                           "ReqEncItemConsul.CodForNcd = '" & Funcoes.FixString(RegEncomenda.CodFornecedor) & "' AND " & _
                           "((ReqEncItemConsul.CodCliNte IS NULL OR ReqEncItemConsul.CodCliNte = '') OR " & _
                            "(ReqEncItemConsul.CodCliNte IS NOT NULL AND ReqEncItemConsul.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " & _
                           SQLText & _
                       "ORDER BY " & _
                           "ReqEncItemConsul.ItmEncArt"

        ' When the query returns no tables, nothing is loaded, but the list is still resized and
        ' the selection step below simply finds no items.
        Using dsArtigos As DataSet = Funcoes.BDSelect(SQLText)

            If dsArtigos.Tables.Count <> 0 Then

                Try

                    For Each DrArtigo As DataRow In dsArtigos.Tables(0).Rows

                        ' Rows without an item number or article code are skipped, and the next
                        ' check also skips an empty code.
                        If Not DrArtigo.IsNull("ItmEncArt") AndAlso Not DrArtigo.IsNull("CodArtigo") Then

                            If DrArtigo("CodArtigo") <> "" Then

                                ' CodIntRegisto comes from UltRqcItm and becomes the list row's
                                ' Tag, which is the key CarregarImputacao looks up.
                                Dim ItemEncomendado As New Encomendas.ItemsEncomendados With {.CodIntRegisto = DrArtigo("UltRqcItm"),
                                                                                              .CodIntEncomenda = RegEncomenda.CodIntEncomenda,
                                                                                              .ItmArtigo = DrArtigo("ItmEncArt"),
                                                                                              .CodArtigo = DrArtigo("CodArtigo")}

                                ItemEncomendado.CodTipoRegisto = "M"
                                ' DscArtigo is only set when the master description exists and is
                                ' non-empty. It then holds "code - description".
                                If Not DrArtigo.IsNull("DscArtigo") AndAlso DrArtigo("DscArtigo") <> "" Then ItemEncomendado.DscArtigo = ItemEncomendado.CodArtigo & " - " & DrArtigo("DscArtigo")
                                ItemEncomendado.UndArtigo = If(Not DrArtigo.IsNull("UndArtigo"), DrArtigo("UndArtigo"), "")
                                ItemEncomendado.RemFinal = If(Not DrArtigo.IsNull("FlgArtFim"), DrArtigo("FlgArtFim"), False)
                                ItemEncomendado.QtdArtigoEnc = If(Not DrArtigo.IsNull("QtdArtEnc"), DrArtigo("QtdArtEnc"), 0)
                                ItemEncomendado.QtdArtigoRec = If(Not DrArtigo.IsNull("QtdArtRec"), DrArtigo("QtdArtRec"), 0)
                                ' From here on QtdArtigoEnc holds the outstanding quantity,
                                ' floored at zero. Ordered 10 with 4 received leaves 6. Ordered 10
                                ' with 12 received gives 0.
                                ItemEncomendado.QtdArtigoEnc -= ItemEncomendado.QtdArtigoRec
                                If ItemEncomendado.QtdArtigoEnc < 0 Then ItemEncomendado.QtdArtigoEnc = 0
                                ItemEncomendado.CstArtigo = If(Not DrArtigo.IsNull("CstArtEnc"), DrArtigo("CstArtEnc"), 0)
                                ItemEncomendado.Desconto = If(Not DrArtigo.IsNull("DesVlrEnc"), DrArtigo("DesVlrEnc"), 0)
                                ' DesVlrEnc is a percentage. A unit cost of 50 with 10 percent off
                                ' becomes 45.
                                ItemEncomendado.CstArtigo *= (1 - (ItemEncomendado.Desconto / 100))
                                ' Quantity cancels out, so this reduces to unit cost × TotalCstMP
                                ' / ValorEncomendado: 45 × 1100 / 1000 = 49.5. It is skipped when
                                ' nothing is outstanding or either total is zero, which leaves the
                                ' discounted cost unchanged.
                                If ItemEncomendado.QtdArtigoEnc <> 0 And TotalCstMP <> 0 And ValorEncomendado <> 0 Then ItemEncomendado.CstArtigo = (((ItemEncomendado.QtdArtigoEnc * ItemEncomendado.CstArtigo) * TotalCstMP) / ValorEncomendado) / ItemEncomendado.QtdArtigoEnc
                                'Dividir pela moeda da Encomenda
                                If RegEncomenda.VlrMoeda <> 0 Then ItemEncomendado.CstArtigo /= RegEncomenda.VlrMoeda
                                ItemEncomendado.TaxaIVA = If(Not DrArtigo.IsNull("CodTaxIva"), DrArtigo("CodTaxIva"), 0)
                                ' The total is for the outstanding quantity at the adjusted unit
                                ' cost, already divided by VlrMoeda. With 6 outstanding at 49.5
                                ' and a currency value of 1, it is 297.
                                ItemEncomendado.CstTotal = (ItemEncomendado.QtdArtigoEnc * ItemEncomendado.CstArtigo)
                                ItemEncomendado.CstTotalRec = If(Not DrArtigo.IsNull("TotVlrRec"), DrArtigo("TotVlrRec"), 0)
                                ' A purchase request number is only taken when FlgReqCmp is set.
                                ' Otherwise CodPedConpra keeps whatever default the record type
                                ' gives it.
                                If Not DrArtigo.IsNull("FlgReqCmp") Then
                                    If DrArtigo("FlgReqCmp") Then ItemEncomendado.CodPedConpra = If(Not DrArtigo.IsNull("NroReqCmp"), DrArtigo("NroReqCmp"), "")
                                End If
                                ItemEncomendado.FlgArmazem = If(Not DrArtigo.IsNull("FlgArmaze"), DrArtigo("FlgArmaze"), False)
                                ItemEncomendado.CodArmazem = If(Not DrArtigo.IsNull("CodArmaze"), DrArtigo("CodArmaze"), "")
                                ItemEncomendado.DscArmazem = If(Not DrArtigo.IsNull("DscArmaze"), DrArtigo("DscArmaze"), "")
                                ItemEncomendado.CodOT = If(Not DrArtigo.IsNull("CodOrdClb"), DrArtigo("CodOrdClb"), "")
                                ItemEncomendado.DscOT = If(Not DrArtigo.IsNull("DscOrdClb"), DrArtigo("DscOrdClb"), "")
                                ItemEncomendado.CodObjeto = If(Not DrArtigo.IsNull("CodObjeto"), DrArtigo("CodObjeto"), "")
                                ItemEncomendado.DscObjeto = If(Not DrArtigo.IsNull("DscObjeto"), DrArtigo("DscObjeto"), "")
                                ItemEncomendado.CodSistema = If(Not DrArtigo.IsNull("CodSistem"), DrArtigo("CodSistem"), "")
                                ' A missing FlgTipEnt defaults to "I", which sends the row through
                                ' the cost centre checks below.
                                ItemEncomendado.FlgTipEnt = If(Not DrArtigo.IsNull("FlgTipEnt"), DrArtigo("FlgTipEnt"), "I")
                                ItemEncomendado.CodCencusto = If(Not DrArtigo.IsNull("CodCenCst"), DrArtigo("CodCenCst"), "")
                                ' Reads the description column that
                                ' DscParam.DscCentroCusto(Idioma) added to the SELECT list, so the
                                ' two calls must use the same Idioma.
                                ItemEncomendado.DscCencusto = DscParam.DscCentroCusto(DrArtigo, Idioma, False)
                                ItemEncomendado.CodCliente = If(Not DrArtigo.IsNull("CodCliNte"), DrArtigo("CodCliNte"), "")
                                ItemEncomendado.DscCliente = If(Not DrArtigo.IsNull("NomFtsFcd"), DrArtigo("NomFtsFcd"), "")
                                ItemEncomendado.CodRubrica = If(Not DrArtigo.IsNull("CodConta_"), DrArtigo("CodConta_"), "")
                                ItemEncomendado.DscRubrica = DscParam.DscRubrica(DrArtigo, Idioma, False)

                                ' The record is stored before its row exists, so any row that
                                ' reaches the list always has a record with the same
                                ' CodIntRegisto.
                                ItemsEncomenda.Add(ItemEncomendado)

                                ' The item number is padded to two digits, so 3 shows as "03".
                                Dim ItemLista As New ListViewItem With {.Tag = ItemEncomendado.CodIntRegisto, .Text = ItemEncomendado.ItmArtigo.ToString("00")}
                                With ItemLista
                                    .SubItems.Add(ItemEncomendado.CodArtigo & If(String.IsNullOrEmpty(ItemEncomendado.DscArtigo), "", " - " & ItemEncomendado.DscArtigo))
                                    .SubItems.Add(ItemEncomendado.CodPedConpra)
                                    ' This column shows the raw ordered quantity from the row, not
                                    ' the outstanding figure now held in QtdArtigoEnc.
                                    .SubItems.Add(If(Not DrArtigo.IsNull("QtdArtEnc"), DrArtigo("QtdArtEnc"), 0))
                                    .SubItems.Add(ItemEncomendado.QtdArtigoRec)
                                    .SubItems.Add(ItemEncomendado.UndArtigo)
                                    .SubItems.Add(ItemEncomendado.CstTotal.ToDecimal)
                                    ' The received-cost column is left blank when nothing has been
                                    ' received.
                                    .SubItems.Add(If(ItemEncomendado.CstTotalRec <> 0, ItemEncomendado.CstTotalRec.ToDecimal, ""))
                                    If Not ItemEncomendado.RemFinal Then
                                        ' QtdArtigoEnc is already the outstanding quantity here.
                                        ' Nothing received shows pending, something left shows
                                        ' partial, and nothing left with a receipt shows completed.
                                        ' When nothing was ordered or received, no image index is
                                        ' assigned.
                                        If ItemEncomendado.QtdArtigoEnc <> 0 And ItemEncomendado.QtdArtigoRec = 0 Then
                                            .ImageIndex = 0
                                        ElseIf ItemEncomendado.QtdArtigoEnc <> 0 Then
                                            .ImageIndex = 1
                                        ElseIf ItemEncomendado.QtdArtigoRec <> 0 Then
                                            .ImageIndex = 2
                                        End If
                                    Else
                                        ' Lines flagged as finished are greyed and shown as
                                        ' completed. Grey also stops ItemCheck from letting the
                                        ' user toggle them.
                                        .ForeColor = Color.Gray
                                        .ImageIndex = 2
                                    End If

                                    ' Grey marking only ever adds grey, so any one failed check
                                    ' below greys the row. For internal lines with a cost centre,
                                    ' a logged-in cost-centre code is matched as a prefix: login
                                    ' "01" keeps "0105" and greys "0201". Otherwise, a user
                                    ' restricted to entities greys the row when their type is "E"
                                    ' or the centre is not in their list.
                                    If ItemEncomendado.FlgTipEnt.ToUpper = "I" Then

                                        If ItemEncomendado.CodCencusto <> "" Then

                                            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then

                                                If Not ItemEncomendado.CodCencusto.StartsWith(LoginEntidade.CodeText) Then .ForeColor = Color.Gray

                                            ElseIf Utilizador.NroEntidades <> 0 Then

                                                If Utilizador.TipoEntidade = "E" Then
                                                    .ForeColor = Color.Gray
                                                ElseIf UtilizadorCentrosCusto.FirstOrDefault(Function(X) X = ItemEncomendado.CodCencusto) Is Nothing Then
                                                    .ForeColor = Color.Gray
                                                End If

                                            End If

                                        End If

                                    ElseIf ItemEncomendado.FlgTipEnt.ToUpper = "E" AndAlso ItemEncomendado.CodCliente <> "" Then

                                        ' Client lines mirror the cost centre rules: a prefix
                                        ' match against a logged-in client code, otherwise grey
                                        ' when the restricted user's type is "I" or the client is
                                        ' not in their list.
                                        If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then

                                            If Not ItemEncomendado.CodCliente.StartsWith(LoginEntidade.CodeText) Then .ForeColor = Color.Gray

                                        ElseIf Utilizador.NroEntidades <> 0 Then

                                            If Utilizador.TipoEntidade = "I" Then
                                                .ForeColor = Color.Gray
                                            ElseIf UtilizadorClientes.FirstOrDefault(Function(X) X = ItemEncomendado.CodCliente) Is Nothing Then
                                                .ForeColor = Color.Gray
                                            End If

                                        End If

                                    End If

                                    ' The system check runs after the entity checks, so a row can
                                    ' pass those and still be greyed here.
                                    If ItemEncomendado.CodSistema <> "" And Utilizador.NroSistemas <> 0 Then
                                        If UtilizadorSistemas.FirstOrDefault(Function(X) X = DrArtigo("CodSistem")) Is Nothing Then
                                            .ForeColor = Color.Gray
                                        End If
                                    End If
                                    Artigos.Add(ItemLista)
                                End With

                            End If

                        End If

                    Next

                    ' Rows are added in one batch after the loop. If an exception stops the loop,
                    ' no rows reach the list, but the records already added to ItemsEncomenda
                    ' remain.
                    LVArtigos.Items.AddRange(Artigos.ToArray)

                Catch ex As Exception
                    ' Any failure while building rows is reported through the Erro dialog with the
                    ' exception message, and loading continues with the steps after the Try.
                    With New Erro() With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try

            End If

            dsArtigos.Clear()

        End Using

        ' Selecting and focusing the first row raises SelectedIndexChanged, which fills the
        ' imputation panel for it.
        Funcoes.RedimListView(LVArtigos)
        If LVArtigos.Items.Count <> 0 Then
            LVArtigos.Items(0).Selected = True
            LVArtigos.Items(0).Focused = True
            LVArtigos.Items(0).EnsureVisible()
        End If

    End Sub

    ''' <summary>
    ''' Fills the read-only imputation fields from the record behind the selected row of the visible
    ''' tab. It starts from a new empty record, which is used when no row is selected.
    ''' </summary>
    Public Sub CarregarImputacao()

        Dim ItemEncomendado As New Encomendas.ItemsEncomendados

        If TBSelEncomendas.SelectedTab Is TBArtigos Then
            'Seleccionar Artigos
            If LVArtigos.SelectedItems.Count <> 0 Then
                ' The Tag is an Object holding CodIntRegisto and is compared late-bound against
                ' each record's CodIntRegisto.
                ItemEncomendado = ItemsEncomenda.FirstOrDefault(Function(X) X.CodIntRegisto = LVArtigos.SelectedItems(0).Tag)
            End If
        ElseIf TBSelEncomendas.SelectedTab Is TBOutros Then
            'Seleccionar Outros
            If LVOutros.SelectedItems.Count <> 0 Then
                ItemEncomendado = ItemsEncomenda.FirstOrDefault(Function(X) X.CodIntRegisto = LVOutros.SelectedItems(0).Tag)
            End If
        End If

        ' Warehouse entry mode always shows warehouse entry. Every other mode reflects the line's
        ' own FlgArmazem flag.
        OPAplDirecta.Checked = If(Me.Tag = "RegEntrada", False, Not ItemEncomendado.FlgArmazem)
        OPEntArmazem.Checked = If(Me.Tag = "RegEntrada", True, ItemEncomendado.FlgArmazem)

        Armazem.Text = ItemEncomendado.CodArmazem
        ' The description is appended only when both code and description are non-empty. Code "A1"
        ' with no description shows "A1", and a description without a code shows nothing.
        Armazem.Text &= If(Armazem.Text <> "" And ItemEncomendado.DscArmazem <> "", " - " & ItemEncomendado.DscArmazem, "")

        OT.Text = ItemEncomendado.CodOT
        OT.Text &= If(OT.Text <> "" And ItemEncomendado.DscOT <> "", " - " & ItemEncomendado.DscOT, "")

        Objecto.Text = ItemEncomendado.CodObjeto
        Objecto.Text &= If(Objecto.Text <> "" And ItemEncomendado.DscObjeto <> "", " - " & ItemEncomendado.DscObjeto, "")

        ' This compares against "I" exactly, without the ToUpper used when greying rows. Any other
        ' value, including lower-case "i", shows the client caption and fields.
        If ItemEncomendado.FlgTipEnt = "I" Then
            LBEntidade.Text = Funcoes.LoadString("F0052")
            Entidade.Text = ItemEncomendado.CodCencusto
            Entidade.Text &= If(Entidade.Text <> "" And ItemEncomendado.DscCencusto <> "", " - " & ItemEncomendado.DscCencusto, "")
        Else
            LBEntidade.Text = Funcoes.LoadString("F0053")
            Entidade.Text = ItemEncomendado.CodCliente
            Entidade.Text &= If(Entidade.Text <> "" And ItemEncomendado.DscCliente <> "", " - " & ItemEncomendado.DscCliente, "")
        End If

        Rubrica.Text = ItemEncomendado.CodRubrica
        Rubrica.Text &= If(Rubrica.Text <> "" And ItemEncomendado.DscRubrica <> "", " - " & ItemEncomendado.DscRubrica, "")

    End Sub

    ''' <summary>
    ''' Loads the type 'O' lines of this order and supplier in the same way as CarregarArtigos, but
    ''' with no warehouse filter. Each cost comes from the line total TotVlrEnc rather than a unit
    ''' cost.
    ''' </summary>
    Public Sub CarregarOutros()

        Dim SQLText As String = String.Empty
        Dim Outros As New List(Of ListViewItem)
        Dim TotalCstMP As Double = 0
        Dim ValorEncomendado As Double = 0

        ValorEncomendado = TotalEncomendado()
        TotalCstMP = ValorEncomendado + TotalEncomenda()

        ' The query is ordered by ItmEncSrv. It joins ReqEncCompra on that item number and applies
        ' the same client rule as the material query.
        SQLText = "SELECT " & _
                       "ReqEncItemConsul.UltRqcItm, " & _
                       "ReqEncItemConsul.ItmEncSrv, " & _
                       "ReqEncItemConsul.DscAptReg, " & _
                       "ReqEncItemConsul.TotVlrEnc, " & _
                       "ReqEncItemConsul.DesVlrEnc, " & _
                       "ReqEncItemConsul.CodTaxIva, " & _
                       "ReqEncItemConsul.TotVlrRec, " & _
                       "ReqEncItemConsul.CodOrdClb, " & _
                       "Calibra.DscOrdClb, " & _
                       "ReqEncItemConsul.CodObjeto, " & _
                       "Objectos.DscObjeto, " & _
                       "ReqEncItemConsul.CodSistem, " & _
                       "ReqEncItemConsul.FlgTipEnt, " & _
                       "ReqEncItemConsul.CodCenCst, " & _
                       DscParam.DscCentroCusto(Idioma) & ", " & _
                       "ReqEncItemConsul.CodCliNte, " & _
                       "Forneced.NomFtsFcd, " & _
                       "ReqEncItemConsul.CodConta_, " & _
                       DscParam.DscRubrica(Idioma) & ", " & _
                       "ReqEncItemConsul.FlgReqCmp, " & _
                       "ReqCompra.NroReqCmp " & _
                       "FROM (((((((ReqEncItemConsul " & _
                           "LEFT JOIN ReqEncCompra ON ReqEncItemConsul.UltRqcEnc = ReqEncCompra.UltRqcEnc AND ReqEncItemConsul.ItmEncSrv = ReqEncCompra.ItmEncSrv) " & _
                           "LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp) " & _
                           "LEFT JOIN Calibra ON ReqEncItemConsul.CodOrdClb = Calibra.CodOrdClb) " & _
                           "LEFT JOIN Objectos ON ReqEncItemConsul.CodObjeto = Objectos.CodObjeto) " & _
                           "LEFT JOIN Cencusto ON ReqEncItemConsul.CodCenCst = Cencusto.CodCenCst) " & _
                           "LEFT JOIN Forneced ON ReqEncItemConsul.CodCliNte = Forneced.CodForncd) " & _
                           "LEFT JOIN Conta ON ReqEncItemConsul.CodConta_ = Conta.CodConta_) " & _
                       "WHERE " & _
                           "ReqEncItemConsul.UltRqcEnc = " & RegEncomenda.CodIntEncomenda & " AND " & _
                           "ReqEncItemConsul.CodTipReg = 'O' AND " & _
                           "ReqEncItemConsul.CodForNcd = '" & Funcoes.FixString(RegEncomenda.CodFornecedor) & "' AND " & _
                           "((ReqEncItemConsul.CodCliNte IS NULL OR ReqEncItemConsul.CodCliNte = '') OR " & _
                            "(ReqEncItemConsul.CodCliNte IS NOT NULL AND ReqEncItemConsul.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " & _
                       "ORDER BY " & _
                           "ReqEncItemConsul.ItmEncSrv"

        Using dsOutros As DataSet = Funcoes.BDSelect(SQLText)

            If dsOutros.Tables.Count <> 0 Then

                Try
                    For Each DrOutros As DataRow In dsOutros.Tables(0).Rows

                        ' Only rows with an item number are listed. There is no code check because
                        ' these lines have no article.
                        If Not DrOutros.IsNull("ItmEncSrv") Then

                            Dim ItemEncomendado As New Encomendas.ItemsEncomendados With {.CodIntRegisto = DrOutros("UltRqcItm"),
                                                                                          .CodIntEncomenda = RegEncomenda.CodIntEncomenda,
                                                                                          .ItmOutro = DrOutros("ItmEncSrv")}

                            ItemEncomendado.CodTipoRegisto = "O"
                            ItemEncomendado.DscOutro = If(Not DrOutros.IsNull("DscAptReg"), DrOutros("DscAptReg"), "")
                            ItemEncomendado.CstTotal = If(Not DrOutros.IsNull("TotVlrEnc"), DrOutros("TotVlrEnc"), 0)
                            ' The line total is scaled by the same factor as material costs. 200 ×
                            ' 1100 / 1000 = 220, which the next step then divides by VlrMoeda.
                            If TotalCstMP <> 0 And ValorEncomendado <> 0 Then ItemEncomendado.CstTotal = ((ItemEncomendado.CstTotal * TotalCstMP) / ValorEncomendado)
                            'Dividir pela moeda da Encomenda
                            If RegEncomenda.VlrMoeda <> 0 Then ItemEncomendado.CstTotal /= RegEncomenda.VlrMoeda
                            ItemEncomendado.TaxaIVA = If(Not DrOutros.IsNull("CodTaxIva"), DrOutros("CodTaxIva"), 0)
                            ItemEncomendado.CstTotalRec = If(Not DrOutros.IsNull("TotVlrRec"), DrOutros("TotVlrRec"), 0)
                            If Not DrOutros.IsNull("FlgReqCmp") Then
                                If DrOutros("FlgReqCmp") Then ItemEncomendado.CodPedConpra = If(Not DrOutros.IsNull("NroReqCmp"), DrOutros("NroReqCmp"), "")
                            End If
                            ItemEncomendado.CodOT = If(Not DrOutros.IsNull("CodOrdClb"), DrOutros("CodOrdClb"), "")
                            ItemEncomendado.DscOT = If(Not DrOutros.IsNull("DscOrdClb"), DrOutros("DscOrdClb"), "")
                            ItemEncomendado.CodObjeto = If(Not DrOutros.IsNull("CodObjeto"), DrOutros("CodObjeto"), "")
                            ItemEncomendado.DscObjeto = If(Not DrOutros.IsNull("DscObjeto"), DrOutros("DscObjeto"), "")
                            ItemEncomendado.CodSistema = If(Not DrOutros.IsNull("CodSistem"), DrOutros("CodSistem"), "")
                            ItemEncomendado.FlgTipEnt = If(Not DrOutros.IsNull("FlgTipEnt"), DrOutros("FlgTipEnt"), "I")
                            ItemEncomendado.CodCencusto = If(Not DrOutros.IsNull("CodCenCst"), DrOutros("CodCenCst"), "")
                            ItemEncomendado.DscCencusto = DscParam.DscCentroCusto(DrOutros, Idioma, False)
                            ItemEncomendado.CodCliente = If(Not DrOutros.IsNull("CodCliNte"), DrOutros("CodCliNte"), "")
                            ItemEncomendado.DscCliente = If(Not DrOutros.IsNull("NomFtsFcd"), DrOutros("NomFtsFcd"), "")
                            ItemEncomendado.CodRubrica = If(Not DrOutros.IsNull("CodConta_"), DrOutros("CodConta_"), "")
                            ItemEncomendado.DscRubrica = DscParam.DscRubrica(DrOutros, Idioma, False)

                            ItemsEncomenda.Add(ItemEncomendado)

                            Dim ItemLista As New ListViewItem With {.Tag = ItemEncomendado.CodIntRegisto, .Text = ItemEncomendado.ItmOutro.ToString("00")}
                            With ItemLista
                                .SubItems.Add(ItemEncomendado.DscOutro)
                                .SubItems.Add(ItemEncomendado.CodPedConpra)
                                .SubItems.Add(ItemEncomendado.CstTotal.ToDecimal)
                                .SubItems.Add(If(ItemEncomendado.CstTotalRec <> 0, ItemEncomendado.CstTotalRec.ToDecimal, ""))
                                ' These lines have only two states: completed when any cost has
                                ' been received, otherwise pending. A finished flag is not read,
                                ' so nothing is greyed for that reason here.
                                .ImageIndex = If(ItemEncomendado.CstTotalRec <> 0, 2, 0)

                                ' Applies the same cost centre, client and system greying rules as
                                ' CarregarArtigos, with the same prefix example.
                                If ItemEncomendado.FlgTipEnt.ToUpper = "I" Then

                                    If ItemEncomendado.CodCencusto <> "" Then

                                        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then

                                            If Not ItemEncomendado.CodCencusto.StartsWith(LoginEntidade.CodeText) Then .ForeColor = Color.Gray

                                        ElseIf Utilizador.NroEntidades <> 0 Then

                                            If Utilizador.TipoEntidade = "E" Then
                                                .ForeColor = Color.Gray
                                            ElseIf UtilizadorCentrosCusto.FirstOrDefault(Function(X) X = ItemEncomendado.CodCencusto) Is Nothing Then
                                                .ForeColor = Color.Gray
                                            End If

                                        End If

                                    End If

                                ElseIf ItemEncomendado.FlgTipEnt.ToUpper = "E" AndAlso ItemEncomendado.CodCliente <> "" Then

                                    If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then

                                        If Not ItemEncomendado.CodCliente.StartsWith(LoginEntidade.CodeText) Then .ForeColor = Color.Gray

                                    ElseIf Utilizador.NroEntidades <> 0 Then

                                        If Utilizador.TipoEntidade = "I" Then
                                            .ForeColor = Color.Gray
                                        ElseIf UtilizadorClientes.FirstOrDefault(Function(X) X = ItemEncomendado.CodCliente) Is Nothing Then
                                            .ForeColor = Color.Gray
                                        End If
                                    End If

                                End If

                                If ItemEncomendado.CodSistema <> "" And Utilizador.NroSistemas <> 0 Then
                                    If UtilizadorSistemas.FirstOrDefault(Function(X) X = DrOutros("CodSistem")) Is Nothing Then
                                        .ForeColor = Color.Gray
                                    End If
                                End If
                                Outros.Add(ItemLista)
                            End With

                        End If

                    Next

                    ' Rows are added in one batch. After a failure mid-loop, records already
                    ' stored in ItemsEncomenda remain while the list stays empty.
                    LVOutros.Items.AddRange(Outros.ToArray)

                Catch ex As Exception
                    With New Erro() With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try

            End If

            dsOutros.Clear()

        End Using

        ' Selecting the first row triggers CarregarImputacao only if this list's tab is the one
        ' selected.
        Funcoes.RedimListView(LVOutros)
        If LVOutros.Items.Count <> 0 Then
            LVOutros.Items(0).Selected = True
            LVOutros.Items(0).Focused = True
            LVOutros.Items(0).EnsureVisible()
        End If

    End Sub

    ''' <summary>
    ''' Sums the extra costs recorded in ReqEncCustos for the order. It returns 0 when the sum is
    ''' NULL (no cost rows), when no table or row comes back, or when reading the value throws,
    ''' since that exception is discarded.
    ''' </summary>
    Public Function TotalEncomenda() As Double
        Dim ValorTotal As Double = 0
        Using DSReturn As DataSet = Funcoes.BDSelect("SELECT SUM(VlrRqcCst) As TotEnc FROM ReqEncCustos WHERE UltRqcEnc = " & RegEncomenda.CodIntEncomenda)
            If DSReturn.Tables.Count <> 0 AndAlso DSReturn.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DSReturn.Tables(0).Rows(0).IsNull("TotEnc") Then ValorTotal = DSReturn.Tables(0).Rows(0)("TotEnc")
                Catch ex As Exception : End Try
            End If
            DSReturn.Clear()
        End Using
        Return ValorTotal
    End Function

    ''' <summary>
    ''' Sums TotVlrEnc over every line of this order and supplier, of any type and without the
    ''' warehouse filter. A result of 0 makes both loaders skip the extra-cost scaling instead of
    ''' dividing by it.
    ''' </summary>
    Public Function TotalEncomendado() As Double
        Dim ValorTotal As Double = 0
        Using DSReturn As DataSet = Funcoes.BDSelect("SELECT SUM(TotVlrEnc) As TotEnc FROM ReqEncItemConsul WHERE UltRqcEnc = " & RegEncomenda.CodIntEncomenda & " AND CodForNcd = '" & Funcoes.FixString(RegEncomenda.CodFornecedor) & "'")
            If DSReturn.Tables.Count <> 0 AndAlso DSReturn.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DSReturn.Tables(0).Rows(0).IsNull("TotEnc") Then ValorTotal = DSReturn.Tables(0).Rows(0)("TotEnc")
                Catch ex As Exception : End Try
            End If
            DSReturn.Clear()
        End Using
        Return ValorTotal
    End Function

    ''' <summary>
    ''' Runs the licence check first, then the ENC001 access check, and acts only if both pass. The
    ''' form closes with OK when at least one row is checked. Otherwise it shows one message for the
    ''' article-only modes and another for the rest, and the form stays open.
    ''' </summary>
    Public Sub VerificarVaiPara()

        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funcoes.VerificarAcesso(Utilizador, "ENC001", True) Then

                ' Both lists are inspected in every mode. A list whose tab was removed in Load
                ' holds no rows, so it never contributes a checked item.
                If LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Checked) IsNot Nothing Or LVOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Checked) IsNot Nothing Then
                    DialogResult = Windows.Forms.DialogResult.OK
                Else
                    If Me.Tag = "RegEntrada" Or Me.Tag = "RegDocCustoArtigo" Then
                        MsgBox(Funcoes.LoadString("F0427"), vbInformation, Funcoes.LoadString("F0020"))
                    Else
                        MsgBox(Funcoes.LoadString("F0792"), vbInformation, Funcoes.LoadString("F0020"))
                    End If
                End If

            End If
        End If

    End Sub

End Class
