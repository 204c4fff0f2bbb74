' Prints the "OTRel5" Crystal report of other costs for OTs in two variants: one grouped by
' CodOrdClb and one grouped by CodForNcd. Each method loads the report and appends a record
' selection clause chosen by the OpUm, OpSel or OpTodos option. It then builds the filter text
' shown on the report and fills the named formula fields with localized strings. Finally it sends
' the report to the viewer and/or the printer, shows any exception in the Erro form, and closes
' and disposes the report document in every case.
Imports System.Text.RegularExpressions

Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"

#End Region

#Region "Variáveis Publicas"

#End Region

#Region "Imrimir Relatorios de OTs (outros custos)"

    ''' <summary>
    ''' Groups by CodOrdClb. It differs from ImprimirRelOutrosFornecedor only in the title key
    ''' (F1815 vs F1816), the res_grupo label and the grupo1 field name, so selection or formula
    ''' changes must be made in both methods.
    ''' </summary>
    Public Sub ImprimirRelOutros()
        Dim RecFilt As String = String.Empty
        Dim f1 As New ImpRel
        'Criar Report Document
        Dim Report As New ReportDocument
        'Carregar Relatorio
        Main.CarregarRelatorio("OTRel5", Report)

        ' Formula building and output run only when Report is still set after CarregarRelatorio;
        ' otherwise the method does nothing.
        If Not (Report Is Nothing) Then
            Try
                With Report

                    With .DataDefinition

                        If OpUm.Checked = True Then
                            ' The clause starts with "AND" and is appended with &=, so it depends
                            ' on the loaded report already having a selection formula to join
                            ' onto. Single quotes in the Tag are doubled to keep the Crystal
                            ' string literal closed, for example O'1 becomes 'O''1'.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Replace(CStr(OpUm.Tag), "'", "''") & "' " 'de 1 ate 1
                            ' A form whose Tag is "Pedidos" shows the general Filtro text even for
                            ' a single OT, instead of the OpUm label.
                            If Me.Tag = "Pedidos" Then
                                RecFilt = Funções.FixString(Filtro)
                                ' Each CR becomes "' + Chr(10) + '", which later splits the quoted
                                ' res_filtroimp literal and inserts a line feed. The remaining LFs
                                ' are then dropped, so a CRLF gives one break: "A" CRLF "B"
                                ' becomes 'A' + Chr(10) + 'B'.
                                RecFilt = Replace(RecFilt, Chr(13), "' + Chr(10) + '")
                                RecFilt = Replace(RecFilt, Chr(10), "")
                            Else
                                RecFilt = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' The text from FiltroOTSeleccionadas is appended unchanged, so it
                            ' must carry its own leading connector.
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                            RecFilt = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            ' agora qdo vai selecionar todos vai buscar tambem as Oticos/Agentes acrescentados manualmente sem existência no cadastro
                            Dim _Condição As String = Condição
                            ' The pattern lazily matches each equality between {Calibra.CodOrdClb}
                            ' and a quoted literal, ignoring case. The replacement wraps the match
                            ' in parentheses with a CodTipReg = 'O' test, so "{Calibra.CodOrdClb}
                            ' = '12'" becomes " ({Calibra.CodOrdClb} = '12' AND {Cadap.CodTipReg}
                            ' = 'O')". Other parts of Condição are left as they are.
                            Dim _RE As New System.Text.RegularExpressions.Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                            _Condição = _RE.Replace(_Condição, Function(Match) " (" & Match.Groups(1).Value & " AND {Cadap.CodTipReg} = 'O')")

                            ' Condição itself is not changed; only the local copy with the extra
                            ' tests is appended.
                            .RecordSelectionFormula &= _Condição

                            RecFilt = Funções.FixString(Filtro)
                            RecFilt = Replace(RecFilt, Chr(13), "' + Chr(10) + '")
                            RecFilt = Replace(RecFilt, Chr(10), "")
                        End If
                    End With

                    'Fórmulas:
                    For Each ff As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Only formula fields with one of these names are rewritten; any other
                        ' field keeps the text from the report design. Each value is wrapped in
                        ' single quotes to form a Crystal string literal. Localized strings are
                        ' inserted without FixString, while user-derived values go through it.
                        If ff.Name = "res_tit" Then
                            ff.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1815") & "'"
                        ElseIf ff.Name = "ExiRodEmp" Then
                            ff.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf ff.Name = "res_filtro" Then
                            ff.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf ff.Name = "res_filtroimp" Then
                            ' RecFilt was already passed through FixString when it was assigned,
                            ' and it may contain the Chr(10) splices built above.
                            ff.Text = "'" & RecFilt & "'"
                        ElseIf ff.Name = "res_texto" Then
                            ff.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf ff.Name = "res_textoimp" Then
                            ff.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf ff.Name = "idioma" Then
                            ff.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf ff.Name = "res_grupo" Then
                            ff.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf ff.Name = "grupo1" Then
                            ' The group field name is passed as a string literal; this and
                            ' res_grupo are what make this variant group by OT code.
                            ff.Text = "'CodOrdClb'"
                        ElseIf ff.Name = "res_ot" Then
                            ff.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf ff.Name = "res_data" Then
                            ff.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf ff.Name = "res_cod" Then
                            ff.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf ff.Name = "res_forncd" Then
                            ff.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf ff.Name = "res_dsc" Then
                            ff.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf ff.Name = "res_doccusto" Then
                            ff.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf ff.Name = "res_rub" Then
                            ff.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf ff.Name = "res_custo" Then
                            ff.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf ff.Name = "res_subtotal" Then
                            ff.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf ff.Name = "res_total" Then
                            ff.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf ff.Name = "res_ntk" Then
                            ff.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                'Distribuição
                If ParaEcrã.Checked = True Then
                    ' ShowDialog blocks until the viewer is closed, so the Finally block cannot
                    ' close the report while it is on screen. The screen and printer checks are
                    ' independent, so both outputs can happen in turn.
                    With f1
                        .CRViewer.ReportSource = Report
                        ' The window title uses LoadString, while the report formulas use
                        ' LoadImpString.
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1815")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ' When both outputs are checked, this runs only after the viewer has been
                    ' closed.
                    Main.ImprimirRelatório(Report)
                End If

            Catch Excpt As Exception
                ' Any exception from filtering, formula setup, viewing or printing is reported
                ' with its message in the Erro dialog and is not rethrown.
                Dim ErroI As New Erro
                With ErroI

                    .Produto = Principal.Produto
                    .CodErro.Text = Excpt.Message
                    .ShowDialog()
                End With
            Finally
                ' The ':' puts both Close and Dispose under the If, and they run on success or
                ' after an error.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Same flow as ImprimirRelOutros but grouped by supplier code; the selection logic below is
    ''' the same and must be kept in step.
    ''' </summary>
    Public Sub ImprimirRelOutrosFornecedor()
        Dim RecFilt As String = String.Empty
        Dim f1 As New ImpRel
        'Criar Report Document
        Dim Report As New ReportDocument
        'Carregar Relatorio
        Main.CarregarRelatorio("OTRel5", Report)

        If Not (Report Is Nothing) Then
            Try
                With Report

                    With .DataDefinition

                        If OpUm.Checked = True Then
                            ' Like the single-OT case above, this relies on an existing selection
                            ' formula to follow the leading "AND".
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Replace(CStr(OpUm.Tag), "'", "''") & "' " 'de 1 ate 1
                            If Me.Tag = "Pedidos" Then
                                RecFilt = Funções.FixString(Filtro)
                                RecFilt = Replace(RecFilt, Chr(13), "' + Chr(10) + '")
                                RecFilt = Replace(RecFilt, Chr(10), "")
                            Else
                                RecFilt = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                            RecFilt = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            ' agora qdo vai selecionar todos vai buscar tambem as Oticos/Agentes acrescentados manualmente sem existência no cadastro
                            Dim _Condição As String = Condição
                            ' Wraps each CodOrdClb equality with the CodTipReg = 'O' test, exactly
                            ' as in ImprimirRelOutros.
                            Dim _RE As New System.Text.RegularExpressions.Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                            _Condição = _RE.Replace(_Condição, Function(Match) " (" & Match.Groups(1).Value & " AND {Cadap.CodTipReg} = 'O')")

                            .RecordSelectionFormula &= _Condição

                            RecFilt = Funções.FixString(Filtro)
                            RecFilt = Replace(RecFilt, Chr(13), "' + Chr(10) + '")
                            RecFilt = Replace(RecFilt, Chr(10), "")
                        End If


                    End With

                    'Fórmulas:
                    For Each ff As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If ff.Name = "res_tit" Then
                            ' The second title key is F1816 here, against F1815 in the OT-grouped
                            ' variant.
                            ff.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1816") & "'"
                        ElseIf ff.Name = "ExiRodEmp" Then
                            ff.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf ff.Name = "res_filtro" Then
                            ff.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf ff.Name = "res_filtroimp" Then
                            ff.Text = "'" & RecFilt & "'"
                        ElseIf ff.Name = "res_texto" Then
                            ff.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf ff.Name = "res_textoimp" Then
                            ff.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf ff.Name = "idioma" Then
                            ff.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf ff.Name = "res_grupo" Then
                            ' The group heading reuses key F0013, the same label as the res_forncd
                            ' column.
                            ff.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf ff.Name = "grupo1" Then
                            ' Naming CodForNcd as grupo1 is what switches the grouping from OT to
                            ' supplier.
                            ff.Text = "'CodForNcd'"
                        ElseIf ff.Name = "res_ot" Then
                            ff.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf ff.Name = "res_data" Then
                            ff.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf ff.Name = "res_cod" Then
                            ff.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf ff.Name = "res_forncd" Then
                            ff.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf ff.Name = "res_dsc" Then
                            ff.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf ff.Name = "res_doccusto" Then
                            ff.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf ff.Name = "res_rub" Then
                            ff.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf ff.Name = "res_custo" Then
                            ff.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf ff.Name = "res_subtotal" Then
                            ff.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf ff.Name = "res_total" Then
                            ff.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf ff.Name = "res_ntk" Then
                            ff.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                'Distribuição
                If ParaEcrã.Checked = True Then
                    With f1
                        .CRViewer.ReportSource = Report
                        ' The window title matches the res_tit keys so the viewer and the report
                        ' heading agree.
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1816")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Report)
                End If

            Catch Excpt As Exception
                Dim ErroI As New Erro
                With ErroI

                    .Produto = Principal.Produto
                    .CodErro.Text = Excpt.Message
                    .ShowDialog()
                End With
            Finally
                ' The report is closed and disposed here whether the output succeeded or failed.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If

    End Sub

#End Region

End Class
