' Each Seleccionar method fills one criterion field of this form through a shared selection
' dialog. The method sets the dialog's options, shows it, and on OK stores the chosen code in the
' field's Tag, then calls the matching Carregar loader. Some methods first pass the field's
' current code to the dialog as a starting point. VerificarEstadosOT lays out the work-order state
' filter rows one below another, below OTCurso, according to which optional rows are visible.
Imports ObsaRen
Imports Mww5G.Principal
Imports WindowsControl

Partial Public Class ConjuntoTrabalhos
   Inherits Form

   Partial Public Class TipTrabalho
      Public Property CodTipoTrabalho As String
      Public Property FlgTipoManut As Boolean
      Public Property Texto As String
   End Class

   ''' <summary>
   ''' The dialog gets the current object's code (Tag), its displayed text and RegObjecto's
   ''' operating unit, so an object should be loaded before this is called. On OK the text of the
   ''' first selected row becomes the new code in CodFMP.Tag.
   ''' </summary>
   Public Sub SeleccionarFMP()
      With SelFMP
         .CodObjecto.Tag = CodObjecto.Tag
         .CodObjecto.Text = CodObjecto.Text
         .CódigoObjecto = CodObjecto.Tag
         .UnidadeObjecto = RegObjecto.UndFuncionamento
         If .ShowDialog() = DialogResult.OK Then
            CodFMP.Tag = .LVParam.SelectedItems(0).Text
            CarregarFMP()
         End If
      End With
   End Sub

   Public Sub SeleccionarFornecedor()
      With SelFornecedor
         .MultiFornecedor = False : .Parametrização = False
         ' An empty Tag means no supplier is chosen yet, so no Item is passed to the dialog.
         If CodFornecedor.Tag <> "" Then
            .Item = CodFornecedor.Tag
         End If
         If .ShowDialog() = Windows.Forms.DialogResult.OK Then
            CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
            CarregarFornecedor()
         End If
      End With
   End Sub

   Public Sub SeleccionarLocalizacao()
      With SelLocalizacoes
         .MultiLocalizacoes = False
         .Parametrização = False
         If CodLocal.Tag <> "" Then
            .Nível1 = CodLocal.Tag
         End If
         If .ShowDialog = Windows.Forms.DialogResult.OK Then
            ' This dialog returns a tree selection, so the code comes from the selected node's
            ' Tag, not from a list row's text.
            CodLocal.Tag = .TVParam.SelectedNode.Tag
            CarregarLocalizacao()
         End If
      End With
   End Sub

   Public Sub SeleccionarObjecto()
      With SelObjectos
         .MultiObjectos = False
         If .ShowDialog() = DialogResult.OK Then
            ' The loader runs only when the code changes, so choosing the current object again
            ' does not reload it.
            If CodObjecto.Tag <> .LVParam.SelectedItems(0).Text Then
               CodObjecto.Tag = .LVParam.SelectedItems(0).Text
               CarregarObjecto()
            End If
         End If
      End With
   End Sub

   Public Sub SeleccionarOrgao()
      With SelOrgãos
         ' The component list is filtered by the type held in RegTipoObjecto, so that record must
         ' be loaded before this is called.
         .TipoObjecto = RegTipoObjecto.CodTipoObjecto
         If .ShowDialog() = DialogResult.OK Then
            If CodOrgao.Tag <> .LVParam.SelectedItems(0).Text Then
               CodOrgao.Tag = .LVParam.SelectedItems(0).Text
               CarregarOrgao()
            End If
         End If
      End With
   End Sub

   Public Sub SeleccionarProjecto()
      With SelProjectos
         .ProjProgramado = False
         If .ShowDialog() = DialogResult.OK Then
            ' As with objects, choosing the same project again does not reload it.
            If CodProjecto.Tag <> .LVParam.SelectedItems(0).Text Then
               CodProjecto.Tag = .LVParam.SelectedItems(0).Text
               CarregarProjecto()
            End If
         End If
      End With
   End Sub

   Public Sub SeleccionarResponsavel()
      With SelFuncionarios
         .MultiFuncionarios = False
         If .ShowDialog() = DialogResult.OK Then
            CodResponsavel.Tag = .LVParam.SelectedItems(0).Text
            CarregarResponsavel()
         End If
      End With
   End Sub

   Public Sub SeleccionarSintoma()
      With SelSintomas
         .Parametrização = False
         .TipoObjecto = ""
         If CodSintoma.Tag <> "" Then
            .Item = CodSintoma.Tag
         End If
         If .ShowDialog() = DialogResult.OK Then
            CodSintoma.Tag = .LVParam.SelectedItems(0).Text
            CarregarSintoma()
         End If
      End With
   End Sub

   Public Sub SeleccionarSistema()
      With SelSistemas
         .Filtro = True
         .MultiSistemas = False
         .Parametrização = False
         If CodSistema.Tag <> "" Then
            .Nível1 = CodSistema.Tag
         End If
         If .ShowDialog = Windows.Forms.DialogResult.OK Then
            ' As with locations, the system code is read from the selected tree node's Tag.
            CodSistema.Tag = .TVParam.SelectedNode.Tag
            CarregarSistema()
         End If
      End With
   End Sub

   Public Sub SeleccionarTipoObjecto()
      With SelTiposObjectos
         .Parametrização = False
         If CodTipoObjecto.Tag <> "" Then
            .Item = CodTipoObjecto.Tag
         End If
         If .ShowDialog() = DialogResult.OK Then
            CodTipoObjecto.Tag = .LVParam.SelectedItems.Item(0).Text
            CarregarTipoObjecto()
         End If
      End With
   End Sub

   Public Sub SeleccionarTipoTrabalho()
      With SelTiposTrabalhos
         .Parametrização = False : .TipoManut = True : .MultiTiposTrabalhos = True
         ' The combo box is one item ahead of the CodTipoTrabalho list. Index -1 (no selection)
         ' and index 0 pass no Nível1. For example, SelectedIndex 3 passes the code at list
         ' position 2.
         If Not CBTipoTrabalho.SelectedIndex = -1 And Not CBTipoTrabalho.SelectedIndex = 0 Then
            .Nível1 = CodTipoTrabalho.Item(CBTipoTrabalho.SelectedIndex - 1).CodTipoTrabalho
         End If
         If .ShowDialog() = DialogResult.OK Then
            ' Several nodes may be selected, and nodes with an empty Tag are skipped. Each
            ' remaining node is loaded, and level-1 nodes pass True as the second argument.
            For Each NO In .TVParam.SelectedNodes.OfType(Of TreeNode).Where(Function(X) X.Tag <> "").ToList
               CarregarTipoTrabalho(NO.Tag, If(NO.Level = 1, True, False))
               Dim FirstMatchTT = CodTipoTrabalho.FirstOrDefault(Function(TT) TT.CodTipoTrabalho = NO.Tag)
               If FirstMatchTT IsNot Nothing Then
                  ' The +1 turns the list position into the combo index, so a FindIndex result of
                  ' 4 selects item 5. With several nodes, the combo ends on the last node whose
                  ' code is in the list.
                  CBTipoTrabalho.SelectedIndex = CodTipoTrabalho.FindIndex(Function(X) X.CodTipoTrabalho = NO.Tag) + 1
               End If
            Next
         End If
      End With
   End Sub

   Public Sub SeleccionarTrabPendente()
      With SelMotivosTrabPendente
         .Parametrização = False
         ' The current value used to preselect an item is read from Text, while the chosen code is
         ' written to Tag.
         If CodTrabPendente.Text <> "" Then
            .Item = CodTrabPendente.Text
         End If
         If .ShowDialog() = DialogResult.OK Then
            CodTrabPendente.Tag = .LVParam.SelectedItems(0).Text
            CarregarTrabPendente()
         End If
      End With
   End Sub

   ''' <summary>
   ''' Rows are placed by Y offsets from OTCurso. With both optional rows hidden, OTTerminada sits
   ''' at Y+45. A visible OTAprovada row is moved to Y+45 and pushes OTTerminada to Y+80. If
   ''' OTExecutada is visible, it is not moved here and OTTerminada goes to Y+80, or to Y+115 when
   ''' OTAprovada is visible as well.
   ''' </summary>
   Public Sub VerificarEstadosOT()
      Dim N As Integer = 0
      If OTExecutada.Visible = False And OTAprovada.Visible = False Then
         N = OTCurso.Location.Y + 45
      ElseIf OTExecutada.Visible = False And OTAprovada.Visible = True Then
         N = OTCurso.Location.Y + 45
         OTAprovada.Location = New System.Drawing.Point(OTAprovada.Location.X, N)
         AprovadaDe.Location = New System.Drawing.Point(AprovadaDe.Location.X, N)
         HoraAprovadaDe.Location = New System.Drawing.Point(HoraAprovadaDe.Location.X, N)
         AprovadaA.Location = New System.Drawing.Point(AprovadaA.Location.X, N)
         HoraAprovadaA.Location = New System.Drawing.Point(HoraAprovadaA.Location.X, N)
         N = N + 35
      ElseIf OTExecutada.Visible = True And OTAprovada.Visible = False Then
         N = OTCurso.Location.Y + 80
      ElseIf OTExecutada.Visible = True And OTAprovada.Visible = True Then
         N = OTCurso.Location.Y + 115
      End If
      ' From the OTTerminada row, the checkbox is placed 25 below, OTNaoRealizada 20 below that
      ' and OTEncerrada 35 further down. With both optional rows hidden, these land at Y+70, Y+90
      ' and Y+125.
      OTTerminada.Location = New System.Drawing.Point(OTTerminada.Location.X, N)
      TerminadaDe.Location = New System.Drawing.Point(TerminadaDe.Location.X, N)
      HoraTerminadaDe.Location = New System.Drawing.Point(HoraTerminadaDe.Location.X, N)
      TerminadaA.Location = New System.Drawing.Point(TerminadaA.Location.X, N)
      HoraTerminadaA.Location = New System.Drawing.Point(HoraTerminadaA.Location.X, N)
      N = N + 25
      CBDataLimiteTerminada.Location = New System.Drawing.Point(CBDataLimiteTerminada.Location.X, N)
      N = N + 20
      OTNaoRealizada.Location = New System.Drawing.Point(OTNaoRealizada.Location.X, N)
      NaoRealizadaDe.Location = New System.Drawing.Point(NaoRealizadaDe.Location.X, N)
      HoraNaoRealizadaDe.Location = New System.Drawing.Point(HoraNaoRealizadaDe.Location.X, N)
      NaoRealizadaA.Location = New System.Drawing.Point(NaoRealizadaA.Location.X, N)
      HoraNaoRealizadaA.Location = New System.Drawing.Point(HoraNaoRealizadaA.Location.X, N)
      N = N + 35
      OTEncerrada.Location = New System.Drawing.Point(OTEncerrada.Location.X, N)
      EncerradaDe.Location = New System.Drawing.Point(EncerradaDe.Location.X, N)
      HoraEncerradaDe.Location = New System.Drawing.Point(HoraEncerradaDe.Location.X, N)
      EncerradaA.Location = New System.Drawing.Point(EncerradaA.Location.X, N)
      HoraEncerradaA.Location = New System.Drawing.Point(HoraEncerradaA.Location.X, N)
   End Sub

End Class
