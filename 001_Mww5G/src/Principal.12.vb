' Opens detail dialogs from the main form for the record the user has selected: material master
' items, objects, several objects at once, work orders singly or in bulk, and vehicles, plus the
' about box. Each handler first checks for a selection and usually for an access code. It then
' shows a modal dialog and passes the open mode through the dialog's Tag. After the dialog closes,
' it re-runs the selection routine for the current tree grouping in ModoVisualizacaoObjectosTV so
' the main view reflects any edits, and returns focus to the list or tree. Message and caption
' text comes from Funções.LoadString keys, and Produto picks between wording variants.
Imports ObsaRen.CSVDataFile
Imports ObsaRen.Parametros
Imports ObsaRen.Funcionalidades
Imports ObsaRen.Geral
Imports ObsaRen.Funcoes
Imports System.Xml.Serialization
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports WindowsControl.ObjListView
Imports PluginAcessos
Imports TorneLin
Imports CrystalDecisions.ReportSource
Imports ObsaRen
Imports GalteTra.Biblioteca.Excepções

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Programação"

#Region "Ficheiro"

#Region "Gestão de Materiais"

    ''' <summary>
    ''' Needs at least one selected item in LVPrincipal. The dialog receives no record directly,
    ''' only the Tag "AbrirMaterial".
    ''' </summary>
    Public Sub AbrirMaterialMestreArtigos()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            Dim GM As New RegMaterialMestreArtigos With {
                .Tag = "AbrirMaterial"
            }
            GM.ShowDialog()
            ' The selection is checked again after the modal dialog closes, because the dialog may
            ' have changed the list. The material view is refreshed only if a row is still
            ' selected.
            If LVPrincipal.SelectedItems.Count <> 0 Then SeleccionarNormaMateriais()
            LVPrincipal.Select()
            LVPrincipal.Focus()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

#End Region

#Region "Gestão de Objectos"

    ''' <summary>
    ''' Gated by access code PAR001. The dialog Tag follows ModoVisualizacao, and if the mode is
    ''' none of the three cases the Tag is left unset. ModoVisualizacaoObjectos then picks the
    ''' source of the selection: "Lista" needs an LVPrincipal selection, "Arvore" needs a non-root
    ''' tree node, and any other value shows nothing.
    ''' </summary>
    Public Sub AbrirObjecto()
        If Funções.VerificarAcesso(Utilizador, "PAR001", True) Then
            Dim GE As New RegEquipamento
            ' For example, ModoVisualizacao "Viatura" opens the object dialog with Tag
            ' "AbrirViatura".
            Select Case ModoVisualizacao
                Case "Parque"
                    GE.Tag = "AbrirObjecto"
                Case "Viatura"
                    GE.Tag = "AbrirViatura"
                Case "DMM"
                    GE.Tag = "AbrirDMM"
            End Select
            Select Case ModoVisualizacaoObjectos
                Case "Lista"
                    If LVPrincipal.SelectedItems.Count <> 0 Then
                        GE.ShowDialog()
                        ' The refresh runs only when exactly one row is selected after the dialog.
                        ' With several rows selected, no Seleccionar routine is called.
                        If LVPrincipal.SelectedItems.Count = 1 Then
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
                        LVPrincipal.Select()
                        LVPrincipal.Focus()
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Case "Arvore"
                    ' Level 0 is the root node, so the root itself cannot be opened and a child
                    ' node must be selected.
                    If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
                        GE.ShowDialog()
                        ' The status bar counts the children of the first root node. For example,
                        ' 12 children gives "12 " followed by the F1520 text for AWW or AWWE, or
                        ' the F0196 text otherwise. With no children the status text is cleared.
                        If TVObjectos.Nodes(0).Nodes.Count <> 0 Then StatusItem.Text = CStr(TVObjectos.Nodes(0).Nodes.Count) & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) Else StatusItem.Text = ""
                        If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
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
                        TVObjectos.Select()
                        TVObjectos.Focus()
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs without an access-code check and requires only a non-empty LVPrincipal selection. Focus
    ''' returns to LVPrincipal whether or not the dialog was shown.
    ''' </summary>
    Public Sub AbrirObjectoMulti()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            Dim GE As New RegObjectoMulti
            Select Case ModoVisualizacao
                Case "Parque"
                    GE.Tag = "AbrirObjecto"
                Case "Viatura"
                    GE.Tag = "AbrirViatura"
                Case "DMM"
                    GE.Tag = "AbrirDMM"
            End Select
            GE.ShowDialog()
            If LVPrincipal.SelectedItems.Count = 1 Then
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
        Else
            ' The empty-selection message uses key F1524 for AWW or AWWE and F0193 for every other
            ' product.
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

#End Region

#Region "Gestão de OTs"

    ''' <summary>
    ''' Has two gates: access code MAN001, then a per-user check on the work order. After the dialog
    ''' closes, the work type view and the work order count are refreshed. Focus returns to
    ''' LVPrincipalOT on every path, including when access is refused.
    ''' </summary>
    Public Sub AbrirOT()
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If LVPrincipalOT.SelectedObjects.Count() > 0 Then
                ' Only the first selected object's Codigo is checked, even when several work
                ' orders are selected.
                If Funções.VerificarUtilizadorOT(Utilizador, CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo, True) Then
                    Dim GE As New RegOT With {
                        .Tag = "AbrirOT"
                    }
                    GE.ShowDialog()
                    SeleccionarTipoTrabalho()
                    ActualizarNumeroOT()
                End If
            Else
                MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    ''' <summary>
    ''' Both MAN019 and MAN020 must be granted before the bulk work order dialog opens. Each entry
    ''' starts with ResAcesso False.
    ''' </summary>
    Public Sub AbrirOTMulti()
        Dim CodAcesso As New List(Of PluginAcessos.Funcionalidades) From {
                New PluginAcessos.Funcionalidades() With {.CodAcesso = "MAN019", .ResAcesso = False},
                New PluginAcessos.Funcionalidades() With {.CodAcesso = "MAN020", .ResAcesso = False}
            }
        Dim ExisteAcesso As Boolean = False
        ' ExisteAcesso and the ResAcesso flags in CodAcesso are read after this call as its
        ' results.
        Funções.VerificarAcessos(Utilizador, CodAcesso, ExisteAcesso)
        If ExisteAcesso Then
            ' FirstOrDefault finds an entry here because both codes were added to CodAcesso above.
            If (CodAcesso.Where(Function(X) X.CodAcesso = "MAN019").FirstOrDefault.ResAcesso) Then
                If CodAcesso.Where(Function(X) X.CodAcesso = "MAN020").FirstOrDefault.ResAcesso Then
                    If LVPrincipalOT.SelectedObjects.Count() > 0 Then
                        Dim GE As New RegOTMulti
                        GE.ShowDialog()
                    Else
                        MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                    ' Exit Sub skips the F1114 refusal message and the focus restore at the end of
                    ' the method.
                    Exit Sub
                End If
            End If
            ' Reached when either MAN019 or MAN020 is refused.
            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            ' When ExisteAcesso is False, the user is offered the RenovarPosto dialog, opened with
            ' the current Produto and Utilizador.
            If MsgBox(Funções.LoadString("F5089"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Dim GR As New RenovarPosto() With {
                    .Produto = Produto,
                    .Funcionario = Utilizador
                }
                GR.ShowDialog()
            End If
        End If
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Follows the same pattern as AbrirObjecto but always uses RegViatura with Tag "AbrirViatura"
    ''' and the F1524 message. In list mode the refresh runs for any non-empty selection, not only
    ''' for a single row.
    ''' </summary>
    Public Sub AbrirViatura()
        If Funções.VerificarAcesso(Utilizador, "PAR001", True) Then
            Dim GV As New RegViatura With {
                .Tag = "AbrirViatura"
            }
            Select Case ModoVisualizacaoObjectos
                Case "Lista"
                    If LVPrincipal.SelectedItems.Count <> 0 Then
                        GV.ShowDialog()
                        If LVPrincipal.SelectedItems.Count <> 0 Then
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
                        LVPrincipal.Select()
                        LVPrincipal.Focus()
                    Else
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Case "Arvore"
                    If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
                        GV.ShowDialog()
                        ' The child count is always labelled with the F1520 text, whatever the
                        ' value of Produto.
                        If TVObjectos.Nodes(0).Nodes.Count <> 0 Then StatusItem.Text = CStr(TVObjectos.Nodes(0).Nodes.Count) & " " & Funções.LoadString("F1520") Else StatusItem.Text = ""
                        If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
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
                        TVObjectos.Select()
                        TVObjectos.Focus()
                    Else
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' AWW, IWW and MWW show Acerca, and AWWE, IWWE and MWWE show AcercaExpress, both owned by this
    ''' form. Any other Produto value shows no dialog.
    ''' </summary>
    Public Sub AcercaTorneLin()
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
            Dim A As New Acerca
            A.ShowDialog(Me)
        ElseIf Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            Dim A As New AcercaExpress
            A.ShowDialog(Me)
        End If
    End Sub

#End Region

#End Region

End Class
