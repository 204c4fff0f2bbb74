' Validates the receipt form before an article receipt is saved, and returns False at the first
' check that fails. A failing check usually moves TB1 to its first tab, shows a localized message
' and focuses the offending control. Which checks run depends on the chosen mode. OPAplDirecta
' checks the cost document, work order, object and cost centre or client. OPEntArmazem checks the
' cost document, supplier, warehouse, lot and an existing entry. Both modes then share the
' date/time, quantity, cost and rubric checks. Apart from two BDSelect queries, the method reads
' state loaded elsewhere on the form, such as RegArtigo, RegLote, RegObjecto, RegOT1,
' RegCentroCusto, RegCliente, CodIntDocCusto and Me.Tag.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks run in a fixed order and the first failure ends the method, so reordering them
    ''' changes which message the user sees first. Some branches return False without a message of
    ''' their own: a failed VerificarCORC or VerificarAcesso call, a missing cost-centre message,
    ''' and a user answering No to a confirmation.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim SQL As String = String.Empty

        ' Direct application. The cost-document fields are checked only while GBDocCusto is
        ' enabled, but the PAR009 access check below runs in every case.
        If OPAplDirecta.Checked Then
            ''''''''''''''''' PARÂMETRO 1054 DESACTIVA A OBRGIGAÇÃO DE INTRODUZIR UM DOCUMENTO DE CUSTO QUANDO SE FAZ AS ENTRADAS DIRECTAS
            ''''''''''''''''' 20101111
            If GBDocCusto.Enabled Then
                ' If VerificarCORC returns False, the method returns False at the Else branch
                ' without showing any message of its own.
                If VerificarCORC(Utilizador, True) Then
                    If MoedaGlobal = "" Then
                        TB1.SelectedIndex = 0
                        ' DoEvents lets the tab change repaint before the modal message box blocks
                        ' the UI thread; the same pattern repeats in the checks below.
                        Application.DoEvents()
                        MsgBox(LoadString("F4242"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodTipoDocumento.Focus()
                        Return False

                    ElseIf CodTipoDocumento.Tag = String.Empty Or CodTipoDocumento.Text.Trim = "<-->" Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F0131"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodTipoDocumento.Focus()
                        Return False

                    ElseIf RefDocumento.Text.Trim = "" Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F0132"), MsgBoxStyle.Information, LoadString("F0020"))
                        RefDocumento.Focus()
                        Return False

                    ElseIf DscDocCusto.Text.Trim = "" Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F1297"), MsgBoxStyle.Information, LoadString("F0020"))
                        DscDocCusto.Focus()
                        Return False

                    ElseIf CodFornecedor.Text.Trim = "<-->" Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F0774"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodFornecedor.Focus()
                        Return False

                    ElseIf Not VerificarUtilizadorDocumentoCusto(Utilizador, CodIntDocCusto, False) Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F5010"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RefDocumento.Focus()
                        Return False

                    ElseIf VerificarDocumentoCustoArquivado(CodIntDocCusto) Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F3645"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RefDocumento.Focus()
                        Return False

                    End If

                Else
                    Return False
                End If
            End If
            ' Access code PAR009 is checked for every direct application; on refusal the method
            ' returns without a message here.
            If Not VerificarAcesso(Utilizador, "PAR009", True) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                Return False

            End If


        ElseIf OPEntArmazem.Checked Then
            ' Warehouse entry always requires the cost-document fields, because unlike direct
            ' application this branch is not gated by GBDocCusto.
            If MoedaGlobal = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4242"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodTipoDocumento.Focus()
                Return False

            ElseIf CodTipoDocumento.Tag = String.Empty Or CodTipoDocumento.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0131"), MsgBoxStyle.Information, LoadString("F0020"))
                CodTipoDocumento.Focus()
                Return False

            ElseIf RefDocumento.Text.Trim = String.Empty Or RefDocumento.Text.Trim = "" Then
                MsgBox(LoadString("F0132"), MsgBoxStyle.Information, LoadString("F0020"))
                RefDocumento.Focus()
                Return False

            ElseIf DscDocCusto.Text.Trim = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1297"), MsgBoxStyle.Information, LoadString("F0020"))
                DscDocCusto.Focus()
                Return False

            ElseIf String.IsNullOrEmpty(CodFornecedor.Text.Trim) Or CodFornecedor.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0398"), MsgBoxStyle.Information, LoadString("F0020"))
                CodFornecedor.Focus()
                Return False

            ElseIf Me.Tag = "IncluirRecArtigo" And CodIntEntrada <> -1 Then
                ' When Me.Tag is "IncluirRecArtigo" and CodIntEntrada is not -1, the entry row
                ' whose UltEntrda equals CodIntEntrada is read. A true FlgCnsLid on that row
                ' blocks the save.
                SQL = "SELECT FlgCnsLid FROM Entradas WHERE UltEntrda = " & CodIntEntrada
                Using DS As DataSet = BDSelect(SQL)
                    If DS.Tables.Count <> 0 Then
                        ' Rows.Count is used as a Boolean, so any non-zero count enters the block.
                        ' Exceptions while reading the row are swallowed, and validation then
                        ' continues as if the flag were false.
                        If DS.Tables(0).Rows.Count Then
                            Try
                                With DS.Tables(0).Rows(0)
                                    If Not .Item("FlgCnsLid") Is DBNull.Value Then
                                        If .Item("FlgCnsLid") Then
                                            MsgBox(LoadString("F3893"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            RefDocumento.Focus()
                                            DS.Clear()
                                            Return False
                                        End If
                                    End If
                                End With
                            Catch ex As Exception
                            End Try
                        End If
                        DS.Clear()
                    End If
                End Using
            End If

        End If

        ' Date and time are checked only when both controls are enabled. They are joined as "date
        ' time" text and parsed by IsDate/CDate using the current culture.
        If Me.Data.Enabled And Hora.Enabled Then
            If Data.DateValue = "" Then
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
            ElseIf String.IsNullOrEmpty(Hora.Text) Then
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
            ElseIf Not String.IsNullOrEmpty(CodObjecto.Tag) AndAlso CDate(Data.DateValue & " " & Hora.Text) < RegObjecto.DatObjecto Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2212", "F2211")) & " " & _
                                   Environment.NewLine & _
                                   RegObjecto.CodObjecto & " - (" & _
                                   RegObjecto.DatObjecto.ToString(DateFormat) & ").", _
                       MsgBoxStyle.Exclamation, LoadString("F0020"))
                Data.Focus()
                Return False
            ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F2013"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Hora.Focus()
                Return False
            End If
        End If

        ' Quantity must be numeric and not zero, so negative values pass. For example, "-2" is
        ' accepted and "0" is rejected with the same message as non-numeric text.
        If Quantidade.Enabled Then
            If Not IsNumeric(Quantidade.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0781"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Quantidade.Focus()
                Return False
            ElseIf CDbl(Quantidade.Text) = 0 Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0781"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Quantidade.Focus()
                Return False
            End If
        End If

        ' Each cost field must be numeric and its CDbl value must not be infinite. The three
        ' fields are checked in order: unit cost, VAT rate, then total.
        If Not IsNumeric(CustoUnitario.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0782"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoUnitario.Focus()
            Return False
        ElseIf Double.IsInfinity(CDbl(CustoUnitario.Text)) Then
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
        ElseIf Double.IsInfinity(CDbl(TXIVA.Text)) Then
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
        ElseIf Double.IsInfinity(CDbl(CustoTotal.Text)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return False

            '''''''''''''''''''''''''''''''''''''''' ARTIGO TEM DE ESTAR ACTIVO PARA FAZER ENTRADAS
            '''''''''''''''''''''''''''''''''''''''' 20090225
        ElseIf OPAplDirecta.Checked And Me.Tag.ToString.StartsWith("IncluirRecArtigo") AndAlso RegArtigo.Inactivo Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F3064"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodArtigo.Focus()
            Return False

            '''''''''''''''''''''''''''''''''''''''' ARMAZEM E LOTE OBRIGATÓRIOS
            '''''''''''''''''''''''''''''''''''''''' 20090310
        ElseIf OPEntArmazem.Checked Then
            If String.IsNullOrEmpty(CodArmazem.Text.Trim) Or CodArmazem.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
                CodArmazem.Focus()
                Return False
            End If
            ''''''''''''''''''' CodArmazem.Tag CONTÉM O ARMAZEM DO DOCUMENTO DE CUSTO OU DO CENTRO DE CUSTO DESTINO
            SQL = "SELECT CodArtigo FROM Artigos " & _
                  "WHERE CodArtigo = '" & FixString(CStr(CodArtigo.Tag)) & "' " & _
                  "AND CodArmaze = '" & FixString(CStr(CodArmazem.Tag)) & "'"
            Using DS As DataSet = BDSelect(SQL)
                If DS.Tables.Count <> 0 Then
                    ' No row for the article and warehouse pair means the article is not set up in
                    ' that warehouse, so the save is blocked.
                    If DS.Tables(0).Rows.Count = 0 Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F2761") & " " & CodArtigo.Text & _
                               Environment.NewLine & _
                               Environment.NewLine & _
                               LoadString("F2762") & " " & CodArmazem.Text, _
                               MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DS.Clear()
                        CodArtigo.Focus()
                        Return False
                    End If
                End If
                DS.Clear()
            End Using
            ' Only on inclusion: the article must not be flagged inactive in that warehouse, and
            ' lot rules apply. As in the entry check above, errors while reading FlgArtIna are
            ' swallowed.
            If Me.Tag = "IncluirRecArtigo" Then
                ''''''''''''''''''' CodArmazem.Tag CONTÉM O ARMAZEM DO DOCUMENTO DE CUSTO OU DO CENTRO DE CUSTO DESTINO
                ''''''''''''''''''' VERIFICAR SE ARTIGO ESTÁ ACTIVO NO ARMAZÉM
                SQL = "SELECT FlgArtIna FROM Artigos " & _
                      "WHERE CodArtigo = '" & FixString(CStr(CodArtigo.Tag)) & "' " & _
                      "AND CodArmaze = '" & FixString(CStr(CodArmazem.Tag)) & "'"
                Using DS As DataSet = BDSelect(SQL)
                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count Then
                            Try
                                With DS.Tables(0).Rows(0)
                                    If Not .Item("FlgArtIna") Is DBNull.Value Then
                                        If .Item("FlgArtIna") Then
                                            TB1.SelectedIndex = 0
                                            Application.DoEvents()
                                            MsgBox(LoadString("F2761") & " " & CodArtigo.Text & _
                                                   Environment.NewLine & _
                                                   Environment.NewLine & _
                                                   LoadString("F3068") & " " & CodArmazem.Text & ".", _
                                                   MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            CodArtigo.Focus()
                                            DS.Clear()
                                            Return False
                                        End If
                                    End If
                                End With
                            Catch ex As Exception
                            End Try
                        End If
                        DS.Clear()
                    End If
                End Using
                ' For lot-managed articles a lot is required. The receipt time must not fall
                ' before RegLote.DataCriacao. If the lot has a DataValidacao, a later receipt time
                ' asks for confirmation.
                If RegArtigo.Lotes Then
                    If CodLote.Text.Trim = String.Empty Or CodLote.Text.Trim = "<-->" Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F3369"), MsgBoxStyle.Information, LoadString("F0020"))
                        CodLote.Focus()
                        Return False
                    Else
                        ''''''''''''''''''''''''''''''''''''''''' O LOTE NÃO PODE SER CRIADO DEPOIS DO PRODUTO SER COLOCADO EM STOCK
                        If CDate(Data.DateValue & " " & Hora.Text) < RegLote.DataCriacao Then
                            TB1.SelectedIndex = 0
                            Application.DoEvents()
                            MsgBox(LoadString("F3385") & " (" & RegLote.DataCriacao.ToString(DateFormat) & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                            Data.Focus()
                            Return False
                        ElseIf RegLote.DataValidacao <> Nothing Then
                            ''''''''''''''''''''''''''''''''''''''''' O PRODUTO NÃO PODE SER COMPRADO DEPOIS DO LOTE SER VALIDADO
                            ''''''''''''''''''''''''''''''''''''''''' 20090120
                            If CDate(Data.DateValue & " " & Hora.Text) > DiaCompleto(RegLote.DataValidacao) Then
                                TB1.SelectedIndex = 0
                                Application.DoEvents()
                                If MsgBox(LoadString("F3386") & " (" & RegLote.DataValidacao.ToString(DateFormat) & ")" & _
                                          Environment.NewLine & _
                                          Environment.NewLine & _
                                          LoadString("F1065"), _
                                          MsgBoxStyle.Question + MsgBoxStyle.YesNo + _
                                          MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                                    Data.Focus()
                                    Return False
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        ElseIf OPAplDirecta.Checked Then
            If CodOT.Enabled Then
                ' A work order shown as "<-->" is rejected. When one is selected through
                ' CodOT.Tag, RegOT1.EstadoOT must be "EM" or "TM", and the user must be allowed on
                ' that order.
                If CodOT.Text.Trim = "<-->" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0430"), MsgBoxStyle.Information, LoadString("F0020"))
                    CodOT.Focus()
                    Return False
                ElseIf Not String.IsNullOrEmpty(CodOT.Tag) Then
                    If RegOT1.EstadoOT <> "EM" And RegOT1.EstadoOT <> "TM" Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F4433"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodOT.Focus()
                        Return False
                    ElseIf Not String.IsNullOrEmpty(CodOT.Tag) Then
                        If Not VerificarUtilizadorOT(Utilizador, CodOT.Tag, False) Then
                            TB1.SelectedIndex = 0
                            Application.DoEvents()
                            MsgBox(LoadString("F2988"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                            CodOT.Focus()
                            Return False
                        End If
                    End If
                End If
            End If

            ''''''''''''''' SE HOUVER CONTROLO DE OBJECTOS SELECCIONADO AQUI DEVE HAVER UM OBJECTO SELECCIONADO OBRIGATORIAMENTE
            If CodObjecto.Enabled And CodObjecto.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1524", "F0193")), _
                       MsgBoxStyle.Information, LoadString("F0020"))
                CodObjecto.Focus()
                Return False
            ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodObjecto.Focus()
                Return False

            ElseIf CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                CodCenCusto.Focus()
                Return False


            ElseIf CenCusto.Tag = "CenCusto" Then
                ''''''''''''''''''' NÃO PODE ADQUIRIR CÓDIGOS INACTIVOS
                ''''''''''''''''''' 20101111
                If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
                    If RegCentroCusto.Inactivo Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodCenCusto.Focus()
                        Return False
                    End If
                End If
            End If

            ' This check sits outside the preceding ElseIf chain, so it runs after the object and
            ' destination checks pass. The cost document, via CodIntDocCusto and CodIntCadap, must
            ' match the currency of the cost centre or client. If CenCusto.Tag is neither value,
            ' no currency check is made.
            If GBDocCusto.Enabled Then
                If CenCusto.Tag = "CenCusto" Then
                    If Not VerificarDocumentoCustoMoeda(CodIntDocCusto, CodIntCadap, RegCentroCusto.CodMoeda) Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RefDocumento.Focus()
                        Return False
                    End If
                ElseIf CenCusto.Tag = "Cliente" Then
                    If Not VerificarDocumentoCustoMoeda(CodIntDocCusto, CodIntCadap, RegCliente.CodMoeda) Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RefDocumento.Focus()
                        Return False
                    End If
                End If
            End If
        End If

        ' A rubric is required in every mode, and empty or "<-->" is rejected.
        If CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0314"), MsgBoxStyle.Information, LoadString("F0020"))
            CodRubrica.Focus()
            Return False
        ElseIf Me.Tag = "IncluirRecArtigo" And OPEntArmazem.Checked Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If MsgBox(LoadString("F2764") & _
                      Environment.NewLine & Environment.NewLine & _
                      LoadString("F1065"), MsgBoxStyle.Question + _
                      MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                Return False
            End If
        End If

        ' True is returned only when every applicable check passed and each confirmation was
        ' answered Yes.
        Return True
    End Function

End Class
