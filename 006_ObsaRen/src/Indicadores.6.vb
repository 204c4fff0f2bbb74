' Recalculates the yearly TRQ indicator rows stored in the Indicadores table. It works either for
' one object, using the in-memory datasets DSIndicadoresObjecto and DSTempoReqObjecto, or for the
' organisation, using rows queried with the 'P' entity code. Both methods load the stored TRQ rows
' into a list. They then walk every year from the first time record's year to the current year and
' ask CalcularTRQ for that year's monthly values. A year with no stored row is inserted, and a
' year whose name, months, total or unit differ is updated. Each matched row leaves the list, so
' whatever remains is deleted by its UltTipInd key, and True is returned if any write reports
' success.
Partial Public Class Indicadores

    '-----------------------------------------------------------------------------------------------------------------------------------------------'
    '- DATASETS / REGISTOS                                                                                                                         -'
    '-----------------------------------------------------------------------------------------------------------------------------------------------'

    '/ CONFIG / PROPRIEDADES DO MODULO / VARIAVEIS AUXILIARES ================================================================================================
    '=========================================================================================================================================================

    '-----------------------------------------------------------------------------------------------------------------------------------------------'
    '-  PROPRIEDADES GERAIS                                                                                                                        -'
    '-----------------------------------------------------------------------------------------------------------------------------------------------'
    '-----------------------------------------------------------------------------------------------------------------------------------------------'
    '- FUNCOES PRIVADAS & PARTILHADAS                                                                                                              -'
    '-----------------------------------------------------------------------------------------------------------------------------------------------'
    Public Function CalcularTRQObjecto(ByVal CodObjecto As String) As Boolean

        ' Per-year decision: "" leaves the stored row alone, "U" updates it and "I" inserts a new
        ' one; it is reset at the top of each year.
        Dim VAccao As String = String.Empty
        ' -1 marks a missing date on the first or last time record, and that value stops the year
        ' loop from running at all.
        Dim VAnoMin As Integer = -1
        Dim VAnoMax As Integer = -1
        ' Comma-separated UltTipInd keys of stored rows that no year claimed; it becomes the IN
        ' list of the final delete.
        Dim VUltTipInd As String = String.Empty
        Dim VDR() As DataRow = Nothing
        Dim Func As New Functions With {.Produto = Produto}
        Dim Ano As Integer = 0
        ' Holds 22 slots, indices 0 to 21, and is reused for every year. Each slot is overwritten
        ' before any insert or update, so nothing carries over from a previous year.
        Dim VParam(21) As Functions.Param
        Dim Prop As New Properties With {.Produto = Produto}
        Dim Actualizou As Boolean = False
        ' Receives CalcularTRQ's figures for the current year; the comparison and the written
        ' parameters both read from it.
        Dim RegTRQ As New RegIndicador
        ' Stored TRQ rows not yet matched to a year. Rows still here after the loop are the ones
        ' deleted.
        Dim RegsAnt As New List(Of RegIndicador)

        ' Filters the first table of the object's indicator dataset by indicator type and object
        ' code, with the code passed through FixString before it is embedded in quotes. With no
        ' tables the result is Nothing and the load is skipped.
        VDR = If(DSIndicadoresObjecto.Tables.Count <> 0, DSIndicadoresObjecto.Tables(0).Select("CodTipInd = 'TRQ' AND CodObjeto = '" + Func.FixString(CodObjecto) + "'"), Nothing)
        If VDR IsNot Nothing AndAlso VDR.Length <> 0 Then

            ' A failure while copying rows ends the loop silently. Rows copied before it stay in
            ' RegsAnt, while later rows are absent, so their years count as having no stored row.
            Try
                '-//-
                For Each DRInd As DataRow In VDR

                    Dim RegInd As New RegIndicador
                    '-//-
                    With RegInd
                        ' UltTipInd becomes CodIntIndicador, the key used in the update's WHERE
                        ' clause and in the delete list; a null key becomes 0.
                        .CodIntIndicador = If(Not DRInd.IsNull("UltTipInd"), DRInd("UltTipInd"), 0)
                        .CodNamInd = If(Not DRInd.IsNull("CodNamInd"), DRInd("CodNamInd"), "")
                        ' A null year becomes 0, which no loop year ever equals, so such a row is
                        ' never matched and ends up in the delete list.
                        .AnoIndCal = If(Not DRInd.IsNull("AnoIndCal"), DRInd("AnoIndCal"), 0)
                        .JanIndCal = If(Not DRInd.IsNull("JanIndCal"), DRInd("JanIndCal"), 0)
                        .FevIndCal = If(Not DRInd.IsNull("FevIndCal"), DRInd("FevIndCal"), 0)
                        .MarIndCal = If(Not DRInd.IsNull("MarIndCal"), DRInd("MarIndCal"), 0)
                        .AbrIndCal = If(Not DRInd.IsNull("AbrIndCal"), DRInd("AbrIndCal"), 0)
                        .MaiIndCal = If(Not DRInd.IsNull("MaiIndCal"), DRInd("MaiIndCal"), 0)
                        .JunIndCal = If(Not DRInd.IsNull("JunIndCal"), DRInd("JunIndCal"), 0)
                        .JulIndCal = If(Not DRInd.IsNull("JulIndCal"), DRInd("JulIndCal"), 0)
                        .AgoIndCal = If(Not DRInd.IsNull("AgoIndCal"), DRInd("AgoIndCal"), 0)
                        .SetIndCal = If(Not DRInd.IsNull("SetIndCal"), DRInd("SetIndCal"), 0)
                        .OutIndCal = If(Not DRInd.IsNull("OutIndCal"), DRInd("OutIndCal"), 0)
                        .NovIndCal = If(Not DRInd.IsNull("NovIndCal"), DRInd("NovIndCal"), 0)
                        .DezIndCal = If(Not DRInd.IsNull("DezIndCal"), DRInd("DezIndCal"), 0)
                        .TotIndCal = If(Not DRInd.IsNull("TotIndCal"), DRInd("TotIndCal"), 0)
                        ' A null unit becomes an empty string, which differs from "H" and so
                        ' forces an update if that year is matched.
                        .UndTipInd = If(Not DRInd.IsNull("UndTipInd"), DRInd("UndTipInd"), "")

                    End With
                    '-//-
                    RegsAnt.Add(RegInd)

                Next

            Catch ex As Exception

            End Try

        End If
        '-//-
        VDR = If(DSTempoReqObjecto.Tables.Count <> 0, DSTempoReqObjecto.Tables(0).Select("CodObjeto = '" + Func.FixString(CodObjecto) + "'"), Nothing)
        ' The object's time records come from its own dataset. The year range is read from the
        ' first and last rows in the order Select returns them.
        If VDR IsNot Nothing AndAlso VDR.Length <> 0 Then

            ' An exception anywhere in this block ends the year loop. RegsAnt is then emptied so
            ' no stored row is deleted below, while writes already made are kept.
            Try
                ' CDate(...).Year takes the calendar year of the first record's date; a null date
                ' gives -1.
                VAnoMin = If(VDR(0).IsNull("DatAptTmp"), -1, CDate(VDR(0)("DatAptTmp")).Year)
                VAnoMax = If(VDR(VDR.Length - 1).IsNull("DatAptTmp"), -1, CDate(VDR(VDR.Length - 1)("DatAptTmp")).Year)

                ' If either end has no date, no year is processed and every stored row stays in
                ' RegsAnt. For example, a null date on the last record deletes all the object's
                ' TRQ rows.
                If VAnoMin <> -1 And VAnoMax <> -1 Then

                    ' The range always ends at the current year. Records from 2019 to 2021 with a
                    ' current year of 2024 give the loop 2019 to 2024. A last record dated after
                    ' the current year is pulled back, so stored rows for later years are deleted.
                    If VAnoMax <> Now.Year Then
                        VAnoMax = Now.Year
                    End If

                    ' Inclusive range; if the first record's year is after the current year, the
                    ' loop does not run at all.
                    For Ano = VAnoMin To VAnoMax

                        VAccao = ""
                        '-//-
                        RegTRQ = CalcularTRQ(VDR, Ano)
                        '-//-
                        Dim RegAnt As RegIndicador = RegsAnt.FirstOrDefault(Function(R) R.AnoIndCal = Ano)

                        ' Any difference in the localised name, a month, the total or the unit "H"
                        ' marks the year for update. If everything is equal, VAccao stays "" and
                        ' nothing is written. Changing Prop.Idioma changes the expected name and
                        ' so rewrites every year.
                        If RegAnt IsNot Nothing Then

                            '-//-
                            If RegAnt.CodNamInd <> ConverterParamAutoIndicador("TRQ", Prop.Idioma) Then
                                VAccao = "U"
                            ElseIf RegAnt.JanIndCal <> RegTRQ.JanIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.FevIndCal <> RegTRQ.FevIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.MarIndCal <> RegTRQ.MarIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.AbrIndCal <> RegTRQ.AbrIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.MaiIndCal <> RegTRQ.MaiIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.JunIndCal <> RegTRQ.JunIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.JulIndCal <> RegTRQ.JulIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.AgoIndCal <> RegTRQ.AgoIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.SetIndCal <> RegTRQ.SetIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.OutIndCal <> RegTRQ.OutIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.NovIndCal <> RegTRQ.NovIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.DezIndCal <> RegTRQ.DezIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.TotIndCal <> RegTRQ.TotIndCal Then
                                VAccao = "U"
                            ElseIf RegAnt.UndTipInd <> "H" Then
                                VAccao = "U"
                            End If
                            '-//-
                            RegsAnt.Remove(RegAnt)
                            '-//-
                        Else
                            ' No stored row exists for this year, so a new one is inserted.
                            VAccao = "I"
                        End If
                        '-//-
                        If VAccao = "I" Or VAccao = "U" Then

                            '-//- 02 --//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//
                            VParam(0).Campo = "CodTipEnt" : VParam(0).Tipo = DbType.String : VParam(0).Valor = "O"
                            ' For an object, the entity type is "O" and the object code is filled
                            ' in, while the system, cost and client codes are written as empty
                            ' strings.
                            VParam(1).Campo = "CodSistem" : VParam(1).Tipo = DbType.String : VParam(1).Valor = ""
                            VParam(2).Campo = "CodObjeto" : VParam(2).Tipo = DbType.String : VParam(2).Valor = CodObjecto
                            VParam(3).Campo = "CodCenCst" : VParam(3).Tipo = DbType.String : VParam(3).Valor = ""
                            VParam(4).Campo = "CodCliNte" : VParam(4).Tipo = DbType.String : VParam(4).Valor = ""
                            VParam(5).Campo = "CodTipInd" : VParam(5).Tipo = DbType.String : VParam(5).Valor = "TRQ"
                            ' The stored name is the language-dependent TRQ label, the same value
                            ' the comparison above checks against.
                            VParam(6).Campo = "CodNamInd" : VParam(6).Tipo = DbType.String : VParam(6).Valor = ConverterParamAutoIndicador("TRQ", Prop.Idioma)
                            ' The year and all monthly values are sent typed as Double.
                            VParam(7).Campo = "AnoIndCal" : VParam(7).Tipo = DbType.Double : VParam(7).Valor = Ano
                            VParam(8).Campo = "JanIndCal" : VParam(8).Tipo = DbType.Double : VParam(8).Valor = RegTRQ.JanIndCal
                            VParam(9).Campo = "FevIndCal" : VParam(9).Tipo = DbType.Double : VParam(9).Valor = RegTRQ.FevIndCal
                            VParam(10).Campo = "MarIndCal" : VParam(10).Tipo = DbType.Double : VParam(10).Valor = RegTRQ.MarIndCal
                            VParam(11).Campo = "AbrIndCal" : VParam(11).Tipo = DbType.Double : VParam(11).Valor = RegTRQ.AbrIndCal
                            VParam(12).Campo = "MaiIndCal" : VParam(12).Tipo = DbType.Double : VParam(12).Valor = RegTRQ.MaiIndCal
                            VParam(13).Campo = "JunIndCal" : VParam(13).Tipo = DbType.Double : VParam(13).Valor = RegTRQ.JunIndCal
                            VParam(14).Campo = "JulIndCal" : VParam(14).Tipo = DbType.Double : VParam(14).Valor = RegTRQ.JulIndCal
                            VParam(15).Campo = "AgoIndCal" : VParam(15).Tipo = DbType.Double : VParam(15).Valor = RegTRQ.AgoIndCal
                            VParam(16).Campo = "SetIndCal" : VParam(16).Tipo = DbType.Double : VParam(16).Valor = RegTRQ.SetIndCal
                            VParam(17).Campo = "OutIndCal" : VParam(17).Tipo = DbType.Double : VParam(17).Valor = RegTRQ.OutIndCal
                            VParam(18).Campo = "NovIndCal" : VParam(18).Tipo = DbType.Double : VParam(18).Valor = RegTRQ.NovIndCal
                            VParam(19).Campo = "DezIndCal" : VParam(19).Tipo = DbType.Double : VParam(19).Valor = RegTRQ.DezIndCal
                            VParam(20).Campo = "TotIndCal" : VParam(20).Tipo = DbType.Double : VParam(20).Valor = RegTRQ.TotIndCal
                            ' The unit is always written as "H", which is why a stored row with
                            ' any other unit counts as changed.
                            VParam(21).Campo = "UndTipInd" : VParam(21).Tipo = DbType.String : VParam(21).Valor = "H"

                            '-//-
                            If VAccao = "U" Then

                                ' The update targets the stored row by its UltTipInd key. RegAnt
                                ' still holds the row after its removal from the list, so its key
                                ' remains available here.
                                If Func.BDActualizar("Indicadores", VParam, "UltTipInd = " + RegAnt.CodIntIndicador.ToString) Then
                                    Actualizou = True
                                End If

                            ElseIf VAccao = "I" Then

                                ' Inserts a row carrying all 22 parameters; a successful insert or
                                ' update sets the return flag.
                                If Func.BDInserir("Indicadores", VParam) Then
                                    Actualizou = True
                                End If

                            End If

                        End If

                    Next

                End If

            Catch ex As Exception
                RegsAnt.Clear()
            End Try
            '-//-
        End If

        ' What remains here are rows whose year lies outside the processed range, duplicate rows
        ' for a year, and rows with a null year. Keys 12 and 15, for example, build "12, 15".
        For Each RegInd As RegIndicador In RegsAnt
            VUltTipInd = VUltTipInd + If(VUltTipInd = "", "", ", ") + RegInd.CodIntIndicador.ToString
        Next

        If VUltTipInd <> "" Then '-//-
            ' All leftover rows go in a single DELETE with an IN list, and success sets the return
            ' flag as well.
            If Func.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" + VUltTipInd + ")") Then
                '-//-
                Actualizou = True
            End If

        End If

        ' Empties the list before returning; it is local to this call, so nothing is carried to
        ' the next one.
        RegsAnt.Clear()
        '-//-
        Return Actualizou

    End Function
    ''' <summary>
    ''' Organisation-wide version of the same recalculation. It reads stored rows and time records
    ''' straight from the database, filtered by the 'P' type code, instead of from the object
    ''' datasets, and the insert, update and delete logic is otherwise identical.
    ''' </summary>
    Public Function CalcularTRQOrg() As Boolean

        Dim VAccao As String = String.Empty
        Dim VAnoMin As Integer = -1
        Dim VAnoMax As Integer = -1
        Dim VSql As String = String.Empty
        Dim Func As New Functions With {.Produto = Produto}
        Dim Ano As Integer = 0
        Dim VParam(21) As Functions.Param
        Dim Prop As New Properties With {.Produto = Produto}
        Dim Actualizou As Boolean = False
        Dim RegsAnt As New List(Of RegIndicador)
        Dim RegTRQ As New RegIndicador

        '//-
        'Organizacao
        VSql = "SELECT UltTipInd, CodNamInd, AnoIndCal, JanIndCal, FevIndCal, MarIndCal, AbrIndCal, MaiIndCal, JunIndCal, JulIndCal, AgoIndCal, SetIndCal, OutIndCal, NovIndCal, DezIndCal, TotIndCal, UndTipInd FROM Indicadores WHERE " +
            "CodTipEnt = 'P' AND " +
            "CodTipInd = 'TRQ' ORDER BY AnoIndCal"

        ' The stored rows come back ordered by year. Matching later is by year, not by position,
        ' so the order only affects which duplicate is matched first.
        Using DSIndicadores As DataSet = Func.BDSelect(VSql)

            ' Only the presence of a table is checked; an empty table simply adds nothing to
            ' RegsAnt.
            If DSIndicadores.Tables.Count <> 0 Then

                Try
                    '-//-
                    For Each DRInd As DataRow In DSIndicadores.Tables(0).Rows

                        Dim RegInd As New RegIndicador
                        '-//-
                        With RegInd
                            ' As in the object version, a null key becomes 0 and a null year
                            ' becomes 0, and such a row can then only end up in the delete list.
                            .CodIntIndicador = If(Not DRInd.IsNull("UltTipInd"), DRInd("UltTipInd"), 0)
                            .CodNamInd = If(Not DRInd.IsNull("CodNamInd"), DRInd("CodNamInd"), "")
                            .AnoIndCal = If(Not DRInd.IsNull("AnoIndCal"), DRInd("AnoIndCal"), 0)
                            .JanIndCal = If(Not DRInd.IsNull("JanIndCal"), DRInd("JanIndCal"), 0)
                            .FevIndCal = If(Not DRInd.IsNull("FevIndCal"), DRInd("FevIndCal"), 0)
                            .MarIndCal = If(Not DRInd.IsNull("MarIndCal"), DRInd("MarIndCal"), 0)
                            .AbrIndCal = If(Not DRInd.IsNull("AbrIndCal"), DRInd("AbrIndCal"), 0)
                            .MaiIndCal = If(Not DRInd.IsNull("MaiIndCal"), DRInd("MaiIndCal"), 0)
                            .JunIndCal = If(Not DRInd.IsNull("JunIndCal"), DRInd("JunIndCal"), 0)
                            .JulIndCal = If(Not DRInd.IsNull("JulIndCal"), DRInd("JulIndCal"), 0)
                            .AgoIndCal = If(Not DRInd.IsNull("AgoIndCal"), DRInd("AgoIndCal"), 0)
                            .SetIndCal = If(Not DRInd.IsNull("SetIndCal"), DRInd("SetIndCal"), 0)
                            .OutIndCal = If(Not DRInd.IsNull("OutIndCal"), DRInd("OutIndCal"), 0)
                            .NovIndCal = If(Not DRInd.IsNull("NovIndCal"), DRInd("NovIndCal"), 0)
                            .DezIndCal = If(Not DRInd.IsNull("DezIndCal"), DRInd("DezIndCal"), 0)
                            .TotIndCal = If(Not DRInd.IsNull("TotIndCal"), DRInd("TotIndCal"), 0)
                            .UndTipInd = If(Not DRInd.IsNull("UndTipInd"), DRInd("UndTipInd"), "")

                        End With
                        '-//-
                        RegsAnt.Add(RegInd)

                    Next

                Catch ex As Exception

                End Try

            End If
            '-//-
            DSIndicadores.Clear()

        End Using
        '-//-

        'Pessoas

        VSql = "SELECT DatAptTmp, FlgAptTmp, SegTmpVal, TerTmpVal, QuaTmpVal, QuiTmpVal, SexTmpVal, SabTmpVal, DomTmpVal, ValTmpSem  FROM TempoReq WHERE " +
        "CodTipReg = 'P' ORDER BY DatAptTmp"
        '-//-

        Using DSTempoReqOrg As DataSet = Func.BDSelect(VSql)

            ' Requires at least one time record; with none, every stored organisation TRQ row
            ' stays in RegsAnt and is deleted.
            If DSTempoReqOrg.Tables.Count <> 0 AndAlso DSTempoReqOrg.Tables(0).Rows.Count <> 0 Then

                ' As in the object version, an exception here ends the loop and empties RegsAnt,
                ' so no stored row is deleted.
                Try
                    ' The query orders by DatAptTmp, so the first and last rows give the year
                    ' range. A null date at either end yields -1 and skips the loop.
                    VAnoMin = If(DSTempoReqOrg.Tables(0).Rows(0).IsNull("DatAptTmp"), -1, CDate(DSTempoReqOrg.Tables(0).Rows(0)("DatAptTmp")).Year)
                    VAnoMax = If(DSTempoReqOrg.Tables(0).Rows(DSTempoReqOrg.Tables(0).Rows.Count - 1).IsNull("DatAptTmp"), -1, CDate(DSTempoReqOrg.Tables(0).Rows(DSTempoReqOrg.Tables(0).Rows.Count - 1)("DatAptTmp")).Year)

                    If VAnoMin <> -1 And VAnoMax <> -1 Then

                        ' As for objects, the last year is forced to the current year in both
                        ' directions.
                        If VAnoMax <> Now.Year Then
                            VAnoMax = Now.Year
                        End If

                        For Ano = VAnoMin To VAnoMax

                            VAccao = ""
                            '-//-
                            RegTRQ = CalcularTRQ(DSTempoReqOrg.Tables(0).Select(), Ano)
                            '-//-
                            Dim RegAnt As RegIndicador = RegsAnt.FirstOrDefault(Function(R) R.AnoIndCal = Ano)

                            ' The same comparison chain as the object version: any difference in
                            ' name, month, total or unit leads to an update, and an exact match
                            ' writes nothing.
                            If RegAnt IsNot Nothing Then

                                '-//-
                                If RegAnt.CodNamInd <> ConverterParamAutoIndicador("TRQ", Prop.Idioma) Then
                                    VAccao = "U"
                                ElseIf RegAnt.JanIndCal <> RegTRQ.JanIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.FevIndCal <> RegTRQ.FevIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.MarIndCal <> RegTRQ.MarIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.AbrIndCal <> RegTRQ.AbrIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.MaiIndCal <> RegTRQ.MaiIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.JunIndCal <> RegTRQ.JunIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.JulIndCal <> RegTRQ.JulIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.AgoIndCal <> RegTRQ.AgoIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.SetIndCal <> RegTRQ.SetIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.OutIndCal <> RegTRQ.OutIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.NovIndCal <> RegTRQ.NovIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.DezIndCal <> RegTRQ.DezIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.TotIndCal <> RegTRQ.TotIndCal Then
                                    VAccao = "U"
                                ElseIf RegAnt.UndTipInd <> "H" Then
                                    VAccao = "U"
                                End If
                                '-//-
                                RegsAnt.Remove(RegAnt)
                                '-//-
                            Else
                                ' No stored organisation row exists for this year, so one is
                                ' inserted.
                                VAccao = "I"
                            End If
                            '-//-
                            If VAccao = "I" Or VAccao = "U" Then

                                '-//- 02 --//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//--//
                                VParam(0).Campo = "CodTipEnt" : VParam(0).Tipo = DbType.String : VParam(0).Valor = "P"
                                ' The organisation rows use entity type "P" with every entity code
                                ' empty, including the object code. This is the same "P" filter
                                ' used when reading the stored rows.
                                VParam(1).Campo = "CodSistem" : VParam(1).Tipo = DbType.String : VParam(1).Valor = ""
                                VParam(2).Campo = "CodObjeto" : VParam(2).Tipo = DbType.String : VParam(2).Valor = ""
                                VParam(3).Campo = "CodCenCst" : VParam(3).Tipo = DbType.String : VParam(3).Valor = ""
                                VParam(4).Campo = "CodCliNte" : VParam(4).Tipo = DbType.String : VParam(4).Valor = ""
                                VParam(5).Campo = "CodTipInd" : VParam(5).Tipo = DbType.String : VParam(5).Valor = "TRQ"
                                VParam(6).Campo = "CodNamInd" : VParam(6).Tipo = DbType.String : VParam(6).Valor = ConverterParamAutoIndicador("TRQ", Prop.Idioma)
                                VParam(7).Campo = "AnoIndCal" : VParam(7).Tipo = DbType.Double : VParam(7).Valor = Ano
                                VParam(8).Campo = "JanIndCal" : VParam(8).Tipo = DbType.Double : VParam(8).Valor = RegTRQ.JanIndCal
                                VParam(9).Campo = "FevIndCal" : VParam(9).Tipo = DbType.Double : VParam(9).Valor = RegTRQ.FevIndCal
                                VParam(10).Campo = "MarIndCal" : VParam(10).Tipo = DbType.Double : VParam(10).Valor = RegTRQ.MarIndCal
                                VParam(11).Campo = "AbrIndCal" : VParam(11).Tipo = DbType.Double : VParam(11).Valor = RegTRQ.AbrIndCal
                                VParam(12).Campo = "MaiIndCal" : VParam(12).Tipo = DbType.Double : VParam(12).Valor = RegTRQ.MaiIndCal
                                VParam(13).Campo = "JunIndCal" : VParam(13).Tipo = DbType.Double : VParam(13).Valor = RegTRQ.JunIndCal
                                VParam(14).Campo = "JulIndCal" : VParam(14).Tipo = DbType.Double : VParam(14).Valor = RegTRQ.JulIndCal
                                VParam(15).Campo = "AgoIndCal" : VParam(15).Tipo = DbType.Double : VParam(15).Valor = RegTRQ.AgoIndCal
                                VParam(16).Campo = "SetIndCal" : VParam(16).Tipo = DbType.Double : VParam(16).Valor = RegTRQ.SetIndCal
                                VParam(17).Campo = "OutIndCal" : VParam(17).Tipo = DbType.Double : VParam(17).Valor = RegTRQ.OutIndCal
                                VParam(18).Campo = "NovIndCal" : VParam(18).Tipo = DbType.Double : VParam(18).Valor = RegTRQ.NovIndCal
                                VParam(19).Campo = "DezIndCal" : VParam(19).Tipo = DbType.Double : VParam(19).Valor = RegTRQ.DezIndCal
                                VParam(20).Campo = "TotIndCal" : VParam(20).Tipo = DbType.Double : VParam(20).Valor = RegTRQ.TotIndCal
                                VParam(21).Campo = "UndTipInd" : VParam(21).Tipo = DbType.String : VParam(21).Valor = "H"

                                '-//-
                                If VAccao = "U" Then

                                    ' Updates the matched stored row through its UltTipInd key,
                                    ' taken from RegAnt after its removal from the list.
                                    If Func.BDActualizar("Indicadores", VParam, "UltTipInd = " + RegAnt.CodIntIndicador.ToString) Then
                                        Actualizou = True
                                    End If

                                ElseIf VAccao = "I" Then

                                    ' Inserts the new organisation row for this year; a successful
                                    ' insert or update marks the result as changed.
                                    If Func.BDInserir("Indicadores", VParam) Then
                                        Actualizou = True
                                    End If

                                End If

                            End If

                        Next

                    End If

                Catch ex As Exception
                    RegsAnt.Clear()
                End Try

            End If
            '-//-
            DSTempoReqOrg.Clear()
        End Using

        ' VSql is reused here to hold the comma-separated keys of unmatched rows.
        VSql = ""
        For Each RegInd As RegIndicador In RegsAnt
            VSql = VSql + If(VSql = "", "", ", ") + RegInd.CodIntIndicador.ToString
        Next

        If VSql <> "" Then '-//-
            ' Deletes all leftover organisation TRQ rows in one statement, and success sets the
            ' return flag.
            If Func.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" + VSql + ")") Then
                '-//-
                Actualizou = True
            End If

        End If

        ' Clears the local list before returning the flag.
        RegsAnt.Clear()
        '-//-
        Return Actualizou

    End Function


End Class
