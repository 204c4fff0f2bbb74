' Handles the events of a lookup form whose behaviour is chosen by its Tag string, such as
' "ArtigosArmazem", "DocumentosCusto", "Encomendas" or "OT". A column click first sets the Data
' and Numeric flags of a shared sorter for that Tag, then toggles the sort order and re-sorts. A
' selection change calls the matching Seleccionar routine. The search box and the Procurar button
' call the matching Procurar routine, but only when the text is black rather than the gray
' placeholder. ObjPrincipal records which list or tree last had focus, so that mouse-up on a
' splitter can put focus back on it.
Imports GalteTra.GetDB
Imports System.ComponentModel
Imports ObsaRen
Imports WindowsControl

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"

    'Ordenação das ListViews 

#End Region

#Region "Eventos LvParam"

    ''' <summary>
    ''' Each Tag branch sets the Data and Numeric flags for the clicked column before the shared
    ''' toggle code at the end. A Tag not listed here keeps whatever flags the previous click left.
    ''' For example, with Tag "DocumentosCusto", column 1 gives Data True and Numeric False, while
    ''' column 6 gives Numeric True, since every column from 4 upward is numeric.
    ''' </summary>
    Private Sub LVParam_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVParam.ColumnClick
        ' Data is reset here, but Numeric is assigned only when ModoVisualizacaoArtigosTV is
        ' "ArtigosObjeto" or "NormaMateriais". In any other mode Numeric keeps its previous value.
        If Tag = "ArtigosArmazem" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                ' The numeric columns depend on the view mode: columns 5 and 7 in "ArtigosObjeto"
                ' mode, and columns 3 and 5 in "NormaMateriais" mode.
                CSParam.Numeric = (e.Column = 5) Or (e.Column = 7)
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                CSParam.Numeric = (e.Column = 3) Or (e.Column = 5)
            End If
        End If

        If Tag = "DocumentosCusto" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            CSParam.Numeric = False
            If e.Column = 1 Then
                CSParam.Data = True
            ElseIf e.Column >= 4 Then
                CSParam.Numeric = True
            End If
        End If

        If Tag = "DocumentosEntrada" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            CSParam.Numeric = False
            If e.Column = 1 Then
                CSParam.Data = True
            ElseIf e.Column = 4 Then
                CSParam.Numeric = True
            End If
        End If

        ' Unlike the other Tags, Encomendas sets both flags in every branch: column 4 sorts as a
        ' date, column 6 as a number, and every other column as plain text.
        If Tag = "Encomendas" Then
            If e.Column = 4 Then
                CSParam.Data = True
                CSParam.Numeric = False
            ElseIf e.Column = 6 Then
                CSParam.Data = False
                CSParam.Numeric = True
            Else
                CSParam.Data = False 'Reiniciar a coluna a ordenar
                CSParam.Numeric = False
            End If
        End If

        If Tag = "Ferramentas" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            CSParam.Numeric = False
        End If

        If Tag = "FMP" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            CSParam.Numeric = False
            If e.Column = 2 Then
                CSParam.Numeric = True
            End If
        End If

        If Tag = "Funcionarios" Or
           Tag = "FuncionariosOT" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            CSParam.Numeric = False
        End If

        'Normas de Materiais
        If Tag = "NormaMateriais" Then
            CSParam.Data = False
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                CSParam.Numeric = (e.Column = 5)
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                CSParam.Numeric = (e.Column = 3)
            End If
        End If

        If Tag = "Objectos" Then
            CSParam.Data = False 'Reiniciar a coluna a ordenar
            CSParam.Numeric = False
        End If

        ' For OT, columns 4, 5 and 6 sort as dates, and no column is numeric.
        If Tag = "OT" Then
            CSParam.Numeric = False 'Reiniciar a coluna a ordenar
            CSParam.Data = (e.Column = 4) Or (e.Column = 5) Or (e.Column = 6)
        End If

        ' For OTProjecto, column 3 is numeric and column 5 is a date. Both flags are cleared
        ' first, so at most one of them ends up True.
        If Tag = "OTProjecto" Then
            CSParam.Data = False
            CSParam.Numeric = False
            If e.Column = 3 Then
                CSParam.Numeric = True
            ElseIf e.Column = 5 Then
                CSParam.Data = True
            End If
        End If

        ' Clicking the current sort column flips the order, while a new column always starts
        ' ascending. For example, with SortColumn 2 Ascending, clicking 2 gives Descending, and
        ' then clicking 3 gives column 3 Ascending.
        If e.Column = CSParam.SortColumn Then
            CSParam.Order = If(CSParam.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSParam.SortColumn = e.Column
            CSParam.Order = SortOrder.Ascending
        End If
        ' The sorter is assigned before Sort, so the ListView compares using the flags just set.
        ' SetSortIcon then marks the header with the same column and order.
        LVParam.ListViewItemSorter = CSParam
        LVParam.Sort()
        LVParam.SetSortIcon(CSParam.SortColumn, CSParam.Order)
    End Sub
    ''' <summary>
    ''' Acts only when at least one item is selected. CódigoViatura is copied from CodObjecto.Tag
    ''' first. When Tag is "DocumentosCusto", NaoFornecedor is True and
    ''' VerificarNaoFornecedorDocCusto returns True, the form stays open and shows a message whose
    ''' text depends on the owner form. In every other case DialogResult is set to OK, which ends
    ''' the form when it was shown as a dialog.
    ''' </summary>
    Private Sub LVParam_DoubleClick(sender As Object, e As EventArgs) Handles LVParam.DoubleClick
        If LVParam.SelectedItems.Count <> 0 Then
            CódigoViatura = CodObjecto.Tag
            If Tag = "DocumentosCusto" Then
                If NaoFornecedor = True Then
                    If VerificarNaoFornecedorDocCusto() = True Then
                        ' Owner is tested before Owner.Name is read; when the form has no owner,
                        ' the general message F2166 is shown instead.
                        If Not Owner Is Nothing Then
                            If Owner.Name = RegFuncionario.Name Then
                                MsgBox(Funções.LoadString("F4306"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            ElseIf Owner.Name = RegUtilizador.Name Then
                                MsgBox(Funções.LoadString("F4307"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Else
                                MsgBox(Funções.LoadString("F2166"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            End If
                        Else
                            MsgBox(Funções.LoadString("F2166"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If
                    Else
                        DialogResult = DialogResult.OK
                    End If
                Else
                    DialogResult = DialogResult.OK
                End If
            Else
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records this list as the last focused control; the splitter MouseUp handlers read
    ''' ObjPrincipal to restore focus.
    ''' </summary>
    Private Sub LVParam_GotFocus(sender As Object, e As EventArgs) Handles LVParam.GotFocus
        ObjPrincipal = LVParam.Name
    End Sub
    ''' <summary>
    ''' Enter repeats the double-click logic step for step, so a change to one handler needs the
    ''' same change in the other.
    ''' </summary>
    Private Sub LVParam_KeyDown(sender As Object, e As KeyEventArgs) Handles LVParam.KeyDown
        If e.KeyCode = Keys.Enter Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                If Tag = "DocumentosCusto" Then
                    If NaoFornecedor = True Then
                        If VerificarNaoFornecedorDocCusto() = True Then
                            If Not Owner Is Nothing Then
                                If Owner.Name = RegFuncionario.Name Then
                                    MsgBox(Funções.LoadString("F4306"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf Owner.Name = RegUtilizador.Name Then
                                    MsgBox(Funções.LoadString("F4307"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    MsgBox(Funções.LoadString("F2166"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                End If
                            Else
                                MsgBox(Funções.LoadString("F2166"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            End If
                        Else
                            DialogResult = DialogResult.OK
                        End If
                    Else
                        DialogResult = DialogResult.OK
                    End If
                Else
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Seleccionar routine runs only when exactly one item is selected. Zero or several
    ''' selections do nothing, except under ArtigosArmazem, where the substitutes list is cleared.
    ''' </summary>
    Private Sub LVParam_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVParam.SelectedIndexChanged
        If Tag = "ArtigosArmazem" Then
            If LVParam.SelectedItems.Count = 1 Then
                If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                    SeleccionarTipoObjecto()
                ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                    SeleccionarNormaMateriais()
                End If
                ' The substitutes are loaded after the view-mode routine has handled the newly
                ' selected item.
                CarregarArtigosSubstitutosArmazem()
            Else
                ' Clearing here stops substitutes of an earlier item from staying visible when the
                ' selection becomes empty or multiple.
                LVSubstitutos.Items.Clear()
            End If
        End If

        If Tag = "DocumentosCusto" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarDocumentoCusto()
            End If
        End If

        If Tag = "DocumentosEntrada" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarDocumentoEntrada()
            End If
        End If

        If Tag = "Encomendas" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarTipoEncomenda()
            End If
        End If

        If Tag = "Ferramentas" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarObjSistema()
            End If
        End If

        If Tag = "FMP" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarFMP()
            End If
        End If

        If Tag = "Funcionarios" Or
           Tag = "FuncionariosOT" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarFuncionario()
            End If
        End If

        If Tag = "NormaMateriais" Then
            If LVParam.SelectedItems.Count = 1 Then
                If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                    SeleccionarTipoObjecto()
                ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                    SeleccionarNormaMateriais()
                End If
            End If
        End If

        ' Objectos picks its routine from ModoVisualizacaoObjectosTV; a mode other than the four
        ' listed selects nothing.
        If Tag = "Objectos" Then
            If LVParam.SelectedItems.Count = 1 Then
                If ModoVisualizacaoObjectosTV = "Sistemas" Then
                    SeleccionarObjSistema()
                ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                    SeleccionarObjCenCusto()
                ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                    SeleccionarObjCliente()
                ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                    SeleccionarObjLocalizacao()
                End If
            End If
        End If

        ' OT and OTProjecto both use SeleccionarOT, although they search through different
        ' Procurar routines.
        If Tag = "OT" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarOT()
            End If
        End If

        If Tag = "OTProjecto" Then
            If LVParam.SelectedItems.Count = 1 Then
                SeleccionarOT()
            End If
        End If
    End Sub

#End Region

#Region "Eventos LVSubstitutos"

    ''' <summary>
    ''' Uses the same toggle logic as LVParam but with its own sorter, CSSubstitutos, so each list
    ''' keeps its own column and order. Only ArtigosArmazem sets flags here: columns 3 and 5 are
    ''' numeric. Under other Tags the previous flags remain.
    ''' </summary>
    Private Sub LVSubstitutos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVSubstitutos.ColumnClick
        If Tag = "ArtigosArmazem" Then
            CSSubstitutos.Data = False
            CSSubstitutos.Numeric = (e.Column = 3) Or (e.Column = 5)
        End If

        If e.Column = CSSubstitutos.SortColumn Then
            CSSubstitutos.Order = If(CSSubstitutos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSSubstitutos.SortColumn = e.Column
            CSSubstitutos.Order = SortOrder.Ascending
        End If

        LVSubstitutos.ListViewItemSorter = CSSubstitutos
        LVSubstitutos.Sort()
        LVSubstitutos.SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)
    End Sub
    ''' <summary>
    ''' Accepting from the substitutes list sets DialogResult to OK directly, without the
    ''' DocumentosCusto supplier check applied to LVParam.
    ''' </summary>
    Private Sub LVSubstitutos_DoubleClick(sender As Object, e As EventArgs) Handles LVSubstitutos.DoubleClick
        If LVSubstitutos.SelectedItems.Count <> 0 Then
            DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub LVSubstitutos_GotFocus(sender As Object, e As EventArgs) Handles LVSubstitutos.GotFocus
        ObjPrincipal = LVSubstitutos.Name
    End Sub
    Private Sub LVSubstitutos_KeyDown(sender As Object, e As KeyEventArgs) Handles LVSubstitutos.KeyDown
        If e.KeyCode = Keys.Enter Then
            If LVSubstitutos.SelectedItems.Count <> 0 Then
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

#End Region

#Region "Eventos ProcurarPor"

    ''' <summary>
    ''' Under NormaMateriais the button selects an object, and under ArtigosArmazem a warehouse;
    ''' under any other Tag it only moves focus to CodObjecto.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        If Tag = "NormaMateriais" Then
            SeleccionarObjecto()
        ElseIf Tag = "ArtigosArmazem" Then
            SeleccionarArmazem()
        End If
        CodObjecto.Focus()
    End Sub
    ''' <summary>
    ''' Gray text marks the placeholder, so a search runs only when the text is black, meaning the
    ''' user typed it. Each Tag matches at most one of the branches below; the two employee Tags
    ''' share ProcurarFuncionario.
    ''' </summary>
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        If ProcurarPor.ForeColor = Color.Black Then
            If Tag = "ArtigosArmazem" Then
                ProcurarArtigoArmazem()
            End If
            If Tag = "DocumentosCusto" Then
                ProcurarDocumentoCusto()
            End If
            If Tag = "DocumentosEntrada" Then
                ProcurarDocumentoEntrada()
            End If
            If Tag = "Encomendas" Then
                ProcurarEncomendas()
            End If
            If Tag = "Ferramentas" Then
                ProcurarFerramentas()
            End If
            If Tag = "FMP" Then
                ProcurarFMP()
            End If
            If Tag = "Funcionarios" Or
                Tag = "FuncionariosOT" Then
                ProcurarFuncionario()
            End If
            If Tag = "NormaMateriais" Then
                ProcurarArtigo()
            End If
            If Tag = "Objectos" Then
                ProcurarObjecto()
            End If
            If Tag = "OT" Then
                ProcurarOT()
            End If
            If Tag = "OTProjecto" Then
                ProcurarOTProjecto()
            End If
        End If
    End Sub
    ''' <summary>
    ''' On focus the placeholder is removed and the text turns black, so whatever is typed next
    ''' counts as a real search.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Enter runs the same Tag dispatch as the Procurar button, again skipped while the placeholder
    ''' is showing.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(sender As Object, e As KeyEventArgs) Handles ProcurarPor.KeyDown
        If e.KeyCode = Keys.Enter Then
            If ProcurarPor.ForeColor = Color.Black Then
                If Tag = "ArtigosArmazem" Then
                    ProcurarArtigoArmazem()
                End If
                If Tag = "DocumentosCusto" Then
                    ProcurarDocumentoCusto()
                End If
                If Tag = "DocumentosEntrada" Then
                    ProcurarDocumentoEntrada()
                End If
                If Tag = "Encomendas" Then
                    ProcurarEncomendas()
                End If
                If Tag = "Ferramentas" Then
                    ProcurarFerramentas()
                End If
                If Tag = "FMP" Then
                    ProcurarFMP()
                End If
                If Tag = "Funcionarios" Or
                   Tag = "FuncionariosOT" Then
                    ProcurarFuncionario()
                End If
                If Tag = "NormaMateriais" Then
                    ProcurarArtigo()
                End If
                If Tag = "Objectos" Then
                    ProcurarObjecto()
                End If
                If Tag = "OT" Then
                    ProcurarOT()
                End If
                If Tag = "OTProjecto" Then
                    ProcurarOTProjecto()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' When the box is left empty, the placeholder loaded from F0363 returns in gray, which makes
    ''' Procurar and Enter ignore it.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(sender As Object, e As EventArgs) Handles ProcurarPor.LostFocus
        If ProcurarPor.Text = "" Then
            ProcurarPor.Text = Funções.LoadString("F0363")
            ProcurarPor.ForeColor = Color.Gray
        End If
    End Sub

#End Region

#Region "Eventos SplitContainer"

    ''' <summary>
    ''' After the splitter is released, focus goes back to the control named in ObjPrincipal.
    ''' LVParam is the fallback when ObjPrincipal matches none of the three controls, including when
    ''' it is still unset.
    ''' </summary>
    Private Sub SC1_MouseUp(sender As Object, e As MouseEventArgs) Handles SC1.MouseUp
        If ObjPrincipal = LVParam.Name Then
            LVParam.Select()
            LVParam.Focus()
        ElseIf ObjPrincipal = LVSubstitutos.Name Then
            LVSubstitutos.Select()
            LVSubstitutos.Focus()
        ElseIf ObjPrincipal = TVParam.Name Then
            TVParam.Select()
            TVParam.Focus()
        Else
            LVParam.Select()
            LVParam.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Moving the splitter changes the space available to both lists, so both are passed to
    ''' RedimListView.
    ''' </summary>
    Private Sub SC1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SC1.SplitterMoved
        Funções.RedimListView(LVParam)
        Funções.RedimListView(LVSubstitutos)
    End Sub

    ''' <summary>
    ''' Same focus restoration as SC1, for the second splitter.
    ''' </summary>
    Private Sub SC2_MouseUp(sender As Object, e As MouseEventArgs) Handles SC2.MouseUp
        If ObjPrincipal = LVParam.Name Then
            LVParam.Select()
            LVParam.Focus()
        ElseIf ObjPrincipal = LVSubstitutos.Name Then
            LVSubstitutos.Select()
            LVSubstitutos.Focus()
        ElseIf ObjPrincipal = TVParam.Name Then
            TVParam.Select()
            TVParam.Focus()
        Else
            LVParam.Select()
            LVParam.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same resize as SC1, since this splitter also changes the list sizes.
    ''' </summary>
    Private Sub SC2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SC2.SplitterMoved
        Funções.RedimListView(LVParam)
        Funções.RedimListView(LVSubstitutos)
    End Sub

#End Region

#Region "Eventos TVParam"

    ''' <summary>
    ''' Root nodes (Level 0) never change icon. Under Objectos or Ferramentas, a collapsed child
    ''' gets image 6 when VerificarIndisponibilidadeSistema returns True for its Tag, and image 5
    ''' otherwise. Under other Tags except ArtigosArmazem and NormaMateriais, a child always gets 5.
    ''' </summary>
    Private Sub TVParam_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TVParam.AfterCollapse
        If Tag = "Objectos" Or
           Tag = "Ferramentas" Then
            If e.Node.Level <> 0 Then
                If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) = True Then
                    e.Node.ImageIndex = 6
                    e.Node.SelectedImageIndex = 6
                Else
                    e.Node.ImageIndex = 5
                    e.Node.SelectedImageIndex = 5
                End If
            End If
        ElseIf Tag <> "ArtigosArmazem" And
               Tag <> "NormaMateriais" Then
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors AfterCollapse with images 8 and 7 instead of 6 and 5; ImageIndex and
    ''' SelectedImageIndex are kept equal so the icon does not change when the node is selected.
    ''' </summary>
    Private Sub TVParam_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles TVParam.AfterExpand
        'Verificar se tem filhos            
        If Tag = "Objectos" Or
           Tag = "Ferramentas" Then
            If e.Node.Level <> 0 Then
                If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) = True Then
                    e.Node.ImageIndex = 8
                    e.Node.SelectedImageIndex = 8
                Else
                    e.Node.ImageIndex = 7
                    e.Node.SelectedImageIndex = 7
                End If
                ' ExpandirSistema is called with False for the expanded node, after its icon is
                ' set, and only under Objectos or Ferramentas.
                Funções.ExpandirSistema(e.Node, False)
            End If
        ElseIf Tag <> "ArtigosArmazem" And
               Tag <> "NormaMateriais" Then
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 7
                e.Node.SelectedImageIndex = 7
            End If
        End If
    End Sub
    Private Sub TVParam_GotFocus(sender As Object, e As EventArgs) Handles TVParam.GotFocus
        ObjPrincipal = TVParam.Name
    End Sub

#End Region

#Region "Eventos Menu"

    ''' <summary>
    ''' Serves both the menu item and the button. A list supplies the item only when it has focus
    ''' and a selection. If neither list qualifies, the information message F0427 is shown instead
    ''' of calling StockArmazens.
    ''' </summary>
    Private Sub StockArmazem_Click(sender As Object, e As EventArgs) Handles StockArmazemMenuItem.Click, StockArmazem.Click
        If LVParam.Focused And LVParam.SelectedItems.Count <> 0 Then
            StockArmazens()
        ElseIf LVSubstitutos.Focused And LVSubstitutos.SelectedItems.Count <> 0 Then
            StockArmazens()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

#End Region

#Region "Border Marginal"

    ''' <summary>
    ''' Draws gray lines along the top and bottom edges of TB1. Using width and height minus one
    ''' keeps the bottom line inside the control. For example, on a 200 by 30 control it draws from
    ''' (0,0) to (199,0) and from (0,29) to (199,29). Width and Height are read late-bound because
    ''' sender is typed as Object.
    ''' </summary>
    Private Sub TB1_Paint(sender As Object, e As PaintEventArgs) Handles TB1.Paint
        Dim mRect As New System.Drawing.Rectangle(0, 0, CInt(sender.Width - 1), CInt(sender.Height - 1))
        e.Graphics.DrawLine(Pens.Gray, 0, 0, 0 + mRect.Width, 0)
        e.Graphics.DrawLine(Pens.Gray, 0, 0 + mRect.Height, 0 + mRect.Width, 0 + mRect.Height)
    End Sub

#End Region

End Class
