' Provides the event handlers of a form that lists one kind of parameter record at a time in the
' LVParam list view, with the kind chosen by the string in the form's Tag. The Conjunto,
' Disponibilidade, Excluir and Incluir handlers each compare Tag against a fixed set of strings.
' For the matching kind they run, in order, an optional licence check through Licenciamento, an
' access check through Funções.VerificarAcesso with a per-kind code and, for deleting or
' availability, a check that a row is selected, before calling that kind's routine. A Tag that
' matches none of the strings makes those handlers do nothing, apart from the relayout at the end
' of Incluir_Click. The context-menu handler reopens the shortcut menu at the pointer and uses a
' static flag to guard against its own re-entry.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ObsaRen

Imports WindowsControl

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ' **********************************************************
    ' FUNCOES
    ' **********************************************************


    Private Sub Param2_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Every resize hands the list view to Funções.RedimListView, so whatever sizing that
        ' routine applies is redone for the form's new dimensions; Incluir_Click makes the same
        ' call after each include attempt.
        Funções.RedimListView(LVParam)
    End Sub

#Region "MENUS"

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles AbrirMenuItem.Click, Abrir.Click
        ' The menu item and the toolbar button share this handler; unlike the other commands here,
        ' no Tag, licence, access or selection check is made before the call.
        VerificarAbrir()
    End Sub

    ''' <summary>
    ''' Re-shows the shortcut menu at the pointer whenever it is about to open, using a Static local
    ''' that keeps its value between calls of this handler instead of a form field.
    ''' </summary>
    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The nested Opening raised by the Show call below finds the flag set and returns at once,
        ' so the recursion stops after one level.
        If NoRato Then Exit Sub
        ' Set before Show so the nested event sees it, and cleared afterwards so the next opening
        ' takes the outer path again; without the flag each Show would raise Opening and call Show
        ' again without end.
        NoRato = True
        ' MousePosition is in screen coordinates, which is what this Show overload takes, so the
        ' menu appears where the pointer currently is.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Only the BiblioPlanManut and Pedidos kinds act on this command; for any other Tag the click
    ''' does nothing, and no licence or access check is made here before the call.
    ''' </summary>
    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        ' The Ifs are independent rather than chained with ElseIf, but since Tag holds a single
        ' value at most one branch runs; the same holds for every dispatcher in this file.
        If Me.Tag = "BiblioPlanManut" Then
            ConjuntoPlanosManutencao()
        End If

        If Me.Tag = "Pedidos" Then
            ConjuntoPedidos()
        End If
    End Sub

    ''' <summary>
    ''' Pessoal and Utilizadores both lead to the same DisponibilidadeFuncionario routine, each
    ''' guarded by its own access code and its own no-selection message; any other Tag does nothing.
    ''' </summary>
    Private Sub Disponibilidade_Click(sender As Object, e As EventArgs) Handles Disponibilidade.Click, DisponibilidadeMenuItem.Click
        If Me.Tag = "Pessoal" Then
            ' The access check comes before the selection check, so when VerificarAcesso returns
            ' False the branch stops here and the no-selection message is never reached, even with
            ' nothing selected.
            If Funções.VerificarAcesso(Utilizador, "WIZ107", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    DisponibilidadeFuncionario()
                Else
                    ' With no row selected the user gets an information box captioned with F0020,
                    ' and focus then returns to the list so a row can be picked and the command
                    ' repeated.
                    MsgBox(Funções.LoadString("F0366"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        ' Same steps as the Pessoal branch above, but with access code WIZ001 and message F0370.
        If Me.Tag = "Utilizadores" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ001", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    DisponibilidadeFuncionario()
                Else
                    MsgBox(Funções.LoadString("F0370"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected record of the current kind. For each Tag the checks run as nested Ifs
    ''' in a fixed order, licence first, then access code, then a selected row, and any failing
    ''' check skips the rest for that kind. Armazens and Lotes also need VerificarMATS;
    ''' CondPagamento, LocaisEntrega and TiposEncomenda also need VerificarENCS; every other kind
    ''' needs only its access code. Example: with Tag "Lotes", VerificarMATS True and MAT015
    ''' refused, ExcluirLote is not reached even with a row selected, and no message from this
    ''' handler is shown.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click, Excluir.Click
        If Me.Tag = "Armazens" Then
            ' The licence is checked before access, so when VerificarMATS returns False the WIZ402
            ' check is never made.
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ402", True) Then
                    If LVParam.SelectedItems.Count <> 0 Then
                        ExcluirArmazem()
                    Else
                        MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        LVParam.Select()
                    End If
                End If
            End If
        End If

        If Me.Tag = "BiblioPlanManut" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirPlanoManutencao()
                Else
                    MsgBox(Funções.LoadString("F2562"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "Causas" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ302", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirCausa()
                Else
                    MsgBox(Funções.LoadString("F1623"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "CentrosCustoCaract" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ102", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirCaracteristica()
                Else
                    MsgBox(Funções.LoadString("F2381"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "CondPagamento" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ703", True) Then
                    If LVParam.SelectedItems.Count <> 0 Then
                        ExcluirCondPagamento()
                    Else
                        MsgBox(Funções.LoadString("F2676"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        LVParam.Select()
                    End If
                End If
            End If
        End If

        ' The Tag string contains an accented letter, so it must be set with exactly this spelling
        ' for this branch to match.
        If Me.Tag = "Famílias" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ202", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirFamilia()
                Else
                    MsgBox(Funções.LoadString("F0357"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "HorTrab" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ111", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirHorarioTrabalho()
                Else
                    MsgBox(Funções.LoadString("F4487"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "LocaisEntrega" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ702", True) Then
                    If LVParam.SelectedItems.Count <> 0 Then
                        ExcluirLocalEntrega()
                    Else
                        MsgBox(Funções.LoadString("F2669"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        LVParam.Select()
                    End If
                End If
            End If
        End If

        If Me.Tag = "Lotes" Then
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                ' Lotes is the one kind whose access code is outside the WIZ series; the same
                ' MAT015 code guards its addition in Incluir_Click.
                If Funções.VerificarAcesso(Utilizador, "MAT015", True) Then
                    If LVParam.SelectedItems.Count <> 0 Then
                        ExcluirLote()
                    Else
                        MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        LVParam.Select()
                    End If
                End If
            End If
        End If

        If Me.Tag = "Moedas" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ503", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirMoeda()
                Else
                    MsgBox(Funções.LoadString("F3436"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "MotivosRepro" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ305", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirMotivoRepro()
                Else
                    MsgBox(Funções.LoadString("F2331"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "TrabPendente" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ306", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirTrabalhoPendente()
                Else
                    MsgBox(Funções.LoadString("F2338"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        ' NotasAdc uses WIZ704, in the same 700 range as the three ENCS-licensed kinds, yet unlike
        ' them it has no licence check.
        If Me.Tag = "NotasAdc" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ704", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirNotaAdicional()
                Else
                    MsgBox(Funções.LoadString("F4252"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Me.Tag = "ParamLeitura" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ203", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirParamLeitura()
                Else
                    MsgBox(Funções.LoadString("F2397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        ' Pessoal and Utilizadores (the last branch) both delete through ExcluirFuncionário, with
        ' access codes WIZ107 and WIZ001 and no-selection messages F0366 and F0370 respectively.
        If Me.Tag = "Pessoal" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ107", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirFuncionário()
                Else
                    MsgBox(Funções.LoadString("F0366"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "Sectores" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ105", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirSector()
                Else
                    MsgBox(Funções.LoadString("F0367"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "Sintomas" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ303", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirSintoma()
                Else
                    MsgBox(Funções.LoadString("F1631"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "TiposDocumentos" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ502", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirTipoDocumento()
                Else
                    MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "TiposEncomenda" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ701", True) Then
                    If LVParam.SelectedItems.Count <> 0 Then
                        ExcluirTipoEncomenda()
                    Else
                        MsgBox(Funções.LoadString("F2662"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        LVParam.Select()
                    End If
                End If
            End If
        End If

        If Me.Tag = "TiposObjectos" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ201", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirTipoObjecto()
                Else
                    MsgBox(Funções.LoadString("F0369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "TiposOT" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ308", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirTipoOT()
                Else
                    MsgBox(Funções.LoadString("F3054"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Me.Tag = "TiposPreparacao" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ307", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirTipoPreparacao()
                Else
                    MsgBox(Funções.LoadString("F2507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "TiposProjecto" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ309", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirTipoProjecto()
                Else
                    MsgBox(Funções.LoadString("F3698"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "UndRef" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirUnidadeReferência()
                Else
                    MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If

        ' After this last branch nothing else runs, so a Tag matching none of the strings leaves
        ' the click without any effect or message.
        If Me.Tag = "Utilizadores" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ001", True) Then
                If LVParam.SelectedItems.Count <> 0 Then
                    ExcluirFuncionário()
                Else
                    MsgBox(Funções.LoadString("F0370"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    LVParam.Select()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a record of the current kind. It mirrors the Tag table of Excluir_Click, with the same
    ''' licence check and the same access code for each kind. No selected row is needed, so each
    ''' branch goes straight to its include routine once its checks pass. Example: with Tag
    ''' "CondPagamento", VerificarENCS and then WIZ703 must both return True before
    ''' IncluirCondPagamento runs.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click, Incluir.Click
        If Me.Tag = "Armazens" Then
            ' As in Excluir_Click, a False licence result skips the access check for this kind
            ' altogether.
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ402", True) Then
                    IncluirArmazem()
                End If
            End If
        End If

        If Me.Tag = "BiblioPlanManut" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
                IncluirPlanoManutencao()
            End If
        End If

        If Me.Tag = "Causas" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ302", True) Then
                IncluirCausa()
            End If
        End If

        If Me.Tag = "CentrosCustoCaract" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ102", True) Then
                IncluirCaracteristica()
            End If
        End If

        If Me.Tag = "CondPagamento" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ703", True) Then
                    IncluirCondPagamento()
                End If
            End If
        End If

        If Me.Tag = "Famílias" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ202", True) Then
                IncluirFamilia()
            End If
        End If

        If Me.Tag = "HorTrab" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ111", True) Then
                IncluirHorarioTrabalho()
            End If
        End If

        If Me.Tag = "LocaisEntrega" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ702", True) Then
                    IncluirLocalEntrega()
                End If
            End If
        End If

        If Me.Tag = "Lotes" Then
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "MAT015", True) Then
                    IncluirLote()
                End If
            End If
        End If

        If Me.Tag = "Moedas" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ503", True) Then
                IncluirMoeda()
            End If
        End If

        If Me.Tag = "MotivosRepro" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ305", True) Then
                IncluirMotivoRepro()
            End If
        End If

        If Me.Tag = "TrabPendente" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ306", True) Then
                IncluirTrabalhoPendente()
            End If
        End If

        If Me.Tag = "NotasAdc" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ704", True) Then
                IncluirNotaAdicional()
            End If
        End If

        If Me.Tag = "ParamLeitura" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ203", True) Then
                IncluirParamLeitura()
            End If
        End If

        ' Pessoal adds through IncluirFuncionario while Utilizadores adds through
        ' IncluirUtilizador, even though both kinds delete through the same ExcluirFuncionário.
        If Me.Tag = "Pessoal" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ107", True) Then
                IncluirFuncionario()
            End If
        End If

        If Me.Tag = "Sectores" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ105", True) Then
                IncluirSector()
            End If
        End If

        If Me.Tag = "Sintomas" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ303", True) Then
                IncluirSintoma()
            End If
        End If

        If Me.Tag = "TiposDocumentos" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ502", True) Then
                IncluirTipoDocumento()
            End If
        End If

        If Me.Tag = "TiposEncomenda" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ701", True) Then
                    IncluirTipoEncomenda()
                End If
            End If
        End If

        If Me.Tag = "TiposObjectos" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ201", True) Then
                IncluirTipoObjecto()
            End If
        End If

        If Me.Tag = "TiposOT" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ308", True) Then
                IncluirTipoOT()
            End If
        End If

        If Me.Tag = "TiposPreparacao" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ307", True) Then
                IncluirTipoPreparacao()
            End If
        End If

        If Me.Tag = "TiposProjecto" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ309", True) Then
                IncluirTipoProjecto()
            End If
        End If

        If Me.Tag = "UndRef" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                IncluirUnidadeReferência()
            End If
        End If

        If Me.Tag = "Utilizadores" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ001", True) Then
                IncluirUtilizador()
            End If
        End If

        ' Runs whatever the Tag and whether or not any check passed, so the list is laid out again
        ' after every include attempt, including those refused by a licence or access check.
        Funções.RedimListView(LVParam)
    End Sub


#End Region
End Class
