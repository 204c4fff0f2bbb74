' Builds a Crystal report of work orders grouped by employee, shown on screen, sent to the
' printer, or both. The single method loads the report definition and extends its record selection
' formula according to which option button is checked. It then fills the report's text formulas
' with localized captions and filter text before output. Errors go to an error dialog, and the
' report is always closed and disposed.
Imports System.Text.RegularExpressions
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form


    Public Sub ImprimirRelHHFuncionário()
        Dim StrImp As String = String.Empty
        Dim ecrã As New ImpRel
        Dim relatório As New ReportDocument
        ' The loader fills relatório, and the guard below leaves before the Try if no report is
        ' available, so the Finally cleanup is not reached in that case.
        Main.CarregarRelatorio("OTRel3", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório
                Dim Sr As DataDefinition = .DataDefinition

                'Limita OT SELECCIONADAS
                If OpUm.Checked = True Then
                    ' The clause starts with AND, so it extends the selection formula the loaded
                    ' report already carries, limiting it to the single order code kept in
                    ' OpUm.Tag.
                    Sr.RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "

                    If Tag = "Pedidos" Then
                        'OT do Pedido de Assistência
                        StrImp = Funções.FixString(Filtro)
                        StrImp = Replace(StrImp, vbCr, "' + Chr(10) + '")
                        StrImp = Replace(StrImp, vbLf, "")
                    Else
                        'OT Única
                        StrImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If

                ElseIf OpSel.Checked = True Then
                    Sr.RecordSelectionFormula &= FiltroOTSeleccionadas()
                    StrImp = Funções.FixString(OpSel.Text)

                ElseIf OpTodos.Checked = True Then
                    Dim Str As String = Condição
                    ' The lazy .+? stops at the first closing quote, so each order comparison is
                    ' matched separately. "{Calibra.CodOrdClb} = 'X1' OR {Calibra.CodOrdClb} =
                    ' 'X2'" becomes " ({Calibra.CodOrdClb} = 'X1' AND {Cadap.CodTipReg} = 'H') OR
                    ' (... 'X2' AND ...)", which ties every order to register type H.
                    Dim Rex As New Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                    Str = Rex.Replace(Str, Function(Match As Match)
                                               Dim Obj As Object = Match.Groups(1).Value
                                               Return " (" + Obj + " AND {Cadap.CodTipReg} = 'H')"
                                           End Function)

                    ' The rewritten condition is appended unchanged, with no AND added here,
                    ' unlike the single-order branch.
                    Sr.RecordSelectionFormula &= Str

                    StrImp = Funções.FixString(Filtro)
                    StrImp = Replace(StrImp, vbCr, "' + Chr(10) + '")
                    StrImp = Replace(StrImp, vbLf, "")
                End If

                Dim fld As FormulaFieldDefinition
                ' Each recognized formula field gets a quoted literal so Crystal evaluates it as
                ' text. Fields with other names keep the text stored in the report.
                For Each fld In .DataDefinition.FormulaFields
                    If fld.Name = "res_tit" Then
                        fld.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1826") & "'"
                    ElseIf fld.Name = "ExiRodEmp" Then     'Nome da Empresa
                        fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf fld.Name = "res_filtro" Then     'Legenda Filtro
                        fld.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf fld.Name = "res_filtroimp" Then      'Filtro Imprimir
                        fld.Text = "'" & StrImp & "'"
                    ElseIf fld.Name = "res_texto" Then        'Legenda Descritivo
                        fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf fld.Name = "res_textoimp" Then      'Descritivo
                        fld.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf fld.Name = "idioma" Then      'Idioma
                        fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf fld.Name = "res_grupo" Then      'Grupo
                        fld.Text = "'" & Funções.LoadImpString("F0122") & "'"
                    ElseIf fld.Name = "grupo1" Then      'Grupo
                        ' This is the literal column name as text, not a caption, and it is the
                        ' value the report's group formula receives.
                        fld.Text = "'CodFunCnr'"
                    ElseIf fld.Name = "res_ot" Then      'OT
                        fld.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf fld.Name = "res_data" Then      'Data
                        fld.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf fld.Name = "res_ini" Then      'Inicio
                        fld.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf fld.Name = "res_fim" Then      'Fim
                        fld.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf fld.Name = "res_func" Then      'Func
                        fld.Text = "'" & Funções.LoadImpString("F0122") & "'"
                    ElseIf fld.Name = "res_doccusto" Then      'DocCusto
                        fld.Text = "'" & Funções.LoadImpString("F0069") & "'"
                    ElseIf fld.Name = "res_rub" Then      'Rubricas
                        fld.Text = "'" & Funções.LoadImpString("F0054") & "'"
                    ElseIf fld.Name = "res_hh" Then      'HH
                        fld.Text = "'" & Funções.LoadImpString("F0286") & "'"
                    ElseIf fld.Name = "res_custo" Then      'Custo
                        fld.Text = "'" & Funções.LoadImpString("F0128") & "'"
                    ElseIf fld.Name = "res_subtotal" Then      'SubTotal
                        fld.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf fld.Name = "res_total" Then      'Total
                        fld.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf fld.Name = "res_ntk" Then      'NTrabalhos
                        fld.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next


            End With

            ' The screen and printer checks are independent. If both are checked, the modal viewer
            ' closes before printing starts. If neither is checked, nothing is output.
            If ParaEcrã.Checked = True Then
                With ecrã
                    .CRViewer.ReportSource = relatório
                    .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1826")
                    .ShowDialog()
                End With

            End If

            If ParaImpressora.Checked = True Then
                Call Main.ImprimirRelatório(relatório)
            End If

        Catch ex As Exception
            ' Any failure while setting formulas, viewing or printing ends up here, and only the
            ' exception message is shown.
            Dim EcrãErro As New ObsaRen.Erro
            With EcrãErro
                .CodErro.Text = ex.Message
                .Produto = Principal.Produto
                .ShowDialog()
            End With

        Finally
            ' This runs after the modal viewer has closed, so the report is never disposed while
            ' it is still on screen.
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
        End Try


    End Sub


End Class
