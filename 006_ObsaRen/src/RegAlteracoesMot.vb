''' <summary>
''' Modal dialog that asks for a reason text; when Bloqueado is set, it only shows the stored
''' Observacoes read-only, with OK hidden. Callers set Produto, Bloqueado and Observacoes before
''' showing it, since Load reads them once to fill the text and pick the localized captions.
''' </summary>
Public Class RegAlteracoesMot
  Private Funcoes As New Functions
  Public Bloqueado As Boolean = False
  Public Observacoes As String
  Public Produto As String

  Private Sub RegAlteracoesMot_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Funcoes.Produto = Produto
    With Funcoes
      Text = .LoadString("F5137")
      OK.Text = .LoadString("F0075")
      Cancelar.Text = .LoadString(If(Bloqueado, "F0004", "F0076"))
    End With
    If Bloqueado Then
      Motivo.Text = Observacoes
      Motivo.ReadOnly = True
      Motivo.BackColor = Color.White
      OK.Visible = False
    End If
  End Sub

  Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
    If String.IsNullOrWhiteSpace(Motivo.Text) Then
      MsgBox(Funcoes.LoadString("F5138"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Motivo.Focus()
      ' None keeps the dialog open, so an empty or whitespace-only reason is never returned as OK.
      DialogResult = Windows.Forms.DialogResult.None
    Else
      DialogResult = Windows.Forms.DialogResult.OK
    End If
  End Sub
End Class
