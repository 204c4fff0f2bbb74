' Dialog for changing the cost of a substitute article on one order line. On load it fetches the
' article's cost for the supplier, then keeps three linked amounts in step: unit cost, subtotal
' (quantity × unit cost) and total (subtotal less discount plus VAT). Each amount keeps its raw
' number in Tag and its formatted value in Text. Editing any one amount, while its box has focus,
' recomputes the others. OK checks the licence and access rights, validates the fields, saves the
' substitute code and amounts on the order line, and then copies the code onto linked purchase and
' internal requisition lines.
Option Explicit On

Imports ObsaRen.Functions
Imports System.data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Public Class RegEncArtSubst

    ''' <summary>
    ''' These fields and CodFornecedor are read but never assigned in this class, so the caller sets
    ''' them before Load. CodIntEncomenda and Item are joined straight into the WHERE clauses of
    ''' every update.
    ''' </summary>
    Public CodIntEncomenda As Integer
    Public CodFornecedor As String
    Public Item As Integer

    ''' <summary>
    ''' Starts as the cost fetched in Load. GravarCustoArtigo overwrites it with CustoArtigo.Tag, so
    ''' after a successful OK the caller can read the unit cost that was saved.
    ''' </summary>
    Public CstArtigo As Double = 0

    ''' <summary>
    ''' Each helper is given Principal.Produto when the form is constructed, before Load runs.
    ''' </summary>
    Private ReadOnly Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    Private Sub RegEncArtSubst_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funcoes
            Text = .LoadString("F3161")
            Artigo.Text = .LoadString("F0045")
            ArtSubstituto.Text = .LoadString("F3164")
            LBQtdArtigo.Text = .LoadString("F0117") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"
            LBCustoArtigo.Text = .LoadString("F2731") & ":"
            LBCustoSubTotal.Text = .LoadString("F2732") & ":"
            LBDesconto.Text = .LoadString("F2733") & " %:"
            LBTXIVA.Text = .LoadString("F0138") & " %:"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' CodArtSubstituto.Tag is likewise never set here, so it must already hold the substitute
        ' article code when the form loads.
        CstArtigo = Encomendas.CalcularCustoArtigo(CodArtSubstituto.Tag, CodFornecedor)

        ' Double.MinValue comes back when no cost is found; it is shown as zero instead of a huge
        ' negative number.
        If CstArtigo = Double.MinValue Then CstArtigo = 0

        CustoArtigo.Tag = CstArtigo
        CustoArtigo.Text = CstArtigo.ToString("#,##0.000")

        ' Fills subtotal and total from the loaded cost, using the QtdArtigo.Tag and Desconto.Tag
        ' values set by the caller.
        CalcularCustoTotal()

    End Sub

    Private Sub Artigo_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles UndArtigo.Paint, ArtSubstituto.Paint, Artigo.Paint, QtdArtigo.Paint
        ' Width and height are late-bound on sender; the minus 1 keeps the right and bottom edges
        ' of the border inside the control.
        Dim rect As New System.Drawing.Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)
    End Sub

    Private Sub CustoArtigo_GotFocus(sender As Object, e As EventArgs) Handles CustoArtigo.GotFocus, CustoSubTotal.GotFocus, CustoTotal.GotFocus, Desconto.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CustoArtigo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CustoArtigo.KeyPress, CustoSubTotal.KeyPress, CustoTotal.KeyPress, Desconto.KeyPress, TXIVA.KeyPress
        ' ValidarNumero returns the character to keep, so the same filter applies to every amount
        ' box and the VAT box.
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub CustoArtigo_LostFocus(sender As Object, e As EventArgs) Handles CustoArtigo.LostFocus
        ' A blank box counts as zero and is redisplayed with three decimals. Totals are only
        ' recalculated here if the subtotal box was left blank too.
        If CustoArtigo.Text = "" Then CustoArtigo.Tag = 0
        CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
        If CustoSubTotal.Text = "" Then CalcularCustoTotal()
    End Sub

    Private Sub CustoArtigo_TextChanged(sender As Object, e As EventArgs) Handles CustoArtigo.TextChanged
        ' The Focused check means only typing by the user triggers a recalculation. When another
        ' handler writes CustoArtigo.Text, this box has no focus, so the handlers cannot call each
        ' other in a loop.
        If CustoArtigo.Focused Then
            ' Tag keeps the typed string, not a Double; every reader converts it with CDbl.
            CustoArtigo.Tag = If(IsNumeric(CustoArtigo.Text), CustoArtigo.Text, 0)
            CalcularCustoTotal()
        End If
    End Sub

    Private Sub CustoSubTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoSubTotal.LostFocus
        If CustoSubTotal.Text = "" Then CustoSubTotal.Tag = 0
        CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal
    End Sub

    Private Sub CustoSubTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoSubTotal.TextChanged

        If CustoSubTotal.Focused Then

            If IsNumeric(CustoSubTotal.Text) Then

                ' Unit cost is worked back from the subtotal, e.g. subtotal 50 with quantity 4
                ' gives 12.5. A zero or non-numeric quantity leaves the previous unit cost
                ' unchanged.
                CustoSubTotal.Tag = CustoSubTotal.Text

                If IsNumeric(QtdArtigo.Tag) Then
                    If CDbl(QtdArtigo.Tag) <> 0 Then
                        CustoArtigo.Tag = CDbl(CustoSubTotal.Tag) / CDbl(QtdArtigo.Tag)
                    End If
                End If

            Else
                CustoSubTotal.Tag = 0
                CustoArtigo.Tag = 0
            End If

            ' Same formula as CalcularCustoTotal, e.g. 100 with 10% discount and 23% VAT gives 100
            ' × 0.9 × 1.23 = 110.7. A missing discount or VAT drops that factor from the product.
            If IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) And IsNumeric(TXIVA.Text) Then

                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100))

            ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) Then

                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100))

            ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(TXIVA.Text) Then

                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 + (CDbl(TXIVA.Text) / 100))

            Else
                CustoTotal.Tag = 0
            End If

            ' CustoSubTotal.Text is not rewritten, so the text the user is typing is not
            ' reformatted under the cursor.
            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
        End If

    End Sub

    Private Sub CustoTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoTotal.LostFocus
        If CustoTotal.Text = "" Then CustoTotal.Tag = 0
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    Private Sub CustoTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoTotal.TextChanged

        If CustoTotal.Focused Then

            If IsNumeric(CustoTotal.Text) Then

                CustoTotal.Tag = CustoTotal.Text

                ' Inverts the total formula, e.g. total 110.7 with 10% discount and 23% VAT gives
                ' 110.7 / (0.9 × 1.23) = 100. A zero discount skips the discount factor, which
                ' would be 1 anyway.
                If IsNumeric(Desconto.Tag) AndAlso CDbl(Desconto.Tag) <> 0 And IsNumeric(TXIVA.Text) Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / ((1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100)))
                ElseIf IsNumeric(Desconto.Tag) AndAlso CDbl(Desconto.Tag) <> 0 Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / (1 - (CDbl(Desconto.Tag) / 100))
                ElseIf IsNumeric(TXIVA.Text) Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / (1 + (CDbl(TXIVA.Text) / 100))
                Else
                    ' Reached only when VAT is not numeric and the discount is zero or missing. A
                    ' zero discount carries the total over unchanged; a missing discount gives 0.
                    CustoSubTotal.Tag = If(IsNumeric(Desconto.Tag), CDbl(CustoTotal.Tag), 0)
                End If

                ' Unit cost is the subtotal divided by quantity, or 0 when the quantity is missing
                ' or zero.
                CustoArtigo.Tag = If(IsNumeric(QtdArtigo.Tag) AndAlso CDbl(QtdArtigo.Tag) <> 0, CDbl(CustoSubTotal.Tag) / CDbl(QtdArtigo.Tag), 0)

            Else
                CustoSubTotal.Tag = 0
                CustoArtigo.Tag = 0
            End If

            ' CustoTotal.Text is left as typed; only the boxes derived from it are refreshed.
            CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal
            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")

        End If

    End Sub

    Private Sub Desconto_LostFocus(sender As Object, e As EventArgs) Handles Desconto.LostFocus
        ' On a single-line If, both statements after Then run only when the box is empty,
        ' resetting the discount to zero.
        If Desconto.Text = "" Then Desconto.Tag = 0 : Desconto.Text = 0
    End Sub

    Private Sub Desconto_TextChanged(sender As Object, e As EventArgs) Handles Desconto.TextChanged
        If Desconto.Focused Then
            Desconto.Tag = If(IsNumeric(Desconto.Text), Desconto.Text, 0)
            CalcularCustoTotal()
        End If
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' AndAlso skips the access check when the licence check fails. The dialog closes with OK
        ' only if the save also succeeds; otherwise it stays open.
        If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC006", True) Then
            If GravarCustoArtigo() Then DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub TXIVA_GotFocus(sender As Object, e As EventArgs) Handles TXIVA.GotFocus
        TXIVA.SelectAll()
    End Sub

    Private Sub TXIVA_LostFocus(sender As Object, e As EventArgs) Handles TXIVA.LostFocus
        If TXIVA.Text = "" Then
            ' A blank VAT box goes back to the default rate by selecting the list entry whose text
            ' matches it. If no entry matches, FindStringExact returns -1 and nothing is selected.
            TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal)
            CalcularCustoTotal()
        Else
            ' Typed numeric rates are redisplayed in the same format as the list entries.
            If IsNumeric(TXIVA.Text) Then TXIVA.Text = CDbl(TXIVA.Text).ToDecimal
        End If
    End Sub

    Private Sub TXIVA_TextChanged(sender As Object, e As EventArgs) Handles TXIVA.TextChanged
        If TXIVA.Focused Then
            CalcularCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' Public entry used by Load and the unit-cost, discount and VAT handlers. Subtotal is quantity
    ''' × unit cost (e.g. 4 × 12.5 = 50), or 0 if either value is not numeric; the total is then
    ''' derived as in the subtotal handler.
    ''' </summary>
    Public Sub CalcularCustoTotal()
        CustoSubTotal.Tag = If(IsNumeric(QtdArtigo.Tag) And IsNumeric(CustoArtigo.Tag), CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag), 0)
        CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal

        If IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) And IsNumeric(TXIVA.Text) Then

            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100))

        ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) Then

            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100))

        ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(TXIVA.Text) Then

            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 + (CDbl(TXIVA.Text) / 100))

        Else
            CustoTotal.Tag = 0
        End If

        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    ''' <summary>
    ''' SQLUpdate holds only the new article code and is reused for every table. SQLUpdateConsul
    ''' adds the recomputed amounts and who changed them and when. Rows are found by the original
    ''' article code in CodArtigo.Tag. The result is True as soon as the ReqEncItem update succeeds;
    ''' the later updates do not change it.
    ''' </summary>
    Public Function GravarCustoArtigo() As Boolean

        Dim SQLUpdate As ObsaRen.Functions.Param() = New ObsaRen.Functions.Param(0) {}
        Dim SQLUpdateConsul As ObsaRen.Functions.Param() = New ObsaRen.Functions.Param(7) {}

        If ValidarDados() Then

            ' The saved cost comes from the raw Tag value, not from the three-decimal text shown
            ' in the box.
            CstArtigo = CDbl(CustoArtigo.Tag)

            SQLUpdate(0).Campo = "CodArtigo"
            SQLUpdate(0).Tipo = DbType.String
            SQLUpdate(0).Valor = CodArtSubstituto.Tag

            SQLUpdateConsul(0).Campo = "CodArtigo"
            SQLUpdateConsul(0).Tipo = DbType.String
            SQLUpdateConsul(0).Valor = CodArtSubstituto.Tag

            SQLUpdateConsul(1).Campo = "CstArtEnc"
            SQLUpdateConsul(1).Tipo = DbType.Double
            SQLUpdateConsul(1).Valor = CstArtigo

            SQLUpdateConsul(2).Campo = "SubVlrEnc"
            SQLUpdateConsul(2).Tipo = DbType.Double
            ' Stored amounts are recomputed from quantity and unit cost, not read from the boxes.
            ' For quantity 4, unit 12.5, discount 10 and VAT 23: SubVlrEnc 50, TotVlrEnc 45,
            ' IvaVlrEnc 10.35, VliVlrEnc 55.35.
            SQLUpdateConsul(2).Valor = CDbl(QtdArtigo.Tag) * CstArtigo

            SQLUpdateConsul(3).Campo = "TotVlrEnc"
            SQLUpdateConsul(3).Tipo = DbType.Double
            SQLUpdateConsul(3).Valor = CDbl(QtdArtigo.Tag) * CstArtigo * (1 - (CDbl(Desconto.Tag) / 100))

            SQLUpdateConsul(4).Campo = "IvaVlrEnc"
            SQLUpdateConsul(4).Tipo = DbType.Double
            SQLUpdateConsul(4).Valor = CDbl(QtdArtigo.Tag) * CstArtigo * (1 - (CDbl(Desconto.Tag) / 100)) * (CDbl(TXIVA.Text) / 100)

            SQLUpdateConsul(5).Campo = "VliVlrEnc"
            SQLUpdateConsul(5).Tipo = DbType.Double
            SQLUpdateConsul(5).Valor = CDbl(QtdArtigo.Tag) * CstArtigo * (1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100))

            SQLUpdateConsul(6).Campo = "CodUpdFun"
            SQLUpdateConsul(6).Tipo = DbType.String
            SQLUpdateConsul(6).Valor = Principal.Utilizador.CodFuncionario

            SQLUpdateConsul(7).Campo = "DatUpdFun"
            SQLUpdateConsul(7).Tipo = DbType.DateTime
            SQLUpdateConsul(7).Valor = Now()

            ' FixString is applied to the article code before it is quoted into the filter. The
            ' detail table is updated only when the item update succeeds, and its own result is
            ' ignored.
            If Funcoes.BDActualizar("ReqEncItem", SQLUpdate, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & Item & " AND CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "'") Then

                Funcoes.BDActualizar("ReqEncItemConsul", SQLUpdateConsul, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & Item & " AND CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "'")

                ' Finds the purchase requisition lines linked to this order item and, through the
                ' LEFT JOIN, any internal requisition behind them; UltReqInt is null when there is
                ' none.
                Dim SQL As String = "SELECT ReqEncCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ItReqCompra.UltReqInt FROM ReqEncCompra LEFT JOIN ItReqCompra ON ReqEncCompra.UltReqCmp = ItReqCompra.UltReqCmp AND ReqEncCompra.ItmCmpArt = ItReqCompra.ItmEncArt WHERE ReqEncCompra.UltRqcEnc = " & CodIntEncomenda & " AND ReqEncCompra.ItmEncArt = " & Item
                Using DS As DataSet = Funcoes.BDSelect(SQL)
                    If DS.Tables.Count <> 0 Then
                        Try
                            ' Each row can update a purchase line, an internal output line, or
                            ' both. An exception on any row ends the loop silently, and the method
                            ' still returns True.
                            For Each DR As DataRow In DS.Tables(0).Rows
                                If Not DR.IsNull("UltReqCmp") AndAlso Not DR.IsNull("ItmCmpArt") Then
                                    Call Funcoes.BDActualizar("ItReqCompra", SQLUpdate, "UltReqCmp = " & DR("UltReqCmp") & " AND CodTipReg = 'M' AND ItmEncArt = " & DR("ItmCmpArt"))
                                End If
                                If Not DR.IsNull("UltReqInt") Then
                                    Call Funcoes.BDActualizar("It_Req_Saida", SQLUpdate, "UltReqInt = " & DR("UltReqInt") & " AND CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "'")
                                End If
                            Next
                        Catch SQLEX As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using

                Return True
            Else
                Return False
            End If

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Checks run in a fixed order: unit cost, subtotal, discount, VAT, total. The first failure
    ''' shows its message, moves focus to that box and returns False. The Text values are checked,
    ''' not the Tags, and only the discount has a range check (0 to 100).
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If Not IsNumeric(CustoArtigo.Text) Then
            Call MsgBox(Funcoes.LoadString("F0782"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoArtigo.Focus()
            Return False
        ElseIf Double.IsInfinity(CustoArtigo.Text) Then
            Call MsgBox(Funcoes.LoadString("F0782"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoArtigo.Focus()
            Return False
        ElseIf Not IsNumeric(CustoSubTotal.Text) Then
            Call MsgBox(Funcoes.LoadString("F2735"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoSubTotal.Focus()
            Return False
        ElseIf Double.IsInfinity(CustoSubTotal.Text) Then
            Call MsgBox(Funcoes.LoadString("F2735"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoSubTotal.Focus()
            Return False
        ElseIf Not IsNumeric(Desconto.Text) Then
            Call MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Desconto.Focus()
            Return False
        ElseIf Double.IsInfinity(Desconto.Text) Then
            Call MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Desconto.Focus()
            Return False
        ElseIf (CDbl(Desconto.Text) < 0 Or CDbl(Desconto.Text) > 100) Then
            Call MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Desconto.Focus()
            Return False
        ElseIf Not IsNumeric(TXIVA.Text) Then
            Call MsgBox(Funcoes.LoadString("F0783"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf Double.IsInfinity(TXIVA.Text) Then
            Call MsgBox(Funcoes.LoadString("F0783"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf Not IsNumeric(CustoTotal.Text) Then
            Call MsgBox(Funcoes.LoadString("F0784"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        ElseIf Double.IsInfinity(CustoTotal.Text) Then
            Call MsgBox(Funcoes.LoadString("F0784"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        Else
            Return True
        End If

    End Function

End Class
