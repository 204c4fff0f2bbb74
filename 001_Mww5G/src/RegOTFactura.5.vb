' Event handlers for an invoice form that keep cost, margin and price in step for labour, articles
' and other items, each in a normal and a regular variant, plus a total. Each price or margin box
' holds its parsed number in Tag and a formatted copy in Text. When focus leaves one of these
' boxes, the partner value is recomputed from the matching cost box's Tag and both texts are
' rewritten. Rewriting Text raises TextChanged, which, while Alterar is True, enables the
' section's apply button or Gravar and disables Imprimir, so printing waits until edits are
' applied or saved. Keystroke filters and select-all on focus support this input.
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports WindowsControl

Partial Public Class RegOTFactura
    Inherits System.Windows.Forms.Form

#Region "Variáveis do Sistema"


#End Region

#Region "Controlos"

#End Region

#Region "Tabs controls"

    ''' <summary>
    ''' Moves keyboard focus to the list view on the newly selected tab, so keys act on its rows at
    ''' once; any tab index other than 0, 1 or 2 leaves focus where it was.
    ''' </summary>
    Private Sub TBFactura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBFactura.SelectedIndexChanged
        If TBFactura.SelectedIndex = 0 Then
            Me.LVMaoObra.Select()
            Me.LVMaoObra.Focus()
        ElseIf TBFactura.SelectedIndex = 1 Then
            Me.LVArtigos.Select()
            Me.LVArtigos.Focus()
        ElseIf TBFactura.SelectedIndex = 2 Then
            Me.LVOutros.Select()
            Me.LVOutros.Focus()
        End If

    End Sub


#End Region
#Region "Aplicar margem"

    ''' <summary>
    ''' Each keystroke in the three VAT boxes is replaced by whatever Funções.ValidarNumero returns
    ''' for it, so that routine alone decides which characters get through.
    ''' </summary>
    Private Sub TXIVAMaoObra_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXIVAMaoObra.KeyPress, TXIVAArtigos.KeyPress, TXIVAOutros.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' sender is cast to ComboBox, so every control in the Handles list must be a combo box. An
    ''' empty box falls back to the entry whose text exactly matches Propriedades.TaxaIVA after
    ''' ToDecimal; when nothing matches, FindStringExact gives -1 and the selection is cleared. A
    ''' numeric entry is rewritten through ToDecimal so all VAT boxes share one format, while
    ''' non-numeric text stays as typed.
    ''' </summary>
    Private Sub TXIVAMaoObra_LostFocus(sender As Object, e As EventArgs) Handles TXIVAMaoObra.LostFocus, TXIVAArtigos.LostFocus, TXIVAOutros.LostFocus
        Dim CBIVA As ComboBox = CType(sender, ComboBox)
        If CBIVA.Text = "" Then
            CBIVA.SelectedIndex = CBIVA.FindStringExact(Propriedades.TaxaIVA.ToDecimal())
        End If
        If IsNumeric(CBIVA.Text) Then
            CBIVA.Text = CDbl(CBIVA.Text).ToDecimal()
        End If

    End Sub

    ''' <summary>
    ''' VAT changes only need saving, not an apply step, so they enable Gravar; Imprimir is disabled
    ''' so nothing prints from unsaved figures. With Alterar False, the buttons are left untouched.
    ''' </summary>
    Private Sub TXIVAMaoObra_TextChanged(sender As Object, e As EventArgs) Handles TXIVAMaoObra.TextChanged, TXIVAArtigos.TextChanged, TXIVAOutros.TextChanged
        If Alterar = True Then
            Me.Gravar.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

#Region ": Aplicar Margem Mão de Obra"

    ''' <summary>
    ''' Price-driven recompute for labour. Text is parsed into Tag first: empty counts as 0, a
    ''' number as its Double, and anything else as "". Because IsNumeric("") is False, a non-numeric
    ''' entry skips every step below and its text stays as typed.
    ''' </summary>
    Private Sub PrecoMaoObra_LostFocus(sender As Object, e As EventArgs) Handles PrecoMaoObra.LostFocus
        If String.IsNullOrEmpty(Me.PrecoMaoObra.Text) = True Then
            Me.PrecoMaoObra.Tag = 0
        ElseIf IsNumeric(Me.PrecoMaoObra.Text) = True Then
            Me.PrecoMaoObra.Tag = CDbl(Me.PrecoMaoObra.Text)
        Else
            Me.PrecoMaoObra.Tag = ""
        End If

        If IsNumeric(Me.CustoMaoObra.Tag) = True And IsNumeric(Me.PrecoMaoObra.Tag) Then
            ' The margin is the percentage markup over CustoMaoObra.Tag: cost 80 and price 100
            ' give (100 / 80 - 1) * 100 = 25. A price below cost gives a negative margin, e.g. 60
            ' on 80 gives -25. A zero cost yields margin 0 instead of dividing by zero.
            If CDbl(Me.CustoMaoObra.Tag) <> 0 Then
                Me.MargemMaoObra.Tag = (CDbl(Me.PrecoMaoObra.Tag) / CDbl(Me.CustoMaoObra.Tag) - 1) * 100
            Else
                Me.MargemMaoObra.Tag = 0.0
            End If
        End If

        ' If the price was non-numeric, MargemMaoObra.Tag keeps its earlier value and is only
        ' reformatted here.
        If IsNumeric(Me.MargemMaoObra.Tag) Then
            Me.MargemMaoObra.Text = CDbl(Me.MargemMaoObra.Tag).ToDecimal()
        End If
        ' Writing the formatted text back raises PrecoMaoObra_TextChanged, which enables
        ' AplicarMaoObra while Alterar is True.
        If IsNumeric(Me.PrecoMaoObra.Tag) Then
            Me.PrecoMaoObra.Text = CDbl(Me.PrecoMaoObra.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Any labour price edit calls for the apply button and blocks printing until the change is
    ''' applied.
    ''' </summary>
    Private Sub PrecoMaoObra_TextChanged(sender As Object, e As EventArgs) Handles PrecoMaoObra.TextChanged
        If Alterar = True Then
            Me.AplicarMaoObra.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

#Region ":Aplicar Margem Mão de obra Regular"


    ''' <summary>
    ''' Margin-driven recompute for regular labour, the inverse of the price handler: price = cost *
    ''' (1 + margin / 100). Cost 80 with margin 25 gives 80 * 1.25 = 100. CustoMaoObraReg.Tag must
    ''' hold a number, otherwise the price is left unchanged.
    ''' </summary>
    Private Sub MargemMaoObraReg_LostFocus(sender As Object, e As EventArgs) Handles MargemMaoObraReg.LostFocus

        If String.IsNullOrEmpty(Me.MargemMaoObraReg.Text) = True Then
            Me.MargemMaoObraReg.Tag = 0
        ElseIf IsNumeric(Me.MargemMaoObraReg.Text) = True Then
            Me.MargemMaoObraReg.Tag = CDbl(Me.MargemMaoObraReg.Text)
        Else
            Me.MargemMaoObraReg.Tag = ""
        End If

        If IsNumeric(Me.CustoMaoObraReg.Tag) = True And IsNumeric(Me.MargemMaoObraReg.Tag) Then
            Me.PrecoMaoObraReg.Tag = CDbl(Me.CustoMaoObraReg.Tag) * (1 + CDbl(Me.MargemMaoObraReg.Tag) / 100)
            If IsNumeric(Me.PrecoMaoObraReg.Tag) = True Then
                ' A margin below -100 would give a negative price. For example, -150 on cost 80
                ' gives 80 * -0.5 = -40, which is clamped to 0. The margin is kept as entered, so
                ' the pair then no longer agrees.
                If CDbl(Me.PrecoMaoObraReg.Tag) < 0 Then
                    Me.PrecoMaoObraReg.Tag = 0
                End If
            End If
        End If

        ' Both boxes are reformatted from Tag, which raises their TextChanged handlers and enables
        ' AplicarMaoObraReg.
        If IsNumeric(Me.MargemMaoObraReg.Tag) Then
            Me.MargemMaoObraReg.Text = CDbl(Me.MargemMaoObraReg.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoMaoObraReg.Tag) Then
            Me.PrecoMaoObraReg.Text = CDbl(Me.PrecoMaoObraReg.Tag).ToDecimal()
        End If

    End Sub

    ''' <summary>
    ''' Same parse-then-derive steps as the labour price handler, applied to the regular labour
    ''' cost, margin and price.
    ''' </summary>
    Private Sub PrecoMaoObraReg_LostFocus(sender As Object, e As EventArgs) Handles PrecoMaoObraReg.LostFocus
        If String.IsNullOrEmpty(Me.PrecoMaoObraReg.Text) = True Then
            Me.PrecoMaoObraReg.Tag = 0
        ElseIf IsNumeric(Me.PrecoMaoObraReg.Text) = True Then
            Me.PrecoMaoObraReg.Tag = CDbl(Me.PrecoMaoObraReg.Text)
        Else
            Me.PrecoMaoObraReg.Tag = ""
        End If

        If IsNumeric(Me.CustoMaoObraReg.Tag) = True And IsNumeric(Me.PrecoMaoObraReg.Tag) Then
            ' Cost 50 and price 65 give (65 / 50 - 1) * 100 = 30; a zero cost gives 0.
            If CDbl(Me.CustoMaoObraReg.Tag) <> 0 Then
                Me.MargemMaoObraReg.Tag = (CDbl(Me.PrecoMaoObraReg.Tag) / CDbl(Me.CustoMaoObraReg.Tag) - 1) * 100
            Else
                Me.MargemMaoObraReg.Tag = 0.0
            End If
        End If

        If IsNumeric(Me.MargemMaoObraReg.Tag) Then
            Me.MargemMaoObraReg.Text = CDbl(Me.MargemMaoObraReg.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoMaoObraReg.Tag) Then
            Me.PrecoMaoObraReg.Text = CDbl(Me.PrecoMaoObraReg.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Margin and price edits both enable AplicarMaoObraReg, since either one changes the pair.
    ''' </summary>
    Private Sub MargemMaoObraReg_TextChanged(sender As Object, e As EventArgs) Handles MargemMaoObraReg.TextChanged
        If Alterar = True Then
            Me.AplicarMaoObraReg.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    Private Sub PrecoMaoObraReg_TextChanged(sender As Object, e As EventArgs) Handles PrecoMaoObraReg.TextChanged
        If Alterar = True Then
            Me.AplicarMaoObraReg.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region
#Region ": Aplicar Margem Artigos (Oficina)"

    ''' <summary>
    ''' Selecting all text on entry lets a typed value replace the old one instead of being
    ''' appended. sender is cast to TextBox, so each listed control must be a text box.
    ''' </summary>
    Private Sub PrecoArtigos_GotFocus(sender As Object, e As EventArgs) Handles PrecoArtigos.GotFocus, PrecoArtigosReg.GotFocus, PrecoMaoObra.GotFocus, PrecoMaoObraReg.GotFocus, PrecoOutros.GotFocus, PrecoOutrosReg.GotFocus, PrecoTotal.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Price boxes use Funções.ValidarNumeroNegativo, not the routine used by the VAT boxes. A
    ''' negative price that gets through is not clamped by the price handlers: cost 80 and price -20
    ''' give a margin of -125.
    ''' </summary>
    Private Sub PrecoArtigos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PrecoArtigos.KeyPress, PrecoArtigosReg.KeyPress, PrecoMaoObra.KeyPress, PrecoMaoObraReg.KeyPress, PrecoOutros.KeyPress, PrecoOutrosReg.KeyPress, PrecoTotal.KeyPress
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Articles price handler, same steps as for labour. CustoArtigos.Tag must be numeric for any
    ''' margin to be derived.
    ''' </summary>
    Private Sub PrecoArtigos_LostFocus(sender As Object, e As EventArgs) Handles PrecoArtigos.LostFocus
        If String.IsNullOrEmpty(Me.PrecoArtigos.Text) = True Then
            Me.PrecoArtigos.Tag = 0
        ElseIf IsNumeric(Me.PrecoArtigos.Text) = True Then
            Me.PrecoArtigos.Tag = CDbl(Me.PrecoArtigos.Text)
        Else
            Me.PrecoArtigos.Tag = ""
        End If

        If IsNumeric(Me.CustoArtigos.Tag) = True And IsNumeric(Me.PrecoArtigos.Tag) Then
            If CDbl(Me.CustoArtigos.Tag) <> 0 Then
                ' Cost 40 and price 50 give (50 / 40 - 1) * 100 = 25.
                Me.MargemArtigos.Tag = (CDbl(Me.PrecoArtigos.Tag) / CDbl(Me.CustoArtigos.Tag) - 1) * 100
            Else
                Me.MargemArtigos.Tag = 0.0
            End If
        End If

        If IsNumeric(Me.MargemArtigos.Tag) Then
            Me.MargemArtigos.Text = CDbl(Me.MargemArtigos.Tag).ToDecimal()
        End If
        ' Reformatting the text raises PrecoArtigos_TextChanged, which enables AplicarArtigos.
        If IsNumeric(Me.PrecoArtigos.Tag) Then
            Me.PrecoArtigos.Text = CDbl(Me.PrecoArtigos.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Marks the articles section as needing its apply step and blocks printing.
    ''' </summary>
    Private Sub PrecoArtigos_TextChanged(sender As Object, e As EventArgs) Handles PrecoArtigos.TextChanged
        If Alterar = True Then
            Me.AplicarArtigos.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

#Region ":Aplicar Margem Artigos Regulares "

    ''' <summary>
    ''' Regular articles price handler: empty text means 0, and non-numeric text skips recomputation
    ''' and keeps the old margin.
    ''' </summary>
    Private Sub PrecoArtigosReg_LostFocus(sender As Object, e As EventArgs) Handles PrecoArtigosReg.LostFocus
        If String.IsNullOrEmpty(Me.PrecoArtigosReg.Text) = True Then
            Me.PrecoArtigosReg.Tag = 0
        ElseIf IsNumeric(Me.PrecoArtigosReg.Text) = True Then
            Me.PrecoArtigosReg.Tag = CDbl(Me.PrecoArtigosReg.Text)
        Else
            Me.PrecoArtigosReg.Tag = ""
        End If

        If IsNumeric(Me.CustoArtigosReg.Tag) = True And IsNumeric(Me.PrecoArtigosReg.Tag) Then
            ' A zero regular articles cost gives margin 0 rather than a division error.
            If CDbl(Me.CustoArtigosReg.Tag) <> 0 Then
                Me.MargemArtigosReg.Tag = (CDbl(Me.PrecoArtigosReg.Tag) / CDbl(Me.CustoArtigosReg.Tag) - 1) * 100
            Else
                Me.MargemArtigosReg.Tag = 0.0
            End If
        End If

        If IsNumeric(Me.MargemArtigosReg.Tag) Then
            Me.MargemArtigosReg.Text = CDbl(Me.MargemArtigosReg.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoArtigosReg.Tag) Then
            Me.PrecoArtigosReg.Text = CDbl(Me.PrecoArtigosReg.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Enables AplicarArtigosReg and disables Imprimir while Alterar is True.
    ''' </summary>
    Private Sub PrecoArtigosReg_TextChanged(sender As Object, e As EventArgs) Handles PrecoArtigosReg.TextChanged
        If Alterar = True Then
            Me.AplicarArtigosReg.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

#Region ":Aplicar Margens Outros"


    ''' <summary>
    ''' Margin-driven price for other items: cost 200 with margin 10 gives 200 * 1.1 = 220. An empty
    ''' margin counts as 0, so the price becomes equal to the cost.
    ''' </summary>
    Private Sub MargemOutros_LostFocus(sender As Object, e As EventArgs) Handles MargemOutros.LostFocus
        If String.IsNullOrEmpty(Me.MargemOutros.Text) = True Then
            Me.MargemOutros.Tag = 0
        ElseIf IsNumeric(Me.MargemOutros.Text) = True Then
            Me.MargemOutros.Tag = CDbl(Me.MargemOutros.Text)
        Else
            Me.MargemOutros.Tag = ""
        End If

        If IsNumeric(Me.CustoOutros.Tag) = True And IsNumeric(Me.MargemOutros.Tag) Then
            Me.PrecoOutros.Tag = CDbl(Me.CustoOutros.Tag) * (1 + CDbl(Me.MargemOutros.Tag) / 100)
            If IsNumeric(Me.PrecoOutros.Tag) = True Then
                ' Any margin below -100 would make the price negative, so the price is floored at
                ' 0.
                If CDbl(Me.PrecoOutros.Tag) < 0 Then
                    Me.PrecoOutros.Tag = 0
                End If
            End If

        End If

        If IsNumeric(Me.MargemOutros.Tag) Then
            Me.MargemOutros.Text = CDbl(Me.MargemOutros.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoOutros.Tag) Then
            Me.PrecoOutros.Text = CDbl(Me.PrecoOutros.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Price-driven margin for other items, the inverse of MargemOutros_LostFocus. Both handlers
    ''' write both boxes, so whichever box was edited last decides the pair.
    ''' </summary>
    Private Sub PrecoOutros_LostFocus(sender As Object, e As EventArgs) Handles PrecoOutros.LostFocus
        If String.IsNullOrEmpty(Me.PrecoOutros.Text) = True Then
            Me.PrecoOutros.Tag = 0
        ElseIf IsNumeric(Me.PrecoOutros.Text) = True Then
            Me.PrecoOutros.Tag = CDbl(Me.PrecoOutros.Text)
        Else
            Me.PrecoOutros.Tag = ""
        End If

        If IsNumeric(Me.CustoOutros.Tag) = True And IsNumeric(Me.PrecoOutros.Tag) Then
            ' Cost 200 and price 220 give (220 / 200 - 1) * 100 = 10.
            If CDbl(Me.CustoOutros.Tag) <> 0 Then
                Me.MargemOutros.Tag = (CDbl(Me.PrecoOutros.Tag) / CDbl(Me.CustoOutros.Tag) - 1) * 100
            Else
                Me.MargemOutros.Tag = 0.0
            End If

        End If

        If IsNumeric(Me.MargemOutros.Tag) Then
            Me.MargemOutros.Text = CDbl(Me.MargemOutros.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoOutros.Tag) Then
            Me.PrecoOutros.Text = CDbl(Me.PrecoOutros.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Margin and price edits for other items share the AplicarOutros button.
    ''' </summary>
    Private Sub MargemOutros_TextChanged(sender As Object, e As EventArgs) Handles MargemOutros.TextChanged
        If Alterar = True Then
            Me.AplicarOutros.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    Private Sub PrecoOutros_TextChanged(sender As Object, e As EventArgs) Handles PrecoOutros.TextChanged
        If Alterar = True Then
            Me.AplicarOutros.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

#Region ":Aplicar Margens Outros Regulares"


    ''' <summary>
    ''' Margin-driven price for regular other items. A non-numeric CustoOutrosReg.Tag leaves the
    ''' price untouched and only reformats the margin.
    ''' </summary>
    Private Sub MargemOutrosReg_LostFocus(sender As Object, e As EventArgs) Handles MargemOutrosReg.LostFocus
        If String.IsNullOrEmpty(Me.MargemOutrosReg.Text) = True Then
            Me.MargemOutrosReg.Tag = 0
        ElseIf IsNumeric(Me.MargemOutrosReg.Text) = True Then
            Me.MargemOutrosReg.Tag = CDbl(Me.MargemOutrosReg.Text)
        Else
            Me.MargemOutrosReg.Tag = ""
        End If

        If IsNumeric(Me.CustoOutrosReg.Tag) = True And IsNumeric(Me.MargemOutrosReg.Tag) Then
            Me.PrecoOutrosReg.Tag = CDbl(Me.CustoOutrosReg.Tag) * (1 + CDbl(Me.MargemOutrosReg.Tag) / 100)
            If IsNumeric(Me.PrecoOutrosReg.Tag) = True Then
                ' Clamp to zero. For example, -120 on cost 50 gives 50 * -0.2 = -10, which becomes
                ' 0.
                If CDbl(Me.PrecoOutrosReg.Tag) < 0 Then
                    Me.PrecoOutrosReg.Tag = 0
                End If
            End If

        End If

        If IsNumeric(Me.MargemOutrosReg.Tag) Then
            Me.MargemOutrosReg.Text = CDbl(Me.MargemOutrosReg.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoOutrosReg.Tag) Then
            Me.PrecoOutrosReg.Text = CDbl(Me.PrecoOutrosReg.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Regular other items price handler. A zero cost gives margin 0, and a non-numeric entry
    ''' leaves both Tags as they were apart from the "" stored here.
    ''' </summary>
    Private Sub PrecoOutrosReg_LostFocus(sender As Object, e As EventArgs) Handles PrecoOutrosReg.LostFocus
        If String.IsNullOrEmpty(Me.PrecoOutrosReg.Text) = True Then
            Me.PrecoOutrosReg.Tag = 0
        ElseIf IsNumeric(Me.PrecoOutrosReg.Text) = True Then
            Me.PrecoOutrosReg.Tag = CDbl(Me.PrecoOutrosReg.Text)
        Else
            Me.PrecoOutrosReg.Tag = ""
        End If

        If IsNumeric(Me.CustoOutrosReg.Tag) = True And IsNumeric(Me.PrecoOutrosReg.Tag) Then
            If CDbl(Me.CustoOutrosReg.Tag) <> 0 Then
                Me.MargemOutrosReg.Tag = (CDbl(Me.PrecoOutrosReg.Tag) / CDbl(Me.CustoOutrosReg.Tag) - 1) * 100
            Else
                Me.MargemOutrosReg.Tag = 0.0
            End If

        End If

        If IsNumeric(Me.MargemOutrosReg.Tag) Then
            Me.MargemOutrosReg.Text = CDbl(Me.MargemOutrosReg.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoOutrosReg.Tag) Then
            Me.PrecoOutrosReg.Text = CDbl(Me.PrecoOutrosReg.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Margin and price edits for regular other items both enable AplicarOutrosReg and block
    ''' printing.
    ''' </summary>
    Private Sub MargemOutrosReg_TextChanged(sender As Object, e As EventArgs) Handles MargemOutrosReg.TextChanged
        If Alterar = True Then
            Me.AplicarOutrosReg.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    Private Sub PrecoOutrosReg_TextChanged(sender As Object, e As EventArgs) Handles PrecoOutrosReg.TextChanged
        If Alterar = True Then
            Me.AplicarOutrosReg.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

#Region ":Aplicar Margem Total"

    ''' <summary>
    ''' The total margin is applied to CustoTotal.Tag, so the total price is derived from the total
    ''' cost.
    ''' </summary>
    Private Sub MargemTotal_LostFocus(sender As Object, e As EventArgs) Handles MargemTotal.LostFocus
        If String.IsNullOrEmpty(Me.MargemTotal.Text) = True Then
            Me.MargemTotal.Tag = 0
        ElseIf IsNumeric(Me.MargemTotal.Text) = True Then
            Me.MargemTotal.Tag = CDbl(Me.MargemTotal.Text)
        Else
            Me.MargemTotal.Tag = ""
        End If

        If IsNumeric(Me.CustoTotal.Tag) = True And IsNumeric(Me.MargemTotal.Tag) Then
            ' Cost 1000 with margin 15 gives 1000 * 1.15 = 1150.
            Me.PrecoTotal.Tag = CDbl(Me.CustoTotal.Tag) * (1 + CDbl(Me.MargemTotal.Tag) / 100)
            If IsNumeric(Me.PrecoTotal.Tag) = True Then
                If CDbl(Me.PrecoTotal.Tag) < 0 Then
                    ' The negative result from a margin below -100 is floored at 0 here too.
                    Me.PrecoTotal.Tag = 0
                End If
            End If

        End If

        If IsNumeric(Me.MargemTotal.Tag) Then
            Me.MargemTotal.Text = CDbl(Me.MargemTotal.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoTotal.Tag) Then
            Me.PrecoTotal.Text = CDbl(Me.PrecoTotal.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Enables AplicarTotal so the new total margin can be applied.
    ''' </summary>
    Private Sub MargemTotal_TextChanged(sender As Object, e As EventArgs) Handles MargemTotal.TextChanged
        If Alterar = True Then
            Me.AplicarTotal.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Price-driven total margin: cost 1000 and price 1150 give (1150 / 1000 - 1) * 100 = 15.
    ''' </summary>
    Private Sub PrecoTotal_LostFocus(sender As Object, e As EventArgs) Handles PrecoTotal.LostFocus
        If String.IsNullOrEmpty(Me.PrecoTotal.Text) = True Then
            Me.PrecoTotal.Tag = 0
        ElseIf IsNumeric(Me.PrecoTotal.Text) = True Then
            Me.PrecoTotal.Tag = CDbl(Me.PrecoTotal.Text)
        Else
            Me.PrecoTotal.Tag = ""
        End If

        If IsNumeric(Me.CustoTotal.Tag) = True And IsNumeric(Me.PrecoTotal.Tag) Then
            If CDbl(Me.CustoTotal.Tag) <> 0 Then
                Me.MargemTotal.Tag = (CDbl(Me.PrecoTotal.Tag) / CDbl(Me.CustoTotal.Tag) - 1) * 100
            Else
                ' A zero total cost gives margin 0 instead of dividing by zero.
                Me.MargemTotal.Tag = 0.0
            End If
        End If

        If IsNumeric(Me.MargemTotal.Tag) Then
            Me.MargemTotal.Text = CDbl(Me.MargemTotal.Tag).ToDecimal()
        End If
        If IsNumeric(Me.PrecoTotal.Tag) Then
            Me.PrecoTotal.Text = CDbl(Me.PrecoTotal.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Enables AplicarTotal and disables Imprimir while Alterar is True.
    ''' </summary>
    Private Sub PrecoTotal_TextChanged(sender As Object, e As EventArgs) Handles PrecoTotal.TextChanged
        If Alterar = True Then
            Me.AplicarTotal.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Observations, like VAT, need only saving, so Gravar is enabled and printing waits for the
    ''' save.
    ''' </summary>
    Private Sub Observacoes_TextChanged(sender As Object, e As EventArgs) Handles Observacoes.TextChanged
        If Alterar = True Then
            Me.Gravar.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

#End Region

End Class
