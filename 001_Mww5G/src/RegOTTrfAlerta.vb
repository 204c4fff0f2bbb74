''' <summary>
''' Shows a localized dialog that reports counts NR and NOK in two labels and offers the same three
''' choices in two lists, each list enabled only when its count is nonzero. Set NR and NOK before
''' the form loads, since Load reads them once. OK and Cancel only set DialogResult, and the
''' selections stay in the lists.
''' </summary>
Public Class RegOTTrfAlerta

    Dim Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}

    Public NOK As Integer
    Public NR As Integer

    Private Sub RegOTTrfAlerta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Funcoes

            Me.Text = .LoadString("F4439")

            Me.LBTarefa.Text = .LoadString("F4440")

            Me.LBTarefaNaoRealizadas.Text = " - " & .LoadString("F4441") & If(Me.NR <> 0, " (" & Me.NR & ")", "") & ":"
            Me.LBTarefaRealizadasNOK.Text = " - " & .LoadString("F4442") & If(Me.NOK <> 0, " (" & Me.NOK & ")", "") & ":"
            ' Both lists share one x: the wider label's width plus a 16 margin and a 20 gap, so
            ' labels 120 and 150 wide give x = 186.
            Me.CBTarefaNaoRealizadas.Location = New System.Drawing.Point(16 + Math.Max(Me.LBTarefaNaoRealizadas.Width, Me.LBTarefaRealizadasNOK.Width) + 20, Me.CBTarefaNaoRealizadas.Location.Y)
            Me.CBTarefaRealizadasNOK.Location = New System.Drawing.Point(16 + Math.Max(Me.LBTarefaNaoRealizadas.Width, Me.LBTarefaRealizadasNOK.Width) + 20, Me.CBTarefaRealizadasNOK.Location.Y)

            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")

        End With

        With Me.CBTarefaNaoRealizadas
            .Items.Add(Funcoes.LoadString("F4443"))
            .Items.Add(Funcoes.LoadString("F4444"))
            .Items.Add(Funcoes.LoadString("F4445"))
            ' Index 0 leaves a selection in place even when the list is disabled.
            .SelectedIndex = 0
            .Enabled = Me.NR <> 0
        End With

        With Me.CBTarefaRealizadasNOK
            .Items.Add(Funcoes.LoadString("F4443"))
            .Items.Add(Funcoes.LoadString("F4444"))
            .Items.Add(Funcoes.LoadString("F4445"))
            .SelectedIndex = 0
            .Enabled = Me.NOK <> 0
        End With

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes a form shown with ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
