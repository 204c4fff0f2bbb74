' Handles the main form's add and legend actions and the filter reset. Each add action opens a
' modal entry dialog, passes the requested action as a string in the dialog's Tag and fills its
' hidden code fields from the current selection in TVPrincipal or TVObjectos. Which branch runs
' depends on the shared mode strings ModoVisualizacao, ModoVisualizacaoObjectos and
' ModoVisualizacaoObjectosTV. After the dialog closes, the code refreshes the status bar count,
' enables LBLVLimpar when there are rows and returns focus to the list. LimparFiltro undoes that
' state by clearing Filtro, the list, the status text and the clear label.
Partial Public Class Principal
    Inherits Form
#Region " Declarações "
    ' Encomendas
    ' Funções
    ' Trabalhos
    ' Filtro
    ' Modos de visulaização
    'listview
    ' treeview
#End Region

    ' Metodos ListView :: LVPrincipal

#Region " Objectos "

#Region " IncluirObjecto "
    ''' <summary>
    ''' Both dialogs are created before the count check, and both are disposed at the end whichever
    ''' branch ran, so only one of them is ever shown.
    ''' </summary>
    Public Sub IncluirObjecto()
        Dim RegLimitado As New ObjLimite
        Dim Incluir As New RegEquipamento
        ' verificar número de objectos para mostrar o registo limitado
        If VerificarNumeroObjectos() Then
            ' Lista
            If ModoVisualizacaoObjectos = "Lista" Then
                ' incluir
                With Incluir
                    ' The dialog's action comes from ModoVisualizacao. Any other value leaves Tag
                    ' unset.
                    Select Case ModoVisualizacao
                        Case "Parque"
                            .Tag = "IncluirObjecto"
                        Case "Viatura"
                            .Tag = "IncluirViatura"
                        Case "DMM"
                            .Tag = "IncluirDMM"
                    End Select
                    ' limpar codigo pai
                    .CodPai.Tag = ""
                    ' verificar se familia é seleccionada
                    Select Case ModoVisualizacaoObjectosTV
                        ' A code is taken only from a non-root node (Level <> 0). With no
                        ' selection or the root selected, the hidden code is "", so the dialog
                        ' receives no preset group.
                        Case "Sistemas"
                            ' guardar codigo do sistema no controlo oculto
                            .CodSistema.Tag = If(TVPrincipal.SelectedNode IsNot Nothing AndAlso TVPrincipal.SelectedNode.Level <> 0, TVPrincipal.SelectedNode.Tag, "")
                        Case "CenCusto"
                            ' guardar codigo do sistema no controlo oculto
                            .CodCenCusto.Tag = If(TVPrincipal.SelectedNode IsNot Nothing AndAlso TVPrincipal.SelectedNode.Level <> 0, TVPrincipal.SelectedNode.Tag, "")
                        ' The "Clientes" mode writes the node code into CodCenCusto, the same
                        ' field the "CenCusto" mode uses.
                        Case "Clientes"
                            ' guardar codigo do sistema no controlo oculto
                            .CodCenCusto.Tag = If(TVPrincipal.SelectedNode IsNot Nothing AndAlso TVPrincipal.SelectedNode.Level <> 0, TVPrincipal.SelectedNode.Tag, "")
                    End Select
                    ' lançar registo
                    .ShowDialog()
                End With
                ' seleccionar objecto criado quando se acaba de criar o objecto
                ' e actualizar hierarquia
                With LVPrincipal
                    ' The hierarchy refresh runs only when LVPrincipal still has a selected item
                    ' after the dialog closes. "Localizacoes" has a refresh call here but sets no
                    ' hidden code above.
                    If .SelectedItems.Count <> 0 Then
                        Select Case ModoVisualizacaoObjectosTV
                            Case "Sistemas"
                                SeleccionarObjSistema()
                            Case "CenCusto"
                                SeleccionarObjCenCusto()
                            Case "Clientes"
                                SeleccionarObjCliente()
                            Case "Localizacoes"
                                SeleccionarObjLocalizacao()
                        End Select
                    End If
                    ' mostrar número de objectos no statusbar
                    If .Items.Count <> 0 Then
                        ' The status reads as the count plus a resource string. The key is F1520
                        ' when Produto is "AWW" or "AWWE", otherwise F0196. For example, 12 rows
                        ' give "12 " followed by the loaded text.
                        StatusItem.Text = .Items.Count & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                        LBLVLimpar.Enabled = True
                    Else
                        StatusItem.Text = ""
                    End If
                    ' seleccionar e focar o controlo
                    .Select()
                    ' The list is selected and focused so the keyboard returns to it after the
                    ' modal dialog.
                    .Focus()
                End With
            ' Arvore
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                ' incluir
                With Incluir
                    Select Case ModoVisualizacao
                        Case "Parque"
                            .Tag = "IncluirObjecto"
                        Case "Viatura"
                            .Tag = "IncluirViatura"
                        Case "DMM"
                            .Tag = "IncluirDMM"
                    End Select

                    ' The TVObjectos node becomes the parent only if it is non-root and TVObjectos
                    ' has focus. The system code is then blanked, so the parent code is the only
                    ' preset.
                    If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 AndAlso TVObjectos.Focused Then
                        .CodPai.Tag = TVObjectos.SelectedNode.Tag
                        .CodSistema.Tag = ""
                    Else
                        ' Without a usable TVObjectos selection, the TVPrincipal node is used
                        ' instead and CodPai is cleared. If neither tree has a non-root selection,
                        ' no code tag is written here.
                        If (TVPrincipal.SelectedNode IsNot Nothing) AndAlso (TVPrincipal.SelectedNode.Level <> 0) Then
                            Select Case ModoVisualizacaoObjectosTV
                                Case "Sistemas"
                                    .CodPai.Tag = ""
                                    .CodSistema.Tag = TVPrincipal.SelectedNode.Tag
                                Case "CenCusto"
                                    .CodPai.Tag = ""
                                    .CodCenCusto.Tag = TVPrincipal.SelectedNode.Tag
                                Case "Clientes"
                                    .CodPai.Tag = ""
                                    .CodCenCusto.Tag = TVPrincipal.SelectedNode.Tag
                            End Select
                        End If
                    End If
                    ' lançar registo
                    .ShowDialog()
                End With
                ' mostrar número de objectos no statusbar
                If TVObjectos.Nodes(0).Nodes.Count <> 0 Then
                    StatusItem.Text = TVObjectos.Nodes(0).Nodes.Count & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                    LBLVLimpar.Enabled = True
                Else
                    StatusItem.Text = ""
                End If
            End If
        Else
            ' When VerificarNumeroObjectos returns False, only the limit dialog is shown and no
            ' entry dialog opens.
            RegLimitado.ShowDialog()
        End If
        Incluir.Dispose()
        RegLimitado.Dispose()
    End Sub
#End Region

#Region " IncluirOT "
    Public Sub IncluirOT()
        ' Incluirar
        Dim Incluir = New RegOT With {
            .Tag = "IncluirOT"
        }
        ' Only a level-2 node of TVPrincipal supplies the work-type code. Levels 0 and 1 leave
        ' CodTipoTrabalho.Tag untouched.
        If (TVPrincipal.SelectedNode IsNot Nothing) AndAlso
            (TVPrincipal.SelectedNode.Level = 2) Then
            Incluir.CodTipoTrabalho.Tag = TVPrincipal.SelectedNode.Tag
        End If
        ' After the dialog, ActualizarNumeroOT runs before SeleccionarTipoTrabalho, so the list is
        ' rebuilt before its items are counted below.
        Incluir.ShowDialog()
        ' actualizar numeros e ordem alfabética de OTs
        ActualizarNumeroOT()
        ' seleccionar objectos do tipo de trabalho
        SeleccionarTipoTrabalho()
        ' verificar se total OTs > 0
        If LVPrincipalOT.Items.Count <> 0 Then
            ' Mostrar número de OT no StatusBar
            StatusItem.Text = LVPrincipalOT.Items.Count & " " & Funções.LoadString("F0432")
            ' The clear label is enabled only when the refreshed list has rows. An empty list just
            ' blanks the status text.
            LBLVLimpar.Enabled = True
        Else
            StatusItem.Text = ""
        End If
        ' seleccionar e focar o controlo
        With LVPrincipalOT
            .Select()
            .Focus()
        End With
    End Sub

#End Region

#Region " IncluirViatura "
    ''' <summary>
    ''' Follows the same steps as IncluirObjecto, but the action is always "IncluirViatura" and the
    ''' status key is always F1520, whatever Produto holds.
    ''' </summary>
    Public Sub IncluirViatura()
        Dim RegLimitado As New ObjLimite
        Dim RegViatura = New RegViatura
        ' verificar número de objectos para mostrar o registo limitado
        If VerificarNumeroObjectos() Then
            ' LISTA
            If ModoVisualizacaoObjectos = "Lista" Then
                ' incluir
                With RegViatura
                    .Tag = "IncluirViatura"
                    ' In list mode there is never a parent, so CodPai is reset before the group
                    ' code is chosen.
                    .CodPai.Tag = ""
                    ' verificar se familia é seleccionada
                    Select Case ModoVisualizacaoObjectosTV
                        Case "Sistemas"
                            ' guardar codigo do sistema no controlo oculto
                            If (TVPrincipal.SelectedNode IsNot Nothing) AndAlso
                                (TVPrincipal.SelectedNode.Level <> 0) Then
                                ' The non-root check keeps a root or missing node from passing a
                                ' code. The else branch writes "" explicitly, matching the inline
                                ' If used in IncluirObjecto.
                                .CodSistema.Tag = TVPrincipal.SelectedNode.Tag
                            Else
                                .CodSistema.Tag = ""
                            End If
                        Case "CenCusto"
                            ' guardar codigo do sistema no controlo oculto
                            If (TVPrincipal.SelectedNode IsNot Nothing) AndAlso
                                (TVPrincipal.SelectedNode.Level <> 0) Then
                                .CodCenCusto.Tag = TVPrincipal.SelectedNode.Tag
                            Else
                                .CodCenCusto.Tag = ""
                            End If
                        Case "Clientes"
                            ' guardar codigo do sistema no controlo oculto
                            If (TVPrincipal.SelectedNode IsNot Nothing) AndAlso
                                (TVPrincipal.SelectedNode.Level <> 0) Then
                                .CodCenCusto.Tag = TVPrincipal.SelectedNode.Tag
                            Else
                                .CodCenCusto.Tag = ""
                            End If
                    End Select
                    ' lançar registo
                    .ShowDialog()
                End With
                ' seleccionar objecto criado quando se acaba de criar o objecto
                ' e actualizar hierarquia
                With LVPrincipal
                    ' As in IncluirObjecto, the hierarchy refresh depends on a list item still
                    ' being selected after the dialog.
                    If .SelectedItems.Count <> 0 Then
                        Select Case ModoVisualizacaoObjectosTV
                            Case "Sistemas"
                                SeleccionarObjSistema()
                            Case "CenCusto"
                                SeleccionarObjCenCusto()
                            Case "Clientes"
                                SeleccionarObjCliente()
                            Case "Localizacoes"
                                SeleccionarObjLocalizacao()
                        End Select
                    End If
                    ' mostrar número de objectos no statusbar
                    If .Items.Count <> 0 Then
                        StatusItem.Text = .Items.Count & " " & Funções.LoadString("F1520")
                        LBLVLimpar.Enabled = True
                    Else
                        StatusItem.Text = ""
                    End If
                    ' seleccionar e focar o controlo
                    .Select()
                    .Focus()
                End With
            ' ÁRVORE
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                ' incluir
                With RegViatura
                    .Tag = "IncluirViatura"
                    ' Unlike IncluirObjecto, the TVObjectos selection is used as parent whether or
                    ' not that tree has focus.
                    If (TVObjectos.SelectedNode IsNot Nothing) AndAlso
                        (TVObjectos.SelectedNode.Level <> 0) Then
                        .CodPai.Tag = TVObjectos.SelectedNode.Tag
                        .CodSistema.Tag = ""
                    Else
                        If (TVPrincipal.SelectedNode IsNot Nothing) AndAlso
                            (TVPrincipal.SelectedNode.Level <> 0) Then
                            Select Case ModoVisualizacaoObjectosTV
                                Case "Sistemas"
                                    .CodPai.Tag = ""
                                    .CodSistema.Tag = TVPrincipal.SelectedNode.Tag
                                Case "CenCusto"
                                    .CodPai.Tag = ""
                                    .CodCenCusto.Tag = TVPrincipal.SelectedNode.Tag
                                Case "Clientes"
                                    .CodPai.Tag = ""
                                    .CodCenCusto.Tag = TVPrincipal.SelectedNode.Tag
                            End Select
                        End If
                    End If
                    ' lançar registo
                    .ShowDialog()
                End With
                ' mostrar número de objectos no statusbar
                If TVObjectos.Nodes(0).Nodes.Count <> 0 Then
                    ' Counts only the root's direct children, so nested nodes do not add to the
                    ' total.
                    StatusItem.Text = TVObjectos.Nodes(0).Nodes.Count & " " & Funções.LoadString("F1520")
                    LBLVLimpar.Enabled = True
                Else
                    StatusItem.Text = ""
                End If
            End If
        Else
            ' Neither RegViatura nor RegLimitado is disposed in this method.
            RegLimitado.ShowDialog()
        End If
    End Sub
#End Region

#End Region

#Region " Materiais "

#Region " Inventarios "
    Public Sub Inventarios()
        ' A warehouse must be chosen in MateriaisArmazem. Otherwise only an information box with
        ' resource strings F1942 and F0020 is shown.
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            With New MovArmazem
                ' Indicar que o armazem já esta seleccionado
                .Armazem.Tag = MateriaisArmazem.CodeText
                .Armazem.Text = MateriaisArmazem.ValueText
                ' lançar registo
                .Tag = "Inventarios"
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F1942"), vbInformation, Funções.LoadString("F0020"))
        End If
        ' Focus goes back to LVPrincipal on both branches, including after the message box.
        With LVPrincipal
            .Select()
            .Focus()
        End With
    End Sub
#End Region

#End Region

#Region " Legendas "
    ''' <summary>
    ''' The legend dialog is chosen first by Modulo, then by TipoMaterial or TipoCusto for the
    ''' "Materiais" and "Custos" modules. Any value not listed shows nothing.
    ''' </summary>
    Public Sub LegendaEstados()
        Select Case Modulo
            Case "Parque"
                ' Each legend dialog is created inline with With New, used only for its modal
                ' display and not stored.
                With New LegObjectos
                    ' leganda de objectos
                    .ShowDialog()
                End With
            Case "Trabalhos"
                With New LegOT
                    ' legenda OT
                    .ShowDialog()
                End With
            Case "Materiais"
                ' tipo de material
                Select Case TipoMaterial
                    Case "Armazem"
                        With New LegArmazem
                            ' legenda artigo em armazem
                            .ShowDialog()
                        End With
                    Case "MestreArtigos"
                        With New LegMestreArtigos
                            ' legenda de mestre de artigos
                            .ShowDialog()
                        End With
                End Select

            Case "Encomendas"
                With New LegEncomendas
                    ' legenda encomendas
                    .ShowDialog()
                End With
            Case "Custos"
                ' tipo de material
                Select Case TipoCusto
                    Case "Documento"
                        With New LegDocCusto
                            ' legenda custos por documento
                            .ShowDialog()
                        End With
                    Case "Item"
                        With New LegItemCusto
                            ' legenda custos por item
                            .ShowDialog()
                        End With
                End Select

        End Select
    End Sub
#End Region

#Region " LimparFiltro "
    Public Sub LimparFiltro()
        ' texto procurar
        If Not ProcurarPor.Focused Then
            ProcurarPor.Text = Funções.LoadString("F0363")
            ' Alpha 255 makes the placeholder colour fully opaque. This colour is what marks the
            ' text as a placeholder rather than a search term.
            ProcurarPor.ForeColor = Color.FromArgb(255, 129, 147, 161)
        End If
        ' desactivar limpar filtro
        LBLVLimpar.Enabled = False
        ' Filtro is reset alongside the label, so the flag and LBLVLimpar.Enabled stay in step.
        Filtro = False
        ' limpar listview principal
        LVPrincipal.Items.Clear()
        ' limpar status
        StatusItem.Text = ""
    End Sub
#End Region

End Class
