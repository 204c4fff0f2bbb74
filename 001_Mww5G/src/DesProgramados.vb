' Provides a dialog that takes a start and end date and produces a Crystal report of records with
' a nonzero deviation number, shown on screen, sent to the printer, or both. Load translates the
' captions and focuses the first empty date. OK runs ValidarDados and, only if it passes,
' ImprimirDesviosProgramados. That method extends the report's record selection formula with the
' public Condicao and the date range, and fills its formula fields. The optional free text from
' the Texto button and the caller-supplied FiltroRel are written into the report header.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Public Class DesProgramados
    ''' <summary>
    ''' Both helpers get Produto in Load before any string is loaded through them.
    ''' </summary>
    Dim Funções As New Functions
    Dim Propriedades As New Properties
    ''' <summary>
    ''' Free text typed through the Texto button and written into res_textoimp; Load resets it to
    ''' empty each time the form opens.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Selection text supplied by the caller, placed in front of the date conditions that
    ''' ImprimirDesviosProgramados appends to the report formula.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Caller-supplied filter description, printed on the line above the date range in
    ''' res_filtroimp.
    ''' </summary>
    Public FiltroRel As String = String.Empty

#Region " Form Load "
    Private Sub DesProgramados_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Me.Text = .LoadString("F3898")
            GBFiltro.Text = .LoadString("F0180")
            LBDE.Text = .LoadString("F0006") + ":"
            LBA.Text = .LoadString("F0007") + ":"
            LBData.Text = .LoadString("F0104") + ":"
            LimparFiltro.Text = .LoadString("F0002")
            ' Keeps the button's right edge at x = 358 whatever the width of the translated
            ' caption; a width of 90 gives x = 268.
            LimparFiltro.Location = New Point(358 - LimparFiltro.Width, LimparFiltro.Location.Y)
            GBListagem.Text = .LoadString("F0072")
            ParaEcra.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            Texto.Text = .LoadString("F0071")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        Descritivo = ""

        ' Focus goes to the first empty date so the user can type at once; with both dates filled
        ' it goes to OK.
        If String.IsNullOrEmpty(DataInicio.DateValue) Then
            Me.ActiveControl = DataInicio
        Else
            If String.IsNullOrEmpty(DataFim.DateValue) Then
                Me.ActiveControl = DataFim
            Else
                Me.ActiveControl = OK
            End If
        End If
    End Sub
#End Region

#Region " Cancelar "
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

#Region " Eventos "
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click
        ' Both dates are now empty, so ValidarDados rejects OK until they are entered again.
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If ValidarDados() Then
            Me.Cursor = Cursors.WaitCursor
            ' OK stays disabled while the report is generated, so repeated clicks cannot start
            ' overlapping reports.
            Me.OK.Enabled = False
            ImprimirDesviosProgramados()
            Me.OK.Enabled = True
            Me.Cursor = Cursors.Default
            ' When FecharRelatorios is set, the dialog closes as soon as the report has been
            ' produced.
            If Propriedades.FecharRelatorios Then
                Me.DialogResult = DialogResult.Cancel
            End If
        End If
    End Sub
#End Region

#Region " Texto Relatório "
    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click
        ' InputBox returns an empty string when cancelled, so cancelling also clears any earlier
        ' text.
        Descritivo = InputBox(Funções.LoadString("F2369"), Funções.LoadString("F0083"))
    End Sub
#End Region

#Region " Funções Acessórias "
    Public Sub ImprimirDesviosProgramados()
        Dim FiltroAux As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Report As New ReportDocument

        ' CarregarRelatorio fills Report by name, and the Nothing check below guards the rest.
        Call Main.CarregarRelatorio("DesviosProg", Report)

        If Report IsNot Nothing Then
            Try
                With Report
                    ' Appends to the formula already in the report. Both date bounds are
                    ' inclusive, the end date passes through DiaCompleto first, and rows with
                    ' NroDesvio 0 or an empty CodRepro_ are dropped.
                    .DataDefinition.RecordSelectionFormula += Me.Condicao & "AND {AuxRepro.DatAntClb} >= " & Funções.FImpData(DataInicio.DateValue) & " AND {AuxRepro.DatAntClb} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & " AND {AuxRepro.NroDesvio} <> 0 AND {AuxRepro.CodRepro_} <> ''"

                    FiltroAux = Funções.FixString(Me.FiltroRel & Environment.NewLine & Funções.LoadString("F0023") & " " & DataInicio.DateValue & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue)
                    ' Each carriage return closes the Crystal string literal, adds Chr(10) and
                    ' reopens it. The next line removes the line feeds, so "A\r\nB" becomes "A' +
                    ' Chr(10) + 'B".
                    FiltroAux = Replace(FiltroAux, vbCr, "' + Chr(10) + '") 'Quebra de Linha para Word
                    FiltroAux = Replace(FiltroAux, vbLf, "")                'Retira o \n - Quebra de Linha para Crystal  
                    ' The outer single quotes make the assembled text a Crystal string literal.
                    .DataDefinition.FormulaFields("res_filtroimp").Text = "'" & FiltroAux & "'"


                    ' Each formula field is matched by name and given a quoted label. Fields with
                    ' no matching name keep their text. Only the company name and Descritivo pass
                    ' through FixString.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then Formula.Text = "'" & Funções.LoadImpString("F3898") & "'"
                        If Formula.Name = "ExiRodEmp" Then Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Formula.Name = "res_filtro" Then Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        If Formula.Name = "res_texto" Then Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Formula.Name = "res_textoimp" Then Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        If Formula.Name = "res_cod" Then Formula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        If Formula.Name = "res_dsc" Then Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        If Formula.Name = "res_dataant" Then Formula.Text = "'" & Funções.LoadImpString("F2364") & "'"
                        If Formula.Name = "res_dataprog" Then Formula.Text = "'" & Funções.LoadImpString("F2365") & "'"
                        If Formula.Name = "res_desvio" Then Formula.Text = "'" & Funções.LoadImpString("F2081") & " (" & Funções.LoadImpString("F0686") & ")'"
                        If Formula.Name = "res_totaldes" Then Formula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        If Formula.Name = "res_total" Then Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        If Formula.Name = "res_ntk" Then Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                End With

                ' The screen and printer options are checked separately, so both can run. The
                ' viewer is modal, so printing starts only after it closes.
                If Me.ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F3898")
                        .ShowDialog()
                    End With
                End If

                If Me.ParaImpressora.Checked Then Call Main.ImprimirRelatório(Report)
            Catch ex As Exception
                Dim FormErro As New Erro
                FormErro.Produto = Principal.Produto
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            Finally
                ' Runs on success and on failure, after the modal viewer has closed, so the report
                ' is closed only when nothing uses it any more.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region " Validar Dados "
    ''' <summary>
    ''' Runs five checks in order: start present, start a valid date, end present, end a valid date,
    ''' and start not after end. The first failure shows a message, focuses the field and returns
    ''' False. Missing values use the Information style and invalid ones use Exclamation.
    ''' </summary>
    Function ValidarDados() As Boolean
        If String.IsNullOrEmpty(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F2272"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Return False
        Else
            If Not IsDate(DataInicio.DateValue) Then
                MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataInicio.SelectAll()
                DataInicio.Focus()
                Return False
            Else
                If String.IsNullOrEmpty(DataFim.DateValue) Then
                    MsgBox(Funções.LoadString("F2273"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    DataFim.Focus()
                    Return False
                Else
                    If Not IsDate(DataFim.DateValue) Then
                        MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        DataFim.SelectAll()
                        DataFim.Focus()
                        Return False
                    Else
                        ' Only a start strictly after the end is rejected, so the same date in
                        ' both fields covers a single day.
                        If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            DataFim.SelectAll()
                            DataFim.Focus()
                            Return False
                        End If
                    End If
                End If
            End If
        End If

        Return True
    End Function
#End Region

End Class
