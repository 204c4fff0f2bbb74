' Validates the entries of the RegTempoReq form and returns False at the first problem it finds.
' ValidarDados checks in a fixed order: first the entity code, then the date, then (unless CBTempo
' is checked) the start, end and hours fields of seven groups from Seg to Dom. After the field
' checks it queries the TempoReq table for a row with the same entity and date. It rejects the
' entry when that row's UltAptTmp differs from the form's CodTempo. Message texts come from
' Funções.LoadString keys, and the shared DS dataset is cleared on both exits that follow the
' query.
Imports ObsaRen

Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

#Region " Variáveis Locais "

#End Region

#Region " Validar Dados "
    ''' <summary>
    ''' Returns True only when every check passes. Each failing check shows one message box, moves
    ''' focus to the offending control and returns False, so the user sees only the first error
    ''' found. The box title always uses key F0020. The caller should treat False as "do not save",
    ''' because nothing is written here.
    ''' </summary>
    Function ValidarDados() As Boolean
        ' Holds the SQL text built for the duplicate check. It stays String.Empty when Me.Tag ends
        ' with neither of the two suffixes tested later.
        Dim STR As String = String.Empty

        ' The entity code counts as missing when its trimmed text is blank or is exactly the
        ' "<-->" placeholder, so the placeholder can never pass as a real code.
        If CodEntidade.Text.Trim = String.Empty Or CodEntidade.Text.Trim = "" Or CodEntidade.Text.Trim = "<-->" Then
            ' Products "AWW" and "AWWE" get a different message key from all other products. The
            ' same split is repeated for the inactive-entity check below.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
            CodEntidade.Focus()
            Return False
        ElseIf CodEntidade.Enabled And Not String.IsNullOrEmpty(CodEntidade.Tag) And Not RegObjecto.Activo Then
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F3141"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F3140"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
            CodEntidade.Focus()
            Return False
        End If

        ' The empty test comes first so that a blank date gets its own message key (F1489) instead
        ' of the generic invalid-date key F0956 used just below.
        If Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F1489"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        Else
            If Not IsDate(Data.DateValue) Then
                MsgBox(Funções.LoadString("F0956"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            End If
        End If

        ' When CBTempo is checked, all time fields are skipped and the seven-group block below is
        ' ignored entirely. When it is unchecked, every group must have a valid start, end and
        ' hours value.
        If Not CBTempo.Checked Then
            ' Each group follows the same three-step pattern: Inicio, then Fim, then Tempo. A
            ' blank value uses an Information-style box, and an invalid value uses an Exclamation
            ' box.
            If SegInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SegInicio.Focus()
                Return False
            Else
                ' Today's date is prefixed so that a time-only text can be tested by IsDate. For
                ' example, "08:30" becomes today's date plus "08:30" and passes, while "25:00" or
                ' "abc" fails. This checks only the format; the start is not compared with the
                ' end.
                If Not IsDate(Now.Date & " " & SegInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SegInicio.Focus()
                    Return False
                End If
            End If
            If SegFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SegFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & SegFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SegFim.Focus()
                    Return False
                End If
            End If
            If SegTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SegTempo.Focus()
                Return False
            Else
                ' The hours value must be numeric and then lie between 0 and 24 inclusive. For
                ' example, "7.5" or "24" passes, while "24.5" or "-1" fails. Both failures share
                ' message key F0957. IsNumeric and CDbl follow the current culture's decimal
                ' separator.
                If Not IsNumeric(SegTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SegTempo.Focus()
                    Return False
                ElseIf CDbl(SegTempo.Text) < 0 Or CDbl(SegTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SegTempo.Focus()
                    Return False
                End If
            End If

            ' The same start/end/hours checks as the first group, applied to the Ter fields.
            If TerInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                TerInicio.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & TerInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    TerInicio.Focus()
                    Return False
                End If
            End If
            If TerFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                TerFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & TerFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    TerFim.Focus()
                    Return False
                End If
            End If
            If TerTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                TerTempo.Focus()
                Return False
            Else
                If Not IsNumeric(TerTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    TerTempo.Focus()
                    Return False
                ElseIf CDbl(TerTempo.Text) < 0 Or CDbl(TerTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    TerTempo.Focus()
                    Return False
                End If
            End If

            ' The same start/end/hours checks, applied to the Qua fields.
            If QuaInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QuaInicio.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & QuaInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuaInicio.Focus()
                    Return False
                End If
            End If
            If QuaFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QuaFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & QuaFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuaFim.Focus()
                    Return False
                End If
            End If
            If QuaTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QuaTempo.Focus()
                Return False
            Else
                If Not IsNumeric(QuaTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuaTempo.Focus()
                    Return False
                ElseIf CDbl(QuaTempo.Text) < 0 Or CDbl(QuaTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuaTempo.Focus()
                    Return False
                End If
            End If

            ' The same start/end/hours checks, applied to the Qui fields.
            If QuiInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QuiInicio.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & QuiInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuiInicio.Focus()
                    Return False
                End If
            End If
            If QuiFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QuiFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & QuiFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuiFim.Focus()
                    Return False
                End If
            End If
            If QuiTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QuiTempo.Focus()
                Return False
            Else
                If Not IsNumeric(QuiTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuiTempo.Focus()
                    Return False
                ElseIf CDbl(QuiTempo.Text) < 0 Or CDbl(QuiTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    QuiTempo.Focus()
                    Return False
                End If
            End If

            ' The same start/end/hours checks, applied to the Sex fields.
            If SexInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SexInicio.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & SexInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SexInicio.Focus()
                    Return False
                End If
            End If
            If SexFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SexFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & SexFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SexFim.Focus()
                    Return False
                End If
            End If
            If SexTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SexTempo.Focus()
                Return False
            Else
                If Not IsNumeric(SexTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SexTempo.Focus()
                    Return False
                ElseIf CDbl(SexTempo.Text) < 0 Or CDbl(SexTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SexTempo.Focus()
                    Return False
                End If
            End If

            ' The same start/end/hours checks, applied to the Sab fields.
            If SabInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SabInicio.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & SabInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SabInicio.Focus()
                    Return False
                End If
            End If
            If SabFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SabFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & SabFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SabFim.Focus()
                    Return False
                End If
            End If
            If SabTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SabTempo.Focus()
                Return False
            Else
                If Not IsNumeric(SabTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SabTempo.Focus()
                    Return False
                ElseIf CDbl(SabTempo.Text) < 0 Or CDbl(SabTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    SabTempo.Focus()
                    Return False
                End If
            End If

            ' The same start/end/hours checks for the Dom fields. This is the last group checked
            ' before the database lookup.
            If DomInicio.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DomInicio.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & DomInicio.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DomInicio.Focus()
                    Return False
                End If
            End If
            If DomFim.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DomFim.Focus()
                Return False
            Else
                If Not IsDate(Now.Date & " " & DomFim.Text) Then
                    MsgBox(Funções.LoadString("F1506"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DomFim.Focus()
                    Return False
                End If
            End If
            If DomTempo.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DomTempo.Focus()
                Return False
            Else
                If Not IsNumeric(DomTempo.Text) Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DomTempo.Focus()
                    Return False
                ElseIf CDbl(DomTempo.Text) < 0 Or CDbl(DomTempo.Text) > 24 Then
                    MsgBox(Funções.LoadString("F0957"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DomTempo.Focus()
                    Return False
                End If
            End If
        End If

        ' The form's Tag suffix chooses which kind of record is checked. Tags ending in
        ' "ObjectosReq" look up CodTipReg 'O' rows filtered by CodObjeto, using the entity Tag
        ' rather than the visible text.
        If Me.Tag.ToString.EndsWith("ObjectosReq") Then
            STR = "SELECT UltAptTmp FROM TempoReq WHERE CodTipReg = 'O' AND CodObjeto = '" _
                & Funções.FixString(CodEntidade.Tag) & "' AND DatAptTmp = " & Funções.FData(Data.DateValue)
        End If
        ' Tags ending in "SistemasReq" split on the entity Tag. An empty Tag searches CodTipReg
        ' 'P' rows by date alone. A non-empty Tag searches CodTipReg 'S' rows for that CodSistem.
        ' If both suffixes matched, the second assignment would replace the first.
        If Me.Tag.ToString.EndsWith("SistemasReq") Then
            If CodEntidade.Tag = "" Then
                STR = "SELECT UltAptTmp FROM TempoReq WHERE CodTipReg = 'P' AND DatAptTmp = " & Funções.FData(Data.DateValue)
            Else
                STR = "SELECT UltAptTmp FROM TempoReq WHERE CodTipReg = 'S' AND CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' AND DatAptTmp = " & Funções.FData(Data.DateValue)
            End If
        End If
        ' DS is shared with the rest of the class, so its contents are replaced here and emptied
        ' again below before returning.
        DS = Funções.BDSelect(STR)
        ' No tables or no rows means no existing record for that entity and date, so execution
        ' falls through to return True.
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A null UltAptTmp is accepted. Otherwise only the first row is compared with
                    ' CodTempo. For example, if the row holds 12 and CodTempo is 12, the entry
                    ' passes; if CodTempo is 15, the entry is rejected with F1490 and focus moves
                    ' to the date field.
                    If Not DS.Tables(0).Rows(0).IsNull("UltAptTmp") Then
                        If CType(DS.Tables(0).Rows(0)("UltAptTmp"), Integer) <> CodTempo Then
                            MsgBox(Funções.LoadString("F1490"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Data.Focus()
                            ' The dataset is emptied before the early return so the rejected
                            ' query's rows are not left in the shared DS.
                            DS.Clear()
                            Return False
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        ' DataSet.Clear removes the rows from every table but keeps their structure, so the next
        ' use of DS starts with no leftover data.
        DS.Clear()
        Return True
    End Function
#End Region

End Class
