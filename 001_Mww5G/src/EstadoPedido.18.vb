' Reconciles the quoted prices of an order with its three line lists, and switches the
' specialty/supplier field to match the order type. VerificarMargens reads and clears the eight
' Reg* Boolean fields that the rest of the form shares. It sums the price columns of LVMaoObra,
' LVArtigos and LVOutros and compares each sum with its price text box. On a mismatch it can
' rewrite every row's price from its cost and margin, and save each row to PrevisaoPTs through
' Funções.BDActualizar. VerificarTipoPedido fills CodEspecialidade from RegEspecialidade or
' RegFornecedor, depending on which option button is checked.
Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True when no flag is set, when the user declines and the quote is recalculated, or
    ''' after every row is rewritten. Returns False when ValidarDadosOrçamento or a row update
    ''' fails, and then leaves the Reg* flags set.
    ''' </summary>
    Public Function VerificarMargens() As Boolean
        Dim OPrecoMaoObra As Boolean = False
        Dim Param(2) As ObsaRen.Functions.Param
        Dim PrecoTotal As Double
        Dim ValorMO As Double = 0
        Dim ValorArt As Double = 0
        Dim ValorOutros As Double = 0

        ' With none of the eight flags set, nothing is compared and the flags are left as they
        ' are.
        If Not (RegMargemMaoObra Or RegMargemArtigos Or RegMargemOutros Or RegMargemTotal Or RegPrecoMaoObra Or _
            RegPrecoArtigos Or RegPrecoOutros Or RegPrecoTotal) Then Return True

        ' Cells that are not numeric count as 0. The price column is 3 for labour, 5 for articles
        ' and 4 for others.
        For Each item As ListViewItem In LVMaoObra.Items
            ValorMO += CDbl(If(IsNumeric(item.SubItems(3).Text), item.SubItems(3).Text, 0))
        Next

        For Each item As ListViewItem In LVArtigos.Items
            ValorArt += CDbl(If(IsNumeric(item.SubItems(5).Text), item.SubItems(5).Text, 0))
        Next

        For Each item As ListViewItem In LVOutros.Items
            ValorOutros += CDbl(If(IsNumeric(item.SubItems(4).Text), item.SubItems(4).Text, 0))
        Next

        PrecoTotal = ValorMO + ValorArt + ValorOutros

        ' A mismatch in any category sets the single OPrecoMaoObra flag. The test is exact Double
        ' inequality, so a typed value that differs only by rounding still counts.
        If RegMargemMaoObra Or RegPrecoMaoObra Then
            If IsNumeric(PrecoMaoObra.Text) AndAlso CDbl(PrecoMaoObra.Text) <> ValorMO Then
                OPrecoMaoObra = True
            End If
        End If

        If RegMargemArtigos Or RegPrecoArtigos Then
            If IsNumeric(PrecoArtigos.Text) AndAlso CDbl(PrecoArtigos.Text) <> ValorArt Then
                OPrecoMaoObra = True
            End If
        End If

        If RegMargemOutros Or RegPrecoOutros Then
            If IsNumeric(PrecoOutros.Text) AndAlso CDbl(PrecoOutros.Text) <> ValorOutros Then
                OPrecoMaoObra = True
            End If
        End If

        ' The question is only asked inside this block, so a mismatch found above is acted on only
        ' when RegMargemTotal or RegPrecoTotal is also set. Each of the three total boxes is
        ' checked against the grand sum.
        If RegMargemTotal Or RegPrecoTotal Then
            If IsNumeric(PrecoTotalMaoObra.Text) AndAlso CDbl(PrecoTotalMaoObra.Text) <> PrecoTotal Then
                OPrecoMaoObra = True
            End If

            If IsNumeric(PrecoTotalArtigos.Text) AndAlso CDbl(PrecoTotalArtigos.Text) <> PrecoTotal Then
                OPrecoMaoObra = True
            End If

            If IsNumeric(PrecoTotalOutros.Text) AndAlso CDbl(PrecoTotalOutros.Text) <> PrecoTotal Then
                OPrecoMaoObra = True
            End If

            If OPrecoMaoObra Then
                If MsgBox(Funções.LoadString("F2233"), MsgBoxStyle.Question + _
                          MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = _
                          MsgBoxResult.Yes Then

                    If ValidarDadosOrçamento() Then
                        ' DoEvents lets the wait cursor appear before the blocking database
                        ' updates start.
                        Cursor = Cursors.WaitCursor
                        Application.DoEvents()

                        Param(0).Campo = "ValAptPrv"
                        Param(0).Tipo = DbType.Double
                        Param(1).Campo = "PctAptPrv"
                        Param(1).Tipo = DbType.Double
                        Param(2).Campo = "PrcAptPrv"
                        Param(2).Tipo = DbType.Double

                        ' Rows without a numeric Tag are skipped and keep their old price. For
                        ' example, cost 100 with margin 20 gives 100 * (20 / 100 + 1) = 120, which
                        ' is stored as the third parameter and shown in column 3. CDbl throws if
                        ' MargemMaoObra.Text is not numeric.
                        For Each item As ListViewItem In LVMaoObra.Items
                            If IsNumeric(item.Tag) And IsNumeric(item.SubItems(2).Text) Then
                                Param(0).Valor = CDbl(item.SubItems(2).Text)
                                Param(1).Valor = CDbl(MargemMaoObra.Text)
                                Param(2).Valor = CDbl(item.SubItems(2).Text) * (CDbl(MargemMaoObra.Text) / 100 + 1)

                                ' The row is matched where UltAptPrv equals its Tag. On failure
                                ' the method returns at once, and rows updated earlier in this
                                ' pass stay updated.
                                If Not Funções.BDActualizar("PrevisaoPTs", Param, "UltAptPrv = " & CDbl(item.Tag)) Then
                                    Cursor = Cursors.Default
                                    Return False
                                End If

                                item.SubItems(3).Text = (CDbl(item.SubItems(2).Text) * (CDbl(MargemMaoObra.Text) / 100 + 1)).ToDecimal()
                            End If
                        Next

                        ' Same rule as labour, with cost in column 4, price in column 5 and
                        ' MargemArtigos as the margin.
                        For Each item As ListViewItem In LVArtigos.Items
                            If IsNumeric(item.Tag) And IsNumeric(item.SubItems(4).Text) Then
                                Param(0).Valor = CDbl(item.SubItems(4).Text)
                                Param(1).Valor = CDbl(MargemArtigos.Text)
                                Param(2).Valor = CDbl(item.SubItems(4).Text) * (CDbl(MargemArtigos.Text) / 100 + 1)

                                If Not Funções.BDActualizar("PrevisaoPTs", Param, "UltAptPrv = " & CDbl(item.Tag)) Then
                                    Cursor = Cursors.Default
                                    Return False
                                End If

                                item.SubItems(5).Text = (CDbl(item.SubItems(4).Text) * (CDbl(MargemArtigos.Text) / 100 + 1)).ToDecimal()
                            End If
                        Next

                        ' Same rule, with cost in column 3, price in column 4 and MargemOutros as
                        ' the margin.
                        For Each item As ListViewItem In LVOutros.Items
                            If IsNumeric(item.Tag) And IsNumeric(item.SubItems(3).Text) Then
                                Param(0).Valor = CDbl(item.SubItems(3).Text)
                                Param(1).Valor = CDbl(MargemOutros.Text)
                                Param(2).Valor = CDbl(item.SubItems(3).Text) * (CDbl(MargemOutros.Text) / 100 + 1)

                                If Not Funções.BDActualizar("PrevisaoPTs", Param, "UltAptPrv = " & CDbl(item.Tag)) Then
                                    Cursor = Cursors.Default
                                    Return False
                                End If

                                item.SubItems(4).Text = (CDbl(item.SubItems(3).Text) * (CDbl(MargemOutros.Text) / 100 + 1)).ToDecimal()
                            End If
                        Next

                        Cursor = Cursors.Default
                        ' The flags are cleared only after every row is written, so any earlier
                        ' return leaves them set for the next call.
                        RegMargemMaoObra = False
                        RegPrecoMaoObra = False
                        RegMargemArtigos = False
                        RegPrecoArtigos = False
                        RegMargemOutros = False
                        RegPrecoOutros = False
                        RegMargemTotal = False
                        RegPrecoTotal = False

                        Return True
                    Else
                        Return False
                    End If
                End If
                ' Reached only when a mismatch exists and the user answers No. The quote is
                ' recalculated instead of being saved.
                Call CalcularOrcamento()
            End If
        End If

        ' Reached when there is no mismatch, when neither total flag is set, or after the No
        ' answer.
        RegMargemMaoObra = False
        RegPrecoMaoObra = False
        RegMargemArtigos = False
        RegPrecoArtigos = False
        RegMargemOutros = False
        RegPrecoOutros = False
        RegMargemTotal = False
        RegPrecoTotal = False

        Return True
    End Function
    ''' <summary>
    ''' Does nothing when neither option is checked. Only the external branch enables the two
    ''' controls; the internal branch leaves their Enabled state unchanged.
    ''' </summary>
    Public Sub VerificarTipoPedido()
        If OPInterno.Checked Then
            Especialidade.Text = Funções.LoadString("F0273")
            ' Tag holds the code and Text the upper-cased description, each falling back to an
            ' empty string when its source is null or empty.
            CodEspecialidade.Tag = If(Not String.IsNullOrEmpty(RegEspecialidade.CodEspecialidade), RegEspecialidade.CodEspecialidade, "")
            CodEspecialidade.Text = If(Not String.IsNullOrEmpty(RegEspecialidade.Texto), RegEspecialidade.Texto.ToUpper, "")
            CodEspecialidade.MaxLength = 20

        ElseIf OPExterno.Checked Then
            Especialidade.Text = Funções.LoadString("F0013")
            CodEspecialidade.Tag = If(Not String.IsNullOrEmpty(RegFornecedor.CodFornecedor), RegFornecedor.CodFornecedor, "")
            CodEspecialidade.Text = If(Not String.IsNullOrEmpty(RegFornecedor.Texto), RegFornecedor.Texto.ToUpper, "")
            ' Supplier input is limited to 10 characters, against 20 in the internal branch.
            CodEspecialidade.MaxLength = 10
            Especialidade.Enabled = True
            CodEspecialidade.Enabled = True
        End If

    End Sub

End Class
