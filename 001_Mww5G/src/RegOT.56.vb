' Each handler here sets up one of Principal's shared picker dialogs, shows it modally and, on OK,
' stores the chosen code in a control's Tag before calling the matching Carregar routine to reload
' that part of the form. Before it opens, each dialog is given the current Tag values so it starts
' from what the form already holds. SeleccionarPedido does the most work. For each checked order
' it may switch the object, system, cost centre or client. It then adds the order to LVPedidos and
' to the ListaPTSel and ListaPTObs lists, and refreshes the dates.
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public Sub SeleccionarPedido()
        With Principal.SelPedidos
            ' An empty Tag is passed as "". CodCenCusto.Tag is passed as either the cost centre or
            ' the client, depending on whether CenCusto.Tag holds "CenCusto" or "Cliente".
            .CodObjecto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
            .CodSistema = If(Not String.IsNullOrEmpty(CodSistema.Tag), CodSistema.Tag, "")
            .CodCentroCusto = If(CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
            .CodCliente = If(CenCusto.Tag = "Cliente" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
            If .ShowDialog() = DialogResult.OK Then
                ' Checked orders are handled in list order. The context switches below run inside
                ' the loop, but each one only reloads when the dialog's code differs from the
                ' form's current one.
                For Each ImPlu In .LVParam.Items.Cast(Of ListViewItem).Where(Function(X) X.Checked)
                    If .CodObjecto <> "" AndAlso .CodObjecto <> CodObjecto.Tag Then
                        CodObjecto.Tag = .CodObjecto
                        CarregarObjecto()
                    End If
                    ' The context has a fixed priority: object, then system, then cost centre or
                    ' client. A lower level is only applied when every higher Tag is empty.
                    If String.IsNullOrEmpty(CodObjecto.Tag) AndAlso .CodSistema <> "" AndAlso .CodSistema <> CodSistema.Tag Then
                        CodSistema.Tag = .CodSistema
                        CarregarSistema()
                    End If
                    ' This reloads when the form moves from client mode to cost centre mode, or
                    ' stays in cost centre mode with a different code. VerificarEntidade runs
                    ' after the mode Tag changes and before the new code is stored.
                    If String.IsNullOrEmpty(CodObjecto.Tag) AndAlso String.IsNullOrEmpty(CodSistema.Tag) AndAlso .CodCentroCusto <> "" AndAlso (CenCusto.Tag <> "CenCusto" Or .CodCentroCusto <> RegCentroCusto.CodCenCusto) Then
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                        RegCentroCusto.CodCenCusto = .CodCentroCusto
                        CarregarCentroCusto()
                    End If
                    If String.IsNullOrEmpty(CodObjecto.Tag) AndAlso String.IsNullOrEmpty(CodSistema.Tag) AndAlso .CodCliente <> "" AndAlso (CenCusto.Tag <> "Cliente" Or .CodCliente <> RegCliente.CodCliente) Then
                        CenCusto.Tag = "Cliente"
                        VerificarEntidade()
                        RegCliente.CodCliente = .CodCliente
                        CarregarCliente()
                    End If
                    ' Orders are matched by their text, so an order already in LVPedidos is not
                    ' added again. It is only selected again further down.
                    Dim lvP As ListViewItem = LVPedidos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = ImPlu.Text)
                    ' The order is added only if Trabalhos.VerificarCalibraPTS accepts this OT
                    ' code and order number.
                    If lvP Is Nothing AndAlso Trabalhos.VerificarCalibraPTS(CodOT.Tag, ImPlu.Text) Then
                        lvP = CType(ImPlu.Clone, ListViewItem)
                        'Tratamento do ListViewItem
                        lvP.BackColor = Color.White
                        lvP.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular)
                        ' Items.Add returns the item it added, so lvP now refers to the row in
                        ' LVPedidos rather than the clone.
                        lvP.ImageIndex -= 9 : lvP = LVPedidos.Items.Add(lvP)
                        ListaPTSel.Add(ImPlu.Text)
                        ' The clone's Tag holds the order's observation text, which is recorded
                        ' here together with the order number.
                        Dim objpto As New ObsPedido With {
                            .NroPedido = lvP.Text,
                            .ObsPedido = CStr(lvP.Tag)
                        }
                        ListaPTObs.Add(objpto)
                    End If
                    If lvP IsNot Nothing Then
                        lvP.Selected = True : lvP.Focused = True : lvP.EnsureVisible()
                    End If
                    ' The dates are refreshed after each order. Aplicar is only enabled when the
                    ' form is in edit mode.
                    ActualizarDataPedido()
                    If Alterar Then Aplicar.Enabled = True
                Next
            End If
        End With
        LVPedidos.Select() : LVPedidos.Focus()
    End Sub

    Public Sub SeleccionarProjecto()
        With Principal.SelProjectos
            .ProjProgramado = True
            ' AndAlso means SelectedItems(0) is only read after OK. The project reloads only when
            ' the selected code differs from the current one.
            If .ShowDialog() = DialogResult.OK AndAlso CodProjecto.Tag <> .LVParam.SelectedItems(0).Text Then
                CodProjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarProjecto()
            End If
        End With
    End Sub

    Public Sub SeleccionarResponsavel()
        With Principal.SelFuncionariosOT
            .CodigoOT = CodOT.Tag
            If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                .DataInicio = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
            Else
                .DataInicio = Nothing
            End If
            If IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
                .DataFim = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)
            Else
                .DataFim = Nothing
            End If
            .MultiFuncionarios = True
            If .ShowDialog() = DialogResult.OK Then
                For Each itm As ListViewItem In .LVParam.SelectedItems
                    ' The combo index is the list index plus one, so the combo's first entry has
                    ' no match in ListaResp. When several employees are selected, the last one
                    ' handled stays selected.
                    If Not ListaResp.FirstOrDefault(Function(x) x.CodFuncionario = itm.Tag) Is Nothing Then
                        CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(x) x.CodFuncionario = itm.Tag)) + 1
                    Else
                        ' An employee not yet in ListaResp is loaded by the item's text, then
                        ' looked up again so it can be selected.
                        CarregarResponsavel(itm.Text)
                        If Not ListaResp.FirstOrDefault(Function(x) x.CodFuncionario = itm.Text) Is Nothing Then
                            CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(x) x.CodFuncionario = itm.Text)) + 1
                        End If
                    End If
                Next
            End If
        End With
    End Sub

    Public Sub SeleccionarSintoma()
        With Principal.SelSintomas
            .Parametrização = False
            .TipoObjecto = RegObjecto.CodTipoObjecto
            If CodSintoma.Tag <> "" Then .Item = CStr(CodSintoma.Tag)
            If .ShowDialog() = DialogResult.OK Then
                CodSintoma.Tag = .LVParam.SelectedItems(0).Text
                CarregarSintoma()
            End If
        End With
    End Sub

    Public Sub SeleccionarSistema()
        With Principal.SelSistemas
            .Filtro = True : .MultiSistemas = False : .Parametrização = False
            If CodSistema.Tag <> "" Then .Nível1 = CStr(CodSistema.Tag)
            If .ShowDialog() = DialogResult.OK Then
                ' The tree pickers return the chosen code from the node's Tag, not from its text.
                CodSistema.Tag = .TVParam.SelectedNode.Tag
                CarregarSistema()
            End If
        End With
    End Sub

    Public Sub SeleccionarTipoTrabalho()
        With Principal.SelTiposTrabalhos
            .Parametrização = False : .TipoManut = False : .MultiTiposTrabalhos = False
            If CodTipoTrabalho.Tag <> "" Then .Nível1 = CStr(CodTipoTrabalho.Tag)
            If .ShowDialog() = DialogResult.OK Then
                CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                CarregarTipoTrabalho()
            End If
        End With
    End Sub

    Public Sub SeleccionarTrabPendente()
        With Principal.SelMotivosTrabPendente
            .Parametrização = False
            ' The picker starts from CodTrabPendente's Text, while the result is stored in its
            ' Tag.
            If CodTrabPendente.Text <> "" Then .Item = CodTrabPendente.Text
            If .ShowDialog() = DialogResult.OK Then
                CodTrabPendente.Tag = .LVParam.SelectedItems(0).Text
                CarregarTrabPendente()
            End If
        End With
    End Sub

End Class
