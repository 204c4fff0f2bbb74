' Derives and stores timing data for one work order in the Calibra table, and loads the title
' layout from CalibraTitulo. CalcularOTDataLimite and CalcularOTTempos each read the order's row
' by CodOrdClb, compute new values in memory and write them back to that same row through
' BDActualizar. CalcularOTTempos also reads the order's 'H' records from Cadap to measure labour
' time. The three methods share no state except the class's Produto, which each passes to its own
' Functions instance. CalcularOTDataLimite uses DatIniClb exactly as stored.
Imports WinCtrl.Forms
Partial Public Class Trabalhos
    ''' <summary>
    ''' Sets DatLimExe to the order's start (DatIniClb) plus the hour limit for its criticality. For
    ''' example, with DatIniClb at 10:00, CriOrdClb 2 and an Urgente limit of 4, DatLimExe becomes
    ''' 14:00 the same day.
    ''' </summary>
    Public Sub CalcularOTDataLimite(ByVal CodigoOT As String)
        Dim Comando As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim CamposBD(0) As Functions.Param
        Dim OTTempoLimite As OTTempos = New Properties With {.Produto = Produto}.OTTempos

        ' If all four limits are zero, no limit can be computed, so the database is not queried at
        ' all.
        If OTTempoLimite.Critico <> 0 Or _
                   OTTempoLimite.Prioritario <> 0 Or _
                   OTTempoLimite.Urgente <> 0 Or _
                   OTTempoLimite.Normal <> 0 Then
            Comando = "SELECT CriOrdClb, DatIniClb " & _
                      "FROM Calibra " & _
                      "WHERE Calibra.CodOrdClb = '" & BD.FixString(CodigoOT) & "'"

            Using OT = BD.BDSelect(Comando)
                If OT.Tables.Count <> 0 AndAlso OT.Tables(0).Rows.Count <> 0 Then
                    Try
                        With OT.Tables(0).Rows(0)
                            ' Both the criticality and the start date are needed; if either is
                            ' null, nothing is written.
                            If Not .IsNull("CriOrdClb") AndAlso _
                                        Not .IsNull("DatIniClb") Then
                                CamposBD(0).Campo = "DatLimExe"
                                CamposBD(0).Tipo = DbType.DateTime
                                ' Codes 0 to 3 map to Critico, Prioritario, Urgente and Normal.
                                ' Any other code leaves Valor at the default it had when the array
                                ' was created, and the update below still runs.
                                Select Case .Item("CriOrdClb")
                                    Case 0
                                        ' A zero limit for this particular criticality writes an
                                        ' empty string instead of a date, even when the other
                                        ' limits are set.
                                        CamposBD(0).Valor = If(OTTempoLimite.Critico <> 0, CObj(CDate(.Item("DatIniClb")).AddHours(OTTempoLimite.Critico)), "")
                                    Case 1
                                        CamposBD(0).Valor = If(OTTempoLimite.Prioritario <> 0, CObj(CDate(.Item("DatIniClb")).AddHours(OTTempoLimite.Prioritario)), "")
                                    Case 2
                                        CamposBD(0).Valor = If(OTTempoLimite.Urgente <> 0, CObj(CDate(.Item("DatIniClb")).AddHours(OTTempoLimite.Urgente)), "")
                                    Case 3
                                        CamposBD(0).Valor = If(OTTempoLimite.Normal <> 0, CObj(CDate(.Item("DatIniClb")).AddHours(OTTempoLimite.Normal)), "")
                                End Select
                                ' The update is filtered on the same order code as the select, so
                                ' only this order's row changes.
                                BD.BDActualizar("Calibra", CamposBD, "CodOrdClb = '" & BD.FixString(CodigoOT) & "'")
                            End If
                        End With
                    Catch ex As Exception
                        'Tirar crash quando duas pessoas ao mesmo tempo fazem paralização questionaram
                    End Try

                End If
                OT.Clear()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Recomputes four durations in hours for one order and writes all four back only when at least
    ''' one stored value is null or differs. TDE runs from request to start, PDI from start to end,
    ''' TDM is labour time with overlaps counted once, and TDR copies TDM for orders whose type is
    ''' not flagged as planned.
    ''' </summary>
    Public Sub CalcularOTTempos(ByVal CodigoOT As String)
        Dim Comando As String = String.Empty
        ' The extreme values serve as sentinels: DataMenor tracks the earliest labour start and
        ' DataMaior the latest labour end, and they stay at these values if no Cadap row yields a
        ' usable date.
        Dim DataMenor As Date = Date.MaxValue
        Dim DataMaior As Date = Date.MinValue
        Dim AP As New DataSet
        Dim BD As New Functions With {.Produto = Produto}
        Dim i As Integer = 0
        Dim j As Double = 0
        ' The four parameters keep a fixed order (TDE, PDI, TDM, TDR), which the value assignments
        ' before the update rely on.
        Dim CamposBD(3) As Functions.Param
        Dim ValorAlterado As Boolean = False

        Dim Diferenca As TimeSpan = TimeSpan.Zero
        Dim Tempo_TDE As Double = 0
        Dim Tempo_PDI As Double = 0
        Dim Tempo_TDM As Double = 0
        Dim Tempo_TDR As Double = 0

        Comando = "SELECT Calibra.DatPedido, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.Tempo_TDE, Calibra.Tempo_PDI," & _
                                         " Calibra.Tempo_TDM, Calibra.Tempo_TDR, TipTrabalho.FlgPlando " & _
                  "FROM (Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                  "WHERE Calibra.CodOrdClb = '" & BD.FixString(CodigoOT) & "'"
        Using OT = BD.BDSelect(Comando)
            If OT.Tables.Count <> 0 AndAlso OT.Tables(0).Rows.Count <> 0 Then
                Try
                    CamposBD(0).Campo = "Tempo_TDE"
                    CamposBD(0).Tipo = DbType.Double
                    CamposBD(1).Campo = "Tempo_PDI"
                    CamposBD(1).Tipo = DbType.Double
                    CamposBD(2).Campo = "Tempo_TDM"
                    CamposBD(2).Tipo = DbType.Double
                    CamposBD(3).Campo = "Tempo_TDR"
                    CamposBD(3).Tipo = DbType.Double

                    With OT.Tables(0).Rows(0)

                        If Not .IsNull("DatPedido") AndAlso _
                           Not .IsNull("DatIniClb") Then
                            ' TotalHours keeps fractions. A request at 08:00 and a start at 09:30
                            ' give 1.5. If either date is null, TDE stays 0.
                            Diferenca = CDate(.Item("DatIniClb")) - CDate(.Item("DatPedido"))
                            Tempo_TDE = Diferenca.TotalHours
                        End If

                        ' The comparison is exact equality on doubles, so any difference at all,
                        ' or a null stored value, forces the write.
                        If .IsNull("Tempo_TDE") Then
                            ValorAlterado = True
                        Else
                            If Not .IsNull("Tempo_TDE") AndAlso _
                                   CDbl(.Item("Tempo_TDE")) <> Tempo_TDE Then
                                ValorAlterado = True
                            End If
                        End If


                        If Not .IsNull("DatIniClb") AndAlso _
                               Not .IsNull("DatFimClb") Then
                            Diferenca = CDate(.Item("DatFimClb")) - CDate(.Item("DatIniClb"))
                            Tempo_PDI = Diferenca.TotalHours

                        End If

                        If .IsNull("Tempo_PDI") Then
                            ValorAlterado = True
                        Else
                            If Not .IsNull("Tempo_PDI") AndAlso _
                                   CDbl(.Item("Tempo_PDI")) <> Tempo_PDI Then
                                ValorAlterado = True
                            End If
                        End If

                        ' Only records with CodTipReg 'H' count toward TDM.
                        Comando = "SELECT DatAptReg, HorIniMab, MinIniMab, HorFimMab, MinFimMab, TotMaobra " & _
                                  "FROM Cadap " & _
                                  " WHERE CodTipReg = 'H' AND CodOrdClb = '" & BD.FixString(CodigoOT) & "' ORDER BY Cadap.CodOrdClb"

                        AP = BD.BDSelect(Comando)
                        If AP.Tables.Count <> 0 AndAlso AP.Tables(0).Rows.Count <> 0 Then
                            ' Both arrays are indexed by row position, so the second loop below
                            ' can pair each start with its end.
                            Dim DatIniRegMAB(AP.Tables(0).Rows.Count - 1) As Date
                            Dim DatFimRegMAB(AP.Tables(0).Rows.Count - 1) As Date
                            For Each AP_Row As DataRow In AP.Tables(0).Rows
                                i = AP.Tables(0).Rows.IndexOf(AP_Row)
                                ' MaxValue marks "no start". With DatAptReg present, the start is
                                ' that date at midnight, or at HorIniMab:MinIniMab when those are
                                ' given. CDate parses this text using the current culture.
                                DatIniRegMAB(i) = Date.MaxValue
                                If Not AP_Row.IsNull("DatAptReg") Then
                                    DatIniRegMAB(i) = CDate(AP_Row.Item("DatAptReg")).Date
                                    If Not AP_Row.IsNull("HorIniMab") Then
                                        If Not AP_Row.IsNull("MinIniMab") Then
                                            DatIniRegMAB(i) = CDate(DatIniRegMAB(i) & " " & AP_Row.Item("HorIniMab") & ":" & AP_Row.Item("MinIniMab"))
                                        Else
                                            DatIniRegMAB(i) = CDate(DatIniRegMAB(i) & " " & AP_Row.Item("HorIniMab") & ":00")
                                        End If
                                    End If
                                End If
                                If DatIniRegMAB(i) < DataMenor Then DataMenor = DatIniRegMAB(i)

                                DatFimRegMAB(i) = Date.MinValue
                                ' An end is computed from TotMaobra only when the row has a start
                                ' and a numeric total. The next line drops the seconds so the end
                                ' falls on a whole minute.
                                If DatIniRegMAB(i) <> Date.MaxValue AndAlso _
                                        Not AP_Row.IsNull("TotMaobra") AndAlso IsNumeric(AP_Row.Item("TotMaobra")) Then
                                    DatFimRegMAB(i) = DatIniRegMAB(i).AddHours(AP_Row.Item("TotMaobra"))
                                    DatFimRegMAB(i) = DatFimRegMAB(i).Date.AddHours(DatFimRegMAB(i).Hour).AddMinutes(DatFimRegMAB(i).Minute)
                                    If Not AP_Row.IsNull("HorFimMab") AndAlso Not AP_Row.IsNull("MinFimMab") Then
                                        ' A recorded end hour and minute override the computed one
                                        ' when they differ. They are placed on the computed end's
                                        ' date, which may already be the next day.
                                        If DatFimRegMAB(i).Hour <> CDbl(AP_Row.Item("HorFimMab")) OrElse DatFimRegMAB(i).Minute <> CDbl(AP_Row.Item("MinFimMab")) Then
                                            DatFimRegMAB(i) = DatFimRegMAB(i).Date.AddHours(AP_Row.Item("HorFimMab")).AddMinutes(AP_Row.Item("MinFimMab"))
                                        End If
                                    End If
                                End If

                                ' Without a usable TotMaobra, the end is taken from DatAptReg and
                                ' HorFimMab:MinFimMab directly. If no hour is recorded, it stays
                                ' at midnight of that date.
                                If DatFimRegMAB(i) = Date.MinValue And Not AP_Row.IsNull("DatAptReg") Then
                                    DatFimRegMAB(i) = CDate(AP_Row.Item("DatAptReg")).Date
                                    If Not AP_Row.IsNull("HorFimMab") Then
                                        If Not AP_Row.IsNull("MinFimMab") Then
                                            DatFimRegMAB(i) = CDate(DatFimRegMAB(i) & " " & AP_Row.Item("HorFimMab") & ":" & AP_Row.Item("MinFimMab"))
                                        Else
                                            DatFimRegMAB(i) = CDate(DatFimRegMAB(i) & " " & AP_Row.Item("HorFimMab") & ":00")
                                        End If
                                    End If
                                End If

                                ' An end earlier than its start is treated as crossing midnight. A
                                ' start at 22:00 with an end recorded as 02:00 becomes 02:00 the
                                ' next day, which is 4 hours.
                                If DatIniRegMAB(i) <> Date.MaxValue And DatFimRegMAB(i) <> Date.MinValue Then
                                    If DatFimRegMAB(i) < DatIniRegMAB(i) Then
                                        DatFimRegMAB(i) = DatFimRegMAB(i).AddDays(1)
                                    End If
                                End If

                                If DatFimRegMAB(i) > DataMaior Then DataMaior = DatFimRegMAB(i)

                            Next

                            ' A bitmap is built only when at least one row gave a start and at
                            ' least one gave an end.
                            If DataMenor <> Date.MaxValue And DataMaior <> Date.MinValue Then
                                Diferenca = DataMaior - DataMenor
                                ' One bit per minute from the earliest start to the latest end.
                                Dim SomaHoras As New BitArray(CInt(Diferenca.TotalMinutes), False)

                                For i = 0 To AP.Tables(0).Rows.Count - 1
                                    If DatIniRegMAB(i) <> Date.MaxValue And DatFimRegMAB(i) <> Date.MinValue Then
                                        ' Each row marks the minutes from its start up to, but not
                                        ' including, its end. The last minute therefore fits
                                        ' inside the bitmap's size.
                                        Dim j1 As Double = (DatIniRegMAB(i) - DataMenor).TotalMinutes
                                        Dim j2 As Double = (DatFimRegMAB(i) - DataMenor).TotalMinutes - 1
                                        For j = j1 To j2
                                            SomaHoras.Item(CInt(j)) = True
                                        Next
                                    End If
                                Next
                                ' Counting set bits merges overlapping records. Take rows 08:00 to
                                ' 10:00 and 09:30 to 11:00: the bitmap spans 180 minutes, all of
                                ' them set, so TDM is 3.0 hours rather than 3.5.
                                Tempo_TDM = SomaHoras.Cast(Of Object).Where(Function(T) T = True).Select(Function(T) T).Count / 60
                            End If
                        End If
                        AP.Clear()

                        If .IsNull("Tempo_TDM") Then
                            ValorAlterado = True
                        Else
                            If Not .IsNull("Tempo_TDM") AndAlso _
                                    CDbl(.Item("Tempo_TDM")) <> Tempo_TDM Then
                                ValorAlterado = True
                            End If
                        End If

                        ' TDR equals TDM only when FlgPlando is present and false. A null or true
                        ' flag, including an order with no matching TipTrabalho row, leaves TDR at
                        ' 0.
                        If Not .IsNull("FlgPlando") AndAlso Not CBool(.Item("FlgPlando")) Then
                            Tempo_TDR = Tempo_TDM
                        End If

                        If .IsNull("Tempo_TDR") Then
                            ValorAlterado = True
                        Else
                            If Not .IsNull("Tempo_TDR") AndAlso _
                                    CDbl(.Item("Tempo_TDR")) <> Tempo_TDR Then
                                ValorAlterado = True
                            End If
                        End If

                        ' When anything changed, all four values are rewritten together, not just
                        ' the changed ones.
                        If ValorAlterado Then
                            CamposBD(0).Valor = Tempo_TDE
                            CamposBD(1).Valor = Tempo_PDI
                            CamposBD(2).Valor = Tempo_TDM
                            CamposBD(3).Valor = Tempo_TDR

                            BD.BDActualizar("Calibra", CamposBD, "CodOrdClb = '" & BD.FixString(CodigoOT) & "'")
                        End If
                    End With
                Catch ex As Exception
                    ' Any failure in the calculation or the update shows the message in an Erro
                    ' dialog, and nothing further is written.
                    With New Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            OT.Clear()
        End Using
    End Sub
    ''' <summary>
    ''' Builds the title layout from CalibraTitulo. Each row whose CodDscOrd is "P" becomes a
    ''' parameter entry, and each row whose code is "T" becomes a literal text entry. The query has
    ''' no ORDER BY, so entries follow whatever order the rows come back in.
    ''' </summary>
    Public Function CarregarOTTituloParam() As List(Of PTsTitulo)
        Dim BD As New Functions
        BD.Produto = Produto
        Dim ListaCarregarOTTituloParam As New List(Of PTsTitulo)

        Using OT = BD.BDSelect("SELECT CodDscOrd, CodParam, TxtDscOrd FROM CalibraTitulo")
            If OT.Tables.Count <> 0 Then
                Try
                    For Each Ot_Row As DataRow In OT.Tables(0).Rows
                        ' The code check ignores case. Rows with any other code, or a null code,
                        ' are skipped.
                        If Not Ot_Row.IsNull("CodDscOrd") AndAlso Ot_Row("CodDscOrd").ToString.ToUpper = "P" Then
                            ' A parameter row with an empty CodParam adds nothing, and the same
                            ' holds for a text row with empty TxtDscOrd below.
                            If Not Ot_Row.IsNull("CodParam") AndAlso Ot_Row("CodParam") <> "" Then
                                Dim PTs_Item_Param As New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, _
                                                                           .Parametro = CType(Ot_Row("CodParam"), String), _
                                                                           .Texto = ""}
                                ListaCarregarOTTituloParam.Add(PTs_Item_Param)
                            End If
                        ElseIf Not Ot_Row.IsNull("CodDscOrd") AndAlso Ot_Row("CodDscOrd").ToString.ToUpper = "T" Then
                            If Not Ot_Row.IsNull("TxtDscOrd") AndAlso Ot_Row("TxtDscOrd") <> "" Then
                                Dim PTs_Item_Txt As New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Texto, _
                                                                        .Parametro = "", _
                                                                        .Texto = CType(Ot_Row("TxtDscOrd"), String)}
                                ListaCarregarOTTituloParam.Add(PTs_Item_Txt)
                            End If
                        End If
                    Next Ot_Row

                Catch ex As Exception
                    ' On an error the dialog is shown, but any entries already added stay in the
                    ' list that is returned.
                    With New Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            OT.Clear()
        End Using
        ' When the select returns no table, the result is an empty list, never Nothing.
        Return ListaCarregarOTTituloParam
    End Function

End Class
