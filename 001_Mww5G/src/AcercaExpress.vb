' An about dialog for the application. On load it shows the version with a build stamp, then reads
' the license state and fills the licensing labels to match the license type. A close label, the
' Escape key and two contact labels handle input, while two paint handlers draw a gradient panel
' and a frame. The three helper objects share one product value and supply the strings, the
' company name and the license data.
Imports System.Drawing.Graphics

Public Class AcercaExpress

    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Holds MaxValue until VerificarLicenciamento replaces it with the license's end date.
    ''' </summary>
    Dim DataFimLicenciamento As Date = Date.MaxValue

    Public ReadOnly Property GetBrown As Color
        Get
            ' Opaque colour used to highlight warnings such as a short remaining license period or
            ' the trial type.
            Return Color.FromArgb(255, 248, 34, 61)
        End Get
    End Property

    Private Sub AcercaExpress_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                ' Setting DialogResult on a modal form closes it and returns OK to the caller.
                Me.DialogResult = Windows.Forms.DialogResult.OK
        End Select

    End Sub

    Private Sub AcercaExpress_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The build stamp is the last-write time of the running assembly file, formatted as a
        ' two-digit year followed by a two-digit month.
        LBVersao.Text = Funções.LoadString("F1425") & ": " & My.Application.Info.Version.ToString & " (Build " & System.IO.File.GetLastWriteTime(Reflection.Assembly.GetExecutingAssembly.Location).ToString("yyMM") & ")"
        ' Right-aligns the label so its right edge lands at x 600, based on its current width; a
        ' label 150 wide moves to x 450.
        LBVersao.Location = New Point(600 - LBVersao.Width, LBVersao.Location.Y)

        VerificarLicenciamento()

    End Sub

    Private Sub AcercaExpress_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim BoundingRectangle As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        ' A 5-pixel pen in the control colour, centred on the border rectangle, paints over the
        ' outer edge of the form.
        Using FrameBrush As New SolidBrush(SystemColors.Control), FramePen As New Pen(FrameBrush, 5)
            e.Graphics.DrawRectangle(FramePen, BoundingRectangle)
        End Using
    End Sub

    Private Sub LBClose_MouseDown(sender As Object, e As MouseEventArgs) Handles LBClose.MouseDown

        ' Only the left button closes the dialog; other buttons are ignored.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub LBClose_MouseEnter(sender As Object, e As System.EventArgs) Handles LBClose.MouseEnter

        Me.Cursor = Cursors.Hand
        LBClose.ForeColor = Color.Black


    End Sub

    Private Sub LBClose_MouseLeave(sender As Object, e As System.EventArgs) Handles LBClose.MouseLeave

        Me.Cursor = Cursors.Default
        LBClose.ForeColor = Color.DarkGray

    End Sub

    Private Sub LBMail_Click(sender As Object, e As System.EventArgs) Handles LBMail.Click

        Try
            ' Hands the mailto link to the shell's default mail handler; any exception is shown in
            ' the error window instead of propagating.
            System.Diagnostics.Process.Start("mailto:support@cmms-vendor.example")
        Catch ex As Exception
            Dim JanelaErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
            JanelaErro.CodErro.Text = ex.Message
            JanelaErro.ShowDialog()
        End Try

    End Sub

    Private Sub LBSite_Click(sender As Object, e As System.EventArgs) Handles LBSite.Click

        Try
            System.Diagnostics.Process.Start("www.cmms-vendor.example")
        Catch ex As Exception
            Dim JanelaErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
            JanelaErro.CodErro.Text = ex.Message
            JanelaErro.ShowDialog()
        End Try

    End Sub

    Private Sub PAcerca_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PAcerca.Paint

        ' Fills the panel from white at the top to the control colour at the bottom.
        Dim BoundingRectangle As New Rectangle(0, 0, sender.width, sender.height)

        Dim LingrBrush As Brush = New Drawing2D.LinearGradientBrush(BoundingRectangle, Color.White, SystemColors.Control, Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(LingrBrush, BoundingRectangle)
        LingrBrush.Dispose()

    End Sub

    Public Sub VerificarLicenciamento()

        DataFimLicenciamento = Licenciamento.DataFimLicenciamento
        Dim PrdLic As ObsaRen.License.PrdLicenciamento = Licenciamento.VerificarLicenciamento(Licenciamento.ChaveLicenciamento)

        LBLicenciado.Text = ""
        ' An object count of exactly 100 selects one edition label; any other count selects the
        ' other.
        LBPrd.Text = "TorneLin " & If(PrdLic.Objectos = 100, "EXPRESS", "START") & ":"

        Select Case PrdLic.TipoLic
            Case ObsaRen.License.TipoLic.UseIt

                LBLicenciado.Text = Funções.LoadString("F1434") & ": " & Propriedades.NomeEmpresa
                LBTipoLic.Text = "USE-IT"

                ' Places the days label 20 pixels to the right of the type label, so it follows
                ' that label's width.
                LBDataFimLic.Location = New Point(LBTipoLic.Location.X + LBTipoLic.Width + 20, LBDataFimLic.Location.Y)
                ' Days left are the license end date minus the date part of the stored end date,
                ' as a Double. A result of 15 shows "15" plus the unit string. Results of 10 or
                ' fewer, including negative values, turn the text to the highlight colour.
                Dim TContar As TimeSpan = PrdLic.DataLicFim - DataFimLicenciamento.Date
                LBDataFimLic.Text = TContar.TotalDays & " " & Funções.LoadString("F0280")
                If TContar.TotalDays <= 10 Then LBDataFimLic.ForeColor = GetBrown

            Case ObsaRen.License.TipoLic.KeepIt

                LBLicenciado.Text = Funções.LoadString("F1434") & ": " & Propriedades.NomeEmpresa
                LBTipoLic.Text = "KEEP-IT"

                ' This type has no countdown, so the days label is hidden.
                LBDataFimLic.Visible = False

            Case ObsaRen.License.TipoLic.TryIt

                LBLicenciado.Text = Funções.LoadString("F1426")
                LBTipoLic.Text = "TRY-IT"
                LBTipoLic.ForeColor = GetBrown

                LBDataFimLic.Location = New Point(LBTipoLic.Location.X + LBTipoLic.Width + 20, LBDataFimLic.Location.Y)
                Dim TContar As TimeSpan = PrdLic.DataLicFim - DataFimLicenciamento.Date
                LBDataFimLic.Text = TContar.TotalDays & " " & Funções.LoadString("F0280")
                If TContar.TotalDays <= 10 Then LBDataFimLic.ForeColor = GetBrown

            ' With no license, the type and days labels are cleared.
            Case ObsaRen.License.TipoLic.NONE

                LBLicenciado.Text = Funções.LoadString("F1426")
                LBTipoLic.Text = ""
                LBDataFimLic.Text = ""

        End Select

    End Sub

End Class
