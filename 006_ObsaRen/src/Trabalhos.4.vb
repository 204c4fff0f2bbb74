' Creates the next occurrence of a recurring work order from an existing one, given the existing
' order's code. CriarNovaOT reads that order's row from Calibra, together with its work type and
' its object, and acts only when the work type's FlgSistem flag is set. It then loads the linked
' FMP record, works out the last date and reading, and lets CalcularDataOT compute the new
' schedule. It writes all of this as a new Calibra row with status "PR". After a successful insert
' it saves the order through GravarOT, stores the new code in the old row's CodOrdNxt and logs the
' creation.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class Trabalhos

#Region "Ordens de Trabalho"
    ''' <summary>
    ''' CodigoOT is the code of the existing order, and it is matched against CodOrdClb. The new
    ''' order's code is built from CodTipClb plus the value returned by CalcularCódigoOT, so the
    ''' source row decides the prefix. Nothing is returned. If no row matches, or FlgSistem is null
    ''' or false, the method ends without writing anything.
    ''' </summary>
    Public Sub CriarNovaOT(ByVal CodigoOT As String)

        Dim CodigoOTSist As String = String.Empty
        Dim SQLSel As String = String.Empty

        ' Holds the gap between the old order's execution limit and its programmed date, which is
        ' then carried over to the new order.
        Dim DataHoraOT As TimeSpan = New TimeSpan
        Dim NovaOT As New OTPeriodicidade
        Dim dbGeral As New Functions With {.Produto = Produto}

        Dim dOTAlarme As New OTAlarme
        ' There are 41 parameter slots, indices 0 to 40, one for each column written to the new
        ' Calibra row. Each index is assigned its Campo and Tipo below.
        Dim dbp(40) As Functions.Param
        ' This single-slot array is used only for the update that links the old order to the new
        ' one.
        Dim dbpf(0) As Functions.Param
        Dim prop As New Properties With {.Produto = Produto}
        Dim fmp As New Functions.FMP

        ' The order code is passed through FixString before it is placed inside the quoted
        ' literal. The LEFT JOINs keep the row even when no TipTrabalho or Objectos row matches;
        ' in that case FlgSistem and the object columns come back null.
        SQLSel = "SELECT TipTrabalho.FlgSistem, Calibra.CodTipClb, Calibra.CodFicPrx, Calibra.UltCodCon, Calibra.CodObjeto, Calibra.CriOrdClb, Calibra.NroPrdClb, Calibra.PrdOrdClb, Calibra.NroPrdReg, Calibra.FlgDatFix, Calibra.FlgRegFix, Calibra.FlgIntExt, Calibra.CodEspCld, Calibra.CodForNcd, Calibra.CodFunCnr, Calibra.DatProClb, Calibra.DatFimClb, Calibra.RegProClb, Calibra.RegUltClb, Calibra.CodFimFun, Calibra.DatLimExe, Calibra.DatProCld, Objectos.CodSistem, Objectos.FlgTipEnt, Objectos.CodCenCst, Objectos.CodCliNte, Objectos.ObjFunDia FROM ((Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) WHERE CodOrdClb = '" & dbGeral.FixString(CodigoOT) & "'"
        Using DataSet = dbGeral.BDSelect(SQLSel)
            ' If no table or no row is returned, the method skips everything and does not report
            ' an error.
            If DataSet.Tables.Count <> 0 Then
                If DataSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The alarm settings are read once here, before any other step. They are
                        ' used later by VerificarOTAlarme to choose the image index.
                        dOTAlarme = prop.OTAlarmes
                        With DataSet.Tables(0).Rows(0)
                            If Not .IsNull("FlgSistem") Then
                                If .Item("FlgSistem") Then
                                    ' A null CodTipClb and an empty CodTipClb both give "". The
                                    ' result is passed to CalcularCódigoOT, and it also becomes
                                    ' the prefix of the new order code.
                                    CodigoOTSist = CStr(If(Not .IsNull("CodTipClb"), If(.Item("CodTipClb") <> "", .Item("CodTipClb"), ""), ""))
                                    CodigoOTSist = dbGeral.CalcularCódigoOT(CodigoOTSist)

                                    NovaOT.CodObjecto = CStr(If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), ""))
                                    ' The object's daily usage (ObjFunDia) goes into NovaOT and
                                    ' defaults to 0 when null.
                                    NovaOT.FMD = CDbl(If(Not .IsNull("ObjFunDia"), .Item("ObjFunDia"), 0))

                                    fmp.CodFMP = CStr(If(Not .IsNull("CodFicPrx"), .Item("CodFicPrx"), ""))
                                    fmp.CodObjecto = NovaOT.CodObjecto

                                    ' fmp has its code and its object set before this call. The
                                    ' description, stage, duration, periodicities, next FMP and
                                    ' task texts written below are all read from fmp after this
                                    ' call.
                                    dbGeral.CarregarFMP(fmp)

                                    NovaOT.Sistematica = True

                                    dbp(0).Campo = "UltOrdClb"               'Última ordem que originou a próxima
                                    dbp(0).Tipo = DbType.Double
                                    dbp(0).Valor = CodigoOTSist

                                    dbp(1).Campo = "CodOrdClb"               'Id
                                    dbp(1).Tipo = DbType.String
                                    ' This builds the new order code. For example, a type "FMP"
                                    ' and a computed value "0042" give "FMP-0042", while an empty
                                    ' or null type gives just "0042". The same expression is
                                    ' repeated for GravarOT and for CodOrdNxt, so all three must
                                    ' stay identical.
                                    dbp(1).Valor = If(Not .IsNull("CodTipClb"), If(.Item("CodTipClb") <> "", .Item("CodTipClb") & "-" & CodigoOTSist, CodigoOTSist), CodigoOTSist)

                                    dbp(2).Campo = "CodTipClb"               'Tipo de Calibração (FMP, OPL, etc)
                                    dbp(2).Tipo = DbType.String
                                    dbp(2).Valor = If(Not .IsNull("CodTipClb"), If(.Item("CodTipClb") <> "", .Item("CodTipClb"), ""), "")

                                    dbp(3).Campo = "DscOrdClb"               'Descrição
                                    dbp(3).Tipo = DbType.String
                                    dbp(3).Valor = fmp.DscFMP

                                    dbp(4).Campo = "StaOrdClb"               'Status da OT
                                    dbp(4).Tipo = DbType.String
                                    ' Every new order starts with status "PR".
                                    dbp(4).Valor = "PR"

                                    dbp(5).Campo = "FlgTipEnt"               'Tipo de Entidade
                                    dbp(5).Tipo = DbType.String
                                    dbp(5).Valor = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")

                                    dbp(6).Campo = "CodObjeto"               'Tipo de Objecto (Equipamento, Instrumento, etc)
                                    dbp(6).Tipo = DbType.String
                                    dbp(6).Valor = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")

                                    dbp(7).Campo = "CodSistem"               'Sistema
                                    dbp(7).Tipo = DbType.String
                                    dbp(7).Valor = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")

                                    dbp(8).Campo = "CodCenCst"               'CC
                                    dbp(8).Tipo = DbType.String
                                    dbp(8).Valor = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")

                                    dbp(9).Campo = "CodCliNte"               'Interlocutor
                                    dbp(9).Tipo = DbType.String
                                    dbp(9).Valor = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")

                                    dbp(10).Campo = "CodTipTrb"              'Etapa
                                    dbp(10).Tipo = DbType.String
                                    dbp(10).Valor = fmp.CodTipoTrabalho

                                    dbp(11).Campo = "CodFicha_"              'Código FMP
                                    dbp(11).Tipo = DbType.String
                                    dbp(11).Valor = fmp.CodFMP

                                    dbp(12).Campo = "Tempo_Clb"               'Duração
                                    dbp(12).Tipo = DbType.Double
                                    ' A TDM of -1 is treated as "no duration" and is stored as 0.
                                    dbp(12).Valor = If(fmp.TDM <> -1, fmp.TDM, 0)

                                    dbp(13).Campo = "CriOrdClb"               'Criticidade
                                    dbp(13).Tipo = DbType.Double
                                    ' A null criticality defaults to 3.
                                    dbp(13).Valor = If(Not .IsNull("CriOrdClb"), .Item("CriOrdClb"), 3)

                                    dbp(14).Campo = "NroPrdClb"               'Periodicidade Calendário
                                    dbp(14).Tipo = DbType.Double
                                    dbp(14).Valor = fmp.Calendário

                                    dbp(15).Campo = "PrdOrdClb"               'Unidades das Periodicidade Calendário
                                    dbp(15).Tipo = DbType.Double
                                    dbp(15).Valor = fmp.UndCalendário

                                    dbp(16).Campo = "NroPrdReg"               'Periodicidade Registo
                                    dbp(16).Tipo = DbType.Double
                                    dbp(16).Valor = fmp.Registos

                                    dbp(17).Campo = "FlgDatFix"               'Data programada Fixa
                                    dbp(17).Tipo = DbType.Boolean
                                    dbp(17).Valor = If(Not .IsNull("FlgDatFix"), .Item("FlgDatFix"), False)

                                    dbp(18).Campo = "FlgRegFix"               'Registo Fixo
                                    dbp(18).Tipo = DbType.Boolean
                                    dbp(18).Valor = If(Not .IsNull("FlgRegFix"), .Item("FlgRegFix"), False)

                                    dbp(19).Campo = "CodFicPrx"
                                    dbp(19).Tipo = DbType.String
                                    dbp(19).Valor = fmp.PróximaFMP

                                    dbp(20).Campo = "UltCodCon"
                                    dbp(20).Tipo = DbType.Double
                                    dbp(20).Valor = If(Not .IsNull("UltCodCon"), .Item("UltCodCon"), -1)

                                    dbp(21).Campo = "FlgIntExt"
                                    dbp(21).Tipo = DbType.Boolean
                                    ' A null FlgIntExt is stored as True in the new row.
                                    dbp(21).Valor = If(Not .IsNull("FlgIntExt"), .Item("FlgIntExt"), True)

                                    dbp(22).Campo = "CodEspCld"
                                    dbp(22).Tipo = DbType.String
                                    ' When FlgIntExt is true, the specialty code is kept and the
                                    ' supplier code (dbp 23) is cleared. When it is false, the
                                    ' opposite happens. When it is null, the specialty is cleared
                                    ' and the supplier is kept. Note that this null case differs
                                    ' from the True default written to dbp 21 above.
                                    If Not .IsNull("FlgIntExt") Then
                                        If .Item("FlgIntExt") Then
                                            dbp(22).Valor = If(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")
                                        Else
                                            dbp(22).Valor = ""
                                        End If
                                    Else
                                        dbp(22).Valor = ""
                                    End If

                                    dbp(23).Campo = "CodForNcd"
                                    dbp(23).Tipo = DbType.String
                                    If Not .IsNull("FlgIntExt") Then
                                        If .Item("FlgIntExt") Then
                                            dbp(23).Valor = ""
                                        Else
                                            dbp(23).Valor = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                                        End If
                                    Else
                                        dbp(23).Valor = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                                    End If

                                    dbp(24).Campo = "CodFunCnr"
                                    dbp(24).Tipo = DbType.String
                                    dbp(24).Valor = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")

                                    dbp(25).Campo = "DatUltClb"              'Data última ocorrência
                                    dbp(25).Tipo = DbType.DateTime
                                    ' With a fixed date (FlgDatFix true), the new order counts
                                    ' from the old programmed date DatProClb. Otherwise it counts
                                    ' from the old completion date DatFimClb. A missing date
                                    ' becomes CDate(Nothing), which is DateTime.MinValue. The same
                                    ' value goes both to the column and to NovaOT.DataUltima, so
                                    ' both agree.
                                    If Not .IsNull("FlgDatFix") Then
                                        If .Item("FlgDatFix") Then
                                            dbp(25).Valor = If(Not .IsNull("DatProClb"), .Item("DatProClb"), CDate(Nothing))
                                            NovaOT.DataUltima = If(Not .IsNull("DatProClb"), .Item("DatProClb"), CDate(Nothing))
                                        Else
                                            dbp(25).Valor = If(Not .IsNull("DatFimClb"), .Item("DatFimClb"), CDate(Nothing))
                                            NovaOT.DataUltima = If(Not .IsNull("DatFimClb"), .Item("DatFimClb"), CDate(Nothing))
                                        End If
                                    Else
                                        dbp(25).Valor = If(Not .IsNull("DatFimClb"), .Item("DatFimClb"), CDate(Nothing))
                                        NovaOT.DataUltima = If(Not .IsNull("DatFimClb"), .Item("DatFimClb"), CDate(Nothing))
                                    End If

                                    dbp(26).Campo = "RegUltClb"              'Último Registo
                                    dbp(26).Tipo = DbType.Double
                                    ' This follows the same rule for readings. A fixed register
                                    ' uses the old programmed reading RegProClb, and otherwise the
                                    ' last recorded reading RegUltClb is used. Null values become
                                    ' 0.
                                    If Not .IsNull("FlgRegFix") Then
                                        If .Item("FlgRegFix") Then
                                            dbp(26).Valor = If(Not .IsNull("RegProClb"), .Item("RegProClb"), 0)
                                            NovaOT.UltimoRegisto = If(Not .IsNull("RegProClb"), .Item("RegProClb"), 0)
                                        Else
                                            dbp(26).Valor = If(Not .IsNull("RegUltClb"), .Item("RegUltClb"), 0)
                                            NovaOT.UltimoRegisto = If(Not .IsNull("RegUltClb"), .Item("RegUltClb"), 0)
                                        End If
                                    Else
                                        dbp(26).Valor = If(Not .IsNull("RegUltClb"), .Item("RegUltClb"), 0)
                                        NovaOT.UltimoRegisto = If(Not .IsNull("RegUltClb"), .Item("RegUltClb"), 0)
                                    End If

                                    ' These inputs are set on NovaOT before CalcularDataOT is
                                    ' called. The scheduled date and reading values written below
                                    ' are read from NovaOT only after that call returns.
                                    NovaOT.DataProgramadaCalendario = If(Not .IsNull("DatProCld"), .Item("DatProCld"), CDate(Nothing))
                                    NovaOT.PeriodicidadeCalendario = If(Not .IsNull("NroPrdClb"), .Item("NroPrdClb"), 0)
                                    NovaOT.UnidadeCalendario = If(Not .IsNull("PrdOrdClb"), .Item("PrdOrdClb"), 0)
                                    ' A missing register periodicity defaults to -1, while a
                                    ' missing calendar periodicity and unit default to 0.
                                    NovaOT.PeriodicidadeRegistos = If(Not .IsNull("NroPrdReg"), .Item("NroPrdReg"), -1)
                                    ' DataAlterada is set to False before the call, marking that
                                    ' the date has not been changed.
                                    NovaOT.DataAlterada = False

                                    ' This call fills DataProgramada, RegistoProgramado,
                                    ' DataProgramadaRegisto and RegistoRegisto, which are used by
                                    ' parameters 27 to 32.
                                    dbGeral.CalcularDataOT(NovaOT)

                                    dbp(27).Campo = "DatProClb"              'Data Programada
                                    dbp(27).Tipo = DbType.DateTime
                                    dbp(27).Valor = NovaOT.DataProgramada

                                    dbp(28).Campo = "RegProClb"              'Registo Programado
                                    dbp(28).Tipo = DbType.Double
                                    dbp(28).Valor = NovaOT.RegistoProgramado

                                    dbp(29).Campo = "DatPrfClb"              'Data Programada Prevista
                                    dbp(29).Tipo = DbType.DateTime
                                    ' The expected finish is the programmed date plus the FMP
                                    ' duration in hours. For example, 10:00 plus a TDM of 2.5
                                    ' gives 12:30. It is left equal to the programmed date when
                                    ' that date is Date.MaxValue or when TDM is -1. If AddHours
                                    ' overflows the DateTime range, it throws, and the catch falls
                                    ' back to the programmed date.
                                    dbp(29).Valor = NovaOT.DataProgramada
                                    Try
                                        If NovaOT.DataProgramada <> Date.MaxValue AndAlso fmp.TDM <> -1 Then
                                            dbp(29).Valor = NovaOT.DataProgramada.AddHours(fmp.TDM)
                                        End If
                                    Catch ex As Exception
                                        dbp(29).Valor = NovaOT.DataProgramada
                                    End Try

                                    dbp(30).Campo = "DatProCld"              'Data programada pelo Calendário
                                    dbp(30).Tipo = DbType.DateTime
                                    dbp(30).Valor = NovaOT.DataProgramadaCalendario

                                    dbp(31).Campo = "DatProReg"              'Data programada pelo registo
                                    dbp(31).Tipo = DbType.DateTime
                                    dbp(31).Valor = NovaOT.DataProgramadaRegisto

                                    dbp(32).Campo = "RegProReg"              'Registo programado pelo registo
                                    dbp(32).Tipo = DbType.Double
                                    dbp(32).Valor = NovaOT.RegistoRegisto

                                    dbp(33).Campo = "FlgDatClb"              'Data Acesa
                                    dbp(33).Tipo = DbType.Boolean
                                    dbp(33).Valor = False

                                    dbp(34).Campo = "DatLimExe"              'Data Limite de Execução
                                    dbp(34).Tipo = DbType.DateTime
                                    ' The new limit keeps the same gap that the old order had
                                    ' between its programmed date and its limit. For example, if
                                    ' the old order was programmed for day 1 with its limit on day
                                    ' 4, and the new one is programmed for day 20, the new limit
                                    ' becomes day 23. The comparison uses the old row's DatProClb,
                                    ' not NovaOT. If either date is missing, or the limit is
                                    ' earlier than the programmed date, the value written is an
                                    ' empty string.
                                    If Not .IsNull("DatLimExe") AndAlso Not .IsNull("DatProClb") Then
                                        If CDate(.Item("DatLimExe")) >= CDate(.Item("DatProClb")) Then
                                            DataHoraOT = (CDate(.Item("DatLimExe")) - CDate(.Item("DatProClb")))
                                            dbp(34).Valor = NovaOT.DataProgramada.Add(DataHoraOT)
                                        Else
                                            dbp(34).Valor = ""
                                        End If
                                    Else
                                        dbp(34).Valor = ""
                                    End If

                                    dbp(35).Campo = "TxtOrdClb"              'Descrição Técnica
                                    dbp(35).Tipo = DbType.String
                                    ' The technical description and the preparation tasks are
                                    ' copied from the FMP loaded above.
                                    dbp(35).Valor = fmp.Tarefas

                                    dbp(36).Campo = "TxtTarefa"              'Tarefa
                                    dbp(36).Tipo = DbType.String
                                    dbp(36).Valor = fmp.TarefasPrep

                                    dbp(37).Campo = "ObsOrdClb"              'Observações
                                    dbp(37).Tipo = DbType.String
                                    dbp(37).Valor = ""

                                    dbp(38).Campo = "CodProFun"              'Responsável
                                    dbp(38).Tipo = DbType.String
                                    ' The responsible person is taken from the old row's
                                    ' CodFimFun, and the same value is passed to LogOT below.
                                    dbp(38).Valor = If(Not .IsNull("CodFimFun"), .Item("CodFimFun"), "")

                                    dbp(39).Campo = "DatProFun"              'Data introdução 
                                    dbp(39).Tipo = DbType.DateTime
                                    ' The entry date is the local time at creation.
                                    dbp(39).Valor = Now

                                    dbp(40).Campo = "ImgOrdClb"
                                    dbp(40).Tipo = DbType.Double

                                    ' The alarm colour is mapped to an image index: green 0,
                                    ' yellow 1, orange 2, red 3. For any other colour,
                                    ' dbp(40).Valor is not assigned here.
                                    Dim CorAlarme As Color = VerificarOTAlarme(dOTAlarme, NovaOT)

                                    If CorAlarme = Color.Green Then
                                        dbp(40).Valor = 0
                                    ElseIf CorAlarme = Color.Yellow Then
                                        dbp(40).Valor = 1
                                    ElseIf CorAlarme = Color.Orange Then
                                        dbp(40).Valor = 2
                                    ElseIf CorAlarme = Color.Red Then
                                        dbp(40).Valor = 3
                                    End If

                                    ' Saving, linking and logging happen only when the insert
                                    ' reports success. They are not undone if a later step throws.
                                    If dbGeral.BDInserir("Calibra", dbp) Then
                                        GravarOT(If(Not .IsNull("CodTipClb"), If(.Item("CodTipClb") <> "", .Item("CodTipClb") & "-" & CodigoOTSist, CodigoOTSist), CodigoOTSist), fmp.CodIntFMP)

                                        dbpf(0).Campo = "CodOrdNxt"
                                        dbpf(0).Tipo = DbType.String
                                        dbpf(0).Valor = If(Not .IsNull("CodTipClb"), If(.Item("CodTipClb") <> "", .Item("CodTipClb") & "-" & CodigoOTSist, CodigoOTSist), CodigoOTSist)
                                        ' The old order's CodOrdNxt is set to the new code, which
                                        ' links the two occurrences together. The WHERE clause
                                        ' escapes the code in the same way as the initial SELECT.
                                        dbGeral.BDActualizar("Calibra", dbpf, "CodOrdClb = '" & dbGeral.FixString(CodigoOT) & "'")

                                        ' The log entry "I" is recorded against the original order
                                        ' code, not the new one.
                                        LogOT(CodigoOT, Now, "I", If(Not .IsNull("CodFimFun"), .Item("CodFimFun"), ""))
                                    End If
                                End If
                            End If
                        End With
                    Catch ex As Exception
                        ' Any exception in the block is shown in the Erro dialog with its message
                        ' and is not rethrown, so the caller cannot tell that it failed. If an
                        ' exception occurs after a successful insert, the new row stays in place.
                        Dim Err As New Erro With {.Produto = Produto}
                        Err.CodErro.Text = ex.Message
                        Err.ShowDialog()
                    End Try
                End If
            End If

            ' The DataSet's tables are cleared before the Using block disposes it.
            DataSet.Clear()
        End Using
    End Sub

#End Region

End Class
