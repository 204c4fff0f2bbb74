' Records why an order is being rescheduled. The dialog shows the previous and new date and time,
' computes the deviation in days, and lets the user choose a reason code. The code can be typed
' in, picked with F4, or picked through the selection button. CodMotRepro.Tag holds the reason
' code and CodMotRepro.Text shows the loaded description, and CarregarMotRepro keeps the two in
' step through RegMotRepro. The caller must fill the order and date fields and set Me.Tag before
' the form loads. On OK the data is written to AuxRepro and RegOT is flagged.
Imports ObsaRen.Functions

Public Class MotReprogramacao

    Private Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private OTParam As New ObsaRen.OTParam()
    Private Parametros As New ObsaRen.Parametros() With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties() With {.Produto = Principal.Produto}

    Private RegMotRepro As New ObsaRen.Parametros.MotRepro

    Private Sub MotReprogramacao_Load(sender As Object, e As EventArgs) Handles Me.Load
        OTParam = Propriedades.OTParam

        With Funcoes
            Me.Text = .LoadString("F2363")
            LBCodOT.Text = .LoadString("F0050")
            GBReprogramacao.Text = .LoadString("F2332")
            LBDataPrev.Text = .LoadString("F2364") & ":"
            LBDataNova.Text = .LoadString("F2365") & ":"
            LBDesvio.Text = .LoadString("F2081") & " (" & .LoadString("F0686") & "):"
            Me.MotRepro.Text = .LoadString("F2346")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' With this option set the dialog cannot be closed without a reason: the close box and
        ' Cancel are hidden and OK moves over into Cancel's place.
        If OTParam.MotReprogramacao Then
            Me.ControlBox = False
            Cancelar.Visible = False
            OK.Location = New Point(457, OK.Location.Y)
        End If

        ' Runs at load time, so the date and hour fields and Me.Tag must already be set by the
        ' caller.
        CalcularDesvio()

        Me.ActiveControl = Me.CodMotRepro
    End Sub
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub CodMotRepro_GotFocus(sender As Object, e As EventArgs) Handles CodMotRepro.GotFocus
        CodMotRepro.SelectAll()
    End Sub
    Private Sub CodMotRepro_KeyDown(sender As Object, e As KeyEventArgs) Handles CodMotRepro.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarMotRepro()
    End Sub
    Private Sub CodMotRepro_LostFocus(sender As Object, e As EventArgs) Handles CodMotRepro.LostFocus
        If CodMotRepro.Text = "" Then
            CodMotRepro.Tag = ""
        Else
            ' The code is kept while the shown text still begins with it, so leaving the field
            ' unedited does not replace the code with the description. For example, Tag "A1" with
            ' text "A1 X" keeps "A1", while typing "B2" makes "B2" the new code.
            If CodMotRepro.Tag <> "" Then
                ' Utilizador pode trocar sempre.
                If Not CodMotRepro.Text.StartsWith(CodMotRepro.Tag) Then CodMotRepro.Tag = CodMotRepro.Text
            Else
                CodMotRepro.Tag = CodMotRepro.Text
            End If
        End If

        ' Reloads the reason and overwrites Text with its upper-cased description.
        CarregarMotRepro()
    End Sub
    Private Sub DataNova_Paint(sender As Object, e As PaintEventArgs) Handles LBCodOT.Paint, LBDscOT.Paint, DataPrev.Paint, HoraPrev.Paint, DataNova.Paint, HoraNova.Paint, Desvio.Paint
        ' One pixel is subtracted from each size so the right and bottom edges fall inside the
        ' control. The width and height are read through late binding on sender.
        Dim border As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))

        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, border)

    End Sub
    Private Sub MotRepro_Click(sender As Object, e As EventArgs) Handles MotRepro.Click
        SeleccionarMotRepro()
        CodMotRepro.Focus()
    End Sub
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim Acesso As Boolean = False

        OK.Focus()

        ' In the Parque module PAR003 is checked first. If it fails, or in any other module,
        ' MAN001 decides. Without access the dialog simply stays open.
        If Principal.Modulo = "Parque" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR003", True) Then
            Acesso = True
        ElseIf Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            Acesso = True
        End If

        If Acesso Then
            If GravarMotRepro() Then Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Public Sub CalcularDesvio()
        Dim Desvios As New TimeSpan

        ' Starts at zero so that a non-"PR" dialog, or dates that do not parse, show no deviation.
        Desvio.Text = 0R.ToDecimal()

        If Me.Tag = "PR" And IsDate(DataPrev.Text & " " & HoraPrev.Text) And IsDate(DataNova.Text & " " & HoraNova.Text) Then
            ' The result is the new moment minus the previous one, in fractional days. A new time
            ' 60 hours later gives 2.5, and an earlier new time gives a negative value.
            Desvios = CDate(DataNova.Text & " " & HoraNova.Text) - CDate(DataPrev.Text & " " & HoraPrev.Text)
            Desvio.Text = Desvios.TotalDays.ToDecimal()
        End If
    End Sub
    Public Sub CarregarMotRepro()
        With RegMotRepro
            ' The record is reloaded only when no code is loaded yet or the code has changed. Tag
            ' and Text are then both taken from the record.
            If String.IsNullOrEmpty(.CodMotRepro) OrElse .CodMotRepro <> CodMotRepro.Tag Then
                .CodMotRepro = CodMotRepro.Tag
                Parametros.CarregarMotRepro(RegMotRepro)
            End If

            CodMotRepro.Tag = .CodMotRepro
            CodMotRepro.Text = .Texto.ToUpper()
        End With
    End Sub
    Public Function GravarMotRepro() As Boolean
        Dim Campos(4) As Param
        Dim CamposUp(0) As Param

        If ValidarDados() Then
            ' ID Repro
            Campos(0).Campo = "CodOrdClb"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = LBCodOT.Tag
            ' Data Prev
            Campos(1).Campo = "DatAntClb"
            Campos(1).Tipo = DbType.DateTime
            Campos(1).Valor = (DataPrev.Text & " " & HoraPrev.Text)
            ' Data Nova
            Campos(2).Campo = "DatProClb"
            Campos(2).Tipo = DbType.DateTime
            Campos(2).Valor = (DataNova.Text & " " & HoraNova.Text)
            ' Dias Desvio
            Campos(3).Campo = "NroDesvio"
            Campos(3).Tipo = DbType.Double
            ' The deviation is passed as the displayed text, with its type declared as Double.
            Campos(3).Valor = Desvio.Text
            ' ID Motivo Reprogramação
            Campos(4).Campo = "CodRepro_"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = CodMotRepro.Tag

            If Funcoes.BDInserir("AuxRepro", Campos) Then
                ' Only "NR" also stores the reason on the order in Calibra. The order code is
                ' passed through FixString before it goes into the filter string.
                If Me.Tag = "NR" Then
                    CamposUp(0).Campo = "CodRepro_"
                    CamposUp(0).Tipo = DbType.String
                    CamposUp(0).Valor = CodMotRepro.Tag

                    Funcoes.BDActualizar("Calibra", CamposUp, "CodOrdClb = '" & Funcoes.FixString(LBCodOT.Tag) & "'")
                End If

                ' The previous date is kept only if it parses; otherwise Nothing is stored.
                RegOT.DatMotProgramado = If(IsDate(DataPrev.Text & " " & HoraPrev.Text), CDate(DataPrev.Text & " " & HoraPrev.Text), Nothing)
                RegOT.RegMotProgramado = True

                Return True
            End If
        End If

        Return False
    End Function
    Public Sub SeleccionarMotRepro()
        Dim Form2Param As Param2 = Principal.SelMotivosRepro

        Form2Param.Parametrização = False

        If CodMotRepro.Tag <> "" Then Form2Param.Item = CodMotRepro.Tag

        If Form2Param.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The first selected row's text becomes the code, and CarregarMotRepro then loads its
            ' description.
            CodMotRepro.Tag = Form2Param.LVParam.SelectedItems(0).Text
            CarregarMotRepro()
        End If

        Form2Param = Nothing
    End Sub
    Public Function ValidarDados() As Boolean
        ' The "<-->" placeholder counts as empty, and an empty Tag means no code has been loaded.
        If String.IsNullOrEmpty(CodMotRepro.Text.Trim) Or CodMotRepro.Text.Trim = "<-->" Or String.IsNullOrEmpty(CodMotRepro.Tag) Then
            MsgBox(Funcoes.LoadString("F2331"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodMotRepro.Focus()
            Return False
        Else
            Return True
        End If
    End Function
End Class
