' Lets the user pick causes, cost centres, clients, specialities, suppliers, employees, objects,
' symptoms and systems for an order set through selection dialogs held on Principal. Each method
' sets up a dialog, shows it modally and, on OK, writes the chosen code back into a control's Tag.
' It then calls the matching Carregar method, which reads the code from that Tag. The dialog
' objects are shared through Principal, so any property a method does not set keeps its earlier
' value.
Imports ObsaRen
Imports WinCtrl

Partial Public Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The current code in the Tag is passed as Item only when the Tag is non-empty. On OK, the
    ''' text of the first selected list row becomes the new code.
    ''' </summary>
    Public Sub SeleccionarCausa()
        '
        ' Procura de Causas
        '
        With Principal.SelCausas
            .Parametrização = False
            .TipoObjecto = ""
            If CodCausa.Tag <> "" Then
                .Item = CType(CodCausa.Tag, String)
            End If

            If .ShowDialog() = DialogResult.OK Then
                ' This reads SelectedItems(0), so the dialog must return OK with at least one row
                ' selected.
                CodCausa.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCausa()
            End If
        End With
    End Sub

    ''' <summary>
    ''' This is a tree-based dialog. The current code goes to Nível1, and the result is taken from
    ''' the selected node's Tag, not from its text.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        '
        ' Procura de centros de custo
        '

        With Principal.SelCentrosCusto
            If CodCenCusto.Tag <> "" Then
                .Nível1 = CType(CodCenCusto.Tag, String)
            End If
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If .ShowDialog() = DialogResult.OK Then
                ' The node's Tag is stored as an Object in the field's Tag. CarregarCentroCusto
                ' picks the code up from there.
                CodCenCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    Public Sub SeleccionarCliente()
        '
        ' Procura de clientes
        '

        With Principal.SelCliente
            If CodCliente.Tag <> "" Then
                .Item = CType(CodCliente.Tag, String)
            End If
            .Filtro = True
            .Parametrização = False

            If .ShowDialog() = DialogResult.OK Then
                CodCliente.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' SelEspecialidade is also used by SeleccionarEspecialidadeDestino. Nível1 is assigned only
    ''' when this Tag is non-empty, so an empty Tag leaves whatever the other method set last.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()

        '
        ' Procura de Especialidades
        '
        With Principal.SelEspecialidade
            If CodEspecialidade.Tag <> "" Then
                .Nível1 = CType(CodEspecialidade.Tag, String)
            End If
            .Parametrização = False

            If .ShowDialog() = DialogResult.OK Then
                CodEspecialidade.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarEspecialidade()
            End If

        End With
    End Sub

    ''' <summary>
    ''' This follows the same steps as SeleccionarEspecialidade, but it reads and writes the
    ''' destination field and reloads through CarregarEspecialidadeDestino.
    ''' </summary>
    Public Sub SeleccionarEspecialidadeDestino()

        '
        ' Procura de Especialidades
        '
        With Principal.SelEspecialidade
            If CodEspecialidadeDes.Tag <> "" Then
                .Nível1 = CType(CodEspecialidadeDes.Tag, String)
            End If
            .Parametrização = False

            If .ShowDialog() = DialogResult.OK Then
                CodEspecialidadeDes.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarEspecialidadeDestino()
            End If

        End With
    End Sub

    Public Sub SeleccionarFornecedor()
        '
        ' Procura de fornecedores
        '
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedor.Tag <> "" Then
                .Item = CType(CodFornecedor.Tag, String)
            End If
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With
    End Sub

    ''' <summary>
    ''' No current code is passed in, so the dialog opens without a preselection taken from the Tag.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        '
        ' Procura de funcionários
        '
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = DialogResult.OK Then
                CodFuncionario.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With
    End Sub

    Public Sub SeleccionarObjecto()
        '
        ' Procura de objecto
        '
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    Public Sub SeleccionarSintoma()
        '
        ' Procura de Sintomas
        '
        With Principal.SelSintomas
            .Parametrização = False
            .TipoObjecto = ""
            If CodSintoma.Tag <> "" Then
                .Item = CType(CodSintoma.Tag, String)
            End If

            If .ShowDialog() = DialogResult.OK Then
                CodSintoma.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarSintoma()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Several systems can be chosen at once. Each chosen system is either found in CodSistema or
    ''' appended to it, and the combo box is kept in step.
    ''' </summary>
    Public Sub SeleccionarSistema()
        '
        ' Procura de Sistemas
        '

        With Principal.SelSistemas
            .Filtro = True
            .MultiSistemas = True
            .Parametrização = False
            ' Combo entry 0 has no CodSistema element, so combo index i maps to CodSistema(i - 1).
            ' Entry 0 and no selection both skip the preselection.
            If CBSistema.SelectedIndex <> -1 And CBSistema.SelectedIndex <> 0 Then
                If CodSistema(CBSistema.SelectedIndex - 1) <> "" Then
                    .Nível1 = CodSistema(CBSistema.SelectedIndex - 1)
                End If
            End If

            If .ShowDialog() = DialogResult.OK Then
                ' When several nodes are selected, the combo ends on the last node processed.
                For Each Seleccao As TreeNode In .TVParam.SelectedNodes
                    If CodSistema.IndexOf(CType(Seleccao.Tag, String)) <> -1 Then
                        CBSistema.SelectedIndex = CodSistema.IndexOf(CType(Seleccao.Tag, String)) + 1
                    Else
                        ' For example, with CodSistema = {"A","B"}, picking "B" selects combo
                        ' index 2. Picking "C" appends it at position 2, reloads the combo and
                        ' then selects index 3.
                        CodSistema.Add(CType(Seleccao.Tag, String))
                        CarregarSistema()
                        If CodSistema.IndexOf(CType(Seleccao.Tag, String)) <> -1 Then
                            CBSistema.SelectedIndex = CodSistema.IndexOf(CType(Seleccao.Tag, String)) + 1
                        End If
                    End If
                Next
            End If
        End With
    End Sub

End Class
