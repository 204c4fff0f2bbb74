' Lets the user pick, through selection dialogs held by Principal, the cost centre, customer,
' family, contract and warranty suppliers, location, parent object, operator and system for this
' form. Each routine sets up its dialog for a single choice and shows it modally. Most routines
' first preselect the code already stored in the field's Tag. Only when the dialog returns OK is
' the chosen code written back to a Tag and the matching Carregar routine called, so cancelling
' leaves the Tag unchanged. The control Tags are the state shared between picking and loading.
Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tree-based picker: a non-empty current code is passed in as Nível1. The result is taken from
    ''' the selected node's Tag rather than its display text.
    ''' </summary>
    Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True : .MultiCentrosCusto = False : .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CStr(CodCenCusto.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' List-based picker: the chosen code is the Text of the first selected row, converted to
    ''' String before it is stored in a Tag.
    ''' </summary>
    Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True : .MultiCliente = False : .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Item = CStr(CodCenCusto.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = CStr(DirectCast(.LVParam, ListView).SelectedItems(0).Text)
                CarregarCliente()
            End If
        End With
    End Sub
    Sub SeleccionarFamilia()
        With Principal.SelFamílias
            .Parametrização = False
            If CodFamilia.Tag <> "" Then .Item = CStr(CodFamilia.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodFamilia.Tag = CStr(DirectCast(.LVParam, ListView).SelectedItems(0).Text)
                CarregarFamilia()
            End If
        End With
    End Sub
    ''' <summary>
    ''' SelFornecedor is the same dialog used by SeleccionarFornecedorGarantia, so each routine sets
    ''' MultiFornecedor and Parametrização itself and passes its own field's Tag as the preselected
    ''' Item.
    ''' </summary>
    Sub SeleccionarFornecedorContrato()
        With Principal.SelFornecedor
            .MultiFornecedor = False : .Parametrização = False
            If CodFornecedorContrato.Tag <> "" Then .Item = CStr(CodFornecedorContrato.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodFornecedorContrato.Tag = CStr(DirectCast(.LVParam, ListView).SelectedItems(0).Text)
                CarregarFornecedorContrato()
            End If
        End With
    End Sub
    Sub SeleccionarFornecedorGarantia()
        With Principal.SelFornecedor
            .MultiFornecedor = False : .Parametrização = False
            If CodFornecedorGarantia.Tag <> "" Then .Item = CStr(CodFornecedorGarantia.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodFornecedorGarantia.Tag = CStr(DirectCast(.LVParam, ListView).SelectedItems(0).Text)
                CarregarFornecedorGarantia()
            End If
        End With
    End Sub
    Sub SeleccionarLocalizacao()
        With Principal.SelLocalizacoes
            .MultiLocalizacoes = False : .Parametrização = False
            If CodLocal.Tag <> "" Then .Nível1 = CStr(CodLocal.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodLocal.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarLocalizacao()
            End If
        End With
    End Sub
    ''' <summary>
    ''' No current code is passed in, so the dialog opens without a preselection. Filtro and
    ''' Parametrização keep whatever values the shared dialog last had.
    ''' </summary>
    Sub SeleccionarObjectoPai()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodPai.Tag = CStr(DirectCast(.LVParam, ListView).SelectedItems(0).Text)
                CarregarObjectoPai()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Follows the parent-object pattern: only single selection is forced and nothing is
    ''' preselected.
    ''' </summary>
    Sub SeleccionarOperador()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodOperador.Tag = CStr(DirectCast(.LVParam, ListView).SelectedItems(0).Text)
                CarregarOperador()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Follows the cost-centre pattern: Nível1 preselects the current code and the new code comes
    ''' from the selected tree node's Tag.
    ''' </summary>
    Sub SeleccionarSistema()
        With Principal.SelSistemas
            .Filtro = True : .MultiSistemas = False : .Parametrização = False
            If CodSistema.Tag <> "" Then .Nível1 = CStr(CodSistema.Tag)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodSistema.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarSistema()
            End If
        End With
    End Sub
End Class
