''' <summary>
''' A dialog that shows the running application's version and the result of an update check, with an
''' icon and download-center link chosen by Produto. Produto must be set before the form loads,
''' because Load copies it into the Functions and Properties helpers and then runs
''' VerificarActualizacoes. The close button returns Cancel and the install link returns OK, so the
''' caller decides what to do next.
''' </summary>
Public Class VerActualizacoes
  Private Funções As New Functions
  Private Propriedades As New Properties
  Public Produto As String

  Private Sub VerActualizacoes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Escape also triggers Fechar, so closing from the keyboard yields Cancel as well.
    CancelButton = Fechar
    Funções.Produto = Produto
    Propriedades.Produto = Produto

    With Funções
      Text = .LoadString("F2649")
      LBVerActual.Text = .LoadString("F2650") & ": " & My.Application.Info.Version.ToString
      ' Any product code other than these three leaves the icon and link text as designed.
      If Produto = "AWW" Then
        PBProduto.Image = My.Resources.AWW032
        LnkDonwloadCenter.Text = .LoadString("F2651") & " AutoWinWin Download Center"
      ElseIf Produto = "IWW" Then
        PBProduto.Image = My.Resources.IWW032
        LnkDonwloadCenter.Text = .LoadString("F2651") & " InnWinWin Download Center"
      ElseIf Produto = "MWW" Then
        PBProduto.Image = My.Resources.Mww
        LnkDonwloadCenter.Text = .LoadString("F2651") & " TorneLin Download Center"
      End If
      LBServidor.Text = .LoadString("F2652") & ":"

      LnkInstalar.Text = .LoadString("F2653")
      Fechar.Text = .LoadString("F0004")
    End With

    VerificarActualizacoes()
  End Sub

  Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fechar.Click
    DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub LnkDonwloadCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkDonwloadCenter.Click
    Try
      Process.Start(Propriedades.LinkDownloadCenter)
    Catch ex As Exception
      ' Failures are reported modally in the Erro dialog, branded with the same Produto.
      Dim formerror As New Erro
      formerror.Produto = Produto
      formerror.CodErro.Text = ex.Message
      formerror.ShowDialog()
    End Try
  End Sub

  Private Sub LnkInstalar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkInstalar.Click
    DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  ''' <summary>
  ''' Each call rewrites the server label and sets the install link's visibility again, so it can be
  ''' rerun after load.
  ''' </summary>
  Public Sub VerificarActualizacoes()
    Dim AutoUpdate As New AutoUpdate
    Dim Versao As String = String.Empty
    AutoUpdate.Produto = Produto

    ' And does not short-circuit, so VerificarActualizacao runs even when AutoUpdate.exe is missing;
    ' install is offered only when both hold, with Versao shown as the server version.
    If IO.File.Exists(Application.StartupPath & "\AutoUpdate.exe") And AutoUpdate.VerificarActualizacao(Versao) Then

      LBServidor.Text = Funções.LoadString("F2652") & ": " & Funções.LoadString("F2654") & " " & Versao
      ' Puts the install link 10 pixels past the label's current right edge, at a fixed vertical
      ' position of 41.
      LnkInstalar.Location = New Point(LBServidor.Location.X + LBServidor.Width + 10, 41)
      LnkInstalar.Visible = True
    Else
      LBServidor.Text = Funções.LoadString("F2652") & ": " & Funções.LoadString("F2655")
      LnkInstalar.Visible = False
    End If
  End Sub

End Class
