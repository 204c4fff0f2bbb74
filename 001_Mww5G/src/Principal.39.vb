' Builds filter fragments for the object list from the Parque pickers, and opens the dialogs and
' print forms launched from the main window. FiltroParque and FiltroParqueImprimir share the same
' branch layout, keyed on ModoVisualizacaoObjectosTV. The first returns plain SQL conditions. The
' second returns the same conditions with brace-wrapped field names for report selection text, and
' also records what was filtered in FObjectoParam, FObjectoValor and FObjecto. The print launchers
' need a list selection; they copy counts, a condition, a filter and an ordering into the print
' form before showing it modally. Most launchers hand focus back to the list or tree once the
' dialog closes.
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Net.NetworkInformation

Imports WindowsControl
Imports ObsaRen

Partial Public Class Principal
    Inherits Form

    ''' <summary>
    ''' Tem em conta o Tipo de Objecto e Localização
    ''' </summary>
    Public Function FiltroParque() As String

        ' Stays empty when no picker for the current mode holds a code, and also for any mode
        ' other than the four tested, so the caller then gets no extra restriction. Every fragment
        ' starts with "AND " and ends in a space, so it must be appended after an existing WHERE
        ' condition.
        Dim instruction As String = String.Empty

        ' Each mode skips the picker that matches its own tree grouping: "Sistemas" never reads
        ' ParqueSistema, "CenCusto" and "Clientes" never read ParqueEntidade, and "Localizacoes"
        ' never reads ParqueLocalizacao.
        If ModoVisualizacaoObjectosTV = "Sistemas" Then
            ' The picker's Tag decides which entity column is filtered. A cost centre matches its
            ' own code or its descendants: for code "01", the exact test uses '01' and the LIKE
            ' pattern comes from ToChildTree applied to FixString("01."), so the dot is part of
            ' the pattern source.
            If ParqueEntidade.Tag = "CenCusto" And ParqueEntidade.CodeText <> "" Then
                instruction = "AND Objectos.FlgTipEnt = 'I' AND " &
               "(Objectos.CodCenCst = '" & Funções.FixString(ParqueEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(ParqueEntidade.CodeText & ".").ToChildTree & "') "
            ElseIf ParqueEntidade.Tag = "Cliente" And ParqueEntidade.CodeText <> "" Then
                ' Clients get the external flag 'E' and an exact code match only, with no child
                ' pattern, unlike cost centres.
                instruction = "AND Objectos.FlgTipEnt = 'E' AND " &
              "Objectos.CodCliNte = '" & Funções.FixString(ParqueEntidade.CodeText) & "' "
            End If

            ' Appended with &, so it combines with any entity condition above, e.g. "AND ...
            ' FlgTipEnt = 'I' AND (...CodCenCst...) AND (...CodLocObj...) ".
            If ParqueLocalizacao.CodeText <> "" Then
                instruction = instruction & "AND (Objectos.CodLocObj = '" & Funções.FixString(ParqueLocalizacao.CodeText) & "' " &
               "OR Objectos.CodLocObj LIKE '" & Funções.FixString(ParqueLocalizacao.CodeText & ".").ToChildTree & "') "
            End If
        ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
            ' Plain assignment is enough here because instruction is still empty when this branch
            ' starts.
            If ParqueSistema.CodeText <> "" Then
                instruction = "AND (Objectos.CodSistem = '" & Funções.FixString(ParqueSistema.CodeText) & "' " &
               "OR Objectos.CodSistem LIKE '" & Funções.FixString(ParqueSistema.CodeText & ".").ToChildTree & "') "
            End If

            If ParqueLocalizacao.CodeText <> "" Then
                instruction = instruction & "AND (Objectos.CodLocObj = '" & Funções.FixString(ParqueLocalizacao.CodeText) & "' " &
               "OR Objectos.CodLocObj LIKE '" & Funções.FixString(ParqueLocalizacao.CodeText & ".").ToChildTree & "') "
            End If
        ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
            ' Same system and location filters as the "CenCusto" branch; only the mode name
            ' differs.
            If ParqueSistema.CodeText <> "" Then
                instruction = "AND (Objectos.CodSistem = '" & Funções.FixString(ParqueSistema.CodeText) & "' " &
               "OR Objectos.CodSistem LIKE '" & Funções.FixString(ParqueSistema.CodeText & ".").ToChildTree & "') "
            End If

            If ParqueLocalizacao.CodeText <> "" Then
                instruction = instruction & "AND (Objectos.CodLocObj = '" & Funções.FixString(ParqueLocalizacao.CodeText) & "' " &
               "OR Objectos.CodLocObj LIKE '" & Funções.FixString(ParqueLocalizacao.CodeText & ".").ToChildTree & "') "
            End If
        ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
            ' Same entity logic as the "Sistemas" branch, but followed by a system filter instead
            ' of a location one.
            If ParqueEntidade.Tag = "CenCusto" And ParqueEntidade.CodeText <> "" Then
                instruction = "AND Objectos.FlgTipEnt = 'I' AND " &
               "(Objectos.CodCenCst = '" & Funções.FixString(ParqueEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(ParqueEntidade.CodeText & ".").ToChildTree & "') "
            ElseIf ParqueEntidade.Tag = "Cliente" And ParqueEntidade.CodeText <> "" Then
                instruction = "AND Objectos.FlgTipEnt = 'E' AND " &
              "Objectos.CodCliNte = '" & Funções.FixString(ParqueEntidade.CodeText) & "' "
            End If

            If ParqueSistema.CodeText <> "" Then
                instruction = instruction & "AND (Objectos.CodSistem = '" & Funções.FixString(ParqueSistema.CodeText) & "' " &
               "OR Objectos.CodSistem LIKE '" & Funções.FixString(ParqueSistema.CodeText & ".").ToChildTree & "') "
            End If
        End If

        Return instruction
    End Function

    ''' <summary>
    ''' Tem em conta o Tipo de Objecto e Localização
    ''' </summary>
    Public Function FiltroParqueImprimir() As String

        ' Keeps the branch structure of FiltroParque but writes fields as {Table.Field} and uses
        ' ToChildTreePrint, so a change to one filter must be repeated in both methods. Unlike
        ' FiltroParque, it also changes shared state on every matched picker.
        Dim instruction As String = String.Empty

        If ModoVisualizacaoObjectosTV = "Sistemas" Then
            If ParqueEntidade.Tag = "CenCusto" And ParqueEntidade.CodeText <> "" Then
                ' Besides the fragment, a resource key goes into FObjectoParam and the picker's
                ' display text into FObjectoValor at the same position, keeping the two lists
                ' index-aligned. Nothing here clears them or FObjecto, so entries pile up across
                ' calls unless the caller resets them first.
                instruction = instruction & "AND {Objectos.FlgTipEnt} = 'I' AND " &
               "({Objectos.CodCenCst} = '" & Funções.FixString(ParqueEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(ParqueEntidade.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F0062")
                ' The filter uses CodeText, while the recorded label uses ValueText, the text
                ' shown to the user.
                FObjectoValor.Add(ParqueEntidade.ValueText)
                ' FObjecto gets one line per active filter, with no leading line break for the
                ' first. With an entity and a location set, it reads "<F0062 text> <entity>", a
                ' new line, then "<F4097 text> <location>".
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0062") & " " & ParqueEntidade.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0062") & " " & ParqueEntidade.ValueText
                End If
            ElseIf ParqueEntidade.Tag = "Cliente" And ParqueEntidade.CodeText <> "" Then
                ' Client branch: exact code only, labelled with key F0063 rather than the cost
                ' centre's F0062.
                instruction = instruction & "AND {Objectos.FlgTipEnt} = 'E' AND " &
               "{Objectos.CodCliNte} = '" & Funções.FixString(ParqueEntidade.CodeText) & "' "

                FObjectoParam.Add("F0063")
                FObjectoValor.Add(ParqueEntidade.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0063") & " " & ParqueEntidade.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0063") & " " & ParqueEntidade.ValueText
                End If
            End If

            ' Locations are labelled with key F4097 in every mode that filters them.
            If ParqueLocalizacao.CodeText <> "" Then
                instruction = instruction & "AND ({Objectos.CodLocObj} = '" & Funções.FixString(ParqueLocalizacao.CodeText) & "' " &
               "OR {Objectos.CodLocObj} LIKE '" & Funções.FixString(ParqueLocalizacao.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F4097")
                FObjectoValor.Add(ParqueLocalizacao.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F4097") & " " & ParqueLocalizacao.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F4097") & " " & ParqueLocalizacao.ValueText
                End If
            End If
        ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
            If ParqueSistema.CodeText <> "" Then
                ' Systems are labelled with key F0626 wherever they are filtered.
                instruction = instruction & "AND ({Objectos.CodSistem} = '" & Funções.FixString(ParqueSistema.CodeText) & "' " &
               "OR {Objectos.CodSistem} LIKE '" & Funções.FixString(ParqueSistema.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F0626")
                FObjectoValor.Add(ParqueSistema.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0626") & " " & ParqueSistema.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0626") & " " & ParqueSistema.ValueText
                End If
            End If
            If ParqueLocalizacao.CodeText <> "" Then
                instruction = instruction & "AND ({Objectos.CodLocObj} = '" & Funções.FixString(ParqueLocalizacao.CodeText) & "' " &
               "OR {Objectos.CodLocObj} LIKE '" & Funções.FixString(ParqueLocalizacao.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F4097")
                FObjectoValor.Add(ParqueLocalizacao.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F4097") & " " & ParqueLocalizacao.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F4097") & " " & ParqueLocalizacao.ValueText
                End If
            End If
        ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
            If ParqueSistema.CodeText <> "" Then
                ' Identical to the "CenCusto" branch above, both in the fragment and in the labels
                ' recorded.
                instruction = instruction & "AND ({Objectos.CodSistem} = '" & Funções.FixString(ParqueSistema.CodeText) & "' " &
               "OR {Objectos.CodSistem} LIKE '" & Funções.FixString(ParqueSistema.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F0626")
                FObjectoValor.Add(ParqueSistema.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0626") & " " & ParqueSistema.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0626") & " " & ParqueSistema.ValueText
                End If
            End If

            If ParqueLocalizacao.CodeText <> "" Then
                instruction = instruction & "AND ({Objectos.CodLocObj} = '" & Funções.FixString(ParqueLocalizacao.CodeText) & "' " &
               "OR {Objectos.CodLocObj} LIKE '" & Funções.FixString(ParqueLocalizacao.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F4097")
                FObjectoValor.Add(ParqueLocalizacao.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F4097") & " " & ParqueLocalizacao.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F4097") & " " & ParqueLocalizacao.ValueText
                End If
            End If
        ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
            If ParqueEntidade.Tag = "CenCusto" And ParqueEntidade.CodeText <> "" Then
                ' Entity handling here matches the "Sistemas" branch, including keys F0062 and
                ' F0063.
                instruction = instruction & "AND {Objectos.FlgTipEnt} = 'I' AND " &
               "({Objectos.CodCenCst} = '" & Funções.FixString(ParqueEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(ParqueEntidade.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F0062")
                FObjectoValor.Add(ParqueEntidade.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0062") & " " & ParqueEntidade.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0062") & " " & ParqueEntidade.ValueText
                End If
            ElseIf ParqueEntidade.Tag = "Cliente" And ParqueEntidade.CodeText <> "" Then
                instruction = instruction & "AND {Objectos.FlgTipEnt} = 'E' AND " &
               "{Objectos.CodCliNte} = '" & Funções.FixString(ParqueEntidade.CodeText) & "' "

                FObjectoParam.Add("F0063")
                FObjectoValor.Add(ParqueEntidade.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0063") & " " & ParqueEntidade.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0063") & " " & ParqueEntidade.ValueText
                End If
            End If

            If ParqueSistema.CodeText <> "" Then
                ' In this mode the system filter comes after the entity one, so its FObjecto line
                ' follows the entity line.
                instruction = instruction & "AND ({Objectos.CodSistem} = '" & Funções.FixString(ParqueSistema.CodeText) & "' " &
               "OR {Objectos.CodSistem} LIKE '" & Funções.FixString(ParqueSistema.CodeText & ".").ToChildTreePrint & "') "

                FObjectoParam.Add("F0626")
                FObjectoValor.Add(ParqueSistema.ValueText)
                If FObjecto = "" Then
                    FObjecto = Funções.LoadString("F0626") & " " & ParqueSistema.ValueText
                Else
                    FObjecto = FObjecto & vbNewLine & Funções.LoadString("F0626") & " " & ParqueSistema.ValueText
                End If
            End If
        End If

        Return instruction
    End Function

    Public Sub FornecedoresArtigo()
        ' In warehouse mode a warehouse has to be picked first; otherwise only a message is shown
        ' and the form is not opened.
        If TipoMaterial = "Armazem" And String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            ' Tag tells the form who opened it. Outside warehouse mode, Armazem gets the literal
            ' "<-->" instead of a warehouse code.
            Dim frm As New FornecedoresArtigo With {.Tag = "Principal", .Armazem = If(TipoMaterial = "Armazem", MateriaisArmazem.CodeText, "<-->")}
            frm.ShowDialog()
        End If

        ' Runs on both paths, so the list regains focus even after the warning message.
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    ''' <summary>
    ''' Flattens a subtree in pre-order, the node first and then each child's whole subtree in turn.
    ''' For A with children B (which has child C) and D, it yields A, B, C, D. Concat and SelectMany
    ''' defer the work until the result is enumerated, and recursion depth follows tree depth.
    ''' </summary>
    Public Function GetNode(TNode As TreeNode) As IEnumerable(Of TreeNode)
        Return (New TreeNode() {TNode}).Concat(TNode.Nodes.OfType(Of TreeNode)().SelectMany(Function(X) GetNode(X)))
    End Function

    Public Sub GuiasTransporte()
        ' Shown modally, so the focus code below runs only after the dialog closes.
        SelGuiasTransporte.ShowDialog()

        ' Focus returns to the view that matches the current display mode; any other mode value
        ' leaves focus where it is.
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub HistoricoOTCompleto()

        ' A new instance is created on each call, so the dialog opens fresh every time.
        Dim MostrarRelatorioHistoricoOrdens As New HistOT

        MostrarRelatorioHistoricoOrdens.ShowDialog()

        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub HistoricoUtilizacao()

        ' Same pattern as HistoricoOTCompleto, with a usage-history form in place of the
        ' order-history one.
        Dim MostrarRelatorioHistoricoOrdens As New HistUtilizacao

        MostrarRelatorioHistoricoOrdens.ShowDialog()

        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

#Region " Impressão de Relatórios "


    Public Sub ImprimirArtigosArmazem()

        ' Every print launcher needs at least one selected row, because the first selected item
        ' seeds the single-item option.
        If LVPrincipal.SelectedItems.Count <> 0 Then

            With ImpArtigoArmazem

                ' The single-item option shows the code and column 1 of the first selected row;
                ' its Tag keeps just the code for the print form to use.
                .OpUm.Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(1).Text
                .OpUm.Tag = LVPrincipal.SelectedItems(0).Text

                ' The option labels carry the selected and total row counts, e.g. "3 " plus the
                ' F3256 text for three selected rows.
                .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3256")
                .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0431")

                .Armazem = MateriaisArmazem.CodeText
                ' When Utilizador.NroNormaMateriais is non-zero, the condition is further limited
                ' to the current user's employee code, e.g. "... AND {ARQFunc.CodFunCnr} =
                ' '<code>' ". When it is zero, nothing is appended.
                .Condição = CondiçãoImpMateriaisArmazem &
                             If(Utilizador.NroNormaMateriais <> 0, "AND {ARQFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ", "")
                ' Filter and order come from the state used to load the list, so the printout
                ' follows the list as currently shown.
                .Filtro = FMateriaisArmazem
                .OrdImprimir = OrdemAbrirMateriaisArmazem
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub ImprimirArtigosMestreArtigos()

        If LVPrincipal.SelectedItems.Count <> 0 Then

            With ImpArtigoMestreArtigos

                ' Same setup as the warehouse report, except no warehouse code is passed.
                .OpUm.Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(1).Text
                .OpUm.Tag = LVPrincipal.SelectedItems(0).Text

                .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3256")
                .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0431")

                .Condição = CondiçãoImpMateriaisMestreArtigos &
                             If(Utilizador.NroNormaMateriais <> 0, "AND {ARQFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ", "")
                .Filtro = FMateriaisMestreArtigos
                .OrdImprimir = OrdemAbrirMateriaisMestreArtigos
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub ImprimirDocumentosCusto()

        If LVPrincipal.SelectedItems.Count <> 0 Then

            With ImpDocCusto

                ' The label uses column 3 rather than column 1, and the Tag holds the row's Tag
                ' object instead of its text.
                .OpUm.Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(3).Text
                .OpUm.Tag = LVPrincipal.SelectedItems(0).Tag

                .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3609")
                .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0421")

                .Condição = CondiçãoImpDocCusto
                .Filtro = FDocCusto
                .OrdImprimir = OrdemAbrirDocCusto
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub ImprimirEncomendas()

        If LVPrincipal.SelectedItems.Count <> 0 Then

            With ImpEncomenda

                ' The Tag is taken from the row's Tag, as with cost documents; setting it before
                ' Text makes no difference.
                .OpUm.Tag = LVPrincipal.SelectedItems(0).Tag
                .OpUm.Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(1).Text
                .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3611")
                .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F2658")

                .Condição = CondImpEncomenda
                .Filtro = FEncomenda
                .OrdImprimir = OrdemAbrirEncomenda
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub ImprimirItensCusto()

        If LVPrincipal.SelectedItems.Count <> 0 Then

            With ImpItensCusto

                ' The label is column 1 alone, without the code prefix the other reports use.
                .OpUm.Text = LVPrincipal.SelectedItems(0).SubItems(1).Text
                .OpUm.Tag = LVPrincipal.SelectedItems(0).Tag

                .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3610")
                .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0101")

                ' No per-user restriction is added here, unlike the two material reports.
                .Condição = CondiçãoImpItemCusto
                .Filtro = FItemCusto
                .OrdImprimir = OrdemAbrirItemCusto
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

#End Region

End Class
