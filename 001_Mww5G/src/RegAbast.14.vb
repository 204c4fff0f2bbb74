' Checks every input of the record form before it is saved, and stops at the first rule that
' fails. On a failure it moves the tab control to its first page, lets pending UI messages run,
' shows a localized warning, focuses the offending control and returns False. The optional
' cost-document group is checked first. Then come the operator, the access rights for direct
' application or warehouse exit, the object, date and time, readings and quantity, and the lot
' dates and stock balance when a new warehouse exit is entered. Costs, cost center, document
' currency, category and the reading rules of Parque follow, and True is returned only when
' everything passes and, for a new warehouse exit, the user confirms.
Imports GalteTra
Imports GalteTra.Enumerados


Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False as soon as one rule fails, so True means every check passed. Rules that ask a
    ''' Yes/No question use No as the default button, so pressing Enter cancels the save.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim strSQL As String = String.Empty
        Dim DatUltAptSQL As DateTime = Nothing
        ' Dialog shown for either stock problem found further down; it is disposed after being
        ' shown.
        Dim RegRegistos As ConsolidarArtigo = New ConsolidarArtigo

        ' Stock balance read from the database; it is also shown in the shortfall message, so it
        ' stays 0 when no row is found.
        Dim QuantidadeComp As Double = 0
        Dim SaidaArmazemOK As Boolean = False
        ' N.B - Valor Restante 
        ' Valor Restante define-se como o valor total menos o valor do movimento
        ' Este é o que fica em stock
        ' Valor do movimento é o que tentei consumir
        Dim ValorRestante As Decimal = 0
        ' Dias de Manutencao Existentes
        Dim DiasManutExistentes As Double = 0
        ' Total de Dias Atingidos
        Dim DiasManutConsumidos As TimeSpan = New TimeSpan(0)

        Dim Validou As String = String.Empty

        ' The cost-document checks run only while this group box is enabled; when it is disabled,
        ' none of them and none of the currency checks near the end are applied.
        If GBDocCusto.Enabled Then
            ' On a failed license check this method returns False without showing a message of its
            ' own, unlike the field checks that follow.
            If Not Licenciamento.VerificarCORC(Principal.Utilizador, True) Then Return False

            If MoedaGlobal = "" Then
                ' Selecting the first tab and running DoEvents makes that page visible before the
                ' modal message box opens; the same three steps precede most messages below.
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4242"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            ' Both the Tag and the visible text are tested, so an empty Tag fails even when text
            ' is shown, and so does the "<-->" placeholder.
            If CodDocCusto.Tag = String.Empty Or CType(CodDocCusto.Text.Trim() = "<-->", Boolean) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0131"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            If RefDocumento.Text.Trim() = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0773"), MsgBoxStyle.Information, LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            If DscDocCusto.Text.Trim() = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1297"), MsgBoxStyle.Information, LoadString("F0020"))
                DscDocCusto.Focus()
                Return False
            End If

            If CodFornecedor.Text.Trim() = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0774"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodFornecedor.Focus()
                Return False
            End If

            ' The current user must be allowed to use the selected cost document, identified by
            ' CodIntDocCusto.
            If Not VerificarUtilizadorDocumentoCusto(Utilizador, CodIntDocCusto, False) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F5010"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            ' An archived cost document cannot receive new entries, so it is refused here.
            If VerificarDocumentoCustoArquivado(CodIntDocCusto) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F3645"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

        End If


        ' From here on the checks apply whether or not a cost document is linked. The message
        ' chosen depends on Produto being "AWW" or "AWWE"; the same product switch picks the
        ' wording of the object messages below.
        If String.IsNullOrEmpty(CodOperador.Text.Trim()) Or CodOperador.Text.Trim() = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1616", "F0880")), MsgBoxStyle.Information, LoadString("F0020"))
            CodOperador.Focus()
            Return False
        End If

        ' Access depends on the entry type: direct application needs right PAR007, while warehouse
        ' exit needs the MATS license, right MAT009 and a chosen warehouse. These calls receive
        ' True and show no message from this method, so only the tab is reset before returning.
        If OPAplDirecta.Checked Then
            If Not Funções.VerificarAcesso(Utilizador, "PAR007", True) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                Return False
            End If
        ElseIf OPSaidaArmazem.Checked Then
            If Not Licenciamento.VerificarMATS(Utilizador, True) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                Return False
            Else
                If Not Funções.VerificarAcesso(Utilizador, "MAT009", True) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    Return False
                End If

                If String.IsNullOrEmpty(CodArmazem.Text.Trim()) Or CodArmazem.Text.Trim() = "<-->" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
                    CodArmazem.Focus()
                    Return False
                End If
            End If
        End If

        ' This is one ElseIf chain, so only the first failing rule is reported and each later rule
        ' may rely on the earlier ones. For example, the date-time conversions below run only
        ' after IsDate has accepted Data plus Hora.
        If String.IsNullOrEmpty(CodArtigo.Text.Trim()) Or CodArtigo.Text.Trim() = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2178"), MsgBoxStyle.Information, LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodObjecto.Text.Trim()) Or CodObjecto.Text.Trim() = "<-->" Then
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, LoadString("F0020"))
            CodObjecto.Focus()
            Return False

        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then

            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Information, LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(Data.DateValue) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0775"), MsgBoxStyle.Information, LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf Not IsDate(Data.DateValue) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0776"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(Hora.Text.Trim()) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0777"), MsgBoxStyle.Information, LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0778"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf CType(Data.DateValue & " " & Hora.Text, Date) < RegObjecto.DatObjecto Then

            ' The entry may not be earlier than the object's own date; the message names the
            ' object and that date. This branch does not switch the tab back to the first page.
            MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2212", "F2211")) & " " & Environment.NewLine & RegObjecto.CodObjecto & " - (" &
                   RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))

            Data.Focus()
            Return False

        ElseIf CType(Data.DateValue & " " & Hora.Text, Date) > Now Then

            ' The combined date and time is compared with Now, so a timestamp even a minute in the
            ' future is refused.
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F2013"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(RegParcial.Text.Trim()) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0779"), MsgBoxStyle.Information, LoadString("F0020"))
            RegParcial.Focus()
            Return False

        ElseIf Not IsNumeric(RegParcial.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0780"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            RegParcial.Focus()
            Return False

        ElseIf CDbl(RegParcial.Text) < 0 Then

            ' A partial reading of zero is accepted; only negative values are refused here.
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0780"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            RegParcial.Focus()
            Return False

        ElseIf Not IsNumeric(Quantidade.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0781"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Quantidade.Focus()
            Return False

        ElseIf CDbl(Quantidade.Text) = 0 And Quantidade.Enabled = True Then

            ' The quantity must always be numeric, but zero is refused only while its field is
            ' enabled.
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0781"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Quantidade.Focus()
            Return False

        ElseIf OPAplDirecta.Checked And Me.Tag.ToString().StartsWith("Incluir") AndAlso RegArtigo.Inactivo Then

            ' Inactive articles are blocked only for new direct applications; when the form Tag
            ' does not start with "Incluir", that is, on an edit, this check is skipped.
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F3064"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodArtigo.Focus()
            Return False

        End If

        ' Only a new warehouse exit runs the lot and stock checks below; editing an existing exit
        ' does not repeat them.
        If OPSaidaArmazem.Checked And Me.Tag.ToString.StartsWith("Incluir") Then
            ' Se for uma saída de armazém, então :
            '   - Tem de verificar se o artigo existe no armazém escolhido
            '   - Ter de verificar se o quantidade do artigo consumido é inferior à quantidade em stoc
            '   - Tem de ser incluido um registo numa tabela de RegistosArmazem
            '   - Fica actualizado o registo de Artigos. 
            '       Ou na Entrada, ou na saída

            If RegArtigo.Inactivo Then
                TB1.SelectedIndex = 0

                Application.DoEvents()
                MsgBox(LoadString("F3064"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodArtigo.Focus()
                Return False
            Else

                ' For a lot-managed article, a lot must be chosen and the entry time must not be
                ' earlier than the lot's creation date.
                If RegArtigo.Lotes Then
                    If CodLote.Text.Trim() = String.Empty Or CodLote.Text.Trim() = "<-->" Then

                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F3369"), MsgBoxStyle.Information, LoadString("F0020"))
                        CodLote.Focus()
                        Return False

                    ElseIf CType(Data.DateValue & " " & Hora.Text, Date) < RegLote.DataCriacao Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F3392") & " (" & RegLote.DataCriacao.ToString(Propriedades.DateFormat) & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Data.Focus()
                        Return False

                    ElseIf RegLote.DataValidacao <> Nothing AndAlso CType(Data.DateValue & " " & Hora.Text, Date) > DiaCompleto(RegLote.DataValidacao) Then
                        ' A lot past its validity date is only a warning and the user may go on.
                        ' The test uses DiaCompleto of the validity date and is skipped when
                        ' DataValidacao is Nothing.
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        If MsgBox(LoadString("F3393") & " (" & RegLote.DataValidacao.ToString(Propriedades.DateFormat) & ")" & Environment.NewLine & Environment.NewLine &
                             LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then

                            Data.Focus()
                            Return False

                        End If
                    End If
                End If

                ' Reads the stock balance of the article in the chosen warehouse. Both codes come
                ' from the control Tags and pass through FixString before being placed in the SQL
                ' text.
                strSQL = "SELECT SldExsArt FROM Artigos WHERE CodArtigo = '" & FixString(CType(CodArtigo.Tag, String)) & "' AND CodArmaze = '" & FixString(CType(CodArmazem.Tag, String)) & "'"

                Using rs As DataSet = BDSelect(strSQL)
                    If rs.Tables.Count <> 0 Then
                        If rs.Tables(0).Rows.Count <> 0 Then
                            Try
                                ' A NULL balance counts as 0, and the requested amount comes from
                                ' Quantidade.Tag rather than the text box. For example, balance 12
                                ' with Tag 15 leaves SaidaArmazemOK False, while balance 15 with
                                ' Tag 15 passes because the test is >=. A conversion error, or no
                                ' matching row, also leaves it False.
                                QuantidadeComp = If(Not rs.Tables(0).Rows(0).IsNull("SldExsArt"), rs.Tables(0).Rows(0)("SldExsArt"), 0)
                                If QuantidadeComp >= CDbl(Quantidade.Tag) Then SaidaArmazemOK = True
                            Catch ex As Exception
                                SaidaArmazemOK = False
                            End Try
                        End If
                    End If
                    rs.Clear()
                End Using

                If Not SaidaArmazemOK Then

                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    ' The message reports the balance found together with the article's unit.
                    MsgBox(LoadString("F1984") & " " & QuantidadeComp & " " & RegArtigo.UndArtigo & " " & LoadString("F2009"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Quantidade.Focus()
                    Return False

                End If

                'Verifica se existe algum Artigo com stock igual a zero
                If Not VerificarSaidaArmazem() Then

                    ' Reached when VerificarSaidaArmazem returns False. The dialog receives the
                    ' warehouse and article codes and shows message F2953 with the article text,
                    ' and ApagarSaidaArmazem runs only if the user presses OK. Validation fails
                    ' either way, so the user must save again.
                    RegRegistos.CodArmazem = CodArmazem.Tag
                    RegRegistos.CodArtigo = CodArtigo.Tag

                    With RegRegistos
                        .LBErro.Text = LoadString("F2953") & Environment.NewLine & Environment.NewLine & RegArtigo.Texto
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ApagarSaidaArmazem()
                        End If
                        .Dispose()
                    End With

                    Return False
                End If

                'Verifica se existe algum Artigo e Lote com stock igual a zero
                If RegArtigo.Lotes Then
                    ' Same handling for each lot: the dialog also receives the lot code, and on OK
                    ' the lot routine runs before the article-level one.
                    If Not VerificarSaidaArmazemLote() Then

                        RegRegistos.CodArmazem = CodArmazem.Tag
                        RegRegistos.CodArtigo = CodArtigo.Tag
                        RegRegistos.CodLote = CodLote.Tag

                        With RegRegistos
                            .LBErro.Text = LoadString("F3395") & Environment.NewLine & Environment.NewLine & RegArtigo.Texto
                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                ApagarSaidaArmazemLote()
                                ApagarSaidaArmazem()
                            End If
                            .Dispose()
                        End With

                        Return False

                    End If
                End If

                ' Reached only when both stock checks passed; the two routines are called in the
                ' same lot-then-article order as in the dialog branch.
                ApagarSaidaArmazemLote()
                ApagarSaidaArmazem()

            End If

        End If

        ' Each cost field must be numeric and finite. The infinity test converts the Text to
        ' Double implicitly, which is safe only because IsNumeric has already accepted it in the
        ' branch before.
        If Not IsNumeric(CustoUnitario.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0782"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoUnitario.Focus()
            Return False
        ElseIf Double.IsInfinity(CustoUnitario.Text) Then
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0782"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoUnitario.Focus()
            Return False
        ElseIf Not IsNumeric(TXIVA.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0783"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf Double.IsInfinity(TXIVA.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0783"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf Not IsNumeric(CustoTotal.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return False

        ElseIf Double.IsInfinity(CustoTotal.Text) Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(CodCenCusto.Text.Trim()) Or CodCenCusto.Text.Trim() = "<-->" Then

            ' A cost center is always required. The inactive test applies only when CenCusto.Tag
            ' is "CenCusto" and a center is stored in CodCenCusto.Tag.
            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
            CodCenCusto.Focus()
            Return False

        ElseIf CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag) AndAlso RegCentroCusto.Inactivo Then

            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodCenCusto.Focus()
            Return False

        ElseIf GBDocCusto.Enabled Then

            ' This is still part of the ElseIf chain, so the currency check runs only after every
            ' cost and cost-center rule passed. The linked document's currency is compared,
            ' together with CodReg, against the cost center's currency or, for "Cliente", the
            ' client's; any other Tag value skips it.
            If CenCusto.Tag = "CenCusto" Then
                If Not VerificarDocumentoCustoMoeda(CodIntDocCusto, CodReg, RegCentroCusto.CodMoeda) Then
                    TB1.SelectedIndex = 0

                    Application.DoEvents()
                    MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            ElseIf CenCusto.Tag = "Cliente" Then
                If Not VerificarDocumentoCustoMoeda(CodIntDocCusto, CodReg, RegCliente.CodMoeda) Then
                    TB1.SelectedIndex = 0

                    Application.DoEvents()
                    MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            End If

        End If

        ' A category (rubrica) is required before the reading rules are checked.
        If String.IsNullOrEmpty(CodRubrica.Text.Trim()) Or CodRubrica.Text.Trim() = "<-->" Then

            TB1.SelectedIndex = 0

            Application.DoEvents()
            MsgBox(LoadString("F0314"), MsgBoxStyle.Information, LoadString("F0020"))
            CodRubrica.Focus()
            Return False

        Else

            'Verifica se é possível lançar a parcial, caso seja preciso.
            Validou = Parque.VerificarRegFuncionamento(RegObjecto, CType(Data.DateValue & " " & Hora.Text, Date),
                                                       CDbl(RegTotal.Text), "AND UltAptReg <> " & CodReg & " ")

            ' VerificarRegFuncionamento receives the object, the entry time, the total reading and
            ' an extra SQL condition, "UltAptReg <> CodReg", that leaves out this record. A
            ' non-empty result is the message to show, and an empty result means the reading fits.
            If Validou <> "" Then

                TB1.SelectedIndex = 0

                Application.DoEvents()
                MsgBox(Validou, MsgBoxStyle.Exclamation, LoadString("F0020"))
                RegParcial.Focus()
                Return False
            ElseIf RegObjecto.DatRegInicial <> Nothing Then
                ' When the object has an initial reading date, an entry at or before that date may
                ' not carry a total above the initial reading. For example, with an initial
                ' reading of 1000, an earlier entry totalling 1200 is refused, while one of 900
                ' passes.
                If CType(Data.DateValue & " " & Hora.Text, Date) <= RegObjecto.DatRegInicial And CDbl(RegTotal.Text) > RegObjecto.RegInicial Then
                    TB1.SelectedIndex = 0

                    Application.DoEvents()
                    MsgBox(LoadString("F2466") & " " & RegObjecto.RegInicial & ".", MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RegParcial.Focus()
                    Return False
                End If
            End If

            If DatUltAptSQL <> Nothing AndAlso CType(Data.DateValue & " " & Hora.Text, Date) > DatUltAptSQL Then

                DiasManutConsumidos = CType(Data.DateValue & " " & Hora.Text, Date) - DatUltAptSQL
                DiasManutExistentes = (4 * RegObjecto.FMD * DiasManutConsumidos.TotalDays)

                If (CDbl(RegTotal.Text) > DiasManutExistentes + CType(ValorRestante, Double)) And RegObjecto.FMD <> 0 Then

                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    If MsgBox(LoadString(If(RegObjecto.CalcRegistos, "F0835", "F0836")) & Environment.NewLine & LoadString("F0837"),
                           MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                        RegParcial.Focus()
                        Return False
                    End If
                End If
            End If

            ' A form in "AbrirSaidaArmazem" mode with CodReg -1 has no record to work on and is
            ' refused.
            If Me.Tag = "AbrirSaidaArmazem" AndAlso CodReg = -1 Then
                MsgBox(LoadString("F1989"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Return False
            ElseIf Me.Tag.ToString().StartsWith("Incluir") AndAlso OPSaidaArmazem.Checked AndAlso MsgBox(LoadString("F2010") & Environment.NewLine & Environment.NewLine & LoadString("F1065"),
                   MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                Return False
            Else
                Return True
            End If

        End If


    End Function

End Class
