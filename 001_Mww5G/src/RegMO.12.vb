' Checks every entry on the registration form before it is saved, and stops at the first rule that
' fails. The checks run in this order: the cost-document block (only when it is enabled), the
' employee, the date and the start and end times, the hour, factor and cost amounts, the OT and
' its hour cap, the object, the cost centre or client and its currency, and the rubric. Last comes
' an overlap search against other hour records. Each failure shows a localized message, usually
' switches TB1 to its first page and focuses the field at fault, then returns False. The order
' matters, because each IsDate or IsNumeric check comes before the CDate or numeric comparisons
' that follow it.
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports PnlCtls

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

#Region "Funções Privadas"
    ''' <summary>
    ''' Returns True only when all checks pass. Before the message, TB1 is set to page 0 and
    ''' DoEvents lets that page paint, so the focused control is visible when the message appears.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Holds -1 unless VerificarHHDuplicado finds a conflicting record, whose code it then
        ' holds.
        Dim Resultado As Integer = -1
        Dim InstrucaoSql As String = String.Empty
        ' These two values are filled in only by the overlap check near the end.
        Dim HoraInicioRegisto As DateTime = Nothing
        Dim HoraFimRegisto As DateTime = Nothing

        ' The document checks run only while the cost-document group is enabled. When it is
        ' disabled, the document fields are not looked at.
        If GBDocCusto.Enabled = True Then
            ' Returns False without a message of its own; the other checks in this block each show
            ' one.
            If VerificarCORC(Principal.Utilizador, True) = False Then
                Return (False)
            End If
            If Principal.MoedaGlobal = "" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4242"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.CodDocCusto.Focus()
                Return (False)
            End If
            ' An empty Tag means no document was resolved, and "<-->" is the placeholder text.
            ' Because this uses Or, both sides are always evaluated.
            If CodDocCusto.Tag = String.Empty Or CodDocCusto.Text.Trim = "<-->" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0131"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.CodDocCusto.Focus()
                Return (False)
            End If
            If RefDocumento.Text.Trim = "" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0773"), MsgBoxStyle.Information, LoadString("F0020"))
                Me.RefDocumento.Focus()
                Return (False)
            End If
            If DscDocCusto.Text.Trim = "" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1297"), MsgBoxStyle.Information, LoadString("F0020"))
                Me.DscDocCusto.Focus()
                Return (False)
            End If
            If CodFornecedor.Text.Trim = "<-->" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0774"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.CodFornecedor.Focus()
                Return (False)
            End If
            ' The current user must be allowed to work on the document identified by
            ' CodIntDocCusto.
            If VerificarUtilizadorDocumentoCusto(Principal.Utilizador, Me.CodIntDocCusto, False) = False Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F5010"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.RefDocumento.Focus()
                Return (False)
            End If
            ' A document that is archived cannot take new or changed entries.
            If VerificarDocumentoCustoArquivado(Me.CodIntDocCusto) = True Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F3645"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.RefDocumento.Focus()
                Return (False)
            End If
        End If

        ' The employee is required whether or not a cost document is in use.
        If String.IsNullOrEmpty(CodFuncionario.Text.Trim) = True Or CodFuncionario.Text.Trim = "<-->" Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0366"), MsgBoxStyle.Information, LoadString("F0020"))
            Me.CodFuncionario.Focus()
            Return False
        End If
        ' The date must be present and parseable. Every later CDate on Data.DateValue depends on
        ' these two checks coming first.
        If Me.Data.DateValue = "" Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0775"), MsgBoxStyle.Information, LoadString("F0020"))
            Me.Data.Focus()
            Return (False)
        End If
        If Not IsDate(Data.DateValue) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0776"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.Data.Focus()
            Return (False)
        End If
        If String.IsNullOrEmpty(HoraInicio.Text.Trim) = True Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0852"), MsgBoxStyle.Information, LoadString("F0020"))
            Me.HoraInicio.Focus()
            Return (False)
        End If
        ' The date and time are joined as "date time" text and parsed together. A time that is
        ' valid alone but fails when combined is also rejected here.
        If Not IsDate(Data.DateValue & " " & Me.HoraInicio.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0853"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.HoraInicio.Focus()
            Return (False)
        End If
        ' A start in the future is refused.
        If CDate(Data.DateValue & " " & Me.HoraInicio.Text) > Now Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F1769"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.HoraInicio.Focus()
            Return (False)
        End If
        ' The start may not come before the employee's admission date. When DataAdmissao is
        ' Date.MaxValue, the message ends with a period and shows no date. This branch does not
        ' switch TB1's page.
        If CDate(Data.DateValue & " " & Me.HoraInicio.Text) < Me.RegFuncionario.DataAdmissao Then
            MsgBox(LoadString("F2549") & If(Me.RegFuncionario.DataAdmissao = Date.MaxValue, ".", " (" & Me.RegFuncionario.DataAdmissao.ToString(Propriedades.DateFormat) & ")."), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.Data.Focus()
            Return False
        End If
        ' This check applies only when an object is selected (its Tag is non-empty). AndAlso skips
        ' the RegObjecto read otherwise. The message key depends on Principal.Produto.
        If String.IsNullOrEmpty(Me.CodObjecto.Tag) = False AndAlso CDate(Data.DateValue & " " & HoraInicio.Text) < Me.RegObjecto.DatObjecto Then
            MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2212", "F2211")) & " " & System.Environment.NewLine & Me.RegObjecto.CodObjecto & " - (" & Me.RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.HoraInicio.Focus()
            Return (False)
        End If
        If String.IsNullOrEmpty(Me.HoraFim.Text.Trim) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0854"), MsgBoxStyle.Information, LoadString("F0020"))
            HoraFim.Focus()
            Return (False)
        End If
        ' The end time gets the same presence and parse checks as the start time.
        If Not IsDate(Data.DateValue & " " & HoraFim.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            HoraFim.Focus()
            Return (False)
        End If
        ' If the end is later than the start, both are taken as the same day. Otherwise, including
        ' when the two times are equal, the end is taken as the next day: a 22:00 start with a
        ' 02:00 end on day D is checked as D+1 02:00 against Now.
        If CDate(Data.DateValue & " " & Me.HoraInicio.Text) < CDate(Data.DateValue & " " & Me.HoraFim.Text) Then
            If CDate(Data.DateValue & " " & HoraFim.Text) > Now Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1770"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                HoraFim.Focus()
                Return (False)
            End If
        Else
            If CDate(CDate(Data.DateValue).AddDays(1) & " " & HoraFim.Text) > Now Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1770"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                HoraFim.Focus()
                Return (False)
            End If
        End If
        ' MobHH must be numeric and at least 0 but below 24. For example, "23.5" passes and "24"
        ' fails. The range comparison relies on VB converting the text to a number implicitly.
        If Not IsNumeric(MobHH.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0856"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            MobHH.Focus()
            Return (False)
        End If
        If MobHH.Text < 0 Or MobHH.Text >= 24 Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0856"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.MobHH.Focus()
            Return (False)
        End If
        ' Factor is only checked for being numeric; no range is enforced.
        If Not IsNumeric(Me.Factor.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2912"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.Factor.Focus()
            Return (False)
        End If
        ' CustoHH must be numeric, not negative and finite. The IsNumeric check comes first, so
        ' the implicit conversions in the next two checks cannot throw.
        If Not IsNumeric(Me.CustoHH.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0474"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.CustoHH.Focus()
            Return (False)
        End If
        If Me.CustoHH.Text < 0 Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0474"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.CustoHH.Focus()
            Return (False)
        End If
        If Double.IsInfinity(Me.CustoHH.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0474"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.CustoHH.Focus()
            Return (False)
        End If
        ' CustoTotal goes through the same three checks as CustoHH.
        If Not IsNumeric(CustoTotal.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return (False)
        End If
        If CustoTotal.Text < 0 Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return (False)
        End If
        If Double.IsInfinity(Me.CustoTotal.Text) Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return (False)
        End If
        ' The OT checks apply only while CodOT is enabled.
        If Me.CodOT.Enabled = True Then
            If Me.CodOT.Text.Trim = "<-->" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0430"), MsgBoxStyle.Information, LoadString("F0020"))
                Me.CodOT.Focus()
                Return False
            End If
            ' A resolved OT must be in state "EM" or "TM". Any other state blocks the save.
            If Not String.IsNullOrEmpty(Me.CodOT.Tag) AndAlso (RegOT1.EstadoOT <> "EM" And RegOT1.EstadoOT <> "TM") Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4433"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.CodOT.Focus()
                Return False
            End If
            ' The current user must have permission on the selected OT.
            If Not String.IsNullOrEmpty(Me.CodOT.Tag) AndAlso Funções.VerificarUtilizadorOT(Principal.Utilizador, Me.CodOT.Tag, False) = False Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F2988"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.CodOT.Focus()
                Return (False)
            End If
        End If
        ' Of these four branches, only the first whose conditions all hold runs; they all test for
        ' a locked OT. In the first two, which need the exact form tags, MobHH plus the hours
        ' CalcularOTMobHH returns for this OT and CodReg is compared with the OTTDM field. For
        ' example, 3 + 6 > 8 is rejected.
        If Not String.IsNullOrEmpty(Me.CodOT.Tag) And Me.Tag = "AbrirRegistoOT" And Me.OTBloqueada = True Then
            ' Verificação da MobHH para fecho da OT
            If CDbl(MobHH.Text) + Funções.CalcularOTMobHH(Me.CodOT.Tag, Me.CodReg) > Me.OTTDM Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4081"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.HoraFim.Focus()
                Return (False)
            End If
        ElseIf Not String.IsNullOrEmpty(Me.CodOT.Tag) And Me.Tag = "IncluirRegistoOT" And Me.OTBloqueada = True Then
            ' Verificação da MobHH para fecho da OT
            If CDbl(MobHH.Text) + Funções.CalcularOTMobHH(Me.CodOT.Tag, Me.CodReg) > Me.OTTDM Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4081"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.HoraFim.Focus()
                Return (False)
            End If
        ElseIf Not String.IsNullOrEmpty(Me.CodOT.Tag) And Me.Tag.ToString.StartsWith("Abrir") And RegOT1.Bloqueada = True Then
            OTTDM = Funções.CalcularOTMobHH(Me.CodOT.Tag, CodReg)
            If CDbl(MobHH.Text) + OTTDM > RegOT1.TDMPrevisto Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4081"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.HoraFim.Focus()
                Return (False)
            End If
        ElseIf Not String.IsNullOrEmpty(Me.CodOT.Tag) And Me.Tag.ToString.StartsWith("Incluir") And RegOT1.Bloqueada = True Then
            ' For other "Incluir" tags, -1 is passed instead of CodReg. The text + Double addition
            ' depends on implicit numeric conversion, and MobHH has already been checked as
            ' numeric.
            OTTDM = Funções.CalcularOTMobHH(Me.CodOT.Tag, -1)
            If MobHH.Text + OTTDM > RegOT1.TDMPrevisto Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4081"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Me.HoraFim.Focus()
                Return (False)
            End If
        End If
        ' When CodObjecto is enabled, an object must be chosen. The message keys depend on
        ' Principal.Produto.
        If Me.CodObjecto.Enabled = True And Me.CodObjecto.Text.Trim = "<-->" Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, LoadString("F0020"))
            Me.CodObjecto.Focus()
            Return (False)
        End If
        ' A selected object that is not Activo is rejected.
        If Me.CodObjecto.Enabled = True And Not String.IsNullOrEmpty(Me.CodObjecto.Tag) And Not Me.RegObjecto.Activo Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Me.CodObjecto.Focus()
            Return (False)
        End If
        ' The cost centre or client is not required under the exact tags "AbrirRegistoOT" and
        ' "IncluirRegistoOT".
        If Me.Tag <> "AbrirRegistoOT" And Me.Tag <> "IncluirRegistoOT" Then
            If String.IsNullOrEmpty(Me.CodCenCusto.Text.Trim) Or Me.CodCenCusto.Text.Trim = "<-->" Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                ' CenCusto.Tag picks the message. If it is neither "CenCusto" nor "Cliente", no
                ' message is shown but the method still returns False.
                If Me.CenCusto.Tag = "CenCusto" Then
                    MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                ElseIf Me.CenCusto.Tag = "Cliente" Then
                    MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                Me.CodCenCusto.Focus()
                Return (False)
            End If
            ' Only in cost-centre mode, a resolved centre that is marked Inactivo is rejected.
            If Me.CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(Me.CodCenCusto.Tag) AndAlso Me.RegCentroCusto.Inactivo Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodCenCusto.Focus()
                Return (False)
            End If
        End If
        ' The document's currency must match the currency of the chosen cost centre or client,
        ' whichever CenCusto.Tag selects. The check passes CodIntDocCusto and CodReg.
        If GBDocCusto.Enabled Then
            If Me.CenCusto.Tag = "CenCusto" Then
                If Not Funções.VerificarDocumentoCustoMoeda(Me.CodIntDocCusto, CodReg, Me.RegCentroCusto.CodMoeda) Then
                    Me.TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Me.RefDocumento.Focus()
                    Return (False)
                End If
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                If Not Funções.VerificarDocumentoCustoMoeda(Me.CodIntDocCusto, CodReg, Me.RegCliente.CodMoeda) Then
                    Me.TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Me.RefDocumento.Focus()
                    Return (False)
                End If
            End If
        End If
        ' A rubric is always required.
        If String.IsNullOrEmpty(Me.CodRubrica.Text.Trim) Or Me.CodRubrica.Text.Trim = "<-->" Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0314"), MsgBoxStyle.Information, LoadString("F0020"))
            Me.CodRubrica.Focus()
            Return (False)
        End If
        'Verificar Usar Registos HH pelo Funcionário
        If Not Me.RegFuncionario.FlgRegistosHH Then
            'Verificar Horas Duplicadas
            HoraInicioRegisto = CDate(Me.Data.DateValue & " " & Me.HoraInicio.Text)
            ' The end is first derived from the start plus MobHH hours, then cut down to whole
            ' minutes, so seconds are dropped. For example, 08:00 plus 2.5 gives 10:30.
            HoraFimRegisto = HoraInicioRegisto.AddHours(Me.MobHH.Text)
            HoraFimRegisto = HoraFimRegisto.Date.AddHours(HoraFimRegisto.Hour).AddMinutes(HoraFimRegisto.Minute)
            ' If that derived hour and minute match HoraFim, the value is kept. Otherwise the
            ' derived date is kept but the time is replaced with HoraFim's. For example, 22:00 on
            ' D plus 4 gives D+1 02:00; with HoraFim at 02:30 it becomes D+1 02:30. The day comes
            ' from MobHH and the time of day from HoraFim.
            If HoraFimRegisto.Hour = CDate(Me.Data.DateValue & " " & Me.HoraFim.Text).Hour AndAlso HoraFimRegisto.Minute = CDate(Me.Data.DateValue & " " & Me.HoraFim.Text).Minute Then
                'Tudo Igual
            Else
                HoraFimRegisto = HoraFimRegisto.Date.AddHours(CDate(Me.Data.DateValue & " " & Me.HoraFim.Text).Hour).AddMinutes(CDate(Me.Data.DateValue & " " & Me.HoraFim.Text).Minute)
            End If
            ' Searches with the employee's Tag, the computed interval and the current CodReg. Any
            ' result other than -1 is the code of the conflicting record.
            Resultado = Funções.VerificarHHDuplicado(Me.CodFuncionario.Tag, HoraInicioRegisto, HoraFimRegisto, Me.CodReg)
            If Resultado <> -1 Then
                ' Adds a WHERE on Cadap.UltAptReg to the base query from ApagarRegistoCadap.
                ' Resultado is an Integer, so it is concatenated as a plain number.
                InstrucaoSql = Main.ApagarRegistoCadap() & "WHERE Cadap.UltAptReg = " & Resultado
                Using DtSet As DataSet = Funções.BDSelect(InstrucaoSql)
                    Me.TB1.SelectedIndex = 0
                    Application.DoEvents()
                    ' Shows the conflicting rows modally in an ApagarRegisto dialog tagged "Cadap"
                    ' with the F0857 message. The dialog is disposed after it closes, and Using
                    ' disposes the DataSet.
                    Dim ApagarReg1 As New ApagarRegisto
                    ApagarReg1.Tag = "Cadap"
                    ApagarReg1.LBErro.Text = LoadString("F0857")
                    ApagarReg1.DS = DtSet
                    ApagarReg1.ShowDialog()
                    ApagarReg1.Dispose()
                    Application.DoEvents()
                    Me.HoraInicio.Focus()
                    DtSet.Clear()
                End Using
                ' Returns False no matter what happens in the dialog, so the record has to be
                ' saved again to go back through validation.
                Return (False)
            End If
        End If
        ' This point is reached only after every check above has passed.
        Return True

    End Function

#End Region

End Class
