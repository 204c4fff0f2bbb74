' Shows a legend dialog whose labels come from localized strings and whose state rows 7 and 8
' appear only when the matching OTParam flags are set. Load reads the parameters and sets
' visibility. Shown then moves the later rows up to close the gaps, shrinks the frame and
' recentres the form. Escape or the close button ends the dialog with OK.
Imports ObsaRen

Public Class LegOT

    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private OTParam As New OTParam

    Private Sub LegOT_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK
    End Sub

    Private Sub LegOT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shown reads this same copy, so Load must run first for the layout to match the
        ' visibility set below.
        OTParam = Propriedades.OTParam
        With Funcoes
            Me.Text = .LoadString("F1706")
            LB1.Text = .LoadString("F0417") & " - " & .LoadString("F1707")
            LB2.Text = .LoadString("F0417") & " - " & .LoadString("F1708")
            LB3.Text = .LoadString("F0417") & " - " & .LoadString("F5088")
            LB4.Text = .LoadString("F0417") & " - " & .LoadString("F1709")
            LB5.Text = .LoadString("F0418")
            LB6.Text = .LoadString("F0418") & " - " & .LoadString("F1709")
            LB7.Text = .LoadString("F4019")
            LB8.Text = .LoadString("F4020")
            LB9.Text = .LoadString("F0419")
            LB10.Text = .LoadString("F2943")
            LB11.Text = .LoadString("F2349")
            Fechar.Text = .LoadString("F0004")
        End With
        'Parametros
        PB7.Visible = OTParam.EstadoExecutar
        LB7.Visible = OTParam.EstadoExecutar
        PB8.Visible = OTParam.EstadoAprovar
        LB8.Visible = OTParam.EstadoAprovar
    End Sub

    Private Sub LegOT_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Top grows by 40 pixels for each hidden row above the current one. With both flags False,
        ' row 8 moves up 40, and rows 9 to 11, the frame, the button and the form all move up or
        ' shrink by 80. With both flags True nothing moves.
        Dim Top As Integer = If(OTParam.EstadoExecutar = False, 40, 0)
        PB8.Location = New Point(PB8.Location.X, PB8.Location.Y - Top)
        LB8.Location = New Point(LB8.Location.X, LB8.Location.Y - Top)
        Top += If(OTParam.EstadoAprovar = False, 40, 0)
        PB9.Location = New Point(PB9.Location.X, PB9.Location.Y - Top)
        LB9.Location = New Point(LB9.Location.X, LB9.Location.Y - Top)

        PB10.Location = New Point(PB10.Location.X, PB10.Location.Y - Top)
        LB10.Location = New Point(LB10.Location.X, LB10.Location.Y - Top)
        PB11.Location = New Point(PB11.Location.X, PB11.Location.Y - Top)
        LB11.Location = New Point(LB11.Location.X, LB11.Location.Y - Top)
        ' The frame and form shrink by the same total offset, so no empty band is left at the
        ' bottom.
        GBLegenda.Size = New Size(GBLegenda.Width, GBLegenda.Height - Top)
        Fechar.Location = New Point(Fechar.Location.X, Fechar.Location.Y - Top)
        Me.Size = New Size(Me.Width, Me.Height - Top)
        ' Recentres the form because its height has changed.
        Me.CenterToScreen()
    End Sub

    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
