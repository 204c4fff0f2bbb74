' Lets the user review and change the scheduled date held in OT, which can come from a calendar
' date and time or from a numeric register value. Load has Functions compute OT's dates, fills the
' calendar, register and scheduled groups, and keeps the original scheduled date in DDP; only then
' is Alterar set, so edits start recalculating. Editing the calendar date or time turns it into a
' register value, and editing the register value turns it into a date. Both paths end in
' CompararDatas, which makes the earlier date the scheduled one. OK validates the fields and asks
' for confirmation before it reports a change.
Imports ObsaRen

Public Class OTAvancado

    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Stays False while Load fills the controls, so their change handlers don't recalculate or
    ''' overwrite OT with half-loaded values.
    ''' </summary>
    Dim Alterar As Boolean = False
    ''' <summary>
    ''' Scheduled date as loaded, compared in AlterarData with the edited OT.DataProgramada to
    ''' detect a change and quoted as the old date in the confirmation.
    ''' </summary>
    Private DDP As Date = Nothing
    'Variáveis
    Public OT As OTPeriodicidade

    Private Sub OTAvançado_Load(sender As Object, e As EventArgs) Handles Me.Load

        With Funções
            Me.Text = .LoadString("F0958")

            LBData.Text = .LoadString("F0104") & ":"
            LBHora.Text = .LoadString("F0768") & ":"
            LBRegisto.Text = .LoadString("F0112") & ":"
            LBDataCalendario.Text = .LoadString("F0279") & ":"
            LBDataRegisto.Text = .LoadString("F0112") & ":"
            LBDataProgramada.Text = .LoadString("F0417") & ":"
            DataAlterada.Text = .LoadString("F0959")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        'Definição de carácteristicas
        DataRegisto.ReadOnlyDate = True
        DataProgramada.ReadOnlyDate = True

        ' Runs before any field is filled, so the values shown below are the freshly computed
        ' ones.
        Funções.CalcularDataOT(OT)

        DataCalendario.DateValue = If(OT.DataProgramadaCalendario <> Nothing, _
                                        OT.DataProgramadaCalendario.ToString(Propriedades.DateFormat), "")
        HoraCalendario.Text = If(OT.DataProgramadaCalendario <> Nothing, _
                                OT.DataProgramadaCalendario.ToString("HH:mm"), "")
        ' The calendar register value is shown only when there is a calendar date and the value is
        ' nonzero.
        RegCalendario.Text = If(OT.DataProgramadaCalendario <> Nothing And OT.RegistoCalendario <> 0, _
                                 Math.Round(OT.RegistoCalendario), "")

        ' A RegistoRegisto of -1 means there is no register-based date, so the whole register
        ' group is left blank.
        DataRegisto.DateValue = If(OT.RegistoRegisto <> -1, OT.DataProgramadaRegisto.ToString(Propriedades.DateFormat), "")
        HoraRegisto.Text = If(OT.RegistoRegisto <> -1, OT.DataProgramadaRegisto.ToString("HH:mm"), "")
        RegRegisto.Text = If(OT.RegistoRegisto <> -1, Math.Round(OT.RegistoRegisto), "")

        DataProgramada.DateValue = If(OT.DataProgramada <> Nothing, OT.DataProgramada.ToString(Propriedades.DateFormat), "")
        HoraProgramada.Text = If(OT.DataProgramada <> Nothing, OT.DataProgramada.ToString("HH:mm"), "")
        DDP = OT.DataProgramada

        RegProgramado.Text = If(OT.RegistoProgramado <> 0, Math.Round(OT.RegistoProgramado), "")
        DataAlterada.Checked = OT.DataAlterada

        ' With no object code, no register value can be converted, so entering one is blocked.
        If OT.CodObjecto = "" Then
            RegRegisto.Enabled = False
        End If

        ' Set last so the assignments above don't fire CalcularRegisto or CalcularData.
        Alterar = True
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DataCalendario_DateValueChanged() Handles DataCalendario.DateValueChanged
        If Alterar = True Then
            CalcularRegisto()
        End If
    End Sub

    Private Sub DataCalendario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCalendario.LostFocus
        ' Filling in the start of the working day also raises HoraCalendario's TextChanged, which
        ' recalculates the register value.
        If Alterar = True And IsDate(DataCalendario.DateValue) AndAlso HoraCalendario.Text = "" Then
            HoraCalendario.Text = Propriedades.HorárioTrabalho.InicioTrabalho.ToString("HH:mm")
        End If
    End Sub

    Private Sub HoraCalendario_TextChanged(sender As Object, e As EventArgs) Handles HoraCalendario.TextChanged
        If Alterar Then
            CalcularRegisto()
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Any False from AlterarData, including when nothing changed, closes the dialog with
        ' Cancel.
        DialogResult = If(AlterarData(), Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Cancel)
    End Sub

    Private Sub RegCalendario_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles RegCalendario.Paint, HoraRegisto.Paint, _
                                                                                                  HoraProgramada.Paint, RegProgramado.Paint
        ' Width and height are reduced by one so the right and bottom edges of the border fall
        ' inside the control.
        e.Graphics.DrawRectangle(Pens.CadetBlue, New Rectangle(0, 0, sender.width - 1, sender.height - 1))
    End Sub

    Private Sub RegRegisto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RegRegisto.KeyPress
        ' Each typed character is replaced by whatever ValidarNumero returns for it.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub RegRegisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegRegisto.TextChanged
        If Alterar Then
            CalcularData()
        End If
    End Sub

    Function AlterarData() As Boolean
        If ValidarDados() Then
            ' A change counts if either the scheduled date differs from DDP or the scheduled
            ' register value differs from OT's stored one; a non-numeric box counts as 0.
            If DDP <> OT.DataProgramada Or If(IsNumeric(RegProgramado.Text), CDbl(RegProgramado.Text), 0) <> OT.RegistoProgramado Then
                Dim Res As MsgBoxResult = MsgBox(Funções.LoadString("F0963") & " " & DDP.ToString(Propriedades.DateFormat & " HH:mm") & " " & _
                                Funções.LoadString("F0964") & ": " & OT.CodOT & " " & Funções.LoadString("F0965") & " " & OT.DataProgramada.ToString(Propriedades.DateFormat & _
                                " HH:mm") & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                ' Only Yes returns True; No unticks DataAlterada and falls through to False.
                If Res = MsgBoxResult.Yes Then
                    DataAlterada.Checked = True
                    RegOT.RegAlterado = True
                    AlterarData = True
                    Exit Function
                ElseIf Res = MsgBoxResult.No Then
                    DataAlterada.Checked = False
                End If
            End If
        End If
        AlterarData = False
    End Function

    Sub CalcularData()
        ' A missing or non-numeric reading gives Nothing, so CompararDatas treats the meter date as
        ' absent and uses the calendar date alone, if there is one.
        OT.DataProgramadaRegisto = If(IsNumeric(RegRegisto.Text), Funções.CalcularOTRegData(OT.CodObjecto, CDbl(RegRegisto.Text)), Nothing)
        ' When the value is missing, the default Date is formatted and shown.
        DataRegisto.DateValue = OT.DataProgramadaRegisto.ToString(Propriedades.DateFormat)
        HoraRegisto.Text = OT.DataProgramadaRegisto.ToString("HH:mm")

        CompararDatas()
    End Sub

    Sub CalcularRegisto()
        ' A calendar date and time that don't parse give 0 instead of calling the conversion.
        Dim ValorCalc As Integer = If(IsDate(DataCalendario.DateValue & " " & HoraCalendario.Text), Funções.CalcularOTDataReg(OT.CodObjecto, DataCalendario.DateValue & " " & HoraCalendario.Text).RegTotal, 0)

        RegCalendario.Text = ValorCalc
        CompararDatas()
    End Sub

    Sub CompararDatas()
        If Alterar Then
            ' Calendar date with time is used if it parses, otherwise the date alone at midnight,
            ' otherwise nothing; any conversion error also leaves it empty.
            Try
                If IsDate(DataCalendario.DateValue & " " & HoraCalendario.Text) Then
                    OT.DataProgramadaCalendario = DataCalendario.DateValue & " " & HoraCalendario.Text
                ElseIf IsDate(DataCalendario.DateValue) Then
                    OT.DataProgramadaCalendario = CDate(DataCalendario.DateValue)
                Else
                    OT.DataProgramadaCalendario = Nothing
                End If
            Catch ex As Exception
                OT.DataProgramadaCalendario = Nothing
            End Try

            ' Both present: the earlier wins, and on a tie the register date is taken because the
            ' < test fails. For example, calendar 10/03 08:00 and register date 05/03 14:00 give
            ' 05/03 14:00 with the register value copied to RegProgramado.
            If OT.DataProgramadaCalendario <> Nothing And OT.DataProgramadaRegisto <> Nothing Then
                OT.DataProgramada = If(OT.DataProgramadaCalendario < OT.DataProgramadaRegisto, OT.DataProgramadaCalendario, OT.DataProgramadaRegisto)
                DataProgramada.DateValue = OT.DataProgramada.ToString(Propriedades.DateFormat)
                HoraProgramada.Text = OT.DataProgramada.ToString("HH:mm")
                RegProgramado.Text = If(OT.DataProgramadaCalendario < OT.DataProgramadaRegisto, RegCalendario.Text, RegRegisto.Text)
            ElseIf OT.DataProgramadaCalendario <> Nothing And OT.DataProgramadaRegisto = Nothing Then
                OT.DataProgramada = OT.DataProgramadaCalendario
                DataProgramada.DateValue = OT.DataProgramadaCalendario.ToString(Propriedades.DateFormat)
                HoraProgramada.Text = OT.DataProgramadaCalendario.ToString("HH:mm")
                RegProgramado.Text = RegCalendario.Text
            ElseIf OT.DataProgramadaCalendario = Nothing And OT.DataProgramadaRegisto <> Nothing Then
                OT.DataProgramada = OT.DataProgramadaRegisto
                DataProgramada.DateValue = OT.DataProgramadaRegisto.ToString(Propriedades.DateFormat)
                HoraProgramada.Text = OT.DataProgramadaRegisto.ToString("HH:mm")
                RegProgramado.Text = RegRegisto.Text
            Else
                DataProgramada.DateValue = ""
                HoraProgramada.Text = ""
                RegProgramado.Text = ""
            End If
        End If
    End Sub

    Function ValidarDados() As Boolean
        ' Checks run in order: a scheduled date exists, any calendar date and its time parse, any
        ' register value is numeric, and the scheduled date and time parse. The first failure
        ' focuses the offending field.
        If DataProgramada.DateValue = "" Then
            MsgBox(Funções.LoadString("F0960"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DataCalendario.Focus()
            Return False
        ElseIf DataCalendario.DateValue <> "" Then
            If IsDate(DataCalendario.DateValue) = False Then
                MsgBox(Funções.LoadString("F0961"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataCalendario.SelectAll()
                DataCalendario.Focus()
                Return False
            ElseIf IsDate(DataCalendario.DateValue & " " & HoraCalendario.Text) = False Then
                MsgBox(Funções.LoadString("F0961"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                HoraCalendario.SelectAll()
                HoraCalendario.Focus()
                Return False
            End If
        End If

        If RegRegisto.Text <> "" Then
            If IsNumeric(RegRegisto.Text) = False Then
                MsgBox(Funções.LoadString("F0962"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RegRegisto.SelectAll()
                RegRegisto.Focus()
                Return False
            End If
        End If


        If IsDate(DataProgramada.DateValue & " " & HoraProgramada.Text) = False Then
            MsgBox(Funções.LoadString("F0961"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataProgramada.SelectAll()
            DataProgramada.Focus()
            Return False
        End If

        Return True

    End Function

End Class
