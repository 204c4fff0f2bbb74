' Implements a dialog that converts an amount typed in a chosen currency into the warehouse
' currency held in UNDArmazem, using a rate table read from the Moedas table. The caller sets
' CodMoeda, Valor, UNDArmazem and RegBloqueado before showing the form. Load fills the combo
' through CarregarMoedas. Selecting a currency or typing an amount recalculates through
' CalcularValorFinal. Confirming copies the selected code and rate back into CodMoeda, and the
' caller then reads the public fields once the dialog closes.
Imports ObsaRen

Public Class ConversorMoedaArz
    Dim Funções As New Functions
    Dim Propriedades As New Properties
    ''' <summary>
    ''' Kept index-aligned with CBMoeda.Items, because both are filled together, so a combo index
    ''' picks its rate here.
    ''' </summary>
    Dim Moedas As New List(Of Parametros.Moeda)
    ''' <summary>
    ''' Input and output: the caller's code and rate are read during loading, and the chosen
    ''' currency is written here on OK.
    ''' </summary>
    Public CodMoeda As New Parametros.Moeda
    Public RegBloqueado As Boolean = False
    Public UNDArmazem As String = String.Empty
    Public Valor As String = String.Empty

    Private Sub ConversorMoedaArz_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        ElseIf e.KeyCode = Keys.Enter AndAlso PBOK.Enabled Then
            ' Without a numeric result or a selection, CodMoeda keeps the caller's values, but the
            ' dialog still returns OK.
            If IsNumeric(ValorFinal.Text) AndAlso CBMoeda.SelectedIndex <> -1 Then
                CodMoeda.CodMoeda = Moedas(CBMoeda.SelectedIndex).CodMoeda
                CodMoeda.Valor = Moedas(CBMoeda.SelectedIndex).Valor
            End If
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub ConversorMoedaArz_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Produto is set first because LoadString on the next lines depends on Funções being
        ' configured.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            LBMoeda.Text = .LoadString("F3437") & ":"
            LBValorInicial.Text = .LoadString("F3445") & ":"
            LBValorFinal.Text = .LoadString("F3446") & ":"
        End With
        UNDFinal.Text = UNDArmazem
        ' Runs before the block below, which needs the currency selected from CodMoeda to rebuild
        ' the starting amount.
        CarregarMoedas()
        If RegBloqueado = True Then
            CBMoeda.Enabled = False
            ValorInicial.Enabled = False
            PBOK.Enabled = False
        End If
        If String.IsNullOrEmpty(CodMoeda.CodMoeda) = False And IsNumeric(Valor) = True Then
            ValorFinal.Text = CDbl(Valor).ToDecimal
            ' Reverses CalcularValorFinal: a stored 2 at rate 5 shows 10. Setting ValorInicial
            ' fires TextChanged, which divides it back into ValorFinal.
            If CBMoeda.SelectedIndex <> -1 Then ValorInicial.Text = (CDbl(ValorFinal.Text) * Moedas(CBMoeda.SelectedIndex).Valor).ToDecimal
        End If
        Me.ActiveControl = ValorInicial
    End Sub

    Private Sub ConversorMoedaArz_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim Rect As Rectangle
        ' One pixel is subtracted so the right and bottom edges of the border stay inside the
        ' client area.
        Rect = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    Private Sub CBMoeda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBMoeda.SelectedIndexChanged
        If CBMoeda.SelectedIndex <> -1 Then
            UNDInicial.Text = Moedas(CBMoeda.SelectedIndex).CodMoeda
            ' The rate is expressed per unit of the warehouse currency. For example, with rate 5
            ' this shows "1 <UNDFinal> = 5 <code>".
            LBConversao.Text = "1 " & UNDFinal.Text & " = " & Moedas(CBMoeda.SelectedIndex).Valor.ToDecimal & " " & UNDInicial.Text
        Else
            UNDInicial.Text = ""
            LBConversao.Text = ""
        End If
        CalcularValorFinal()
        ' Focus moves on only when the user changed the selection from the combo itself, not when
        ' code set SelectedIndex.
        If CBMoeda.Focused = True Then ValorInicial.Focus()
    End Sub

    Private Sub PBCancelar_MouseClick(sender As Object, e As MouseEventArgs) Handles PBCancelar.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub PBCancelar_MouseEnter(sender As Object, e As EventArgs) Handles PBCancelar.MouseEnter, PBOK.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub PBCancelar_MouseLeave(sender As Object, e As EventArgs) Handles PBCancelar.MouseLeave, PBOK.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub PBOK_MouseClick(sender As Object, e As MouseEventArgs) Handles PBOK.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If IsNumeric(ValorFinal.Text) AndAlso CBMoeda.SelectedIndex <> -1 Then
                CodMoeda.CodMoeda = Moedas(CBMoeda.SelectedIndex).CodMoeda
                CodMoeda.Valor = Moedas(CBMoeda.SelectedIndex).Valor
            End If
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub UNDInicial_Paint(sender As Object, e As PaintEventArgs) Handles UNDFinal.Paint, UNDInicial.Paint, ValorFinal.Paint
        Dim Rect As Rectangle
        ' sender is late-bound, so width and height are resolved at run time on whichever control
        ' raised Paint.
        Rect = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    Private Sub ValorInicial_GotFocus(sender As Object, e As EventArgs) Handles ValorInicial.GotFocus
        ValorInicial.SelectAll()
    End Sub

    Private Sub ValorInicial_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ValorInicial.KeyPress
        ' The typed character is replaced by whatever ValidarNumero returns for it.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub ValorInicial_TextChanged(sender As Object, e As EventArgs) Handles ValorInicial.TextChanged
        CalcularValorFinal()
    End Sub

    Public Sub CalcularValorFinal()
        If IsNumeric(ValorInicial.Text) = True AndAlso CBMoeda.SelectedIndex <> -1 Then
            If Moedas(CBMoeda.SelectedIndex).Valor <> 0 Then
                ' Divides by the rate. For example, 10 at rate 5 gives 2 in the warehouse
                ' currency. A zero rate or a non-numeric amount clears the result instead.
                ValorFinal.Text = (CDbl(ValorInicial.Text) / Moedas(CBMoeda.SelectedIndex).Valor).ToDecimal
            Else
                ValorFinal.Text = ""
            End If
        Else
            ValorFinal.Text = ""
        End If
    End Sub

    Public Sub CarregarMoedas()
        Dim Sql As String = String.Empty
        Moedas.Clear()
        CBMoeda.Items.Clear()
        Sql = "SELECT CodMoeda_, DscMoeda_, VlrMoeda_ FROM Moedas ORDER BY DscMoeda_"
        Using DtsMoedas As DataSet = Funções.BDSelect(Sql)
            If DtsMoedas.Tables.Count <> 0 Then
                Try
                    For Each DtrMoeda As DataRow In DtsMoedas.Tables(0).Rows
                        ' Rows with a missing or empty code or description are skipped, so they
                        ' never enter either list.
                        If DtrMoeda.IsNull("CodMoeda_") = False AndAlso DtrMoeda.Item("CodMoeda_") <> "" AndAlso DtrMoeda.IsNull("DscMoeda_") = False AndAlso DtrMoeda.Item("DscMoeda_") <> "" Then
                            Dim Moeda As New Parametros.Moeda
                            Moeda.CodMoeda = DtrMoeda.Item("CodMoeda_")
                            ' When the warehouse currency differs from the global one, rates are
                            ' rebased on it using CodMoeda.Valor from the caller. With
                            ' CodMoeda.Valor = 4, the global currency gets 0.25, and a stored rate
                            ' of 2 becomes 1/2 × 4 = 2.
                            If UNDArmazem <> Principal.MoedaGlobal Then
                                If Moeda.CodMoeda = UNDArmazem Then
                                    Moeda.Valor = 1
                                ElseIf Moeda.CodMoeda = Principal.MoedaGlobal Then
                                    If CodMoeda.Valor <> 0 Then Moeda.Valor = 1 / CodMoeda.Valor
                                Else
                                    Moeda.Valor = IIf(DtrMoeda.IsNull("VlrMoeda_") = False, DtrMoeda.Item("VlrMoeda_"), 0)
                                    If Moeda.Valor <> 0 Then
                                        Moeda.Valor = 1 / Moeda.Valor
                                        Moeda.Valor *= CodMoeda.Valor
                                    End If
                                End If
                            Else
                                Moeda.Valor = IIf(DtrMoeda.IsNull("VlrMoeda_") = False, DtrMoeda.Item("VlrMoeda_"), 0)
                            End If
                            Moedas.Add(Moeda)
                            CBMoeda.Items.Add(DtrMoeda.Item("DscMoeda_"))
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            DtsMoedas.Clear()
        End Using
        If CBMoeda.Items.Count <> 0 Then
            ' Falls back to the first entry. Each assignment fires SelectedIndexChanged, which
            ' updates the labels and the result.
            CBMoeda.SelectedIndex = 0
            If String.IsNullOrEmpty(CodMoeda.CodMoeda) = False Then
                For Each M As Parametros.Moeda In Moedas
                    If M.CodMoeda = CodMoeda.CodMoeda Then
                        ' Replaces the caller's rate with the rebased one computed above before
                        ' selecting that currency.
                        CodMoeda.Valor = M.Valor
                        CBMoeda.SelectedIndex = Moedas.IndexOf(M)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
End Class
