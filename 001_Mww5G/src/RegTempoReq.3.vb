' A Windows Forms form that keeps three fields per weekday in step: a start time, an end time and
' a duration in hours. When a duration field loses focus, the end time is recomputed as start plus
' duration. When a start or end field loses focus, the duration is recomputed from the two times,
' wrapping past midnight. Every such handler then calls CalcularTempoMédioDiário, which writes the
' seven-day average into Tempo. TextChanged handlers are gated by the shared Alterar flag, enable
' Aplicar, and copy an edited value to all seven days when CBValoresFixos is checked.
Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the Tuesday duration field loses focus and derives TerFim from TerInicio plus
    ''' TerTempo.
    ''' </summary>
    Private Sub TerTempo_LostFocus(sender As Object, e As EventArgs) Handles TerTempo.LostFocus
        ' Non-numeric input is replaced by zero, so the CDbl calls below always receive the
        ' normalized text.
        If IsNumeric(TerTempo.Text) Then
            TerTempo.Text = CDbl(TerTempo.Text).ToDecimal()
        Else
            TerTempo.Text = CDbl(0).ToDecimal()
        End If

        ' Durations outside 0 to 24 hours, such as 30 or -2, leave TerFim untouched. They stay in
        ' TerTempo and still count toward the average.
        If CDbl(TerTempo.Text) >= CDbl(0) And CDbl(TerTempo.Text) <= CDbl(24) Then
            If TerInicio.Text <> "" Then
                ' The time text is prefixed with today's date so IsDate and CDate parse a full
                ' date-time. Unparsable times are skipped silently.
                If IsDate(Now.Date & " " & TerInicio.Text) Then
                    ' Only the clock part is kept. For example, a start of 22:00 plus 8 hours
                    ' gives 06:00 on the next day, which is shown as 06:00.
                    TerFim.Text = CDate(Now.Date & " " & TerInicio.Text).AddHours(CDbl(TerTempo.Text)).ToString("HH:mm")
                End If
            End If
        End If

        ' The average is refreshed even when nothing above changed, so a zeroed field is reflected
        ' immediately.
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Shared by the Wednesday start and end fields. Leaving either one recomputes QuaTempo from
    ''' the pair.
    ''' </summary>
    Private Sub QuaInicio_LostFocus(sender As Object, e As EventArgs) Handles QuaInicio.LostFocus, QuaFim.LostFocus
        Dim Diff As New TimeSpan
        ' Both times must parse, otherwise QuaTempo keeps its current value and only the average
        ' is refreshed.
        If IsDate(Now.Date & " " & QuaInicio.Text) And IsDate(Now.Date & " " & QuaFim.Text) Then
            If CDate(Now.Date & " " & QuaInicio.Text) <= CDate(Now.Date & " " & QuaFim.Text) Then
                Diff = CDate(Now.Date & " " & QuaFim.Text) - CDate(Now.Date & " " & QuaInicio.Text)
            Else
                ' An end earlier than the start is treated as next day. For example, 22:00 to
                ' 06:00 gives 30:00 minus 22:00 from today, which is 8 hours.
                Diff = CDate(Now.Date.AddDays(1) & " " & QuaFim.Text) - CDate(Now.Date & " " & QuaInicio.Text)
            End If
            ' Equal start and end give a zero difference, which could mean either no time or a
            ' full day.
            If Diff.TotalHours <> 0 Then
                QuaTempo.Text = Diff.TotalHours.ToDecimal()
            ElseIf IsNumeric(QuaTempo.Text) Then
                ' For a zero difference, an existing 0 or 24 is kept, so a deliberate 24-hour
                ' entry survives. Any other number is reset to 0.
                If CDbl(QuaTempo.Text) <> 0 And CDbl(QuaTempo.Text) <> 24 Then
                    QuaTempo.Text = CDbl(0).ToDecimal()
                End If
            Else : QuaTempo.Text = CDbl(0).ToDecimal()
            End If
        End If

        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Wednesday counterpart of the duration handler: normalize, then set QuaFim from QuaInicio
    ''' when the value is within 0 to 24.
    ''' </summary>
    Private Sub QuaTempo_LostFocus(sender As Object, e As EventArgs) Handles QuaTempo.LostFocus
        If IsNumeric(QuaTempo.Text) Then
            QuaTempo.Text = CDbl(QuaTempo.Text).ToDecimal()
        Else
            QuaTempo.Text = CDbl(0).ToDecimal()
        End If

        If CDbl(QuaTempo.Text) >= CDbl(0) And CDbl(QuaTempo.Text) <= CDbl(24) Then
            If QuaInicio.Text <> "" Then
                If IsDate(Now.Date & " " & QuaInicio.Text) Then
                    QuaFim.Text = CDate(Now.Date & " " & QuaInicio.Text).AddHours(CDbl(QuaTempo.Text)).ToString("HH:mm")
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Thursday start/end handler. It follows the same midnight-wrap and zero-difference rules as
    ''' the Wednesday one.
    ''' </summary>
    Private Sub QuiInicio_LostFocus(sender As Object, e As EventArgs) Handles QuiInicio.LostFocus, QuiFim.LostFocus
        Dim Diff As New TimeSpan
        If IsDate(Now.Date & " " & QuiInicio.Text) And IsDate(Now.Date & " " & QuiFim.Text) Then
            If CDate(Now.Date & " " & QuiInicio.Text) <= CDate(Now.Date & " " & QuiFim.Text) Then
                Diff = CDate(Now.Date & " " & QuiFim.Text) - CDate(Now.Date & " " & QuiInicio.Text)
            Else
                ' Wrap case. For example, QuiInicio 23:30 and QuiFim 01:00 give 1.5 hours.
                Diff = CDate(Now.Date.AddDays(1) & " " & QuiFim.Text) - CDate(Now.Date & " " & QuiInicio.Text)
            End If
            If Diff.TotalHours <> 0 Then
                QuiTempo.Text = Diff.TotalHours.ToDecimal()
            ElseIf IsNumeric(QuiTempo.Text) Then
                If CDbl(QuiTempo.Text) <> 0 And CDbl(QuiTempo.Text) <> 24 Then
                    QuiTempo.Text = CDbl(0).ToDecimal()
                End If
            Else : QuiTempo.Text = CDbl(0).ToDecimal()
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Thursday duration handler. Writing QuiFim here also raises its TextChanged event.
    ''' </summary>
    Private Sub QuiTempo_LostFocus(sender As Object, e As EventArgs) Handles QuiTempo.LostFocus
        If IsNumeric(QuiTempo.Text) Then
            QuiTempo.Text = CDbl(QuiTempo.Text).ToDecimal()
        Else
            QuiTempo.Text = CDbl(0).ToDecimal()
        End If

        If CDbl(QuiTempo.Text) >= CDbl(0) And CDbl(QuiTempo.Text) <= CDbl(24) Then
            If QuiInicio.Text <> "" Then
                If IsDate(Now.Date & " " & QuiInicio.Text) Then
                    QuiFim.Text = CDate(Now.Date & " " & QuiInicio.Text).AddHours(CDbl(QuiTempo.Text)).ToString("HH:mm")
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Friday start/end handler, with the same rules as the other weekdays.
    ''' </summary>
    Private Sub SexInicio_LostFocus(sender As Object, e As EventArgs) Handles SexInicio.LostFocus, SexFim.LostFocus
        Dim Diff As New TimeSpan
        If IsDate(Now.Date & " " & SexInicio.Text) And IsDate(Now.Date & " " & SexFim.Text) Then
            If CDate(Now.Date & " " & SexInicio.Text) <= CDate(Now.Date & " " & SexFim.Text) Then
                Diff = CDate(Now.Date & " " & SexFim.Text) - CDate(Now.Date & " " & SexInicio.Text)
            Else
                Diff = CDate(Now.Date.AddDays(1) & " " & SexFim.Text) - CDate(Now.Date & " " & SexInicio.Text)
            End If
            If Diff.TotalHours <> 0 Then
                SexTempo.Text = Diff.TotalHours.ToDecimal()
            ElseIf IsNumeric(SexTempo.Text) Then
                If CDbl(SexTempo.Text) <> 0 And CDbl(SexTempo.Text) <> 24 Then
                    SexTempo.Text = CDbl(0).ToDecimal()
                End If
            Else : SexTempo.Text = CDbl(0).ToDecimal()
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Friday duration handler. It sets SexFim from SexInicio plus SexTempo when the value is
    ''' within 0 to 24.
    ''' </summary>
    Private Sub SexTempo_LostFocus(sender As Object, e As EventArgs) Handles SexTempo.LostFocus
        If IsNumeric(SexTempo.Text) Then
            SexTempo.Text = CDbl(SexTempo.Text).ToDecimal()
        Else
            SexTempo.Text = CDbl(0).ToDecimal()
        End If

        If CDbl(SexTempo.Text) >= CDbl(0) And CDbl(SexTempo.Text) <= CDbl(24) Then
            If SexInicio.Text <> "" Then
                If IsDate(Now.Date & " " & SexInicio.Text) Then
                    SexFim.Text = CDate(Now.Date & " " & SexInicio.Text).AddHours(CDbl(SexTempo.Text)).ToString("HH:mm")
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Saturday start/end handler, with the same midnight-wrap and 0/24 preservation.
    ''' </summary>
    Private Sub SabInicio_LostFocus(sender As Object, e As EventArgs) Handles SabInicio.LostFocus, SabFim.LostFocus
        Dim Diff As New TimeSpan
        If IsDate(Now.Date & " " & SabInicio.Text) And IsDate(Now.Date & " " & SabFim.Text) Then
            If CDate(Now.Date & " " & SabInicio.Text) <= CDate(Now.Date & " " & SabFim.Text) Then
                Diff = CDate(Now.Date & " " & SabFim.Text) - CDate(Now.Date & " " & SabInicio.Text)
            Else
                Diff = CDate(Now.Date.AddDays(1) & " " & SabFim.Text) - CDate(Now.Date & " " & SabInicio.Text)
            End If
            If Diff.TotalHours <> 0 Then
                SabTempo.Text = Diff.TotalHours.ToDecimal()
            ElseIf IsNumeric(SabTempo.Text) Then
                If CDbl(SabTempo.Text) <> 0 And CDbl(SabTempo.Text) <> 24 Then
                    SabTempo.Text = CDbl(0).ToDecimal()
                End If
            Else : SabTempo.Text = CDbl(0).ToDecimal()
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Saturday duration handler. It normalizes SabTempo, then derives SabFim.
    ''' </summary>
    Private Sub SabTempo_LostFocus(sender As Object, e As EventArgs) Handles SabTempo.LostFocus
        If IsNumeric(SabTempo.Text) Then
            SabTempo.Text = CDbl(SabTempo.Text).ToDecimal()
        Else
            SabTempo.Text = CDbl(0).ToDecimal()
        End If

        If CDbl(SabTempo.Text) >= CDbl(0) And CDbl(SabTempo.Text) <= CDbl(24) Then
            If SabInicio.Text <> "" Then
                If IsDate(Now.Date & " " & SabInicio.Text) Then
                    SabFim.Text = CDate(Now.Date & " " & SabInicio.Text).AddHours(CDbl(SabTempo.Text)).ToString("HH:mm")
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Sunday start/end handler, with the same rules as the other weekdays.
    ''' </summary>
    Private Sub DomInicio_LostFocus(sender As Object, e As EventArgs) Handles DomInicio.LostFocus, DomFim.LostFocus
        Dim Diff As New TimeSpan
        If IsDate(Now.Date & " " & DomInicio.Text) And IsDate(Now.Date & " " & DomFim.Text) Then
            If CDate(Now.Date & " " & DomInicio.Text) <= CDate(Now.Date & " " & DomFim.Text) Then
                Diff = CDate(Now.Date & " " & DomFim.Text) - CDate(Now.Date & " " & DomInicio.Text)
            Else
                Diff = CDate(Now.Date.AddDays(1) & " " & DomFim.Text) - CDate(Now.Date & " " & DomInicio.Text)
            End If
            If Diff.TotalHours <> 0 Then
                DomTempo.Text = Diff.TotalHours.ToDecimal()
            ElseIf IsNumeric(DomTempo.Text) Then
                If CDbl(DomTempo.Text) <> 0 And CDbl(DomTempo.Text) <> 24 Then
                    DomTempo.Text = CDbl(0).ToDecimal()
                End If
            Else : DomTempo.Text = CDbl(0).ToDecimal()
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Sunday duration handler. It normalizes DomTempo, then derives DomFim.
    ''' </summary>
    Private Sub DomTempo_LostFocus(sender As Object, e As EventArgs) Handles DomTempo.LostFocus
        If IsNumeric(DomTempo.Text) Then
            DomTempo.Text = CDbl(DomTempo.Text).ToDecimal()
        Else
            DomTempo.Text = CDbl(0).ToDecimal()
        End If

        If CDbl(DomTempo.Text) >= CDbl(0) And CDbl(DomTempo.Text) <= CDbl(24) Then
            If DomInicio.Text <> "" Then
                If IsDate(Now.Date & " " & DomInicio.Text) Then
                    DomFim.Text = CDate(Now.Date & " " & DomInicio.Text).AddHours(CDbl(DomTempo.Text)).ToString("HH:mm")
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Single handler for all seven end-time fields, including changes made in code by the
    ''' LostFocus handlers.
    ''' </summary>
    Private Sub SegFim_TextChanged(sender As Object, e As EventArgs) Handles DomFim.TextChanged, SabFim.TextChanged, SexFim.TextChanged, QuiFim.TextChanged, _
                                                                  QuaFim.TextChanged, TerFim.TextChanged, _
                                                                  SegFim.TextChanged
        ' Edits count only while Alterar is True. Otherwise neither Aplicar nor the other days are
        ' touched.
        If Alterar = True Then
            Aplicar.Enabled = True
            ' With fixed values on, the text of whichever end field changed is copied to every
            ' day, including the sender itself.
            If CBValoresFixos.Checked = True Then
                Dim Tb As TextBox = CType(sender, TextBox)
                SegFim.Text = Tb.Text
                TerFim.Text = Tb.Text
                QuaFim.Text = Tb.Text
                QuiFim.Text = Tb.Text
                SexFim.Text = Tb.Text
                SabFim.Text = Tb.Text
                DomFim.Text = Tb.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the end-time handler, applied to the seven start-time fields.
    ''' </summary>
    Private Sub SegInicio_TextChanged(sender As Object, e As EventArgs) Handles SegInicio.TextChanged, _
                                                                  DomInicio.TextChanged, SabInicio.TextChanged, SexInicio.TextChanged, _
                                                                  QuiInicio.TextChanged, QuaInicio.TextChanged, _
                                                                  TerInicio.TextChanged
        If Alterar = True Then
            Aplicar.Enabled = True
            ' Copying a start time here does not recompute durations. That happens only in the
            ' LostFocus handlers.
            If CBValoresFixos.Checked = True Then
                Dim Tb As TextBox = CType(sender, TextBox)
                SegInicio.Text = Tb.Text
                TerInicio.Text = Tb.Text
                QuaInicio.Text = Tb.Text
                QuiInicio.Text = Tb.Text
                SexInicio.Text = Tb.Text
                SabInicio.Text = Tb.Text
                DomInicio.Text = Tb.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the seven duration fields. An unnormalized value typed into one field is
    ''' copied as-is to the others.
    ''' </summary>
    Private Sub SegTempo_TextChanged(sender As Object, e As EventArgs) Handles SegTempo.TextChanged, TerTempo.TextChanged, QuaTempo.TextChanged, _
                                                                       QuiTempo.TextChanged, SexTempo.TextChanged, SabTempo.TextChanged, DomTempo.TextChanged
        If Alterar = True Then
            Aplicar.Enabled = True
            If CBValoresFixos.Checked = True Then
                Dim Tb As TextBox = CType(sender, TextBox)
                SegTempo.Text = Tb.Text
                TerTempo.Text = Tb.Text
                QuaTempo.Text = Tb.Text
                QuiTempo.Text = Tb.Text
                SexTempo.Text = Tb.Text
                SabTempo.Text = Tb.Text
                DomTempo.Text = Tb.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border around the Tempo control on every repaint.
    ''' </summary>
    Private Sub Tempo_Paint(sender As Object, e As PaintEventArgs) Handles Tempo.Paint
        'desenha a borda
        Dim r As Rectangle = New Rectangle(0, 0, _
              Tempo.Width - 1, Tempo.Height - 1)
        ' Width and height are reduced by one so the right and bottom edges fall inside the
        ' drawable area.
        e.Graphics.DrawRectangle(Pens.CadetBlue, r)
        'não passar o evento
    End Sub

    ''' <summary>
    ''' Loads the record selected in the Tempos list view and shows its position as "n / total".
    ''' </summary>
    Public Sub AbrirTempo()
        With Tempos.ListView
            ' At least one item must be selected, otherwise SelectedItems(0) throws. Reg is
            ' zero-based, so it is shown plus one.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            ' The record key is taken from the selected item's Tag, which must convert to an
            ' Integer.
            CodTempo = CInt(.SelectedItems(0).Tag)
            ' LerTempo is called last, after Reg, TotalReg and CodTempo are set.
            LerTempo()
        End With
    End Sub

    ''' <summary>
    ''' Averages the seven weekday durations and writes the result to Tempo.
    ''' </summary>
    Public Sub CalcularTempoMédioDiário()
        Dim Soma As Double = 0

        ' A non-numeric field contributes nothing but is still counted among the seven days.
        If IsNumeric(SegTempo.Text) Then
            Soma += CDbl(SegTempo.Text)
        End If
        If IsNumeric(TerTempo.Text) Then
            Soma += CDbl(TerTempo.Text)
        End If
        If IsNumeric(QuaTempo.Text) Then
            Soma += CDbl(QuaTempo.Text)
        End If
        If IsNumeric(QuiTempo.Text) Then
            Soma += CDbl(QuiTempo.Text)
        End If
        If IsNumeric(SexTempo.Text) Then
            Soma += CDbl(SexTempo.Text)
        End If
        If IsNumeric(SabTempo.Text) Then
            Soma += CDbl(SabTempo.Text)
        End If
        If IsNumeric(DomTempo.Text) Then
            Soma += CDbl(DomTempo.Text)
        End If
        ' The divisor is always 7. For example, five days of 8 hours and two empty days give 40 /
        ' 7, about 5.71.
        Tempo.Text = (Soma / 7).ToDecimal()
    End Sub

End Class
