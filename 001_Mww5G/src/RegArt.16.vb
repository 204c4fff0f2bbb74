' Validates the article-movement form before it is saved and returns False at the first check that
' fails, after showing a message where one is given and focusing the control at fault. The checks
' run in a fixed order: cost document fields (only when that group box is enabled), access and
' licence checks for direct application or warehouse issue, article, date and time, numeric
' fields, and lot and stock balance for issues. Then come the work order, object, cost centre or
' client, currency match and rubric. The form's Tag string selects the mode: values starting with
' "Incluir" mark new records, and some checks depend on exact Tag values. Warehouse issues have
' side effects before the method returns: it may show a ConsolidarArtigo dialog and it calls
' ApagarSaidaArmazemLote and ApagarSaidaArmazem.
Partial Public Class RegArt
    Inherits Form

#Region "ValidarDados"

    ''' <summary>
    ''' Later checks rely on earlier ones having passed; for example, the date and time text is only
    ''' converted to a Date after both IsDate checks succeed. The method returns True only when
    ''' every check passes and every confirmation asked is answered Yes.
    ''' </summary>
    Function ValidarDados() As Boolean
        Dim TxtSql As String = String.Empty
        ' Created up front but shown only when a warehouse consolidation check fails; it is
        ' disposed on those paths.
        Dim F As New ConsolidarArtigo
        ' Stock balance read from the database; it stays 0 when no row is found or the column is
        ' null, and that 0 appears in the shortage message.
        Dim SldDisponivel As Double = 0
        ' Becomes True only when the balance read covers the requested quantity.
        Dim ExisteSaida As Boolean = False

        If GBDocCusto.Enabled Then

            ' When the licence check fails, the method returns with no message of its own.
            If Not Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                Return False
            End If

            Dim MoedaGlobal As String = Principal.MoedaGlobal

            ' An empty global currency blocks entry before any document field is checked.
            If MoedaGlobal = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F4242"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            ' "<-->" is the form's marker for an unresolved code, and an empty Tag means no record
            ' was selected. Or, unlike OrElse, evaluates both sides.
            If CodDocCusto.Tag = String.Empty Or CodDocCusto.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            If RefDocumento.Text.Trim = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0773"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            If DscDocCusto.Text.Trim = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DscDocCusto.Focus()
                Return False
            End If

            If CodFornecedor.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0774"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodFornecedor.Focus()
                Return False
            End If

            ' Both this check and the next one are keyed by CodIntDocCusto, the internal cost
            ' document code, not the typed reference.
            If Not Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, False) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F5010"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            If Funções.VerificarDocumentoCustoArquivado(CodIntDocCusto) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3645"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If
        End If

        If OPAplDirecta.Checked Then
            ' Direct application needs access code PAR009. No message box is shown here.
            If Not Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                Return False
            End If
        End If

        If OPSaidaArmazem.Checked Then
            ' A warehouse issue needs the licence check and then access code MAT006. Either
            ' failure returns without a message from this method.
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Not Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    Return False
                End If
            Else
                TB1.SelectedIndex = 0
                Application.DoEvents()
                Return False
            End If

            If String.IsNullOrEmpty(CodFuncionario.Text.Trim) Or CodFuncionario.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F2008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodFuncionario.Focus()
                Return False
            End If

            If String.IsNullOrEmpty(CodArmazem.Text.Trim) Or CodArmazem.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodArmazem.Focus()
                Return False
            End If
        End If

        ' The String.Empty and "" comparisons are the same test.
        If CodArtigo.Text.Trim = String.Empty Or CodArtigo.Text.Trim = "" Or CodArtigo.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        End If

        If Data.DateValue = "" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If

        If Not IsDate(Data.DateValue) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If

        Dim AuxData As Date

        If String.IsNullOrEmpty(Hora.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0777"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If

        ' Date and time are checked together because each can be valid on its own while their
        ' concatenation is not.
        If Not IsDate(Data.DateValue & " " & Hora.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0778"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If

        ' Implicit string-to-Date conversion with the current culture; it is safe here only
        ' because the combined string passed IsDate just above.
        AuxData = Data.DateValue & " " & Hora.Text

        ' When an object is selected, the movement may not predate the object's own date. The
        ' message key depends on the product value ("AWW" or "AWWE" versus any other).
        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
            If AuxData < Me.RegObjecto.DatObjecto Then
                MsgBox((Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2212", "F2211")) & " " & Environment.NewLine & Me.RegObjecto.CodObjecto & " - (" & Me.RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ")."), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            End If
        End If

        ' Now includes the time of day, so a time later today is rejected as well as a later date.
        If AuxData > Now Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If

        If Not IsNumeric(Quantidade.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Quantidade.Focus()
            Return False
        End If

        ' Zero or negative quantities are rejected only while the field is enabled; a disabled
        ' field holding "0" passes.
        If CDbl(Quantidade.Text) <= 0 And Quantidade.Enabled = True Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Quantidade.Focus()
            Return False
        End If

        If Not IsNumeric(CustoUnitario.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoUnitario.Focus()
            Return False
        End If

        ' IsNumeric alone does not exclude a value that converts to infinity, so each cost field
        ' is checked again after CDbl.
        If System.Double.IsInfinity(CDbl(CustoUnitario.Text)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoUnitario.Focus()
            Return False
        End If

        If Not IsNumeric(TXIVA.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            TXIVA.Focus()
            Return False
        End If

        If System.Double.IsInfinity(CDbl(TXIVA.Text)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            TXIVA.Focus()
            Return False
        End If

        If Not IsNumeric(CustoTotal.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        End If

        If System.Double.IsInfinity(CDbl(CustoTotal.Text)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        End If

        ' Only new records are blocked for an inactive article; existing records opened for
        ' editing skip this check.
        If OPAplDirecta.Checked And Me.Tag.ToString.StartsWith("Incluir") Then
            If RegArtigo.Inactivo Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))  'pois está inactivo
                CodArtigo.Focus()
                Return False
            End If
        End If

        If OPSaidaArmazem.Checked And Me.Tag.ToString.StartsWith("Incluir") Then

            If RegArtigo.Inactivo Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))  'pois está inactivo
                CodArtigo.Focus()
                Return False
            End If

            ' A lot-tracked article needs a lot, and the movement time must not be earlier than
            ' the lot's creation date.
            If RegArtigo.Lotes = True Then

                If CodLote.Text.Trim = String.Empty Or CodLote.Text.Trim = "<-->" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    CodLote.Focus()
                    Return False
                End If

                ' The same combined date and time as AuxData, compared against the lot's dates.
                Dim DataLote As Date = Data.DateValue & " " & Hora.Text

                If DataLote < Me.RegLote.DataCriacao Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F3392") & " (" & Me.RegLote.DataCriacao.ToString(Propriedades.DateFormat) & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Data.Focus()
                    Return False

                ElseIf CDate(Me.RegLote.DataValidacao) = Nothing Then

                ElseIf DataLote > Funções.DiaCompleto(CStr(Me.RegLote.DataValidacao)) Then

                    TB1.SelectedIndex = 0
                    Application.DoEvents()

                    ' The second button, No, is preselected, and answering No cancels.
                    If MsgBox(Funções.LoadString("F3393") & " (" & Me.RegLote.DataValidacao.ToString(Propriedades.DateFormat) & ")" & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                        Data.Focus()
                        Return False
                    End If
                End If
            End If

            ' Stock balance lookup: the lot table for lot-tracked articles, otherwise the articles
            ' table, both keyed by the code held in each control's Tag. The values are passed
            ' through FixString before being placed in the SQL text.
            If RegArtigo.Lotes = True Then
                TxtSql = "SELECT SldExsArt FROM Lotes WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "' AND CodLotArt = '" & Funções.FixString(CodLote.Tag) & "'"
            Else
                TxtSql = "SELECT SldExsArt FROM Artigos WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "'"
            End If

            Using Tabela As DataSet = Funções.BDSelect(TxtSql)
                If Tabela.Tables.Count <> 0 Then
                    If Tabela.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null balance counts as 0. The requested quantity comes from
                            ' Quantidade.Tag, not the typed text. For example, balance 5 and Tag 3
                            ' sets ExisteSaida; balance 2 and Tag 3 leaves it False. Any
                            ' exception, such as a non-numeric Tag, also leaves it False, so the
                            ' issue is refused.
                            SldDisponivel = If(Not Tabela.Tables(0).Rows(0).IsNull("SldExsArt"), Tabela.Tables(0).Rows(0)("SldExsArt"), 0)
                            If SldDisponivel >= CDbl(Quantidade.Tag) Then ExisteSaida = True
                        Catch ex As Exception
                            ExisteSaida = False
                        End Try
                    End If
                End If

                ' Clear empties the tables before the Using block disposes the DataSet.
                Tabela.Clear()
            End Using

            If Not ExisteSaida Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                ' The message shows the balance actually found, which is 0 when no row matched.
                ' The suffix key depends on whether the article is lot-tracked.
                MsgBox(Funções.LoadString("F1984") & " " & SldDisponivel & " " & Unidade.Text & " " & Funções.LoadString(If(RegArtigo.Lotes, "F3394", "F2009")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Quantidade.Focus()
                Return False
            End If

            ' When the warehouse-level check fails, the consolidation dialog opens for this
            ' article and warehouse with no lot. OK clears the warehouse issue data, but the
            ' method still returns False, so the user has to save again.
            If Not VerificarSaidaArmazem() Then
                F.CodArmazem = CodArmazem.Tag
                F.CodArtigo = CodArtigo.Tag
                F.CodLote = ""

                With F
                    .LBErro.Text = Funções.LoadString("F2953") & Environment.NewLine & Environment.NewLine & RegArtigo.Texto

                    If .ShowDialog() = DialogResult.OK Then
                        ApagarSaidaArmazem()
                    End If
                End With
                F.Dispose()
                Return False
            End If

            If RegArtigo.Lotes Then
                ' Same pattern at lot level, with the lot code passed to the dialog; OK clears
                ' both the lot and the warehouse data.
                If Not VerificarSaidaArmazemLote() Then

                    F.CodArmazem = CodArmazem.Tag
                    F.CodArtigo = CodArtigo.Tag
                    F.CodLote = CodLote.Tag

                    With F
                        .LBErro.Text = Funções.LoadString("F3395") & Environment.NewLine & Environment.NewLine & RegArtigo.Texto

                        If .ShowDialog() = DialogResult.OK Then
                            ApagarSaidaArmazemLote()
                            ApagarSaidaArmazem()
                        End If
                    End With

                    F.Dispose()
                    Return False
                End If
            End If

            ' Both consolidation checks passed. These calls run before the remaining checks, so
            ' they take effect even if a later check fails.
            ApagarSaidaArmazemLote()
            ApagarSaidaArmazem()

            If Me.Tag = "IncluirSaidaPedido" Then
                ' Only for issues that come from an order. For example, a requested quantity of 10
                ' and a Tag of 12 triggers the confirmation; a Tag of 10 does not.
                If QuantPedRequisitada < CDbl(Quantidade.Tag) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()

                    ' Issuing more than the requested quantity needs confirmation. Answering No
                    ' cancels.
                    If MsgBox(Funções.LoadString("F3236"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                        Quantidade.Focus()
                        Return False
                    End If
                End If
            End If
        End If

        ' Work order checks run when the field is enabled, and always for order-based issues.
        If CodOT.Enabled Or Me.Tag = "IncluirSaidaPedido" Then

            If CodOT.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodOT.Focus()
                Return False
            End If

            If Not String.IsNullOrEmpty(CodOT.Tag) Then
                ' A selected work order must be in state "EM" or "TM".
                If RegOT1.EstadoOT <> "EM" And RegOT1.EstadoOT <> "TM" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4433"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodOT.Focus()
                    Return False
                End If
            End If

            If Not String.IsNullOrEmpty(CodOT.Tag) Then
                If Not Funções.VerificarUtilizadorOT(Principal.Utilizador, CodOT.Tag, False) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F2988"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodOT.Focus()
                    Return False
                End If
            End If
        End If

        ' The object must be resolved and, when selected, active. The message keys depend on the
        ' product value.
        If CodObjecto.Enabled And CodObjecto.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not Me.RegObjecto.Activo Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        End If

        ' No cost centre or client is required in the modes AbrirRegistoOT, IncluirRegistoOT and
        ' IncluirProjecto.
        If Me.Tag <> "AbrirRegistoOT" And Me.Tag <> "IncluirRegistoOT" And Me.Tag <> "IncluirProjecto" Then

            If CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = "" Or CodCenCusto.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()

                ' CenCusto.Tag chooses between cost centre and client wording. If it holds neither
                ' value, no message is shown, but the method still returns False.
                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If

                CodCenCusto.Focus()
                Return False
            ElseIf CenCusto.Tag = "CenCusto" Then
                If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
                    If RegCentroCusto.Inactivo Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F5066"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodCenCusto.Focus()
                        Return False
                    End If
                End If
            End If
        End If

        ' The cost document's currency must match the selected cost centre's currency or the
        ' client's currency, depending on CenCusto.Tag. CodReg is passed along with the document
        ' code.
        If GBDocCusto.Enabled Then
            If CenCusto.Tag = "CenCusto" Then
                If Not Funções.VerificarDocumentoCustoMoeda(CodIntDocCusto, CodReg, RegCentroCusto.CodMoeda) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4245"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            ElseIf CenCusto.Tag = "Cliente" Then
                If Not Funções.VerificarDocumentoCustoMoeda(CodIntDocCusto, CodReg, RegCliente.CodMoeda) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4245"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            End If
        End If

        ' A rubric is required in every mode.
        If CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRubrica.Focus()


            Return False
        End If

        ' An opened issue record whose CodReg is -1 is refused; unlike most checks, the tab is not
        ' reset.
        If Me.Tag = "AbrirSaidaArmazem" Then
            If CodReg = -1 Then
                MsgBox(Funções.LoadString("F1989"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End If
        End If

        ' Final confirmation only for new warehouse issues that do not come from an order;
        ' order-based issues were confirmed above only when the quantity exceeded the request.
        If Me.Tag.ToString.StartsWith("Incluir") Then
            If OPSaidaArmazem.Checked Then
                If Me.Tag <> "IncluirSaidaPedido" Then
                    If MsgBox(Funções.LoadString("F2010") & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            End If
        End If

        Return True

    End Function

#End Region

End Class
