' Keeps the main form's work-order list, its object list and tree, and their filter state in step
' with the user's selection and chosen modes. One routine narrows the work-order list to the
' selected rows and builds two matching filter clauses from them: a plain one and one with
' brace-wrapped field names. It also tallies the rows by state code before calling
' ActualizarNumeroOT. The other routines switch the visualization mode, the list or tree
' presentation and the tree grouping. They reset labels, menu visibility, filters, the shared
' collections and the table layout, then reload the view when needed.
Imports Microsoft.VisualBasic.FileIO
Imports ObsaRen
Imports GalteTra
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports System.Data.Common
Imports System.Drawing.Printing
Imports BrightIdeasSoftware
Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Narrows the work-order list to the selected rows and rebuilds the filter clauses, status
    ''' text and per-state counters from that selection.
    ''' </summary>
    Public Sub ActualizarListagemOT()
        Dim IDs As New List(Of PrincipalOTObjListView)
        ' With nothing selected it shows a message and leaves before any state is touched, so
        ' earlier clauses, counters and status text stay as they were.
        If LVPrincipalOT.SelectedObjects.Count = 0 Then
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If
        ' Counters go on a new OTNumero instance, so tallies from a previous call are not added
        ' to.
        NroOTS = New OTNumero
        StatusItem.Text = ""
        FOTParam.Clear()
        FOTValor.Clear()
        FOT = ""
        ' Both clauses start as exactly "AND (", and the loop compares against that prefix to
        ' decide whether "OR " goes first. Codes X then Y give "AND (Calibra.CodOrdClb = 'X' OR
        ' Calibra.CodOrdClb = 'Y' " before closing.
        CondAbrirOT = "AND ("
        CondiçãoImpOT = "AND ("
        ' Each code goes through FixString before it is quoted into either clause.
        For Each ot As PrincipalOTObjListView In LVPrincipalOT.SelectedObjects.Cast(Of PrincipalOTObjListView).ToList
            CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "AND (", "", "OR ") & "Calibra.CodOrdClb = '" & Funções.FixString(ot.Codigo) & "' "
            CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "AND (", "", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(ot.Codigo) & "' "
            ' Each recognised state code raises one counter. A row with any other code is still
            ' added to the list and the clauses, but it is counted nowhere.
            If ot.Estado = "PR" Then
                NroOTS.Programados += 1
            ElseIf ot.Estado = "EM" Then
                NroOTS.Curso += 1
            ElseIf ot.Estado = "R" Then
                NroOTS.Executadas += 1
            ElseIf ot.Estado = "A" Then
                NroOTS.Aprovadas += 1
            ElseIf ot.Estado = "HI" Then
                NroOTS.Encerrados += 1
            ElseIf ot.Estado = "TM" Then
                NroOTS.Terminados += 1
            ElseIf ot.Estado = "NR" Then
                NroOTS.NaoRealizado += 1
            End If
            IDs.Add(ot)
        Next
        ' Trim drops the trailing space before ")" is added, so the example becomes "AND
        ' (Calibra.CodOrdClb = 'X' OR Calibra.CodOrdClb = 'Y') ". The space after ")" lets further
        ' conditions be appended.
        CondAbrirOT = CondAbrirOT.Trim & ") "
        CondiçãoImpOT = CondiçãoImpOT.Trim & ") "
        ' LVOTS is replaced by the selected rows and set back as the list's objects, so the list
        ' then shows only the selection.
        LVOTS.Clear()
        LVOTS.AddRange(IDs)
        LVPrincipalOT.SetObjects(LVOTS)
        Funções.RedimListView(LVPrincipalOT)
        IDs.Clear()
        ' FOTParam and FOTValor hold matching key/value entries, and FOT holds the same count as
        ' readable text.
        FOTParam.Add("F3016")
        FOTValor.Add(CStr(LVOTS.Count))
        FOT = LVOTS.Count & " " & Funções.LoadString("F3016")
        StatusItem.Text = If(LVOTS.Count <> 0, LVOTS.Count & " " & Funções.LoadString("F0432"), "")
        ' Runs last, once NroOTS has been filled by the loop.
        ActualizarNumeroOT()
    End Sub
    ''' <summary>
    ''' Each of the three recognised modes does the same things. It sets the toolbar button and
    ''' context-menu icon and text, and the list header or tree root label for the current list/tree
    ''' choice. It also sets the status text and Propriedades.ModoVer to 0, 1 or 2. Any other value
    ''' changes none of these but still reaches the clearing below.
    ''' </summary>
    Public Sub ActualizarModoVisualizacao()
        Select Case ModoVisualizacao
            Case "Parque"
                BFVerObjecto.Image = My.Resources.Objectos24
                BFVerObjecto.Text = Funções.LoadString("F0051")
                CMLVParqueVerObjectos.Image = My.Resources.Objectos
                CMLVParqueVerObjectos.Text = Funções.LoadString("F0051")
                If ModoVisualizacaoObjectos = "Lista" Then
                    LBLVPrincipal.Text = Funções.LoadString("F1084")
                    LVPrincipal.Columns(0).Text = Funções.LoadString("F0051")
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    LBLVPrincipal.Text = Funções.LoadString("F2864")
                    TVObjectos.Nodes(0).Text = Funções.LoadString("F0196")
                End If
                StatusVer.Text = Funções.LoadString("F1075")
                Propriedades.ModoVer = 0
            Case "Viatura"
                BFVerObjecto.Image = My.Resources.Frota24
                BFVerObjecto.Text = Funções.LoadString("F0617")
                CMLVParqueVerObjectos.Image = My.Resources.Frota
                CMLVParqueVerObjectos.Text = Funções.LoadString("F0617")
                If ModoVisualizacaoObjectos = "Lista" Then
                    LBLVPrincipal.Text = Funções.LoadString("F1522")
                    LVPrincipal.Columns(0).Text = Funções.LoadString("F0617")
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    LBLVPrincipal.Text = Funções.LoadString("F2865")
                    TVObjectos.Nodes(0).Text = Funções.LoadString("F1520")
                End If
                StatusVer.Text = Funções.LoadString("F1076")
                Propriedades.ModoVer = 1
            Case "DMM"
                BFVerObjecto.Image = My.Resources.EMM24
                BFVerObjecto.Text = Funções.LoadString("F0618")
                CMLVParqueVerObjectos.Image = My.Resources.EMM
                CMLVParqueVerObjectos.Text = Funções.LoadString("F0618")
                If ModoVisualizacaoObjectos = "Lista" Then
                    LBLVPrincipal.Text = Funções.LoadString("F4085")
                    LVPrincipal.Columns(0).Text = Funções.LoadString("F0618")
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    LBLVPrincipal.Text = Funções.LoadString("F4086")
                    TVObjectos.Nodes(0).Text = Funções.LoadString("F0618")
                End If
                StatusVer.Text = Funções.LoadString("F1077")
                Propriedades.ModoVer = 2
        End Select
        ' What gets cleared depends on Modulo: displayed items and the object filter for Parque,
        ' items and the work filter for Trabalhos, items and the cost filter for Custos.
        If Modulo = "Parque" Then
            If ModoVisualizacaoObjectos = "Lista" Then
                LVPrincipal.Items.Clear()
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                TVObjectos.Nodes(0).Nodes.Clear()
            End If
            FiltroObjectos.LimparFiltro()
            StatusItem.Text = ""
        End If
        If Modulo = "Trabalhos" Then
            LVPrincipal.Items.Clear()
            ' The work filter is reset, then its state checkboxes are copied from the form's own
            ' state checkboxes, so the user's state choices survive the mode change.
            With FiltroTrabalhos
                .LimparFiltro()
                .OTProgramada.Checked = CBOTProgramada.Checked
                .OTCurso.Checked = CBOTEmCurso.Checked
                .OTExecutada.Checked = CBOTExecutada.Checked
                .OTAprovada.Checked = CBOTAprovada.Checked
                .OTTerminada.Checked = CBOTTerminada.Checked
                .OTNaoRealizada.Checked = CBOTNaoRealizada.Checked
                .OTEncerrada.Checked = CBOTEncerrada.Checked
            End With
            StatusItem.Text = ""
        End If
        ' Cost items are cleared only when TipoCusto is "Item". And evaluates both comparisons,
        ' which is harmless here.
        If Modulo = "Custos" And TipoCusto = "Item" Then
            LVPrincipal.Items.Clear()
            FiltroItemCusto.LimparFiltro()
            StatusItem.Text = ""
        End If
        ' These shared collections and the parameter lists are emptied whatever the module, so
        ' nothing selected under the previous mode carries over.
        LVObjectos.Clear()
        SelObjectos.LVParam.Items.Clear()
        LVOTS.Clear()
        SelTiposTrabalho.LVParam.Items.Clear()
        LVItemCusto.Clear()
    End Sub

    ''' <summary>
    ''' Switches between list and tree presentation. Expand/collapse menu entries are shown only for
    ''' the tree, and list-only entries only for the list. Propriedades.ModoVerObj becomes 0 for the
    ''' list and 1 for the tree.
    ''' </summary>
    Public Sub ActualizarModoVisualizacaoObjectos()
        If ModoVisualizacaoObjectos = "Lista" Then
            CMLVParqueExpandirMenuItem.Visible = False
            CMLVParqueFecharMenuItem.Visible = False
            CMLVParqueSep3.Visible = False
            CMLVParqueActListagemMenuItem.Visible = True
            CMLVParqueSep5.Visible = True
            BFFerramentasSep5.Visible = True
            BFFerramentasObjMultiMenuItem.Visible = True
            BFFerramentasSep7.Visible = False
            ' Products "AWW" and "AWWE" take precedence over ModoVisualizacao when choosing the
            ' header text.
            If Produto = "AWW" Or Produto = "AWWE" Then
                LBLVPrincipal.Text = Funções.LoadString("F1522")
            ElseIf ModoVisualizacao = "DMM" Then
                LBLVPrincipal.Text = Funções.LoadString("F4085")
            ElseIf ModoVisualizacao = "Parque" Then
                LBLVPrincipal.Text = Funções.LoadString("F1084")
            ElseIf ModoVisualizacao = "Viatura" Then
                LBLVPrincipal.Text = Funções.LoadString("F1522")
            End If
            Propriedades.ModoVerObj = 0
            TVObjectos.Visible = False
            LVPrincipal.Visible = True
            LVPrincipalOT.Visible = False
            ' The list is reloaded with the existing condition only if objects were loaded before
            ' and LBLVLimpar is enabled. Otherwise it is just resized.
            If CarregamentoObjectos <> 0 And LBLVLimpar.Enabled Then
                Call CarregarObjectosListView(CondiçãoObjecto, True)
            Else
                Funções.RedimListView(LVPrincipal)
            End If
            LVPrincipal.Focus()
            LVPrincipal.Select()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            CMLVParqueExpandirMenuItem.Visible = True
            CMLVParqueFecharMenuItem.Visible = True
            CMLVParqueSep3.Visible = True
            CMLVParqueActListagemMenuItem.Visible = False
            CMLVParqueSep5.Visible = False
            BFFerramentasSep5.Visible = False
            BFFerramentasObjMultiMenuItem.Visible = False
            BFFerramentasSep7.Visible = False
            If Produto = "AWW" Or Produto = "AWWE" Then
                LBLVPrincipal.Text = Funções.LoadString("F2865")
            ElseIf ModoVisualizacao = "DMM" Then
                LBLVPrincipal.Text = Funções.LoadString("F4086")
            ElseIf ModoVisualizacao = "Parque" Then
                LBLVPrincipal.Text = Funções.LoadString("F2864")
            ElseIf ModoVisualizacao = "Viatura" Then
                LBLVPrincipal.Text = Funções.LoadString("F2865")
            End If
            Propriedades.ModoVerObj = 1
            ' LVPrincipalOT is hidden in both branches.
            LVPrincipal.Visible = False
            LVPrincipalOT.Visible = False
            TVObjectos.Visible = True
            ' Unlike the list branch, the tree has no fallback when nothing is reloaded; it is
            ' simply shown as it stands.
            If CarregamentoObjectos <> 0 And LBLVLimpar.Enabled Then
                Call CarregarObjectosTreeView(CondiçãoObjecto, True)
            End If
            TVObjectos.Focus()
            TVObjectos.Select()
        End If
    End Sub

    ''' <summary>
    ''' Regroups the object tree. It drops every object filter (condition, print condition,
    ''' parameter/value lists and text) and empties the tree. It resets CarregamentoObjectos to 0,
    ''' so the reload check in ActualizarModoVisualizacaoObjectos stays off until objects are loaded
    ''' again.
    ''' </summary>
    Public Sub ActualizarModoVisualizacaoObjectosArvore()
        LimparFiltro()
        SaveListView()
        CarregamentoObjectos = 0
        CondiçãoObjecto = ""
        CondiçãoImpObjecto = ""
        FObjectoParam.Clear()
        FObjectoValor.Clear()
        FObjecto = ""
        TVObjectos.Nodes(0).Nodes.Clear()
        FiltroObjectos.LimparFiltro()
        ' Each grouping sets the header text, Propriedades.ModoVerObjTV (0 to 3) and which context
        ' menus are enabled. It also gives TBLParque one column of absolute width 0 and the other
        ' two 50% each: "Sistemas" hides column 1, "CenCusto" and "Clientes" hide column 0, and
        ' "Localizacoes" hides column 2.
        Select Case ModoVisualizacaoObjectosTV
            Case "Sistemas"
                ' The first part of the header depends on the product ("AWW"/"AWWE" or any other);
                ' the part after " - " names the grouping.
                LBTVPrincipal.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & Funções.LoadString("F0236")
                Propriedades.ModoVerObjTV = 0
                CMTVPrincipalTempos.Enabled = True
                CMTVPrincipalParametros.Enabled = True
                With TBLParque
                    .ColumnStyles(0).SizeType = SizeType.Percent
                    .ColumnStyles(0).Width = 50
                    .ColumnStyles(1).SizeType = SizeType.Absolute
                    .ColumnStyles(1).Width = 0
                    .ColumnStyles(2).SizeType = SizeType.Percent
                    .ColumnStyles(2).Width = 50
                End With
            Case "CenCusto"
                LBTVPrincipal.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & Funções.LoadString("F0220")
                Propriedades.ModoVerObjTV = 1
                CMTVPrincipalTempos.Enabled = False
                CMTVPrincipalParametros.Enabled = True
                With TBLParque
                    .ColumnStyles(0).SizeType = SizeType.Absolute
                    .ColumnStyles(0).Width = 0
                    .ColumnStyles(1).SizeType = SizeType.Percent
                    .ColumnStyles(1).Width = 50
                    .ColumnStyles(2).SizeType = SizeType.Percent
                    .ColumnStyles(2).Width = 50
                End With
            Case "Clientes"
                LBTVPrincipal.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & Funções.LoadString("F0221")
                Propriedades.ModoVerObjTV = 2
                CMTVPrincipalTempos.Enabled = False
                CMTVPrincipalParametros.Enabled = True
                With TBLParque
                    .ColumnStyles(0).SizeType = SizeType.Absolute
                    .ColumnStyles(0).Width = 0
                    .ColumnStyles(1).SizeType = SizeType.Percent
                    .ColumnStyles(1).Width = 50
                    .ColumnStyles(2).SizeType = SizeType.Percent
                    .ColumnStyles(2).Width = 50
                End With
            Case "Localizacoes"
                LBTVPrincipal.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & Funções.LoadString("F4089")
                Propriedades.ModoVerObjTV = 3
                CMTVPrincipalTempos.Enabled = False
                CMTVPrincipalParametros.Enabled = False
                With TBLParque
                    .ColumnStyles(0).SizeType = SizeType.Percent
                    .ColumnStyles(0).Width = 50
                    .ColumnStyles(1).SizeType = SizeType.Percent
                    .ColumnStyles(1).Width = 50
                    .ColumnStyles(2).SizeType = SizeType.Absolute
                    .ColumnStyles(2).Width = 0
                End With
        End Select
        ' The tree is reloaded only after all filter state and layout have been reset, even when
        ' the grouping value matched no case.
        CarregarTreeView()
    End Sub

End Class
