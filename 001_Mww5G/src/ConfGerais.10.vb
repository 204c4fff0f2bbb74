' ValidarDados checks the configuration form's inputs in a fixed order, grouped by tab, and stops
' at the first problem it finds. When a check fails, it switches to the tab that holds the
' offending control through SeleccionarTabulador, shows a message loaded through LoadString with
' the F0020 caption, moves focus to that control and returns False. Some checks run only in
' certain states: the CBBloquearUtilizador and CBTempoInatividade checkboxes, whether the time
' controls are enabled, and whether Principal.Produto is AWW, IWW or MWW. A "<-->" left in a code
' field brings up a Yes/No question instead of a hard failure, so the user can choose to accept
' it.
Partial Public Class ConfGerais
    Inherits Form

#Region "Validar Dados"

    ''' <summary>
    ''' Returns True only when every applicable check passes. Because each failure returns at once,
    ''' the user sees one message at a time, and the order of the blocks decides which problem is
    ''' reported first. Most numeric fields follow the same two steps: blank text gives a
    ''' vbInformation message, and text that IsNumeric rejects gives a vbExclamation message.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' Verificar se bloqueia utilizador
        If CBBloquearUtilizador.Checked Then
            ' Dominio is required only when user locking is checked. Trimming before IsNullOrEmpty
            ' makes whitespace-only text count as empty, but TestarDominio then receives the
            ' untrimmed text.
            If String.IsNullOrEmpty(Dominio.Text.Trim) Then
                SeleccionarTabulador("Geral")
                MsgBox(LoadString("F3450"), vbInformation, LoadString("F0020"))
                Dominio.Focus()
                Return False
            ElseIf Not TestarDominio(Dominio.Text) Then
                SeleccionarTabulador("Geral")
                MsgBox(LoadString("F3452"), vbExclamation, LoadString("F0020"))
                Dominio.Focus()
                Return False
            End If
        End If

        ' Verificar se bloqueia utilizador inativo
        If CBTempoInatividade.Checked Then
            ' IsNumeric only confirms that the text parses as a number, so negative or fractional
            ' minutes also pass here. No range is enforced.
            If MinTempoInatividade.Text.Trim = "" Then
                SeleccionarTabulador("Geral")
                MsgBox(LoadString("F4324"), vbInformation, LoadString("F0020"))
                MinTempoInatividade.Focus()
                Return False
            ElseIf Not IsNumeric(MinTempoInatividade.Text) Then
                SeleccionarTabulador("Geral")
                MsgBox(LoadString("F4325"), vbExclamation, LoadString("F0020"))
                MinTempoInatividade.Focus()
                Return False
            End If
        End If

        ' Tratar de verificar no controlo de HoraInicio
        If HoraInicio.Enabled Then
            ' Each time field is checked only while its control is enabled, so a disabled control
            ' is skipped whatever text it holds. The time is validated by joining today's date,
            ' converted to text, with the entered value. For example, "08:30" forms a valid
            ' date-time string, but "25:00" is rejected by IsDate.
            If HoraInicio.Text.Trim = "" Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F0524"), vbInformation, LoadString("F0020"))
                HoraInicio.Focus()
                Return False
            ElseIf Not IsDate(Now.Date & " " & HoraInicio.Text) Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F0525"), vbExclamation, LoadString("F0020"))
                HoraInicio.Focus()
                Return False
            End If
        End If

        ' Tratar de verificar no controlo de HoraFim
        If HoraFim.Enabled Then
            ' HoraFim reuses the same empty and invalid messages as HoraInicio, so the focused
            ' control is what tells the user which field is wrong.
            If HoraFim.Text.Trim = "" Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F0524"), vbInformation, LoadString("F0020"))
                HoraFim.Focus()
                Return False
            ElseIf Not IsDate(Now.Date & " " & HoraFim.Text) Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F0525"), vbExclamation, LoadString("F0020"))
                HoraFim.Focus()
                Return False
            End If
        End If

        ' The lunch-time fields use their own message for empty text, F1063, but share F0525 with
        ' the other times for an invalid format.
        If HoraInicioAlmoco.Enabled Then
            If HoraInicioAlmoco.Text.Trim = "" Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F1063"), vbInformation, LoadString("F0020"))
                HoraInicioAlmoco.Focus()
                Return False
            ElseIf Not IsDate(Now.Date & " " & HoraInicioAlmoco.Text) Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F0525"), vbExclamation, LoadString("F0020"))
                HoraInicioAlmoco.Focus()
                Return False
            End If
        End If

        If HoraFimAlmoco.Enabled Then
            If HoraFimAlmoco.Text.Trim = "" Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F1063"), vbInformation, LoadString("F0020"))
                HoraFimAlmoco.Focus()
                Return False
            ElseIf Not IsDate(Now.Date & " " & HoraFimAlmoco.Text) Then
                SeleccionarTabulador("Parque")
                MsgBox(LoadString("F0525"), vbExclamation, LoadString("F0020"))
                HoraFimAlmoco.Focus()
                Return False
            End If
        End If

        ' ClasseObjA, ClasseObjB and ClasseObjC must each be present and numeric, and A and B are
        ' checked first. Any failure there returns before C's chain runs.
        If ClasseObjA.Text.Trim = "" Then
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3823"), vbInformation, LoadString("F0020"))
            ClasseObjA.Focus()
            Return False
        ElseIf Not IsNumeric(ClasseObjA.Text) Then
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3824"), vbExclamation, LoadString("F0020"))
            ClasseObjA.Focus()
            Return False
        End If

        If ClasseObjB.Text.Trim = "" Then
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3823"), vbInformation, LoadString("F0020"))
            ClasseObjB.Focus()
            Return False
        ElseIf Not IsNumeric(ClasseObjB.Text) Then
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3824"), vbExclamation, LoadString("F0020"))
            ClasseObjB.Focus()
            Return False
        End If

        ' C's chain also holds the sum rule. It is reached only after A, B and C have all passed
        ' IsNumeric, so the CDec conversions run on text that has already been checked. The values
        ' are rejected only when both the exact sum and the sum of the rounded values differ from
        ' 100. For example, 49.6 + 30.2 + 20.1 = 99.9 fails the exact test, but 50 + 30 + 20 = 100
        ' is accepted. For 33.3 × 3, the sums are 99.9 and 99, so it is rejected. Math.Round on
        ' Decimal rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
        If ClasseObjC.Text.Trim = "" Then
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3823"), vbInformation, LoadString("F0020"))
            ClasseObjC.Focus()
            Return False
        ElseIf Not IsNumeric(ClasseObjC.Text) Then
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3824"), vbExclamation, LoadString("F0020"))
            ClasseObjC.Focus()
            Return False
        ElseIf CDec(ClasseObjA.Text) + CDec(ClasseObjB.Text) + CDec(ClasseObjC.Text) <> 100 AndAlso
               Math.Round(CDec(ClasseObjA.Text)) + Math.Round(CDec(ClasseObjB.Text)) + Math.Round(CDec(ClasseObjC.Text)) <> 100 Then
            ' Focus goes to ClasseObjA, the first of the three fields, because the sum cannot
            ' point to a single culprit.
            SeleccionarTabulador("Parque")
            MsgBox(LoadString("F3825"), vbExclamation, LoadString("F0020"))
            ClasseObjA.Focus()
            Return False
        End If

        ' The four OTAlarme thresholds are checked only for being present and numeric. The two
        ' Amarelo fields share the messages F1655/F1656, and the two Laranja fields share
        ' F5086/F5087. No comparison between the fields is made here.
        If OTAlarmeSistematicasAmarelo.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1655"), vbInformation, LoadString("F0020"))
            OTAlarmeSistematicasAmarelo.Focus()
            Return False
        ElseIf Not IsNumeric(OTAlarmeSistematicasAmarelo.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1656"), vbExclamation, LoadString("F0020"))
            OTAlarmeSistematicasAmarelo.Focus()
            Return False
        End If

        If OTAlarmeNaoSistematicasAmarelo.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1655"), vbInformation, LoadString("F0020"))
            OTAlarmeNaoSistematicasAmarelo.Focus()
            Return False
        ElseIf Not IsNumeric(OTAlarmeNaoSistematicasAmarelo.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1656"), vbExclamation, LoadString("F0020"))
            OTAlarmeNaoSistematicasAmarelo.Focus()
            Return False
        End If

        If OTAlarmeSistematicasLaranja.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5086"), vbInformation, LoadString("F0020"))
            OTAlarmeSistematicasLaranja.Focus()
            Return False
        ElseIf Not IsNumeric(OTAlarmeSistematicasLaranja.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5087"), vbExclamation, LoadString("F0020"))
            OTAlarmeSistematicasLaranja.Focus()
            Return False
        End If

        If OTAlarmeNaoSistematicasLaranja.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5086"), vbInformation, LoadString("F0020"))
            OTAlarmeNaoSistematicasLaranja.Focus()
            Return False
        ElseIf Not IsNumeric(OTAlarmeNaoSistematicasLaranja.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5087"), vbExclamation, LoadString("F0020"))
            OTAlarmeNaoSistematicasLaranja.Focus()
            Return False
        End If

        ' Ordens TRabalho
        If OTCritico.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
            OTCritico.Focus()
            Return False
        ElseIf Not IsNumeric(OTCritico.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
            OTCritico.Focus()
            Return False
        End If

        If OTPrioritario.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
            OTPrioritario.Focus()
            Return False
        ElseIf Not IsNumeric(OTPrioritario.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
            OTPrioritario.Focus()
            Return False
        End If

        If OTUrgente.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
            OTUrgente.Focus()
            Return False
        ElseIf Not IsNumeric(OTUrgente.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
            OTUrgente.Focus()
            Return False
        End If

        If OTNormal.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
            OTNormal.Focus()
            Return False
        ElseIf Not IsNumeric(OTNormal.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
            OTNormal.Focus()
            Return False
        End If

        ' The title text is required only while CBOTTitulo is checked. IsNullOrWhiteSpace rejects
        ' text made only of spaces or line breaks.
        If CBOTTitulo.Checked AndAlso String.IsNullOrWhiteSpace(RTBOTTitulo.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5252"), vbInformation, LoadString("F0020"))
            RTBOTTitulo.Focus()
            Return False
        End If

        ' OTEncerrarDias has its own messages, but otherwise follows the same empty-then-numeric
        ' pattern.
        If OTEncerrarDias.Text.Trim = "" Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5329"), vbInformation, LoadString("F0020"))
            OTEncerrarDias.Focus()
            Return False
        ElseIf Not IsNumeric(OTEncerrarDias.Text) Then
            SeleccionarTabulador("Trabalhos")
            MsgBox(LoadString("F5330"), vbExclamation, LoadString("F0020"))
            OTEncerrarDias.Focus()
            Return False
        End If

        ' Pedidos Manutencao
        If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then

            ' This whole PedMan block runs only when Principal.Produto is AWW, IWW or MWW. For any
            ' other product, these fields are not validated at all, whatever they contain. The
            ' condition uses Or rather than OrElse, so all three comparisons are evaluated, which
            ' has no side effects here.
            If PedidosManDiasConclusao.Text.Trim = "" Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1661"), vbInformation, LoadString("F0020"))
                PedidosManDiasConclusao.Focus()
                Return False
            ElseIf Not IsNumeric(PedidosManDiasConclusao.Text) Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1662"), vbExclamation, LoadString("F0020"))
                PedidosManDiasConclusao.Focus()
                Return False
            End If

            ' As on the Trabalhos tab, the PedMan title is enforced only when its checkbox is
            ' checked.
            If CBPedidosManTitulo.Checked AndAlso String.IsNullOrWhiteSpace(RTBPedidosManTitulo.Text) Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1715"), vbInformation, LoadString("F0020"))
                RTBPedidosManTitulo.Focus()
                Return False
            End If

            If Emergencia.Text.Trim = "" Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
                Emergencia.Focus()
                Return False
            ElseIf Not IsNumeric(Emergencia.Text) Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
                Emergencia.Focus()
                Return False
            End If

            If Urgencia.Text.Trim = "" Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
                Urgencia.Focus()
                Return False
            ElseIf Not IsNumeric(Urgencia.Text) Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
                Urgencia.Focus()
                Return False
            End If

            If Normal.Text.Trim = "" Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1657"), vbInformation, LoadString("F0020"))
                Normal.Focus()
                Return False
            ElseIf Not IsNumeric(Normal.Text) Then
                SeleccionarTabulador("PedMan")
                MsgBox(LoadString("F1658"), vbExclamation, LoadString("F0020"))
                Normal.Focus()
                Return False
            End If

        End If

        ' This check tests the control's Value property rather than its Text, unlike every other
        ' numeric field in the method.
        If Not IsNumeric(NSeqCodArtigo.Value) Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F1806"), vbExclamation, LoadString("F0020"))
            NSeqCodArtigo.Focus()
            Return False
        End If

        ' Rubricas por omissao
        If CodRubEntradas.Text = "<-->" Then
            ' "<-->" is treated as an unset code. The question defaults to its second button, No,
            ' so pressing Enter fails validation and focuses the field. Answering Yes accepts the
            ' placeholder and moves on to the next check. This comparison uses the text without
            ' trimming, unlike the Custos block below.
            SeleccionarTabulador("Materiais")
            If MsgBox(LoadString("F1064") & Environment.NewLine _
                      & LoadString("F1065"), vbYesNo + vbQuestion + vbDefaultButton2, LoadString("F0020")) = vbNo Then
                CodRubEntradas.Focus()
                Return False
            End If
        End If

        If CodDocCustoSaidas.Text = "<-->" Then
            ' CodDocCustoSaidas gets its own first line, F2142, but shares the closing line F1065
            ' with the rubric questions.
            SeleccionarTabulador("Materiais")
            If MsgBox(LoadString("F2142") & Environment.NewLine _
                      & LoadString("F1065"), vbYesNo + vbQuestion + vbDefaultButton2, LoadString("F0020")) = vbNo Then
                CodDocCustoSaidas.Focus()
                Return False
            End If
        End If

        If CodRubSaidas.Text = "<-->" Then
            ' The same question as for CodRubEntradas is asked again here. If both fields hold
            ' "<-->", the user may be asked twice.
            SeleccionarTabulador("Materiais")
            If MsgBox(LoadString("F1064") & Environment.NewLine _
                      & LoadString("F1065"), vbYesNo + vbQuestion + vbDefaultButton2, LoadString("F0020")) = vbNo Then
                CodRubSaidas.Focus()
                Return False
            End If
        End If

        ' The article classes follow the same rules as ClasseObjA/B/C, including the sum rule on
        ' C, but are reported on the Materiais tab.
        If ClasseArtigoA.Text.Trim = "" Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3823"), vbInformation, LoadString("F0020"))
            ClasseArtigoA.Focus()
            Return False
        ElseIf Not IsNumeric(ClasseArtigoA.Text) Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3824"), vbExclamation, LoadString("F0020"))
            ClasseArtigoA.Focus()
            Return False
        End If

        If ClasseArtigoB.Text.Trim = "" Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3823"), vbInformation, LoadString("F0020"))
            ClasseArtigoB.Focus()
            Return False
        ElseIf Not IsNumeric(ClasseArtigoB.Text) Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3824"), vbExclamation, LoadString("F0020"))
            ClasseArtigoB.Focus()
            Return False
        End If

        If ClasseArtigoC.Text.Trim = "" Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3823"), vbInformation, LoadString("F0020"))
            ClasseArtigoC.Focus()
            Return False
        ElseIf Not IsNumeric(ClasseArtigoC.Text) Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3824"), vbExclamation, LoadString("F0020"))
            ClasseArtigoC.Focus()
            Return False
        ElseIf CDec(ClasseArtigoA.Text) + CDec(ClasseArtigoB.Text) + CDec(ClasseArtigoC.Text) <> 100 AndAlso
               Math.Round(CDec(ClasseArtigoA.Text)) + Math.Round(CDec(ClasseArtigoB.Text)) + Math.Round(CDec(ClasseArtigoC.Text)) <> 100 Then
            SeleccionarTabulador("Materiais")
            MsgBox(LoadString("F3825"), vbExclamation, LoadString("F0020"))
            ClasseArtigoA.Focus()
            Return False
        End If

        ' Pedidos Material
        If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then

            ' Like PedMan, the ReqMat completion days are validated only for the AWW, IWW and MWW
            ' products.
            If PedidosMatDiasConclusao.Text.Trim = "" Then
                SeleccionarTabulador("ReqMat")
                MsgBox(LoadString("F3213"), vbInformation, LoadString("F0020"))
                PedidosMatDiasConclusao.Focus()
                Return False
            ElseIf Not IsNumeric(PedidosMatDiasConclusao.Text) Then
                SeleccionarTabulador("ReqMat")
                MsgBox(LoadString("F3214"), vbExclamation, LoadString("F0020"))
                PedidosMatDiasConclusao.Focus()
                Return False
            End If

        End If

        ' Pedidos Compra
        If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then

            ' The ReqCmp completion days follow the same product condition and empty/numeric
            ' pattern.
            If PedidosCmpDiasConclusao.Text.Trim = "" Then
                SeleccionarTabulador("ReqCmp")
                MsgBox(LoadString("F3308"), vbInformation, LoadString("F0020"))
                PedidosCmpDiasConclusao.Focus()
                Return False
            ElseIf Not IsNumeric(PedidosCmpDiasConclusao.Text) Then
                SeleccionarTabulador("ReqCmp")
                MsgBox(LoadString("F3309"), vbExclamation, LoadString("F0020"))
                PedidosCmpDiasConclusao.Focus()
                Return False
            End If
        End If

        ' IVA
        If Not IsNumeric(TXIVA.Text) Then
            ' TXIVA has no separate empty-text message. Empty text fails IsNumeric and gets the
            ' same F0783 message as a negative value, while zero is accepted. CDbl is reached only
            ' after IsNumeric has passed.
            SeleccionarTabulador("Custos")
            MsgBox(LoadString("F0783"), vbExclamation, LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf CDbl(TXIVA.Text) < 0 Then
            SeleccionarTabulador("Custos")
            MsgBox(LoadString("F0783"), vbExclamation, LoadString("F0020"))
            TXIVA.Focus()
            Return False
        End If

        ' The four cost codes share a single question: if any of them holds "<-->" after trimming,
        ' the user is asked once. Answering Yes accepts every placeholder in the group at the same
        ' time.
        If CodRubAbastecimentos.Text.Trim = "<-->" Or CodRubArtigos.Text.Trim = "<-->" Or CodRubHH.Text.Trim = "<-->" _
    Or CodRubOutros.Text.Trim = "<-->" Then
            SeleccionarTabulador("Custos")
            If MsgBox(LoadString("F1064") & Environment.NewLine _
                      & LoadString("F1065"), vbYesNo + vbQuestion + vbDefaultButton2, LoadString("F0020")) = vbNo Then

                ' On No, focus goes to the first placeholder in the order Abastecimentos, Artigos,
                ' HH, Outros. For example, if Artigos and Outros both hold "<-->", CodRubArtigos
                ' gets focus and the method returns.
                If CodRubAbastecimentos.Text.Trim = "<-->" Then
                    CodRubAbastecimentos.Focus()
                    Return False
                End If

                If CodRubArtigos.Text.Trim = "<-->" Then
                    CodRubArtigos.Focus()
                    Return False
                End If

                If CodRubHH.Text.Trim = "<-->" Then
                    CodRubHH.Focus()
                    Return False
                End If

                If CodRubOutros.Text.Trim = "<-->" Then
                    CodRubOutros.Focus()
                    Return False
                End If
            End If
        End If

        ' This line is reached only when every applicable check has passed and every "<-->"
        ' question has been answered Yes.
        Return True

    End Function

#End Region

End Class
