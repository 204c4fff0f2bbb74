' Lets the user pick the object's cost centre, client, location, system, family, supplier,
' responsible person and object type through shared selection dialogs held on Principal, and
' writes each choice back to this form. Multi-select pickers keep codes in lists such as
' CodCenCusto whose positions sit one below the matching combo box index, add new codes there,
' then call the matching Carregar routine to rebuild the combo. Single-select pickers store the
' chosen code in the Tag of a control and then call their Carregar routine. Each routine sets the
' dialog's options before ShowDialog and reads its selection only when DialogResult is OK.
Partial Public Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

#Region "Rotinas"

    ''' <summary>
    ''' Combo index 0 holds no code, so the current code is CodCenCusto(SelectedIndex - 1); for
    ''' example, index 3 reads CodCenCusto(2), which is passed as Nível1 so the dialog can open on
    ''' it.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        Dim Ant As String = String.Empty
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = True
            .Parametrização = False
            If Not CBCodCenCusto.SelectedIndex = -1 And Not CBCodCenCusto.SelectedIndex = 0 Then
                If Not CodCenCusto(CBCodCenCusto.SelectedIndex - 1) = "" Then .Nível1 = CodCenCusto(CBCodCenCusto.SelectedIndex - 1)
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                ' A selected node whose Tag is already listed only moves the combo to it. An
                ' unlisted Tag is appended, and Ant keeps the last one appended.
                For Each Node As TreeNode In .TVParam.SelectedNodes
                    If CodCenCusto.IndexOf(CType(Node.Tag, String)) <> -1 Then
                        CBCodCenCusto.SelectedIndex = CodCenCusto.IndexOf(CType(Node.Tag, String)) + 1
                    Else
                        CodCenCusto.Add(CType(Node.Tag, String))
                        Ant = Node.Tag
                    End If
                Next


                ' Ant stays empty when every selected code was already listed, so the combo is
                ' rebuilt only after additions. It is then moved to the last added code, whose
                ' list position plus one is its combo index.
                If Not Ant = String.Empty Then
                    CarregarCentroCusto()
                    If CodCenCusto.IndexOf(Ant) <> -1 Then CBCodCenCusto.SelectedIndex = CodCenCusto.IndexOf(Ant) + 1
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as the cost-centre picker, but the codes come from the Text of the ListView rows
    ''' chosen in the client dialog. The current code is passed through Item instead of Nível1.
    ''' </summary>
    Public Sub SeleccionarCliente()

        Dim Ant As String = String.Empty
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = True
            .Parametrização = False
            If Not CBCodCliente.SelectedIndex = -1 And Not CBCodCliente.SelectedIndex = 0 Then
                If Not CodCliente(CBCodCliente.SelectedIndex - 1) = "" Then .Item = CodCliente(CBCodCliente.SelectedIndex - 1)
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                For Each Linha As ListViewItem In .LVParam.SelectedItems
                    If CodCliente.IndexOf(Linha.Text) <> -1 Then
                        CBCodCliente.SelectedIndex = CodCliente.IndexOf(Linha.Text) + 1
                    Else
                        CodCliente.Add(Linha.Text)
                        Ant = Linha.Text
                    End If
                Next

                ' Reloads the client combo only if a new code was appended, then selects the last
                ' new code at its list index plus one.
                If Not Ant = String.Empty Then
                    CarregarCliente()
                    If CodCliente.IndexOf(Ant) <> -1 Then CBCodCliente.SelectedIndex = CodCliente.IndexOf(Ant) + 1
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Single choice: the current family code in CodFamilia.Tag, when not empty, is sent as Item so
    ''' the dialog starts on it.
    ''' </summary>
    Public Sub SeleccionarFamilia()

        With Principal.SelFamílias
            .Parametrização = False
            If CodFamilia.Tag <> "" Then .Item = CType(CodFamilia.Tag, String)
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                ' Only the first selected row is read, so an OK result is expected to carry at
                ' least one selection. CarregarFamilia then works from the new Tag.
                CodFamilia.Tag = .LVParam.SelectedItems(0).Text
                CarregarFamilia()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Multi-selection is switched off here, since only one supplier code is kept, in
    ''' CodFornecedor.Tag.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedor.Tag <> "" Then .Item = CType(CodFornecedor.Tag, String)
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Location variant of the cost-centre flow. CBLocal index 0 has no entry in CodLocalizacao, so
    ''' the list index is the combo index minus one.
    ''' </summary>
    Public Sub SeleccionarLocalizacao()

        Dim Ant As String = String.Empty
        With Principal.SelLocalizacoes
            .MultiLocalizacoes = True
            .Parametrização = False
            If Not CBLocal.SelectedIndex = -1 And Not CBLocal.SelectedIndex = 0 Then
                If Not CodLocalizacao(CBLocal.SelectedIndex - 1) = "" Then .Nível1 = CodLocalizacao(CBLocal.SelectedIndex - 1)
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                For Each N As TreeNode In .TVParam.SelectedNodes
                    If CodLocalizacao.IndexOf(CType(N.Tag, String)) <> -1 Then
                        CBLocal.SelectedIndex = CodLocalizacao.IndexOf(CType(N.Tag, String)) + 1
                    Else
                        CodLocalizacao.Add(CType(N.Tag, String))
                        Ant = N.Tag
                    End If
                Next

                If Not Ant = String.Empty Then
                    CarregarLocalizacao()
                    If CodLocalizacao.IndexOf(Ant) <> -1 Then CBLocal.SelectedIndex = CodLocalizacao.IndexOf(Ant) + 1
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlike the other pickers, no current code is passed in and Parametrização is not set. The
    ''' chosen code goes into CodResponsavel.Tag before CarregarResponsável runs.
    ''' </summary>
    Public Sub SeleccionarResponsável()

        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodResponsavel.Tag = .LVParam.SelectedItems(0).Text
                CarregarResponsável()
            End If
        End With

    End Sub

    ''' <summary>
    ''' System variant of the cost-centre flow, working on CodSistema and CBSistema. The same
    ''' one-place offset applies between list and combo.
    ''' </summary>
    Public Sub SeleccionarSistema()

        Dim Ant As String = String.Empty
        With Principal.SelSistemas
            .Filtro = True
            .MultiSistemas = True
            .Parametrização = False
            If Not CBSistema.SelectedIndex = -1 And Not CBSistema.SelectedIndex = 0 Then
                If Not CodSistema(CBSistema.SelectedIndex - 1) = "" Then .Nível1 = CodSistema(CBSistema.SelectedIndex - 1)
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                For Each N As TreeNode In .TVParam.SelectedNodes
                    If CodSistema.IndexOf(CType(N.Tag, String)) <> -1 Then
                        CBSistema.SelectedIndex = CodSistema.IndexOf(CType(N.Tag, String)) + 1
                    Else
                        CodSistema.Add(CType(N.Tag, String))
                        Ant = N.Tag
                    End If
                Next

                If Not Ant = String.Empty Then
                    CarregarSistema()
                    If CodSistema.IndexOf(Ant) <> -1 Then CBSistema.SelectedIndex = CodSistema.IndexOf(Ant) + 1
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Single choice of object type. The current CodTipoObjecto.Tag is used to preselect the
    ''' dialog, and the Tag is refreshed from the first selected row on OK.
    ''' </summary>
    Public Sub SeleccionarTipoObjecto()

        With Principal.SelTiposObjectos
            .Parametrização = False
            If CodTipoObjecto.Tag <> "" Then .Item = CType(CodTipoObjecto.Tag, String)
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodTipoObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoObjecto()
            End If
        End With

    End Sub

#End Region

End Class
