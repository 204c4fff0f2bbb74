' A modal Windows Forms dialog that converts an amount typed in a chosen currency into the form's
' target unit. On load it sets the labels, picks the target unit, fills a currency list and combo
' box from the Moedas table, and can pre-fill the amounts from CodMoeda and Valor. Editing
' ValorInicial or changing the combo recomputes ValorFinal. Callers set CodMoeda, Valor and
' RegBloqueado before showing the form, then read CodMoeda after OK, which holds the selected code
' and rate.
Imports ObsaRen
Imports System.Windows.Forms

Public Class ConversorMoeda

#Region "Variaveis"
    Dim Funções As New Functions
    Dim Propriedades As New Properties

    ''' <summary>
    ''' Kept index-aligned with CBMoeda.Items: both are filled together in CarregarMoedas, so
    ''' CBMoeda.SelectedIndex indexes this list directly.
    ''' </summary>
    Dim Moedas As New List(Of Parametros.Moeda)

    ''' <summary>
    ''' On entry it names the currency to preselect, and its Valor is the base for rebasing rates in
    ''' CarregarMoedas; on OK it is overwritten with the selected currency's code and rate.
    ''' </summary>
    Public CodMoeda As New Parametros.Moeda
    Public RegBloqueado As Boolean = False
    ''' <summary>
    ''' Amount in the target unit; when numeric and CodMoeda.CodMoeda is set, load shows it in
    ''' ValorFinal and back-computes ValorInicial from it.
    ''' </summary>
    Public Valor As String = String.Empty
#End Region

#Region "Eventos"
    Private Sub ConversorMoeda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ElseIf e.KeyCode = Keys.Enter AndAlso Me.PBOK.Enabled Then
            ' When the amount is not numeric or nothing is selected, the dialog still returns OK
            ' but CodMoeda keeps what the caller passed in.
            If IsNumeric(ValorFinal.Text) AndAlso CBMoeda.SelectedIndex <> -1 Then
                CodMoeda.CodMoeda = Moedas(CBMoeda.SelectedIndex).CodMoeda
                CodMoeda.Valor = Moedas(CBMoeda.SelectedIndex).Valor
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub ConversorMoeda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Me.LBMoeda.Text = .LoadString("F3437") & ":"
            Me.LBValorInicial.Text = .LoadString("F3445") & ":"
            Me.LBValorFinal.Text = .LoadString("F3446") & ":"
        End With

        ' The local currency is the target only when it is set and differs from the global one;
        ' CarregarMoedas tests the same condition to decide whether to rebase the rates.
        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
            Me.UNDFinal.Text = Principal.MoedaLocal
        Else
            Me.UNDFinal.Text = Principal.MoedaGlobal
        End If

        ' Must run before the pre-fill below, because it selects the combo entry matching
        ' CodMoeda, and the pre-fill reads that selection's rate.
        Call CarregarMoedas()

        If RegBloqueado = True Then
            Me.CBMoeda.Enabled = False
            Me.ValorInicial.Enabled = False
            Me.PBOK.Enabled = False
        End If

        ' Example: Valor 10 and a selected rate of 5 give ValorInicial 50; that text change fires
        ' CalcularValorFinal, which recomputes 50 / 5 = 10, so ValorFinal stays consistent.
        If Not String.IsNullOrEmpty(Me.CodMoeda.CodMoeda) And IsNumeric(Valor) Then
            Me.ValorFinal.Text = CDbl(Valor).ToDecimal
            If Me.CBMoeda.SelectedIndex <> -1 Then Me.ValorInicial.Text = (CDbl(Me.ValorFinal.Text) * Moedas(Me.CBMoeda.SelectedIndex).Valor).ToDecimal
        End If

        Me.ActiveControl = Me.ValorInicial
    End Sub

    Private Sub ConversorMoeda_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim rect As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, rect)
    End Sub

    Private Sub CBMoeda_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMoeda.SelectedIndexChanged
        If Me.CBMoeda.SelectedIndex <> -1 Then
            Me.UNDInicial.Text = Moedas(Me.CBMoeda.SelectedIndex).CodMoeda
            ' Shows how many units of the selected currency equal one target unit, e.g. a rate of
            ' 5 reads "1 X = 5 Y", with X the target unit and Y the selected code.
            Me.LBConversao.Text = "1 " & Me.UNDFinal.Text & " = " & Moedas(Me.CBMoeda.SelectedIndex).Valor.ToDecimal & " " & Me.UNDInicial.Text
        Else
            Me.UNDInicial.Text = ""
            Me.LBConversao.Text = ""
        End If

        Call CalcularValorFinal()

        If Me.CBMoeda.Focused Then Me.ValorInicial.Focus()
    End Sub

    Private Sub UNDInicial_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles UNDInicial.Paint, UNDFinal.Paint, ValorFinal.Paint
        ' A single handler paints a border for three controls; sender is typed Object, so Width
        ' and Height are resolved late-bound.
        Dim rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, rect)
    End Sub

    Private Sub PBCancelar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBCancelar.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub PBCancelar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBOK.MouseEnter, PBCancelar.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub PBCancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBOK.MouseLeave, PBCancelar.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PBOK_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBOK.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If IsNumeric(ValorFinal.Text) AndAlso CBMoeda.SelectedIndex <> -1 Then
                CodMoeda.CodMoeda = Moedas(CBMoeda.SelectedIndex).CodMoeda
                CodMoeda.Valor = Moedas(CBMoeda.SelectedIndex).Valor
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub ValorInicial_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValorInicial.GotFocus
        Me.ValorInicial.SelectAll()
    End Sub

    Private Sub ValorInicial_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ValorInicial.KeyPress
        ' Whatever character ValidarNumero returns replaces the typed key before the text box
        ' receives it.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub ValorInicial_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValorInicial.TextChanged
        Call CalcularValorFinal()
    End Sub

    ''' <summary>
    ''' ValorFinal = ValorInicial / selected rate, e.g. 50 / 5 = 10. A zero rate, a non-numeric
    ''' input or no selection clears the result instead of dividing.
    ''' </summary>
    Public Sub CalcularValorFinal()
        If IsNumeric(Me.ValorInicial.Text) AndAlso Me.CBMoeda.SelectedIndex <> -1 Then
            If Moedas(Me.CBMoeda.SelectedIndex).Valor <> 0 Then
                Me.ValorFinal.Text = (CDbl(Me.ValorInicial.Text) / Moedas(Me.CBMoeda.SelectedIndex).Valor).ToDecimal
            Else
                Me.ValorFinal.Text = ""
            End If
        Else
            Me.ValorFinal.Text = ""
        End If
    End Sub
#End Region

    Public Sub CarregarMoedas()
        Dim SQL = String.Empty

        ' Both collections are cleared together to keep their indexes aligned.
        Me.Moedas.Clear()
        Me.CBMoeda.Items.Clear()

        SQL = "SELECT CodMoeda_, DscMoeda_, VlrMoeda_ FROM Moedas ORDER BY DscMoeda_"

        Using DtSet = Funções.BDSelect(SQL)
            If DtSet.Tables.Count <> 0 Then
                Try
                    For Each DtRow As DataRow In DtSet.Tables(0).Rows
                        ' Rows with a null or empty code or description are skipped, so list
                        ' positions need not match row positions in the query result.
                        If Not DtRow.IsNull("CodMoeda_") AndAlso DtRow("CodMoeda_") <> "" AndAlso _
                           Not DtRow.IsNull("DscMoeda_") AndAlso DtRow("DscMoeda_") <> "" Then

                            Dim Moeda As New Parametros.Moeda
                            Moeda.CodMoeda = DtRow("CodMoeda_")

                            ' In local mode, rates are rebased on the caller's CodMoeda.Valor
                            ' (call it B). The preselected currency gets rate 1, and the global
                            ' currency gets 1/B: with B = 4 that is 0.25. Any other currency gets
                            ' B / VlrMoeda_: with a stored 2, that is 4 / 2 = 2.
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                If Moeda.CodMoeda = Me.CodMoeda.CodMoeda Then
                                    Moeda.Valor = 1
                                ElseIf Moeda.CodMoeda = Principal.MoedaGlobal Then
                                    ' When B is zero, the global currency's Valor is left
                                    ' unassigned here.
                                    If Me.CodMoeda.Valor <> 0 Then Moeda.Valor = 1 / Me.CodMoeda.Valor
                                Else
                                    ' A null stored rate becomes 0, and CalcularValorFinal then
                                    ' clears the result for that currency.
                                    Moeda.Valor = IIf(Not DtRow.IsNull("VlrMoeda_"), DtRow("VlrMoeda_"), 0)

                                    If Moeda.Valor <> 0 Then
                                        Moeda.Valor = 1 / Moeda.Valor
                                        Moeda.Valor = Moeda.Valor * Me.CodMoeda.Valor
                                    End If
                                End If
                            Else
                                Moeda.Valor = IIf(Not DtRow.IsNull("VlrMoeda_"), DtRow("VlrMoeda_"), 0)
                            End If

                            Me.Moedas.Add(Moeda)
                            Me.CBMoeda.Items.Add(DtRow("DscMoeda_"))

                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            DtSet.Clear()
        End Using

        If Me.CBMoeda.Items.Count <> 0 Then
            ' Choosing the first entry fires SelectedIndexChanged, so labels and ValorFinal update
            ' even when no preselected code matches.
            Me.CBMoeda.SelectedIndex = 0

            If Not String.IsNullOrEmpty(Me.CodMoeda.CodMoeda) Then
                For Each Moeda As Parametros.Moeda In Me.Moedas
                    If Moeda.CodMoeda = Me.CodMoeda.CodMoeda Then
                        ' CodMoeda.Valor is replaced with the list's rate; in local mode the
                        ' matching currency was given 1 above, so it becomes 1.
                        Me.CodMoeda.Valor = Moeda.Valor
                        Me.CBMoeda.SelectedIndex = Me.Moedas.IndexOf(Moeda)
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

End Class
