''' <summary>
''' A yes/no confirmation dialog whose question depends on its Tag: "Indisponibilidades",
''' "RegMaoObra" or "EncerrarOT". Load fills every caption from Funções.LoadString and sizes the
''' form to the question label. Sim closes the form with OK and Nao closes it with Cancel. When the
''' form closes with CBMostrar checked, the Propriedades flag matching the Tag is set to False,
''' whichever way the form was closed. Any other Tag keeps the designer text in LBQuestao01 and
''' clears no flag.
''' </summary>
Public Class AlertasOT

    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    Private Sub AlertasOT_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If CBMostrar.Checked Then

            If Tag = "Indisponibilidades" Then

                Propriedades.OTIndisponibilidades = False

            ElseIf Tag = "RegMaoObra" Then

                Propriedades.OTRegistosMaoObra = False

            ElseIf Tag = "EncerrarOT" Then

                Propriedades.OTEncerrar = False

            End If

        End If

    End Sub

    Private Sub AlertasOT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funções

            Me.Text = .LoadString("F0020")

            If Tag = "Indisponibilidades" Then
                LBQuestao01.Text = .LoadString("F2914")
            ElseIf Tag = "RegMaoObra" Then
                LBQuestao01.Text = .LoadString("F5121")
            ElseIf Tag = "EncerrarOT" Then
                LBQuestao01.Text = .LoadString("F3004")
            End If

            LBQuestao02.Text = .LoadString(If(Tag = "EncerrarOT", "F1065", "F2915"))

            CBMostrar.Text = .LoadString("F2916")

            Sim.Text = .LoadString("F0067")
            Nao.Text = .LoadString("F0068")

        End With

        ' Width is the label width plus fixed margins of 76 and 45, so a 300-pixel question gives
        ' a 421-pixel form; height is kept.
        Size = New Size(76 + LBQuestao01.Width + 45, Height)

        ActiveControl = Sim

    End Sub

    Private Sub Nao_Click(sender As Object, e As EventArgs) Handles Nao.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Sim_Click(sender As Object, e As EventArgs) Handles Sim.Click
        DialogResult = DialogResult.OK
    End Sub

End Class
