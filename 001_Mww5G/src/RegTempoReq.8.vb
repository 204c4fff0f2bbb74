' Compares what the form's controls currently show against the first row of the first table in
' DSTempo and reports whether anything differs. It checks a fixed sequence of fields: the date,
' the flag checkbox, then a start time, end time and value for each of the seven prefixes Seg
' through Dom, and finally a total value. At the first mismatch or null stored field it sets
' TempoAlterado to True and returns True. If every field matches it returns False without touching
' TempoAlterado. ToDecimal is called on Double values, which has no such framework instance
' method, so it depends on an extension in scope here.
Imports MyExtensions

Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Rows(0) is read, so DSTempo must already hold a table with at least one row; otherwise
    ''' the indexer throws and the Catch below reports a change.
    ''' </summary>
    Public Function VerificarTempoAlterado() As Boolean
        Try
            With DSTempo.Tables(0).Rows(0)
                ' A null stored date always counts as a change, whatever the Data control shows.
                If .IsNull("DatAptTmp") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    ' Both sides are cut to their Date part, so two values on the same day but at
                    ' different times of day compare equal.
                    If CDate(Me.Data.DateValue).Date <> CDate(.Item("DatAptTmp")).Date Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' Unlike every other field, a null flag is treated like False: only a checked box
                ' counts as a change, and an unchecked box matches a null.
                If .IsNull("FlgAptTmp") Then
                    If Me.CBTempo.Checked Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                Else
                    ' CBool on the stored value means any nonzero numeric or a "True" string
                    ' compares as checked.
                    If Me.CBTempo.Checked <> CBool(.Item("FlgAptTmp")) Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' Start, end and value fields all treat a null stored value as a change, even when
                ' the matching textbox is empty.
                If .IsNull("SegTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    ' This is an exact string comparison against a 24-hour "HH:mm" rendering, so a
                    ' stored 08:05 gives "08:05", and a box showing "8:05" or "08:05:00" counts as
                    ' changed.
                    If Me.SegInicio.Text <> CDate(.Item("SegTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SegTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SegFim.Text <> CDate(.Item("SegTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' Value fields follow the same null rule as the time fields before them.
                If .IsNull("SegTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    ' Comparing a String with a numeric value makes Visual Basic convert the text
                    ' to a number, so "2.50" equals a stored 2.5. Empty or non-numeric text throws
                    ' an InvalidCastException, which the Catch turns into a change.
                    If Me.SegTempo.Text <> CDbl(.Item("SegTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' The Ter, Qua, Qui, Sex, Sab and Dom blocks repeat the same Ini/Fim/Val pattern
                ' against their own controls. Any new group must follow the same order of null
                ' check, then format or convert, then compare.
                If .IsNull("TerTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.TerInicio.Text <> CDate(.Item("TerTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("TerTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.TerFim.Text <> CDate(.Item("TerTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("TerTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.TerTempo.Text <> CDbl(.Item("TerTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("QuaTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.QuaInicio.Text <> CDate(.Item("QuaTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("QuaTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.QuaFim.Text <> CDate(.Item("QuaTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("QuaTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.QuaTempo.Text <> CDbl(.Item("QuaTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' Checks stop at the first difference, so later groups are never read once an
                ' earlier one differs. A bad stored value further down only matters when
                ' everything before it matched.
                If .IsNull("QuiTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.QuiInicio.Text <> CDate(.Item("QuiTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("QuiTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.QuiFim.Text <> CDate(.Item("QuiTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("QuiTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.QuiTempo.Text <> CDbl(.Item("QuiTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SexTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SexInicio.Text <> CDate(.Item("SexTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SexTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SexFim.Text <> CDate(.Item("SexTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SexTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SexTempo.Text <> CDbl(.Item("SexTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SabTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SabInicio.Text <> CDate(.Item("SabTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SabTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SabFim.Text <> CDate(.Item("SabTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("SabTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.SabTempo.Text <> CDbl(.Item("SabTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' The Dom group is the last per-prefix group; only the ValTmpSem total follows it.
                If .IsNull("DomTmpIni") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.DomInicio.Text <> CDate(.Item("DomTmpIni")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("DomTmpFim") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.DomFim.Text <> CDate(.Item("DomTmpFim")).ToString("HH:mm") Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                If .IsNull("DomTmpVal") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    If Me.DomTempo.Text <> CDbl(.Item("DomTmpVal")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If

                ' ValTmpSem is compared with the Tempo box rather than any per-prefix control, so
                ' a total that no longer matches the stored value is detected even if every
                ' per-prefix field matches.
                If .IsNull("ValTmpSem") Then
                    Me.TempoAlterado = True
                    Return True
                Else
                    ' The same String-to-number comparison as the other value fields applies,
                    ' including the exception on empty text.
                    If Me.Tempo.Text <> CDbl(.Item("ValTmpSem")).ToDecimal Then
                        Me.TempoAlterado = True
                        Return True
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any failure, such as a missing table, row or column or a stored value CDate or CDbl
            ' cannot convert, is reported as a change. This path leaves TempoAlterado unchanged,
            ' unlike the explicit mismatch branches.
            Return True
        End Try
        ' Reached only when every field matched. TempoAlterado is not reset to False here, so an
        ' earlier True stays set for callers that read the field.
        Return False
    End Function
End Class
