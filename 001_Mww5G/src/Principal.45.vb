' Methods on the main form that keep the menu bar and the list context menu in step with the
' selected order or work orders, open modal dialogs and then hand focus back to the grid or tree,
' reset filters and cached lists, launch the updater, and warn about the SAT contract end date.
' The form's shared controls tie them together: LVPrincipal and LVPrincipalOT supply the
' selection, TVPrincipal is moved to match it, and ModoVisualizacaoObjectos decides which control
' gets focus back. TerminarOT depends on call order: after its dialog closes it refreshes the
' counts and then re-runs SeleccionarTipoTrabalho, so the menus reflect the work order's new
' state.
Imports System.IO
Imports BrightIdeasSoftware
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports GalteTra
Imports ObsaRen
Imports WindowsControl

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the type, status and cancelled flag of the order selected in LVPrincipal, sets the
    ''' matching menu bar and context menu items, then moves TVPrincipal to that order's type. At
    ''' least one item must be selected, or SelectedItems.Item(0) throws.
    ''' </summary>
    Public Sub SeleccionarTipoEncomenda()
        Dim CodTipEnc As String = String.Empty
        Dim StaEnc As String = String.Empty
        Dim Anulada As Boolean = False
        Dim Sql As String = String.Empty
        Dim Sel As Boolean = False

        ' The key is the Tag of the first selected item, joined straight into the SQL text. Only
        ' the first returned row is read.
        Sql = "SELECT CodTipRqc, StaRqcEnc, FlgAnulda FROM ReqEnc" +
              " WHERE UltRqcEnc = " & LVPrincipal.SelectedItems.Item(0).Tag
        Using DsSelEnc As DataSet = Funções.BDSelect(Sql)
            If DsSelEnc.Tables.Count <> 0 AndAlso DsSelEnc.Tables(0).Rows.Count <> 0 Then
                ' Any read or conversion error is swallowed. The locals keep "" and False, so Case
                ' Else hides every action and the tree sync below is skipped.
                Try
                    Dim DrSelEnc As DataRow = DsSelEnc.Tables(0).Rows(0)
                    ' A null column becomes "" (or False for the flag), which gives the same
                    ' result as a missing row.
                    CodTipEnc = CStr(If(Not DrSelEnc.IsNull("CodTipRqc"), DrSelEnc.Item("CodTipRqc"), ""))
                    StaEnc = CStr(If(Not DrSelEnc.IsNull("StaRqcEnc"), DrSelEnc.Item("StaRqcEnc"), ""))
                    Anulada = If(Not DrSelEnc.IsNull("FlgAnulda"), CType(DrSelEnc.Item("FlgAnulda"), Boolean), False)
                    DrSelEnc = Nothing
                Catch ex As Exception
                End Try
            End If
            DsSelEnc.Clear()
        End Using

        ' Status is compared in upper case, so "emi" matches "EMI". ENC shows only Emitir. EMI
        ' shows Reverter and Anular unless the order is cancelled. PAR shows only Anular unless
        ' cancelled.
        Select Case StaEnc.ToUpper
            Case "ENC"
                BFEncomendasEmitirMenuItem.Visible = True
                BFEncomendasReverterMenuItem.Visible = False
                BFEncomendasAnularMenuItem.Visible = False

                CMLVEncomendasSep5.Visible = True
                CMLVEncomendasEmitirMenuItem.Visible = True
                CMLVEncomendasReverterMenuItem.Visible = False
                CMLVEncomendasAnularMenuItem.Visible = False
            Case "EMI"
                BFEncomendasEmitirMenuItem.Visible = False
                If Not Anulada Then
                    BFEncomendasReverterMenuItem.Visible = True
                    BFEncomendasAnularMenuItem.Visible = True
                Else
                    BFEncomendasReverterMenuItem.Visible = False
                    BFEncomendasAnularMenuItem.Visible = False
                End If

                CMLVEncomendasEmitirMenuItem.Visible = False
                If Not Anulada Then
                    CMLVEncomendasSep5.Visible = True
                    CMLVEncomendasReverterMenuItem.Visible = True
                    CMLVEncomendasAnularMenuItem.Visible = True
                Else
                    CMLVEncomendasSep5.Visible = False
                    CMLVEncomendasReverterMenuItem.Visible = False
                    CMLVEncomendasAnularMenuItem.Visible = False
                End If
            Case "PAR"
                BFEncomendasEmitirMenuItem.Visible = False
                BFEncomendasReverterMenuItem.Visible = False
                If Not Anulada Then
                    BFEncomendasAnularMenuItem.Visible = True
                Else
                    BFEncomendasAnularMenuItem.Visible = False
                End If

                ' The separator is hidden first and shown again only when the order is not
                ' cancelled, so its final state follows Anulada.
                CMLVEncomendasSep5.Visible = False
                CMLVEncomendasEmitirMenuItem.Visible = False
                CMLVEncomendasReverterMenuItem.Visible = False
                If Not Anulada Then
                    CMLVEncomendasSep5.Visible = True
                    CMLVEncomendasAnularMenuItem.Visible = True
                Else
                    CMLVEncomendasAnularMenuItem.Visible = False
                End If
            ' Any other status, including "" when no row was found, hides every action and the
            ' separator.
            Case Else
                BFEncomendasEmitirMenuItem.Visible = False
                BFEncomendasReverterMenuItem.Visible = False
                BFEncomendasAnularMenuItem.Visible = False

                CMLVEncomendasSep5.Visible = False
                CMLVEncomendasEmitirMenuItem.Visible = False
                CMLVEncomendasReverterMenuItem.Visible = False
                CMLVEncomendasAnularMenuItem.Visible = False
        End Select

        ' The tree is only moved when a type code was read.
        If CodTipEnc <> "" Then
            ' If the node already selected carries this type code, the selection is left as it is.
            If TVPrincipal.SelectedNode IsNot Nothing AndAlso TVPrincipal.SelectedNode.Tag = CodTipEnc Then
                Sel = True
            End If

            If Not Sel Then
                Try
                    ' The search starts at the root and looks only among its direct children.
                    ' First throws when no child has the Tag, and the catch then leaves the root
                    ' selected.
                    TVPrincipal.SelectedNode = TVPrincipal.Nodes.Item(0)
                    TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode)().First(Function(X) X.Tag = CodTipEnc)
                Catch ex As Exception
                    TVPrincipal.SelectedNode = TVPrincipal.Nodes.Item(0)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the work-order menu items from the common state of every object selected in
    ''' LVPrincipalOT. When exactly one object is selected, it also moves TVPrincipal to its
    ''' maintenance type and work type. Nothing happens unless Alterar is True.
    ''' </summary>
    Public Sub SeleccionarTipoTrabalho()
        Dim CodTipTrb As String = String.Empty
        Dim CodTipMan As String = String.Empty
        Dim Sql As String = String.Empty
        Dim Sel As Boolean = False

        ' Sql is reused here to hold the shared state code, not a query.
        If Alterar Then
            ' A state is taken only if all selected objects share one Estado. For example, one
            ' "PR" and one "TM" form 2 groups, so Sql stays "" and every action is hidden. An
            ' empty selection forms 0 groups with the same result.
            If LVPrincipalOT.SelectedObjects.Cast(Of PrincipalOTObjListView).GroupBy(Function(X) X.Estado).Count = 1 Then
                ' With a single group this loop runs once and copies its key.
                For Each Estado As String In LVPrincipalOT.SelectedObjects.Cast(Of PrincipalOTObjListView).GroupBy(Function(X) New With {Key X.Estado}).Select(Function(X) X.Key.Estado).ToList
                    Sql = Estado
                Next
            End If

            ' Matching is exact and case-sensitive. There is no Case Else, so a non-empty state
            ' not listed here leaves the previous visibility unchanged.
            Select Case Sql
                Case "PR"  'Promessa
                    BFTrabalhosSep1.Visible = True
                    BFTrabalhosReprogramarMenuItem.Visible = True
                    BFTrabalhosEmitirMenuItem.Visible = True
                    BFTrabalhosTerminarMenuItem.Visible = False
                    BFTrabalhosEncerrarMenuItem.Visible = False
                    BFTrabalhosReverterMenuItem.Visible = False

                    CMLVTrabalhosSep7.Visible = True
                    CMLVTrabalhosReprogramarMenuItem.Visible = True
                    CMLVTrabalhosEmitirMenuItem.Visible = True
                    CMLVTrabalhosTerminarMenuItem.Visible = False
                    CMLVTrabalhosEncerrarMenuItem.Visible = False
                    CMLVTrabalhosReverterMenuItem.Visible = False
                Case "EM", "R", "A"  'Por Emitir, Emitido, Reaberto
                    BFTrabalhosSep1.Visible = True
                    BFTrabalhosReprogramarMenuItem.Visible = False
                    BFTrabalhosEmitirMenuItem.Visible = False
                    BFTrabalhosTerminarMenuItem.Visible = True
                    BFTrabalhosEncerrarMenuItem.Visible = False
                    BFTrabalhosReverterMenuItem.Visible = True

                    CMLVTrabalhosSep7.Visible = True
                    CMLVTrabalhosReprogramarMenuItem.Visible = False
                    CMLVTrabalhosEmitirMenuItem.Visible = False
                    CMLVTrabalhosTerminarMenuItem.Visible = True
                    CMLVTrabalhosEncerrarMenuItem.Visible = False
                    CMLVTrabalhosReverterMenuItem.Visible = True
                Case "TM"  'Terminado
                    BFTrabalhosSep1.Visible = True
                    BFTrabalhosReprogramarMenuItem.Visible = False
                    BFTrabalhosEmitirMenuItem.Visible = False
                    BFTrabalhosTerminarMenuItem.Visible = False
                    BFTrabalhosEncerrarMenuItem.Visible = True
                    BFTrabalhosReverterMenuItem.Visible = True

                    CMLVTrabalhosSep7.Visible = True
                    CMLVTrabalhosReprogramarMenuItem.Visible = False
                    CMLVTrabalhosEmitirMenuItem.Visible = False
                    CMLVTrabalhosTerminarMenuItem.Visible = False
                    CMLVTrabalhosEncerrarMenuItem.Visible = True
                    CMLVTrabalhosReverterMenuItem.Visible = True
                Case "HI" 'Historico
                    BFTrabalhosSep1.Visible = True
                    BFTrabalhosReprogramarMenuItem.Visible = False
                    BFTrabalhosEmitirMenuItem.Visible = False
                    BFTrabalhosTerminarMenuItem.Visible = False
                    BFTrabalhosEncerrarMenuItem.Visible = False
                    BFTrabalhosReverterMenuItem.Visible = True

                    CMLVTrabalhosSep7.Visible = True
                    CMLVTrabalhosReprogramarMenuItem.Visible = False
                    CMLVTrabalhosEmitirMenuItem.Visible = False
                    CMLVTrabalhosTerminarMenuItem.Visible = False
                    CMLVTrabalhosEncerrarMenuItem.Visible = False
                    CMLVTrabalhosReverterMenuItem.Visible = True
                Case "NR"  'Não Realizado
                    BFTrabalhosSep1.Visible = True
                    BFTrabalhosReprogramarMenuItem.Visible = False
                    BFTrabalhosEmitirMenuItem.Visible = False
                    BFTrabalhosTerminarMenuItem.Visible = False
                    BFTrabalhosEncerrarMenuItem.Visible = False
                    BFTrabalhosReverterMenuItem.Visible = True

                    CMLVTrabalhosSep7.Visible = True
                    CMLVTrabalhosReprogramarMenuItem.Visible = False
                    CMLVTrabalhosEmitirMenuItem.Visible = False
                    CMLVTrabalhosTerminarMenuItem.Visible = False
                    CMLVTrabalhosEncerrarMenuItem.Visible = False
                    CMLVTrabalhosReverterMenuItem.Visible = True
                Case ""
                    BFTrabalhosSep1.Visible = False
                    BFTrabalhosReprogramarMenuItem.Visible = False
                    BFTrabalhosEmitirMenuItem.Visible = False
                    BFTrabalhosTerminarMenuItem.Visible = False
                    BFTrabalhosEncerrarMenuItem.Visible = False
                    BFTrabalhosReverterMenuItem.Visible = False

                    CMLVTrabalhosSep7.Visible = False
                    CMLVTrabalhosReprogramarMenuItem.Visible = False
                    CMLVTrabalhosEmitirMenuItem.Visible = False
                    CMLVTrabalhosTerminarMenuItem.Visible = False
                    CMLVTrabalhosEncerrarMenuItem.Visible = False
                    CMLVTrabalhosReverterMenuItem.Visible = False
            End Select

            ' The tree sync needs exactly one selected object, even when the menus were set for
            ' several.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                'Hierarquia do Tipo de Trabalho
                CodTipTrb = CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).CodTipTrb
                CodTipMan = CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).CodTipMan
                ' Both codes must be present; an object lacking either one leaves the tree
                ' untouched.
                If CodTipMan <> "" And CodTipTrb <> "" Then
                    ' Expects a tree of root → maintenance type → work type, so a match is a
                    ' level-2 node whose own Tag and whose parent's Tag both agree.
                    If TVPrincipal.SelectedNode IsNot Nothing AndAlso TVPrincipal.SelectedNode.Level = 2 AndAlso TVPrincipal.SelectedNode.Tag = CodTipTrb AndAlso TVPrincipal.SelectedNode.Parent.Tag = CodTipMan Then
                        Sel = True
                    End If

                    If Not Sel Then
                        Try
                            ' Walks down one level per code. If either First finds no child, it
                            ' throws and the catch falls back to the root.
                            TVPrincipal.SelectedNode = TVPrincipal.Nodes.Item(0)
                            TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode)().First(Function(X) X.Tag = CodTipMan)
                            TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode)().First(Function(X) X.Tag = CodTipTrb)
                        Catch ex As Exception
                            TVPrincipal.SelectedNode = TVPrincipal.Nodes.Item(0)
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the form's TipoMaterial into the stock dialog, then returns focus to the main list
    ''' once the modal closes.
    ''' </summary>
    Public Sub StockArmazens()
        Dim SArmazens As New StockArmazens With {.Tag = "EcraPrincipal", .TipoMaterial = TipoMaterial}
        SArmazens.ShowDialog()
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub TarefasPendentes()
        Dim FrmTrfPendentes As New TrfPendentes
        FrmTrfPendentes.ShowDialog()
        ' Focus goes back to the list or the object tree according to the current view mode. Any
        ' other mode value leaves focus where the dialog left it.
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub TempoFuncionamentoObjectos()
        ' The same Tempos dialog is opened by six methods; only the Tag string differs: Objectos
        ' or Sistemas combined with Func, Ind or Req.
        Dim Tempo As New Tempos With {.Tag = "ObjectosFunc"}
        Tempo.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub TempoFuncionamentoSistemas()
        Dim Tempo As New Tempos With {.Tag = "SistemasFunc"}
        ' The Sistemas variants prefill CodEntidade from the selected tree node's Tag and Text, so
        ' a node must be selected or this line throws.
        Tempo.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
        Tempo.CodEntidade.Text = TVPrincipal.SelectedNode.Text
        Tempo.ShowDialog()
        TVPrincipal.Select()
        TVPrincipal.Focus()
    End Sub

    Public Sub TempoIndisponibilidadeObjectos()
        Dim Tempo As New Tempos With {.Tag = "ObjectosInd"}
        ' Same pattern as the other Objectos variants: modal dialog, then focus follows the view
        ' mode.
        Tempo.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub TempoIndisponibilidadeSistemas()
        Dim Tempo As New Tempos With {.Tag = "SistemasInd"}
        ' Same prefill as the other Sistemas variants; focus then returns to TVPrincipal rather
        ' than the object views.
        Tempo.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
        Tempo.CodEntidade.Text = TVPrincipal.SelectedNode.Text
        Tempo.ShowDialog()
        TVPrincipal.Select()
        TVPrincipal.Focus()
    End Sub

    Public Sub TempoRequeridoObjectos()
        Dim Tempo As New Tempos With {.Tag = "ObjectosReq"}
        Tempo.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub TempoRequeridoSistemas()
        Dim Tempo As New Tempos With {.Tag = "SistemasReq"}
        ' Same prefill and focus handling as the other Sistemas variants.
        Tempo.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
        Tempo.CodEntidade.Text = TVPrincipal.SelectedNode.Text
        Tempo.ShowDialog()
        TVPrincipal.Select()
        TVPrincipal.Focus()
    End Sub

    ''' <summary>
    ''' Both checks use the first selected work order. AndAlso skips the access check when the user
    ''' check fails, and each check is called with True as its third argument.
    ''' </summary>
    Public Sub TerminarOT()
        If Funções.VerificarUtilizadorOT(Utilizador, CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo, True) AndAlso Funções.VerificarAcesso(Utilizador, "MAN007", True) Then
            ' When the project check returns True, a message is shown instead of the dialog.
            If Not Trabalhos.VerificarOTProjecto(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) Then
                'Abrir Ordens de Trabalho
                Dim FrmRegOt As New RegOT With {.Tag = "AbrirOT", .Accao = "Terminar"}
                FrmRegOt.ShowDialog()
                ' The count is refreshed before the menus are recomputed, so the menus reflect the
                ' order's state after the dialog closed.
                ActualizarNumeroOT()
                SeleccionarTipoTrabalho()
            Else
                MsgBox(Funções.LoadString("F3853"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
        End If
        ' Focus returns to the work-order list whether or not the dialog was shown.
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    Public Sub TransferenciasArmazem()
        ' A warehouse must be chosen in MateriaisArmazem. Its code goes into the dialog's
        ' Armazem.Tag and its display text into Armazem.Text.
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            Dim FrmMovArmazem As MovArmazem = New MovArmazem With {.Tag = "TransferenciasArmazem"}
            FrmMovArmazem.Armazem.Tag = MateriaisArmazem.CodeText
            FrmMovArmazem.Armazem.Text = MateriaisArmazem.ValueText
            FrmMovArmazem.ShowDialog()
        Else
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub ValoresStock()
        ' The dialog opens only when the main list has rows. FValStock is not created here; its
        ' Armazem is set again before each showing.
        If LVPrincipal.Items.Count <> 0 Then
            FValStock.Armazem = MateriaisArmazem.CodeText
            FValStock.ShowDialog()
        Else
            MsgBox(Funções.LoadString("F3856"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub VerificarActualizacoes()
        Dim Frm As New VerActualizacoes With {.Produto = Produto}
        ' Only an OK result starts the update. Today's date is written to ini_UltVerDat under the
        ' current user's key, AutoUpdate.exe is started from the startup folder with this
        ' executable's file name as its argument, and the application exits.
        If Frm.ShowDialog(Me) = DialogResult.OK Then
            Try
                ' OpenSubKey returns Nothing when the key is absent, so the next line throws and
                ' the catch runs. The updater is then not started and the application stays open.
                Dim RegK As RegistryKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, True)
                RegK.SetValue("ini_UltVerDat", Now.Date)
                Process.Start(Application.StartupPath & "\AutoUpdate.exe", Path.GetFileName(Application.ExecutablePath))
                Application.Exit()
            Catch ex As Exception
                ' Any failure in the steps above is shown in the Erro dialog with the exception
                ' message.
                Dim FrmErro As New Erro With {.Produto = Produto}
                FrmErro.CodErro.Text = ex.Message
                FrmErro.ShowDialog()
            End Try
        End If
    End Sub

    Public Sub VerificarCarregamentoObjectos()
        ' Resets the form's own filter, then every selection filter, and empties the cached lists
        ' of work orders, orders and cost documents and items.
        LimparFiltro()

        'Reinicia o Filtro de Objectos
        SelObjectos.LimparFiltro()
        'Remove Ordens de Trabalho do Array LVOTS
        LVOTS.Clear()

        'Reinicia o Filtro de TipoTrabalho
        SelTiposTrabalho.LimparFiltro()

        'Reinicia o Filtro de Pedidos de Reposição de Stocks
        SelEncomendas.LimparFiltro()
        'Remove Encomendas do Array LVEncomendas
        LVEncomendas.Clear()

        'Reinicia o Filtro de Documentos de Custos e Items de Custo
        SelDocumentosCusto.LimparFiltro()
        'Remove Documentos e Items de Custo dos Arrays LVDocCusto e LVItemCusto
        LVDocCusto.Clear()
        LVItemCusto.Clear()

        'Reinicia o Filtro de Funcionários
        SelFuncionarios.LimparFiltro()
        ' The work-order employee filter is reset along with the general employee filter.
        SelFuncionariosOT.LimparFiltro()

        ' The three checks run only after every filter and cached list has been reset.
        VerificarPedidosManutencao()
        VerificarPedidosMateriais()
        VerificarPedidosCompra()
    End Sub

    Public Sub VerificarContratoSAT()
        ' Delta is the SAT end date minus DataFimLicenciamento, in days. For example, an SAT end
        ' 10 days later gives 10 and the first warning. An SAT end 3 days earlier gives -3 and the
        ' second warning. Anything above 15 shows nothing.
        If PrdLicenciado.SAT Then
            Dim Delta As TimeSpan = PrdLicenciado.DataLicFimSAT - DataFimLicenciamento
            ' Both bounds are inclusive, so a Delta of exactly 0 or 15 gets the first warning.
            If Delta.TotalDays >= 0 And Delta.TotalDays <= 15 Then
                MsgBox(Funções.LoadString("F3988") & " " & PrdLicenciado.DataLicFimSAT & "." & Environment.NewLine & Environment.NewLine & Funções.LoadString("F3990"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ElseIf Delta.TotalDays < 0 Then
                MsgBox(Funções.LoadString("F3989") & " " & PrdLicenciado.DataLicFimSAT & "." & Environment.NewLine & Environment.NewLine & Funções.LoadString("F3990"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
End Class
