' Turns the order-search dialog's inputs into filter conditions and closes the dialog with OK. The
' form's Tag selects the target. "Principal" fills three shared strings on PedManutenção: a query
' WHERE clause (CondPedidos), a print formula whose field names are in braces (CondImpPedidos),
' and a readable summary of the filters (FiltroPedidos). "Param2" fills only the form's own
' Condicao, where every clause starts with AND. Before a code field is used, the Carregar*
' routines are called to reconcile its Tag (the code that is used) with its Text (what is
' displayed).
Partial Public Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the dates first, then resets the target strings and appends one clause per filled
    ''' filter in a fixed order. DialogResult is set to OK only at the end, so any validation
    ''' failure returns early with the dialog still open and nothing written. With a Tag other than
    ''' "Principal" or "Param2", no condition is reset or built, but the lookup fields are still
    ''' reconciled and the dialog still returns OK.
    ''' </summary>
    Sub ProcurarRegistos()

        ' An empty date means no bound. Only a non-empty value that IsDate rejects stops the
        ' search, with focus moved back to the bad field.
        If DataInicio.DateValue <> "" And IsDate(DataInicio.DateValue) = False Then
            MsgBox(LoadString("F0019"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            DataInicio.Focus()
            Return
        End If

        If DataFim.DateValue <> "" And IsDate(DataFim.DateValue) = False Then
            MsgBox(LoadString("F0021"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            DataFim.Focus()
            Return
        End If

        ' Both dates must be present for this check. An equal start and end pass, because only a
        ' strictly later start is rejected, e.g. start 10/03 and end 09/03. Focus goes to the end
        ' date.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso
            CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(LoadString("F0022"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            DataFim.Focus()
            Return
        End If

        ' Every later step appends with &=, so these resets stop clauses from a previous search
        ' from building up. The NroPedido clause below assigns instead of appending because it is
        ' always the first clause.
        If Me.Tag = "Principal" Then
            PedManutenção.CondPedidos = ""
            PedManutenção.CondImpPedidos = ""
            PedManutenção.FiltroPedidos = ""
        ElseIf Me.Tag = "Param2" Then
            ' In Param2 mode Condicao is a bare list of "AND ..." fragments, with no WHERE prefix.
            Condicao = ""
        End If

        'NroPedido
        If NroPedido.Text <> "" Then
            If Me.Tag = "Principal" Then
                If Integer.TryParse(NroPedido.Text, Nothing) Then
                    ' A numeric entry is matched exactly as five-digit text, e.g. "42" becomes
                    ' '00042'. A decimal such as "12.6", or a value outside the
                    ' Integer range is handled as text below.
                    PedManutenção.CondPedidos = "WHERE PTs.NroPedTrb = '" & CInt(NroPedido.Text).ToString("00000") & "' "
                    ' CondImpPedidos never receives WHERE. Every clause in it, including the
                    ' first, starts with AND, and fields use the braced {PTs.Field} form.
                    PedManutenção.CondImpPedidos = "AND {PTs.NroPedTrb} = '" & CInt(NroPedido.Text).ToString("00000") & "' "
                Else
                    ' The pattern goes through ValidarTextoPesquisa for the query and through
                    ' ValidarTextoImpressão for the print formula, then through FixString. So the
                    ' two strings can hold different pattern text for the same input.
                    PedManutenção.CondPedidos = "WHERE PTs.NroPedTrb LIKE '" & FixString(ValidarTextoPesquisa(NroPedido.Text)) & "' "
                    PedManutenção.CondImpPedidos = "AND {PTs.NroPedTrb} LIKE '" & FixString(ValidarTextoImpressão(NroPedido.Text)) & "' "
                End If
                ' FiltroPedidos is built as one labelled line per filter, joined with
                ' Environment.NewLine. It shows the raw text the user typed, not the padded or
                ' pattern form.
                PedManutenção.FiltroPedidos = LoadString("F1687") & " " & NroPedido.Text
            ElseIf Me.Tag = "Param2" Then
                If Integer.TryParse(NroPedido.Text, Nothing) Then
                    Condicao = "AND PTs.NroPedTrb = '" & CInt(NroPedido.Text).ToString("00000") & "' "
                Else
                    Condicao = "AND PTs.NroPedTrb LIKE '" & FixString(ValidarTextoPesquisa(NroPedido.Text)) & "' "
                End If
            End If
        End If

        If TituloPedido.Text <> "" Then
            If Me.Tag = "Principal" Then
                ' Because NroPedido is optional, the first clause to reach an empty CondPedidos
                ' supplies "WHERE " and every later clause supplies "AND ". The same idiom is
                ' repeated for each filter below.
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.DscPedTrb LIKE '" & FixString(ValidarTextoPesquisa(TituloPedido.Text)) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.DscPedTrb} LIKE '" & FixString(ValidarTextoImpressão(TituloPedido.Text)) & "' "
                ' A new line is added only when the summary already has text, so the summary never
                ' starts with a blank line.
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1688") & " " & TituloPedido.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.DscPedTrb LIKE '" & FixString(ValidarTextoPesquisa(TituloPedido.Text)) & "' "
            End If
        End If

        If DataInicio.DateValue <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                ' The start bound is inclusive (>=), with the date formatted by FData for the
                ' query and by FImpData for the print formula.
                PedManutenção.CondPedidos &= "PTs.DatNcsPed >= " & FData(DataInicio.DateValue) & " "
                PedManutenção.CondImpPedidos &= "AND {PTs.DatNcsPed} >= " & FImpData(DataInicio.DateValue) & " "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1689") & " " & DataInicio.DateValue
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.DatNcsPed >= " & FData(DataInicio.DateValue) & " "
            End If
        End If

        If DataFim.DateValue <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                ' The end date goes through DiaCompleto before formatting, and the bound is
                ' inclusive (<=).
                PedManutenção.CondPedidos &= "PTs.DatNcsPed <= " & FData(DiaCompleto(DataFim.DateValue)) & " "
                PedManutenção.CondImpPedidos &= "AND {PTs.DatNcsPed} <= " & FImpData(DiaCompleto(DataFim.DateValue)) & " "
                ' The summary wording depends on what came before. With nothing yet, the end date
                ' gets its own label. When a start date was given, the end date is joined on the
                ' same line as the start, e.g. "<start label> 01/03 <F0025> 31/03". Otherwise it
                ' starts a new labelled line.
                If PedManutenção.FiltroPedidos = "" Then
                    PedManutenção.FiltroPedidos = LoadString("F1690") & " " & DataFim.DateValue
                ElseIf DataInicio.DateValue <> "" Then
                    PedManutenção.FiltroPedidos &= " " & LoadString("F0025") & " " & DataFim.DateValue
                Else
                    PedManutenção.FiltroPedidos &= Environment.NewLine & LoadString("F1690") & " " & DataFim.DateValue
                End If
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.DatNcsPed <= " & FData(DiaCompleto(DataFim.DateValue)) & " "
            End If
        End If

        ' The checked priorities form one parenthesised OR group. Each value adds "OR " only if an
        ' earlier box in the order Emergente, Urgente, Normal, Conveniente is checked. For
        ' example, Urgente and Conveniente give "(PTs.PriPedTrb = 1 OR PTs.PriPedTrb = 3 )". If no
        ' box is checked, no priority clause is added.
        If CBEmergente.Checked Or CBUrgente.Checked Or CBNormal.Checked Or CBConveniente.Checked Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE (", "AND (")
                PedManutenção.CondImpPedidos &= "AND ("
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND ("
            End If
            If CBEmergente.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= "PTs.PriPedTrb = 0 "
                    PedManutenção.CondImpPedidos &= "{PTs.PriPedTrb} = 0 "
                    ' Each checked priority adds its own summary line, using the level names held
                    ' in ParamPedido.
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0928") & " - " & ParamPedido.GrauUrgencia01
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= "PTs.PriPedTrb = 0 "
                End If
            End If
            If CBUrgente.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(CBEmergente.Checked, "OR ", "") & "PTs.PriPedTrb = 1 "
                    PedManutenção.CondImpPedidos &= If(CBEmergente.Checked, "OR ", "") & "{PTs.PriPedTrb} = 1 "
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0928") & " - " & ParamPedido.GrauUrgencia02
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= If(CBEmergente.Checked, "OR ", "") & "PTs.PriPedTrb = 1 "
                End If
            End If
            If CBNormal.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(CBEmergente.Checked Or CBUrgente.Checked, "OR ", "") & "PTs.PriPedTrb = 2 "
                    PedManutenção.CondImpPedidos &= If(CBEmergente.Checked Or CBUrgente.Checked, "OR ", "") & "{PTs.PriPedTrb} = 2 "
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0928") & " - " & ParamPedido.GrauUrgencia03
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= If(CBEmergente.Checked Or CBUrgente.Checked, "OR ", "") & "PTs.PriPedTrb = 2 "
                End If
            End If
            If CBConveniente.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(CBEmergente.Checked Or CBUrgente.Checked Or CBNormal.Checked, "OR ", "") & "PTs.PriPedTrb = 3 "
                    PedManutenção.CondImpPedidos &= If(CBEmergente.Checked Or CBUrgente.Checked Or CBNormal.Checked, "OR ", "") & "{PTs.PriPedTrb} = 3 "
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0928") & " - " & ParamPedido.GrauUrgencia04
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= If(CBEmergente.Checked Or CBUrgente.Checked Or CBNormal.Checked, "OR ", "") & "PTs.PriPedTrb = 3 "
                End If
            End If
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= ") "
                PedManutenção.CondImpPedidos &= ") "
            ElseIf Me.Tag = "Param2" Then
                Condicao &= ") "
            End If
        End If

        ' The budget flag is filtered only when exactly one of the two boxes is checked. Checking
        ' both or neither gives the same result: no condition on PTs.FlgOrcMto.
        If CBPedConOrc.Checked <> CBPedSemOrc.Checked Then
            If CBPedConOrc.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                    ' The boolean literal depends on Propriedades.MotorBD: True/False for "JET"
                    ' and 1/0 for "SQL". The print formula always uses True/False.
                    If Propriedades.MotorBD = "JET" Then
                        PedManutenção.CondPedidos &= "PTs.FlgOrcMto = True "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        PedManutenção.CondPedidos &= "PTs.FlgOrcMto = 1 "
                    End If
                    PedManutenção.CondImpPedidos &= "AND {PTs.FlgOrcMto} = True "
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F2260")
                ElseIf Me.Tag = "Param2" Then
                    If Propriedades.MotorBD = "JET" Then
                        Condicao &= "AND PTs.FlgOrcMto = True "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicao &= "AND PTs.FlgOrcMto = 1 "
                    End If
                End If
            ElseIf CBPedSemOrc.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                    If Propriedades.MotorBD = "JET" Then
                        ' "Without budget" also matches rows where FlgOrcMto is NULL, not only
                        ' rows where it is false.
                        PedManutenção.CondPedidos &= "(PTs.FlgOrcMto IS NULL OR PTs.FlgOrcMto = False) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        PedManutenção.CondPedidos &= "(PTs.FlgOrcMto IS NULL OR PTs.FlgOrcMto = 0) "
                    End If
                    PedManutenção.CondImpPedidos &= "AND (IsNull({PTs.FlgOrcMto}) OR {PTs.FlgOrcMto} = False) "
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F2261")
                ElseIf Me.Tag = "Param2" Then
                    If Propriedades.MotorBD = "JET" Then
                        Condicao &= "AND (PTs.FlgOrcMto IS NULL OR PTs.FlgOrcMto = False) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicao &= "AND (PTs.FlgOrcMto IS NULL OR PTs.FlgOrcMto = 0) "
                    End If
                End If
            End If
        End If

        ' The status filter applies only in Principal mode, so a Param2 Condicao never restricts
        ' status.
        If Me.Tag = "Principal" Then
        ' With any status box checked, the OR group lists only those statuses. Whether to add "OR
        ' " is decided by EndsWith("("): the first status written sits directly after the opening
        ' parenthesis.
        If CBPendente.Checked Or CBOrcamentado.Checked Or CBAprovado.Checked Or CBRejeitado.Checked Or
            CBEmAtendimento.Checked Or CBAtendido.Checked Or CBConcluído.Checked Then
            PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE (", "AND (")
            PedManutenção.CondImpPedidos &= "AND ("
            If CBPendente.Checked Then
                PedManutenção.CondPedidos &= "PTs.StaPedTrb = 'P' "
                PedManutenção.CondImpPedidos &= "{PTs.StaPedTrb} = 'P' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1691")
            End If
            If CBOrcamentado.Checked Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'O' "
                PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'O' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F2258")
            End If
            If CBAprovado.Checked Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'A' "
                PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'A' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1693")
            End If
            If CBRejeitado.Checked Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'N' "
                PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'N' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1692")
            End If
            If CBEmAtendimento.Checked Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'E' "
                PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'E' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1694")
            End If
            If CBAtendido.Checked Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'T' "
                PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'T' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1695")
            End If
            If CBConcluído.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    ' "Concluído" matches status 'H' or a set FlgStaPed flag, so rows flagged as
                    ' finished count as concluded whatever their status letter.
                    PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "(PTs.StaPedTrb = 'H' OR PTs.FlgStaPed = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "(PTs.StaPedTrb = 'H' OR PTs.FlgStaPed = 1) "
                End If
                PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "({PTs.StaPedTrb} = 'H' OR {PTs.FlgStaPed} = True) "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F1696")
            End If
            PedManutenção.CondPedidos &= ") "
            PedManutenção.CondImpPedidos &= ") "
        Else
            ' With no status box checked, the default still restricts to the seven listed letters
            ' or a set FlgStaPed, so a row with any other status is never shown. No summary line
            ' is added in this case.
            PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                If Propriedades.MotorBD = "JET" Then
                    PedManutenção.CondPedidos &= "(PTs.StaPedTrb = 'P' OR PTs.StaPedTrb = 'O' OR PTs.StaPedTrb = 'A' OR PTs.StaPedTrb = 'N' OR PTs.StaPedTrb = 'E' OR PTs.StaPedTrb = 'T' OR PTs.StaPedTrb = 'H' OR PTs.FlgStaPed = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    PedManutenção.CondPedidos &= "(PTs.StaPedTrb = 'P' OR PTs.StaPedTrb = 'O' OR PTs.StaPedTrb = 'A' OR PTs.StaPedTrb = 'N' OR PTs.StaPedTrb = 'E' OR PTs.StaPedTrb = 'T' OR PTs.StaPedTrb = 'H' OR PTs.FlgStaPed = 1) "
                End If
                PedManutenção.CondImpPedidos &= "AND ({PTs.StaPedTrb} = 'P' OR {PTs.StaPedTrb} = 'O' OR {PTs.StaPedTrb} = 'A' OR {PTs.StaPedTrb} = 'N' OR {PTs.StaPedTrb} = 'E' OR {PTs.StaPedTrb} = 'T' OR {PTs.StaPedTrb} = 'H' OR {PTs.FlgStaPed} = True) "
        End If
        End If

        'Especialidade
        If CodEspecialidade.Tag = "" And CodEspecialidade.Text <> "" Then
            CodEspecialidade.Tag = CodEspecialidade.Text
            CarregarEspecialidade()
        ElseIf CodEspecialidade.Tag <> "" And CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = CodEspecialidade.Text
            CarregarEspecialidade()
        End If
        If CodEspecialidade.Tag <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                ' A speciality matches either its exact code or the LIKE pattern that ToChildTree
                ' builds from the code followed by ".". The print formula uses ToChildTreePrint
                ' for the same purpose.
                PedManutenção.CondPedidos &= "(FuncPT.CodEspCld = '" & FixString(CodEspecialidade.Tag) & "' OR FuncPT.CodEspCld LIKE '" & (FixString(CodEspecialidade.Tag & ".")).ToChildTree & "') "
                PedManutenção.CondImpPedidos &= "AND ({Funcionario.CodEspCld} = '" & FixString(CodEspecialidade.Tag) & "' OR {Funcionario.CodEspCld} LIKE '" & (FixString(CodEspecialidade.Tag & ".")).ToChildTreePrint & "') "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0654") & " " & CodEspecialidade.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND (FuncPT.CodEspCld = '" & FixString(CodEspecialidade.Tag) & "' OR FuncPT.CodEspCld LIKE '" & (FixString(CodEspecialidade.Tag & ".")).ToChildTree & "') "
            End If
        End If

        'CodFuncionario
        If CodFuncionario.Tag = "" And CodFuncionario.Text <> "" Then
            CodFuncionario.Tag = CodFuncionario.Text
            CarregarFuncionario()
        ElseIf CodFuncionario.Tag <> "" And CodFuncionario.Text = "" Then
            CodFuncionario.Tag = CodFuncionario.Text
            CarregarFuncionario()
        End If
        If CodFuncionario.Tag <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.CodFunCnr = '" & FixString(CodFuncionario.Tag) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.CodFunCnr} = '" & FixString(CodFuncionario.Tag) & "' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0653") & " " & CodFuncionario.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.CodFunCnr = '" & FixString(CodFuncionario.Tag) & "' "
            End If
        End If

        'CodUsr01
        If CodUtilizador01.Text <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.CodUsr01 LIKE '" & FixString(ValidarTextoPesquisa(CodUtilizador01.Text)) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.CodUsr01} LIKE '" & FixString(ValidarTextoImpressão(CodUtilizador01.Text)) & "' "
                ' The summary label is the caption configured in ParamPedido.CodUtilizador01. When
                ' that caption is empty, a generic label with " 01" is used instead.
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & If(ParamPedido.CodUtilizador01 <> "", ParamPedido.CodUtilizador01, LoadString("F0711") & " 01") & " " & LoadString("F0635") & " " & CodUtilizador01.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.CodUsr01 LIKE '" & FixString(ValidarTextoPesquisa(CodUtilizador01.Text)) & "' "
            End If
        End If

        'CodUsr02
        If CodUtilizador02.Text <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.CodUsr02 LIKE '" & FixString(ValidarTextoPesquisa(CodUtilizador02.Text)) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.CodUsr02} LIKE '" & FixString(ValidarTextoImpressão(CodUtilizador02.Text)) & "' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & If(ParamPedido.CodUtilizador02 <> "", ParamPedido.CodUtilizador02, LoadString("F0711") & " 02") & " " & LoadString("F0635") & " " & CodUtilizador02.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.CodUsr02 LIKE '" & FixString(ValidarTextoPesquisa(CodUtilizador02.Text)) & "' "
            End If
        End If

        'Tipo De Pedido(Interno/Externo)
        If CBInterno.Checked Or CBExterno.Checked Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE (", "AND (")
                PedManutenção.CondImpPedidos &= "AND ("
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND ("
            End If

            'Especialidade Destino
            If CBInterno.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= "PTs.FlgTipSol = 'I' "
                    PedManutenção.CondImpPedidos &= "{PTs.FlgTipSol} = 'I' "
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= "PTs.FlgTipSol = 'I' "
                End If

                ' The destination speciality is reconciled, and used, only while Interno is
                ' checked. With Interno unchecked, its field is ignored entirely.
                If CodEspecialidadeDes.Tag = "" And CodEspecialidadeDes.Text <> "" Then
                    CodEspecialidadeDes.Tag = CodEspecialidadeDes.Text
                    CarregarEspecialidadeDestino()
                ElseIf CodEspecialidadeDes.Tag <> "" And CodEspecialidadeDes.Text = "" Then
                    CodEspecialidadeDes.Tag = CodEspecialidadeDes.Text
                    CarregarEspecialidadeDestino()
                End If
                If CodEspecialidadeDes.Tag <> "" Then
                    If Me.Tag = "Principal" Then
                        PedManutenção.CondPedidos &= "AND (PTs.CodEspCld = '" & FixString(CodEspecialidadeDes.Tag) & "' OR PTs.CodEspCld LIKE '" & (FixString(CodEspecialidadeDes.Tag & ".")).ToChildTree & "') "
                        PedManutenção.CondImpPedidos &= "AND ({PTs.CodEspCld} = '" & FixString(CodEspecialidadeDes.Tag) & "' OR {PTs.CodEspCld} LIKE '" & (FixString(CodEspecialidadeDes.Tag & ".")).ToChildTreePrint & "') "
                        PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0654") & " " & CodEspecialidadeDes.Text
                    ElseIf Me.Tag = "Param2" Then
                        Condicao &= "AND (PTs.CodEspCld = '" & FixString(CodEspecialidadeDes.Tag) & "' OR PTs.CodEspCld LIKE '" & (FixString(CodEspecialidadeDes.Tag & ".")).ToChildTree & "') "
                    End If
                End If
            End If

            'Fornecedor
            If CBExterno.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(CBInterno.Checked, "OR ", "") & "PTs.FlgTipSol = 'E' "
                    PedManutenção.CondImpPedidos &= If(CBInterno.Checked, "OR ", "") & "{PTs.FlgTipSol} = 'E' "
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= If(CBInterno.Checked, "OR ", "") & "PTs.FlgTipSol = 'E' "
                End If

                ' The supplier field is reconciled and applied only while Externo is checked. Its
                ' clause is appended inside the open group with AND.
                If CodFornecedor.Tag = "" And CodFornecedor.Text <> "" Then
                    CodFornecedor.Tag = CodFornecedor.Text
                    CarregarFornecedor()
                ElseIf CodFornecedor.Tag <> "" And CodFornecedor.Text = "" Then
                    CodFornecedor.Tag = CodFornecedor.Text
                    CarregarFornecedor()
                End If
                If CodFornecedor.Tag <> "" Then
                    If Me.Tag = "Principal" Then
                        PedManutenção.CondPedidos &= "AND PTs.CodForNcd = '" & FixString(CodFornecedor.Tag) & "' "
                        PedManutenção.CondImpPedidos &= "AND {PTs.CodForNcd} = '" & FixString(CodFornecedor.Tag) & "' "
                        PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0031") & " " & CodFornecedor.Text
                    ElseIf Me.Tag = "Param2" Then
                        Condicao &= "AND PTs.CodForNcd = '" & FixString(CodFornecedor.Tag) & "' "
                    End If
                End If
            End If
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= ") "
                PedManutenção.CondImpPedidos &= ") "
            ElseIf Me.Tag = "Param2" Then
                Condicao &= ") "
            End If
        End If

        'CodObjeto
        If CodObjecto.Tag = "" And CodObjecto.Text <> "" Then
            CodObjecto.Tag = CodObjecto.Text
            CarregarObjecto()
        ElseIf CodObjecto.Tag <> "" And CodObjecto.Text = "" Then
            CodObjecto.Tag = CodObjecto.Text
            CarregarObjecto()
        End If
        If CodObjecto.Tag <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.CodObjeto = '" & FixString(CodObjecto.Tag) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.CodObjeto} = '" & FixString(CodObjecto.Tag) & "' "
                ' The summary label key depends on the value of Principal.Produto.
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & CodObjecto.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.CodObjeto = '" & FixString(CodObjecto.Tag) & "' "
            End If
        End If

        'Sistema
        If (CBSistema.SelectedIndex = -1 Or CBSistema.SelectedIndex = 0) AndAlso CBSistema.Text <> "" Then
            If CodSistema.IndexOf(CBSistema.Text) = -1 Then
                CodSistema.Add(CBSistema.Text)
                CarregarSistema()
                If CodSistema.IndexOf(CBSistema.Text) <> -1 Then
                    CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
                Else
                    CBSistema.Text = "<-->"
                End If
            Else
                CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
            End If
        End If
        ' The clause is built from every entry in CodSistema, not from the combo's current text.
        ' Nothing in this method removes entries, so all systems in the list are OR'd together,
        ' each matching its own code or its ToChildTree pattern.
        If CodSistema.Count <> 0 Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE (", "AND (")
                PedManutenção.CondImpPedidos &= "AND ("
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND ("
            End If
            For Each Item As String In CodSistema
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos.EndsWith("("), "", "OR ") & "(PTs.CodSistem = '" & FixString(Item) & "' OR PTs.CodSistem LIKE '" & FixString(Item & ".").ToChildTree & "') "
                    PedManutenção.CondImpPedidos &= If(PedManutenção.CondImpPedidos.EndsWith("("), "", "OR ") & "({PTs.CodSistem} = '" & FixString(Item) & "' OR {PTs.CodSistem} LIKE '" & FixString(Item & ".").ToChildTreePrint & "') "
                    PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0626") & " " & Item
                ElseIf Me.Tag = "Param2" Then
                    ' In Param2 mode the group opener is also the last text written, so the
                    ' EndsWith("(") test decides whether "OR " is needed here too.
                    Condicao &= If(Condicao.EndsWith("("), "", "OR ") & "(PTs.CodSistem = '" & FixString(Item) & "' OR PTs.CodSistem LIKE '" & FixString(Item & ".").ToChildTree & "') "
                End If
            Next
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= ") "
                PedManutenção.CondImpPedidos &= ") "
            ElseIf Me.Tag = "Param2" Then
                Condicao &= ") "
            End If
        End If

        'Centro De Custo/Cliente
        If CBCentroCusto.Checked Or CBCliente.Checked Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE (", "AND (")
                PedManutenção.CondImpPedidos &= "AND ("
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND ("
            End If
            If CBCentroCusto.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= "PTs.FlgTipEnt = 'I' "
                    PedManutenção.CondImpPedidos &= "{PTs.FlgTipEnt} = 'I' "
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= "PTs.FlgTipEnt = 'I' "
                End If
                ' The cost-centre code is resolved in four cases. Typed text with no Tag is
                ' reloaded through CarregarCentroCusto and, if that leaves Tag empty, falls back
                ' to the login entity. An empty field takes the login entity. A cleared field with
                ' a Tag takes the login entity, or is cleared and reloaded. Both filled are kept.
                ' The login fallback applies only when Principal.LoginEntidade.Tag is "CenCusto"
                ' and it has a code, so such a login cannot leave the field blank here.
                If CodCenCusto.Tag = "" Then
                    If CodCenCusto.Text <> "" Then
                        CodCenCusto.Tag = CodCenCusto.Text
                        CarregarCentroCusto()
                        If CodCenCusto.Tag = "" AndAlso (Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "") Then
                            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCenCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    Else
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCenCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                ElseIf CodCenCusto.Text = "" Then
                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCenCusto.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCenCusto.Tag = CodCenCusto.Text
                        CarregarCentroCusto()
                    End If
                End If
                If CodCenCusto.Tag <> "" Then
                    If Me.Tag = "Principal" Then
                        ' The cost centre matches its exact code or the ToChildTree pattern built
                        ' from the code plus ".".
                        PedManutenção.CondPedidos &= "AND (PTs.CodCenCst = '" & FixString(CodCenCusto.Tag) & "' OR PTs.CodCenCst LIKE '" & (FixString(CodCenCusto.Tag & ".")).ToChildTree & "') "
                        PedManutenção.CondImpPedidos &= "AND ({PTs.CodCenCst} = '" & FixString(CodCenCusto.Tag) & "' OR {PTs.CodCenCst} LIKE '" & (FixString(CodCenCusto.Tag & ".")).ToChildTreePrint & "') "
                        PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0062") & " " & CodCenCusto.Text
                    ElseIf Me.Tag = "Param2" Then
                        Condicao &= "AND (PTs.CodCenCst = '" & FixString(CodCenCusto.Tag) & "' OR PTs.CodCenCst LIKE '" & (FixString(CodCenCusto.Tag & ".")).ToChildTree & "') "
                    End If
                End If
            End If
            If CBCliente.Checked Then
                If Me.Tag = "Principal" Then
                    PedManutenção.CondPedidos &= If(CBCentroCusto.Checked, "OR ", "") & "PTs.FlgTipEnt = 'E' "
                    PedManutenção.CondImpPedidos &= If(CBCentroCusto.Checked, "OR ", "") & "{PTs.FlgTipEnt} = 'E' "
                ElseIf Me.Tag = "Param2" Then
                    Condicao &= If(CBCentroCusto.Checked, "OR ", "") & "PTs.FlgTipEnt = 'E' "
                End If
                ' The client code is resolved the same way as the cost centre, through
                ' CarregarCliente. The fallback uses the login entity only when its Tag is
                ' "Cliente" and it has a code.
                If CodCliente.Tag = "" Then
                    If CodCliente.Text <> "" Then
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()
                        If CodCliente.Tag = "" AndAlso (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "") Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If
                    Else
                        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                ElseIf CodCliente.Text = "" Then
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()
                    End If
                End If
                If CodCliente.Tag <> "" Then
                    If Me.Tag = "Principal" Then
                        ' Clients are matched on the exact code only, with no child pattern.
                        PedManutenção.CondPedidos &= "AND PTs.CodCliNte = '" & FixString(CodCliente.Tag) & "' "
                        PedManutenção.CondImpPedidos &= "AND {PTs.CodCliNte} = '" & FixString(CodCliente.Tag) & "' "
                        PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F0063") & " " & CodCliente.Text
                    ElseIf Me.Tag = "Param2" Then
                        Condicao &= "AND PTs.CodCliNte = '" & FixString(CodCliente.Tag) & "' "
                    End If
                End If
            End If
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= ") "
                PedManutenção.CondImpPedidos &= ") "
            ElseIf Me.Tag = "Param2" Then
                Condicao &= ") "
            End If
        End If

        'CodSintoma
        If CodSintoma.Tag = "" And CodSintoma.Text <> "" Then
            CodSintoma.Tag = CodSintoma.Text
            CarregarSintoma()
        ElseIf CodSintoma.Tag <> "" And CodSintoma.Text = "" Then
            CodSintoma.Tag = CodSintoma.Text
            CarregarSintoma()
        End If
        If CodSintoma.Tag <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.CodSintom = '" & FixString(CodSintoma.Tag) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.CodSintom} = '" & FixString(CodSintoma.Tag) & "' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F3838") & " " & CodSintoma.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.CodSintom = '" & FixString(CodSintoma.Tag) & "' "
            End If
        End If

        'CodCausa
        If CodCausa.Tag = "" And CodCausa.Text <> "" Then
            CodCausa.Tag = CodCausa.Text
            CarregarCausa()
        ElseIf CodCausa.Tag <> "" And CodCausa.Text = "" Then
            CodCausa.Tag = CodCausa.Text
            CarregarCausa()
        End If
        If CodCausa.Tag <> "" Then
            If Me.Tag = "Principal" Then
                PedManutenção.CondPedidos &= If(PedManutenção.CondPedidos = "", "WHERE ", "AND ")
                PedManutenção.CondPedidos &= "PTs.CodCausa_ = '" & FixString(CodCausa.Tag) & "' "
                PedManutenção.CondImpPedidos &= "AND {PTs.CodCausa_} = '" & FixString(CodCausa.Tag) & "' "
                PedManutenção.FiltroPedidos &= If(PedManutenção.FiltroPedidos <> "", Environment.NewLine, "") & LoadString("F3839") & " " & CodCausa.Text
            ElseIf Me.Tag = "Param2" Then
                Condicao &= "AND PTs.CodCausa_ = '" & FixString(CodCausa.Tag) & "' "
            End If
        End If

        If Me.Tag = "Principal" Then
            ' When no filter added a summary line, the summary gets the F1766 text instead of
            ' staying empty. The status default never adds a line, so it does not count here.
            If PedManutenção.FiltroPedidos = "" Then PedManutenção.FiltroPedidos = LoadString("F1766")
        End If

        ' Setting DialogResult to OK closes a form shown with ShowDialog and reports success. This
        ' is reached only after every date check above has passed.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
