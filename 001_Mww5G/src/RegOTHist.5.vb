' Fills the header controls of the RegOTHist form from one joined row about a single order, then
' hands over to the form's other loaders. CarregarOT builds a SELECT over Calibra and fifteen LEFT
' JOINs, keyed by CodOT.Tag, runs it through BDSelect and reads only the first row that comes
' back. Reference codes become "CODE - DESCRIPTION" text, with the description column picked per
' language, while dates, times, readings and durations are formatted for display. Tags set early
' in the pass, such as EstadoOT.Tag and CenCusto.Tag, steer later steps of the same pass, so the
' order of the blocks matters. After the DataSet is released, eight further calls reload the
' related sections of the form.
Imports ObsaRen

Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the order whose key is in CodOT.Tag into the header controls, then reloads requests,
    ''' preparation, preventive items, readings, costs, reading points, tools and documents.
    ''' Descriptions follow Idioma. An order filtered out by the query leaves the header as it was.
    ''' </summary>
    Public Sub CarregarOT()
        ' The query assembled into SQL below has Calibra as its only driving table and attaches
        ' every other table with LEFT JOIN, so an order row is returned even when a lookup has no
        ' match. Unmatched lookup columns then arrive as DBNull, which the IsNull tests below turn
        ' into blank text or a code without a description. Each join sits inside its own pair of
        ' parentheses, fifteen opening brackets for fifteen joins, so adding a join means adding
        ' both an opening bracket after FROM and a closing one after its ON clause.
        Dim SQL As String = String.Empty
        ' A single Tempos instance serves the four recorded times further down.
        Dim Tempo As New ObsaRen.Functions.Tempos
        ' The WHERE clause can drop the whole order. A non-empty customer code must match a
        ' Forneced row whose CodTipEnt is 'C', and a non-empty supplier code must match a second
        ' Forneced row whose CodTipEnt is 'F'. For example, a customer code with no Forneced row
        ' gives a NULL CodTipEnt, the test is not true and no row comes back. Forneced is joined
        ' twice, once as itself for the customer and once as Fornecedor for the supplier, so the
        ' two name columns are aliased NomCliente and NomFornecedor to keep them apart.
        SQL = "SELECT Calibra.CodTipClb, " &
                       "Calibra.UltOrdClb, " &
                       "Calibra.DscOrdClb, " &
                       "Calibra.StaOrdClb, " &
                       "Calibra.CodObjeto, " &
                       "Objectos.DscObjeto, " &
                       "Objectos.CodTipObj, " &
                       "Objectos.ObjRegUnd, " &
                       "Objectos.FlgActivo, " &
                       "Calibra.CodSistem, " &
                       "Sistemas.DscSistemBR, " &
                       "Sistemas.DscSistemCZ, " &
                       "Sistemas.DscSistemEN, " &
                       "Sistemas.DscSistemES, " &
                       "Sistemas.DscSistemFR, " &
                       "Sistemas.DscSistemIT, " &
                       "Sistemas.DscSistemNO, " &
                       "Sistemas.DscSistemPL, " &
                       "Sistemas.DscSistem, " &
                       "Sistemas.DscSistemRO, " &
                       "Sistemas.DscSistemRU, " &
                       "Sistemas.DscSistemVN, " &
                       "Calibra.FlgTipEnt, " &
                       "Calibra.CodCenCst, " &
                       "Cencusto.DscCenCstBR, " &
                       "Cencusto.DscCenCstCZ, " &
                       "Cencusto.DscCenCstEN, " &
                       "Cencusto.DscCenCstES, " &
                       "Cencusto.DscCenCstFR, " &
                       "Cencusto.DscCenCstIT, " &
                       "Cencusto.DscCenCstNO, " &
                       "Cencusto.DscCenCstPL, " &
                       "Cencusto.DscCenCst, " &
                       "Cencusto.DscCenCstRO, " &
                       "Cencusto.DscCenCstRU, " &
                       "Cencusto.DscCenCstVN, " &
                       "Calibra.CodCliNte, " &
                       "Forneced.NomFtsFcd AS NomCliente, " &
                       "Projectos.CodPrjeto, " &
                       "Projectos.DscPrjeto, " &
                       "Calibra.CodFicha_, " &
                       "Fichas.DscFichaBR, " &
                       "Fichas.DscFichaCZ, " &
                       "Fichas.DscFichaEN, " &
                       "Fichas.DscFichaES, " &
                       "Fichas.DscFichaFR, " &
                       "Fichas.DscFichaIT, " &
                       "Fichas.DscFichaNO, " &
                       "Fichas.DscFichaPL, " &
                       "Fichas.DscFicha_, " &
                       "Fichas.DscFichaRO, " &
                       "Fichas.DscFichaRU, " &
                       "Fichas.DscFichaTH, " &
                       "Fichas.DscFichaVN, " &
                       "Calibra.CodTipTrb, " &
                       "TipTrabalho.DscTipTrbBR, " &
                       "TipTrabalho.DscTipTrbCZ, " &
                       "TipTrabalho.DscTipTrbEN, " &
                       "TipTrabalho.DscTipTrbES, " &
                       "TipTrabalho.DscTipTrbFR, " &
                       "TipTrabalho.DscTipTrbIT, " &
                       "TipTrabalho.DscTipTrbNO, " &
                       "TipTrabalho.DscTipTrbPL, " &
                       "TipTrabalho.DscTipTrb, " &
                       "TipTrabalho.DscTipTrbRO, " &
                       "TipTrabalho.DscTipTrbRU, " &
                       "TipTrabalho.DscTipTrbVN, " &
                       "Calibra.Tempo_Clb, " &
                       "Calibra.BlqOrdClb, " &
                       "Calibra.CriOrdClb, " &
                       "Contratos.CodContra, " &
                       "Contratos.DscContra, " &
                       "Calibra.FlgIntExt, " &
                       "Calibra.CodEspCld, " &
                       "Especialidade.DscEspCld, " &
                       "Calibra.CodForNcd, " &
                       "Fornecedor.NomFtsFcd AS NomFornecedor, " &
                       "Calibra.CodFunCnr, " &
                       "Funcionario.NomFunCnr, " &
                       "Calibra.OtsUsr01_, " &
                       "Calibra.OtsUsr02_, " &
                       "TipTrabalho.FlgSistem, " &
                       "Calibra.PrdOrdClb, " &
                       "Calibra.NroPrdClb, " &
                       "Calibra.NroPrdReg, " &
                       "Calibra.PrdOrdClb, " &
                       "Calibra.CodFicPrx, " &
                       "Calibra.FlgDatFix, " &
                       "Calibra.FlgRegFix, " &
                       "Calibra.DatPedido, " &
                       "Calibra.RegPedido, " &
                       "Calibra.DatUltClb, " &
                       "Calibra.RegUltClb, " &
                       "Calibra.DatProClb, " &
                       "Calibra.DatPrfClb, " &
                       "Calibra.RegProClb, " &
                       "Calibra.DatIniClb, " &
                       "Calibra.DatFimClb, " &
                       "Calibra.RegFimPar, " &
                       "Calibra.RegFimClb, " &
                       "Calibra.DatLimExe, " &
                       "Calibra.Tempo_TDE, " &
                       "Calibra.Tempo_PDI, " &
                       "Calibra.Tempo_TDM, " &
                       "Calibra.Tempo_TDR, " &
                       "PTs.NroPedTrb, " &
                       "PTs.DscPedTrb, " &
                       "PTs.DatPedTrb, " &
                       "Calibra.CodOrgao_, " &
                       "Calibra.CodSintom, " &
                       "Sintomas.DscSintomBR, " &
                       "Sintomas.DscSintomCZ, " &
                       "Sintomas.DscSintomEN, " &
                       "Sintomas.DscSintomES, " &
                       "Sintomas.DscSintomFR, " &
                       "Sintomas.DscSintomIT, " &
                       "Sintomas.DscSintomNO, " &
                       "Sintomas.DscSintomPL, " &
                       "Sintomas.DscSintom, " &
                       "Sintomas.DscSintomRO, " &
                       "Sintomas.DscSintomRU, " &
                       "Sintomas.DscSintomVN, " &
                       "Calibra.CodCausa_, " &
                       "Causas.DscCausaBR, " &
                       "Causas.DscCausaCZ, " &
                       "Causas.DscCausaEN, " &
                       "Causas.DscCausaES, " &
                       "Causas.DscCausaFR, " &
                       "Causas.DscCausaIT, " &
                       "Causas.DscCausaNO, " &
                       "Causas.DscCausaPL, " &
                       "Causas.DscCausa_, " &
                       "Causas.DscCausaRO, " &
                       "Causas.DscCausaRU, " &
                       "Causas.DscCausaVN, " &
                       "Calibra.MotTrbPnd, " &
                       "Calibra.CodRepro_, " &
                       "Repro.DscRepro_, " &
                       "Calibra.CertifClb, " &
                       "Calibra.DatCertif, " &
                       "Calibra.CodQualde, " &
                       "Calibra.TxtTarefa, " &
                       "Calibra.ObsOrdClb " &
         "FROM (((((((((((((((Calibra " &
                "LEFT JOIN Objectos " &
                     "ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                "LEFT JOIN Sistemas " &
                     "ON Calibra.CodSistem = Sistemas.CodSistem) " &
                "LEFT JOIN Cencusto " &
                     "ON Calibra.CodCenCst = Cencusto.CodCenCst) " &
                "LEFT JOIN Forneced " &
                     "ON Calibra.CodCliNte = Forneced.CodForncd) " &
                "LEFT JOIN Projectos " &
                     "ON Calibra.UltPrjeto = Projectos.UltPrjeto) " &
                "LEFT JOIN Fichas " &
                     "ON Calibra.CodObjeto = Fichas.CodObjeto " &
                     "AND Calibra.CodFicha_ = Fichas.CodFicha_) " &
                "LEFT JOIN TipTrabalho " &
                     "ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                "LEFT JOIN Contratos " &
                     "ON Calibra.UltCodCon = Contratos.UltCodCon) " &
                "LEFT JOIN Especialidade " &
                     "ON Calibra.CodEspCld = Especialidade.CodEspCld) " &
                "LEFT JOIN Forneced AS Fornecedor " &
                     "ON Calibra.CodForNcd = Fornecedor.CodForncd) " &
                "LEFT JOIN Funcionario " &
                     "ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " &
                "LEFT JOIN PTs " &
                     "ON Calibra.CodOrdClb = PTS.CodOrdClb) " &
                "LEFT JOIN Sintomas " &
                     "ON Calibra.CodSintom = Sintomas.CodSintom) " &
                "LEFT JOIN Causas " &
                     "ON Calibra.CodCausa_ = Causas.CodCausa_) " &
                "LEFT JOIN Repro " &
                     "ON Calibra.CodRepro_ = Repro.CodRepro_) " &
         "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND " &
               "(Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Fornecedor.CodTipEnt = 'F')) AND " &
               "Calibra.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
        ' When no row comes back, nothing below resets the fields, so the controls keep whatever
        ' the previous order put in them. The related sections after End Using are still reloaded.
        Using Dts As DataSet = BDSelect(SQL)
            ' Tables.Count is tested before Tables(0) is indexed, and AndAlso stops there, so an
            ' empty DataSet never reaches the Rows lookup. A result with a table but zero rows
            ' also skips the whole fill.
            If Dts.Tables.Count <> 0 AndAlso Dts.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Only the first row is read. The PTs join can give one row per linked
                    ' request, so with several requests the request number, description and date
                    ' come from whichever row comes first.
                    With Dts.Tables(0).Rows(0)
                        ' FindString returns the first item starting with the stored type,
                        ' ignoring case, or -1 when none matches. A null type also gives -1, which
                        ' leaves the list with no selection.
                        CBCodTipoOT.SelectedIndex = If(.IsNull("CodTipClb"), -1, CBCodTipoOT.FindString(.Item("CodTipClb").ToString.ToUpper))
                        ' The order number is padded to six digits, so 42 shows as "000042". Only
                        ' the Text changes, and the Tag still holds the key used by the query.
                        CodOT.Text = If(.IsNull("UltOrdClb"), "", CInt(.Item("UltOrdClb")).ToString("000000"))
                        ' Unlike the reference fields below, the description is shown exactly as
                        ' stored, with no upper-casing and no trimming.
                        DescricaoOT.Text = If(.IsNull("DscOrdClb"), "", .Item("DscOrdClb"))
                        ' Each recognised state sets EstadoOT.Tag, which later decides what the
                        ' pending-work box holds. NR also gives the pending-work group a different
                        ' caption. A null or unlisted state changes neither control.
                        If Not .IsNull("StaOrdClb") Then
                            ' The stored state is upper-cased before matching, so a stored "pr" or
                            ' "Pr" selects the same branch as "PR".
                            Select Case .Item("StaOrdClb").ToString.ToUpper
                                Case "PR"
                                    ' The Tag holds the upper-case state code rather than the
                                    ' stored text, so the later test for "NR" does not depend on
                                    ' how the database cased the value.
                                    EstadoOT.Tag = "PR"
                                    EstadoOT.Text = LoadString("F0417")
                                    ' The four states PR, EM, TM and HI all give the pending-work
                                    ' group the same caption key. Only their state caption
                                    ' differs, and NR is the single state that uses the other
                                    ' group caption.
                                    GBTrabPendente.Text = LoadString("F2339")
                                Case "EM"
                                    EstadoOT.Tag = "EM"
                                    EstadoOT.Text = LoadString("F0418")
                                    GBTrabPendente.Text = LoadString("F2339")
                                Case "TM"
                                    EstadoOT.Tag = "TM"
                                    EstadoOT.Text = LoadString("F0419")
                                    GBTrabPendente.Text = LoadString("F2339")
                                Case "HI"
                                    EstadoOT.Tag = "HI"
                                    EstadoOT.Text = LoadString("F2943")
                                    GBTrabPendente.Text = LoadString("F2339")
                                Case "NR"
                                    EstadoOT.Tag = "NR"
                                    EstadoOT.Text = LoadString("F2349")
                                    GBTrabPendente.Text = LoadString("F2332")
                            End Select
                        End If
                        ' Each reference field is cleared first and then built as "CODE -
                        ' DESCRIPTION" in upper case. The code is trimmed and the description is
                        ' not. With an empty code the field stays blank even when a description
                        ' exists.
                        CodObjecto.Text = ""
                        ' AndAlso short-circuits, so the comparison with "" is never made on
                        ' DBNull. Every code and description check below relies on the same order.
                        If Not .IsNull("CodObjeto") AndAlso .Item("CodObjeto") <> "" Then
                            ' The code is upper-cased and then trimmed. For example, a stored code
                            ' " pump1 " with a description "main pump" ends up as "PUMP1 - MAIN
                            ' PUMP".
                            CodObjecto.Text = .Item("CodObjeto").ToString.ToUpper.Trim
                            If Not .IsNull("DscObjeto") AndAlso .Item("DscObjeto") <> "" Then
                                ' The description is appended to the text already in the control,
                                ' so the code assignment just above must run first. Otherwise the
                                ' result would start with " - ".
                                CodObjecto.Text = CodObjecto.Text & " - " & .Item("DscObjeto").ToString.ToUpper
                            End If
                        End If
                        ' A null FlgActivo counts as active. Only an equipment explicitly marked
                        ' inactive is shown in gray.
                        CodObjecto.ForeColor = If(CBool(If(.IsNull("FlgActivo"), True, .Item("FlgActivo"))), SystemColors.WindowText, Color.Gray)
                        ' The unit of readings is appended in brackets when the equipment has one.
                        ' For example, a unit "h" turns the label into "<text>: (h)", and without
                        ' a unit it ends in a plain colon.
                        LBRegistos.Text = LoadString("F0198") & If(Not .IsNull("ObjRegUnd") AndAlso .Item("ObjRegUnd") <> "", ": (" & .Item("ObjRegUnd") & ")", ":")
                        ' LBRegisto takes its caption from a different LoadString key but gets the
                        ' same unit suffix as LBRegistos. Both labels change together whenever the
                        ' equipment's unit changes.
                        LBRegisto.Text = LoadString("F0112") & If(Not .IsNull("ObjRegUnd") AndAlso .Item("ObjRegUnd") <> "", ": (" & .Item("ObjRegUnd") & ")", ":")
                        ' Clearing first means an order with no system code shows a blank field
                        ' rather than the system of the previously loaded order.
                        CodSistema.Text = ""
                        If Not .IsNull("CodSistem") AndAlso .Item("CodSistem") <> "" Then
                            CodSistema.Text = .Item("CodSistem").ToString.ToUpper.Trim
                            ' Idioma picks the description column. 0 is EN, 1 is ES, 2 is the base
                            ' column, 3 is RO, 4 is FR, 5 is BR, 6 is RU, 7 is VN, 8 is IT, 9 is
                            ' CZ, 10 is PL and 11 is NO. Any other value also uses the base
                            ' column. An empty or null translated column falls back to the base
                            ' column, and an empty base column leaves only the code. The same map
                            ' is repeated for cost centre, card, job type, symptom and cause, so a
                            ' new language needs a column in the SELECT and a branch in all six
                            ' blocks.
                            If Idioma = 0 Then
                                ' Worked case for Idioma 0. A system "S01" with DscSistemEN
                                ' "cooling" shows "S01 - COOLING". If DscSistemEN is empty and
                                ' DscSistem is "pump", it shows "S01 - PUMP".
                                If Not .IsNull("DscSistemEN") AndAlso .Item("DscSistemEN") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemEN").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 1 Then
                                If Not .IsNull("DscSistemES") AndAlso .Item("DscSistemES") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemES").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 2 Then
                                ' Idioma 2 has no translated column of its own, so only the base
                                ' column is tested and there is no second fallback step.
                                If Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 3 Then
                                If Not .IsNull("DscSistemRO") AndAlso .Item("DscSistemRO") <> "" Then
                                    ' The translated description is upper-cased like the code but
                                    ' not trimmed, so stray spaces stored in a description column
                                    ' appear in the control.
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemRO").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 4 Then
                                If Not .IsNull("DscSistemFR") AndAlso .Item("DscSistemFR") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemFR").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 5 Then
                                If Not .IsNull("DscSistemBR") AndAlso .Item("DscSistemBR") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemBR").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 6 Then
                                If Not .IsNull("DscSistemRU") AndAlso .Item("DscSistemRU") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemRU").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 7 Then
                                If Not .IsNull("DscSistemVN") AndAlso .Item("DscSistemVN") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemVN").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 8 Then
                                If Not .IsNull("DscSistemIT") AndAlso .Item("DscSistemIT") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemIT").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 9 Then
                                If Not .IsNull("DscSistemCZ") AndAlso .Item("DscSistemCZ") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemCZ").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 10 Then
                                If Not .IsNull("DscSistemPL") AndAlso .Item("DscSistemPL") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemPL").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Idioma = 11 Then
                                If Not .IsNull("DscSistemNO") AndAlso .Item("DscSistemNO") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistemNO").ToString.ToUpper
                                ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                    CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                                End If
                            ElseIf Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                CodSistema.Text = CodSistema.Text & " - " & .Item("DscSistem").ToString.ToUpper
                            End If
                        End If
                        ' FlgTipEnt "I" means a cost centre and "E" means a customer. Null or any
                        ' other value is treated as a cost centre. The Tag set here decides below
                        ' whether CodCenCusto shows the cost-centre code or the customer code.
                        If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            ' The literal "CenCusto" stored in the Tag is compared again a few
                            ' lines below, so the two strings must be renamed together.
                            CenCusto.Tag = "CenCusto"
                            CenCusto.Text = LoadString("F0052")
                        ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                            CenCusto.Text = LoadString("F0053")
                        Else
                            ' The Else branch gives the same Tag and caption as "I", so a null or
                            ' unrecognised flag is displayed exactly like an internal cost centre.
                            CenCusto.Tag = "CenCusto"
                            CenCusto.Text = LoadString("F0052")
                        End If
                        ' CenCusto.Tag was set just above, so exactly one of the two branches
                        ' runs. CodCenCusto is always cleared first in that branch.
                        If CenCusto.Tag = "CenCusto" Then
                            CodCenCusto.Text = ""
                            If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                ' Only the cost-centre code and its description are used here. The
                                ' customer columns in the same row are ignored while the Tag says
                                ' "CenCusto".
                                CodCenCusto.Text = .Item("CodCenCst").ToString.ToUpper.Trim
                                ' Same language map and fallback as the system description,
                                ' against the DscCenCst columns.
                                If Idioma = 0 Then
                                    If Not .IsNull("DscCenCstEN") AndAlso .Item("DscCenCstEN") <> "" Then
                                        ' Worked case for Idioma 0. A cost centre "CC10" with
                                        ' DscCenCstEN "workshop" gives "CC10 - WORKSHOP", and with
                                        ' that column null and DscCenCst "oficina" it gives "CC10
                                        ' - OFICINA".
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstEN").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 1 Then
                                    If Not .IsNull("DscCenCstES") AndAlso .Item("DscCenCstES") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstES").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 2 Then
                                    If Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        ' As with the system description, Idioma 2 reads the base
                                        ' DscCenCst column only.
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 3 Then
                                    If Not .IsNull("DscCenCstRO") AndAlso .Item("DscCenCstRO") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstRO").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 4 Then
                                    If Not .IsNull("DscCenCstFR") AndAlso .Item("DscCenCstFR") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstFR").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 5 Then
                                    If Not .IsNull("DscCenCstBR") AndAlso .Item("DscCenCstBR") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstBR").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 6 Then
                                    If Not .IsNull("DscCenCstRU") AndAlso .Item("DscCenCstRU") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstRU").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 7 Then
                                    If Not .IsNull("DscCenCstVN") AndAlso .Item("DscCenCstVN") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstVN").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 8 Then
                                    If Not .IsNull("DscCenCstIT") AndAlso .Item("DscCenCstIT") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstIT").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 9 Then
                                    If Not .IsNull("DscCenCstCZ") AndAlso .Item("DscCenCstCZ") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstCZ").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 10 Then
                                    If Not .IsNull("DscCenCstPL") AndAlso .Item("DscCenCstPL") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstPL").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Idioma = 11 Then
                                    If Not .IsNull("DscCenCstNO") AndAlso .Item("DscCenCstNO") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCstNO").ToString.ToUpper
                                    ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                        CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                    End If
                                ElseIf Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                    ' Idioma values outside 0 to 11 use the base cost-centre
                                    ' description, the same as Idioma 2.
                                    CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("DscCenCst").ToString.ToUpper
                                End If
                            End If
                        ElseIf CenCusto.Tag = "Cliente" Then
                            CodCenCusto.Text = ""
                            ' NomCliente is the renamed customer name from the first Forneced
                            ' join. It is not the supplier name.
                            If Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" Then
                                ' The customer code comes from Calibra.CodCliNte, which the WHERE
                                ' clause has already matched to a Forneced row of type 'C'
                                ' whenever it is not empty.
                                CodCenCusto.Text = .Item("CodCliNte").ToString.ToUpper.Trim
                                If Not .IsNull("NomCliente") AndAlso .Item("NomCliente") <> "" Then
                                    ' For example, customer "C001" with name "acme works" shows as
                                    ' "C001 - ACME WORKS". A customer with no stored name shows
                                    ' just "C001".
                                    CodCenCusto.Text = CodCenCusto.Text & " - " & .Item("NomCliente").ToString.ToUpper
                                End If
                            End If
                        End If
                        ' The project is reached through Calibra.UltPrjeto, and the code shown
                        ' comes from Projectos rather than from Calibra. When the join finds no
                        ' project, the field stays blank.
                        CodProjecto.Text = ""
                        If Not .IsNull("CodPrjeto") AndAlso .Item("CodPrjeto") <> "" Then
                            CodProjecto.Text = .Item("CodPrjeto").ToString.ToUpper.Trim
                            If Not .IsNull("DscPrjeto") AndAlso .Item("DscPrjeto") <> "" Then
                                CodProjecto.Text = CodProjecto.Text & " - " & .Item("DscPrjeto").ToString.ToUpper
                            End If
                        End If
                        ' Fichas is joined on both the equipment code and the card code. A card
                        ' code recorded against another equipment finds no row there, so no
                        ' description is shown beside it.
                        CodFMP.Text = ""
                        If Not .IsNull("CodFicha_") AndAlso .Item("CodFicha_") <> "" Then
                            CodFMP.Text = .Item("CodFicha_").ToString.ToUpper.Trim
                            ' Same language map and fallback as the system description, against
                            ' the DscFicha columns, where the base column is DscFicha_.
                            If Idioma = 0 Then
                                If Not .IsNull("DscFichaEN") AndAlso .Item("DscFichaEN") <> "" Then
                                    ' Worked case for Idioma 0. A card "F12" with DscFichaEN
                                    ' "monthly check" gives "F12 - MONTHLY CHECK". With DscFichaEN
                                    ' empty, DscFicha_ is used instead.
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaEN").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 1 Then
                                If Not .IsNull("DscFichaES") AndAlso .Item("DscFichaES") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaES").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 2 Then
                                If Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    ' For Idioma 2 only DscFicha_ is tested, since that is the
                                    ' base column for cards.
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 3 Then
                                If Not .IsNull("DscFichaRO") AndAlso .Item("DscFichaRO") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaRO").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 4 Then
                                If Not .IsNull("DscFichaFR") AndAlso .Item("DscFichaFR") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaFR").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 5 Then
                                If Not .IsNull("DscFichaBR") AndAlso .Item("DscFichaBR") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaBR").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 6 Then
                                If Not .IsNull("DscFichaRU") AndAlso .Item("DscFichaRU") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaRU").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 7 Then
                                If Not .IsNull("DscFichaVN") AndAlso .Item("DscFichaVN") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaVN").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 8 Then
                                If Not .IsNull("DscFichaIT") AndAlso .Item("DscFichaIT") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaIT").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 9 Then
                                If Not .IsNull("DscFichaCZ") AndAlso .Item("DscFichaCZ") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaCZ").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 10 Then
                                If Not .IsNull("DscFichaPL") AndAlso .Item("DscFichaPL") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaPL").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 11 Then
                                If Not .IsNull("DscFichaNO") AndAlso .Item("DscFichaNO") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFichaNO").ToString.ToUpper
                                ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                    CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                                End If
                            ElseIf Not .IsNull("DscFicha_") AndAlso .Item("DscFicha_") <> "" Then
                                ' Any Idioma outside 0 to 11 ends here and shows DscFicha_ when it
                                ' holds text.
                                CodFMP.Text = CodFMP.Text & " - " & .Item("DscFicha_").ToString.ToUpper
                            End If
                        End If
                        CodTipoTrabalho.Text = ""
                        If Not .IsNull("CodTipTrb") AndAlso .Item("CodTipTrb") <> "" Then
                            ' The job-type code is shown from Calibra.CodTipTrb, while its
                            ' descriptions come from TipTrabalho. The same TipTrabalho row also
                            ' supplies FlgSistem, which decides further down whether the periodic
                            ' settings are shown.
                            CodTipoTrabalho.Text = .Item("CodTipTrb").ToString.ToUpper.Trim
                            ' Same language map and fallback as the system description, against
                            ' the DscTipTrb columns.
                            If Idioma = 0 Then
                                If Not .IsNull("DscTipTrbEN") AndAlso .Item("DscTipTrbEN") <> "" Then
                                    ' Worked case for Idioma 0. A job type "CAL" with DscTipTrbEN
                                    ' "calibration" gives "CAL - CALIBRATION". If only DscTipTrb
                                    ' is filled, that base text is appended instead.
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbEN").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 1 Then
                                If Not .IsNull("DscTipTrbES") AndAlso .Item("DscTipTrbES") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbES").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 2 Then
                                If Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    ' Idioma 2 reads the base DscTipTrb column only.
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 3 Then
                                If Not .IsNull("DscTipTrbRO") AndAlso .Item("DscTipTrbRO") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbRO").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 4 Then
                                If Not .IsNull("DscTipTrbFR") AndAlso .Item("DscTipTrbFR") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbFR").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 5 Then
                                If Not .IsNull("DscTipTrbBR") AndAlso .Item("DscTipTrbBR") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbBR").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 6 Then
                                If Not .IsNull("DscTipTrbRU") AndAlso .Item("DscTipTrbRU") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbRU").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 7 Then
                                If Not .IsNull("DscTipTrbVN") AndAlso .Item("DscTipTrbVN") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbVN").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 8 Then
                                If Not .IsNull("DscTipTrbIT") AndAlso .Item("DscTipTrbIT") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbIT").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 9 Then
                                If Not .IsNull("DscTipTrbCZ") AndAlso .Item("DscTipTrbCZ") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbCZ").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 10 Then
                                If Not .IsNull("DscTipTrbPL") AndAlso .Item("DscTipTrbPL") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbPL").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Idioma = 11 Then
                                If Not .IsNull("DscTipTrbNO") AndAlso .Item("DscTipTrbNO") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrbNO").ToString.ToUpper
                                ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                    CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                                End If
                            ElseIf Not .IsNull("DscTipTrb") AndAlso .Item("DscTipTrb") <> "" Then
                                ' Any Idioma outside 0 to 11 shows the base job-type description
                                ' when it is not empty.
                                CodTipoTrabalho.Text = CodTipoTrabalho.Text & " - " & .Item("DscTipTrb").ToString.ToUpper
                            End If
                        End If
                        ' The estimated time is shown with two decimals, so 1.5 becomes "1.50" and
                        ' a null becomes "0.00". The planned-end calculation below parses this
                        ' text back with CDbl.
                        TDMPrevisto.Text = CDbl(If(.IsNull("Tempo_Clb"), 0, .Item("Tempo_Clb"))).ToString("##0.00")
                        ' A non-null stored value is assigned straight to Checked and converted to
                        ' Boolean by Visual Basic, so any non-zero number counts as checked.
                        CBBloquear.Checked = If(.IsNull("BlqOrdClb"), False, .Item("BlqOrdClb"))
                        CBUrgencia.SelectedIndex = 3
                        ' The urgency defaults to index 3. Only a numeric stored value from 0 to 3
                        ' replaces it. Null, text or out-of-range values keep 3. IsNumeric is
                        ' tested first with AndAlso, so CInt never sees a non-number.
                        If Not .IsNull("CriOrdClb") AndAlso IsNumeric(.Item("CriOrdClb")) AndAlso (CInt(.Item("CriOrdClb")) >= 0 And CInt(.Item("CriOrdClb")) <= 3) Then CBUrgencia.SelectedIndex = .Item("CriOrdClb")
                        ' Contratos is joined through Calibra.UltCodCon, so both the contract code
                        ' and its description come from Contratos. When no contract matches, the
                        ' field stays blank.
                        CodContrato.Text = ""
                        If Not .IsNull("CodContra") AndAlso .Item("CodContra") <> "" Then
                            CodContrato.Text = .Item("CodContra").ToString.ToUpper.Trim
                            If Not .IsNull("DscContra") AndAlso .Item("DscContra") <> "" Then
                                ' For example, contract "K7" with description "annual service"
                                ' shows as "K7 - ANNUAL SERVICE".
                                CodContrato.Text = CodContrato.Text & " - " & .Item("DscContra").ToString.ToUpper
                            End If
                        End If
                        ' FlgIntExt true means internal and false means external. Null is treated
                        ' as internal. The choice decides whether the specialty code or the
                        ' supplier code is shown in CodEspecialidade.
                        If Not .IsNull("FlgIntExt") AndAlso CBool(.Item("FlgIntExt")) Then
                            ' The caption key set here for internal work is the same one used by
                            ' the null case two branches further down.
                            Interno.Checked = True
                            Especialidade.Text = LoadString("F0273")
                        ElseIf Not .IsNull("FlgIntExt") Then
                            ' This branch is reached only for a non-null flag that converts to
                            ' False, which is the only case shown as external.
                            Externo.Checked = True
                            Especialidade.Text = LoadString("F0013")
                        Else
                            Interno.Checked = True
                            Especialidade.Text = LoadString("F0273")
                        End If
                        ' Interno and Externo were set just above from FlgIntExt. CodEspecialidade
                        ' is cleared inside each branch before it is filled.
                        If Interno.Checked Then
                            CodEspecialidade.Text = ""
                            If Not .IsNull("CodEspCld") AndAlso .Item("CodEspCld") <> "" Then
                                ' For internal work the box shows the specialty code from Calibra
                                ' and its description from Especialidade, and any supplier code in
                                ' the row is ignored.
                                CodEspecialidade.Text = .Item("CodEspCld").ToString.ToUpper.Trim
                                If Not .IsNull("DscEspCld") AndAlso .Item("DscEspCld") <> "" Then
                                    CodEspecialidade.Text = CodEspecialidade.Text & " - " & .Item("DscEspCld").ToString.ToUpper
                                End If
                            End If
                        ElseIf Externo.Checked Then
                            CodEspecialidade.Text = ""
                            If Not .IsNull("CodForNcd") AndAlso .Item("CodForNcd") <> "" Then
                                ' For external work the same box shows the supplier code, and the
                                ' WHERE clause has already required that code to belong to a
                                ' Forneced row of type 'F'.
                                CodEspecialidade.Text = .Item("CodForNcd").ToString.ToUpper.Trim
                                ' NomFornecedor comes from the second Forneced join, aliased
                                ' Fornecedor, so it is the supplier and not the customer.
                                If Not .IsNull("NomFornecedor") AndAlso .Item("NomFornecedor") <> "" Then
                                    CodEspecialidade.Text = CodEspecialidade.Text & " - " & .Item("NomFornecedor").ToString.ToUpper
                                End If
                            End If
                        End If
                        ' Clearing first means an order with no responsible employee shows a blank
                        ' field rather than the previous order's employee.
                        CodResponsavel.Text = ""
                        If Not .IsNull("CodFunCnr") AndAlso .Item("CodFunCnr") <> "" Then
                            CodResponsavel.Text = .Item("CodFunCnr").ToString.ToUpper.Trim
                            If Not .IsNull("NomFunCnr") AndAlso .Item("NomFunCnr") <> "" Then
                                ' For example, employee "E05" with name "j silva" shows as "E05 -
                                ' J SILVA". Without a name, only the code is shown.
                                CodResponsavel.Text = CodResponsavel.Text & " - " & .Item("NomFunCnr").ToString.ToUpper
                            End If
                        End If
                        ' The two user fields are copied as stored, with no case change and no
                        ' trimming.
                        TBCodOT1.Text = If(.IsNull("OtsUsr01_"), "", .Item("OtsUsr01_"))
                        TBCodOT2.Text = If(.IsNull("OtsUsr02_"), "", .Item("OtsUsr02_"))
                        ' The periodic fields are cleared before the FlgSistem test. For a job
                        ' type without it, they stay blank instead of showing the previous order's
                        ' values.
                        DataFixa.Checked = False
                        RegistoFixo.Checked = False
                        Calendario.Text = ""
                        UndCalendario.SelectedIndex = -1
                        Registos.Text = ""
                        ProximaFMP.Text = ""
                        ' Periodic settings are shown only for a job type whose FlgSistem is set.
                        ' PrdOrdClb maps to the calendar unit in pairs: 0 and 3 give index 0, 1
                        ' and 4 give index 1, 2 and 5 give index 2, and -1 and 6 give no unit.
                        ' Values 3 to 5 also carry a reading interval, so 0–2 are calendar only,
                        ' 3–5 are calendar plus readings, and 6 is readings only. Any other value
                        ' leaves the unit at -1 from the reset above.
                        If Not .IsNull("FlgSistem") AndAlso CBool(.Item("FlgSistem")) Then
                            If Not .IsNull("PrdOrdClb") Then
                                ' The stored period type is compared with each integer Case value.
                                ' For example, a value of 4 with NroPrdClb 30 and NroPrdReg 500
                                ' selects unit index 1, shows "30" as the calendar interval and
                                ' "500" as the reading interval.
                                Select Case .Item("PrdOrdClb")
                                    Case -1
                                        ' Because the reset above already left the unit at -1, the
                                        ' cases -1 and 6 change nothing. They only make those two
                                        ' values explicit.
                                        UndCalendario.SelectedIndex = -1
                                    Case 0
                                        UndCalendario.SelectedIndex = 0
                                    Case 1
                                        UndCalendario.SelectedIndex = 1
                                    Case 2
                                        UndCalendario.SelectedIndex = 2
                                    Case 3
                                        ' From here the Case values 3, 4 and 5 repeat the units of
                                        ' 0, 1 and 2. They differ only in also enabling the
                                        ' reading interval assigned a little further down.
                                        UndCalendario.SelectedIndex = 0
                                    Case 4
                                        UndCalendario.SelectedIndex = 1
                                    Case 5
                                        UndCalendario.SelectedIndex = 2
                                    Case 6
                                        UndCalendario.SelectedIndex = -1
                                End Select
                            End If
                            ' The calendar interval is shown only when the mapping gave a unit.
                            ' Otherwise a stored NroPrdClb is ignored.
                            If UndCalendario.SelectedIndex <> -1 AndAlso Not .IsNull("NroPrdClb") Then Calendario.Text = .Item("NroPrdClb")
                            ' A PrdOrdClb of 3 or more is the rule for showing the reading
                            ' interval, matching the second half of the mapping above.
                            If Not .IsNull("PrdOrdClb") AndAlso .Item("PrdOrdClb") >= 3 AndAlso Not .IsNull("NroPrdReg") Then Registos.Text = .Item("NroPrdReg")
                            ' The next card code is shown as stored. Like the other periodic
                            ' fields, it is filled only when FlgSistem is set.
                            ProximaFMP.Text = If(.IsNull("CodFicPrx"), "", .Item("CodFicPrx"))
                            ' A null fixed-date or fixed-reading flag leaves its box unchecked. A
                            ' stored value is converted to Boolean by Visual Basic.
                            DataFixa.Checked = If(.IsNull("FlgDatFix"), False, .Item("FlgDatFix"))
                            RegistoFixo.Checked = If(.IsNull("FlgRegFix"), False, .Item("FlgRegFix"))
                        End If
                        ' DataPedido and HoraPedido are filled here from the order's own
                        ' DatPedido, but they are assigned again further down from the linked
                        ' request's DatPedTrb. The later assignment wins, including a blank when
                        ' there is no linked request, so moving either block changes what is
                        ' shown.
                        DataPedido.DateValue = If(.IsNull("DatPedido"), "", CDate(.Item("DatPedido")).Date.ToString(DateFormat))
                        ' "HH" gives a 24-hour clock, so a request at 14:05 shows "14:05". The
                        ' date and the time come from the same stored value and are split into two
                        ' controls.
                        HoraPedido.Text = If(.IsNull("DatPedido"), "", CDate(.Item("DatPedido")).ToString("HH:mm"))
                        ' A zero reading is shown as empty, the same as a null.
                        RegPedido.Text = If(.IsNull("RegPedido") OrElse .Item("RegPedido") = 0, "", .Item("RegPedido"))
                        ' The last date and its time are read from DatUltClb, so a null blanks
                        ' both DataUltima and HoraUltima together.
                        DataUltima.DateValue = If(.IsNull("DatUltClb"), "", CDate(.Item("DatUltClb")).ToString(DateFormat))
                        HoraUltima.Text = If(.IsNull("DatUltClb"), "", CDate(.Item("DatUltClb")).ToString("HH:mm"))
                        ' Only the last reading goes through FormatarNumero. The requested and
                        ' scheduled readings are shown as stored.
                        RegUltima.Text = If(.IsNull("RegUltClb") OrElse .Item("RegUltClb") = 0, "", FormatarNumero(.Item("RegUltClb")))
                        ' The planned start date and time fill DataProgramado and HoraProgramado
                        ' here. The planned-end fallback further down reads them back from these
                        ' controls.
                        DataProgramado.DateValue = If(.IsNull("DatProClb"), "", CDate(.Item("DatProClb")).ToString(DateFormat))
                        HoraProgramado.Text = If(.IsNull("DatProClb"), "", CDate(.Item("DatProClb")).ToString("HH:mm"))
                        ' The planned reading is shown exactly as stored, and a zero counts as no
                        ' reading.
                        RegProgramado.Text = If(.IsNull("RegProClb") OrElse .Item("RegProClb") = 0, "", .Item("RegProClb"))
                        ' A stored planned end takes priority. Without one, it is worked out from
                        ' the planned start plus TDMPrevisto in hours, which is why the planned
                        ' start, its time and TDMPrevisto must already be filled above.
                        If Not .IsNull("DatPrfClb") Then
                            ' A stored planned end is shown as it is, even if it differs from the
                            ' planned start plus the estimated time.
                            DataProgFim.DateValue = CDate(.Item("DatPrfClb")).ToString(DateFormat)
                            HoraProgFim.Text = CDate(.Item("DatPrfClb")).ToString("HH:mm")
                        Else
                            ' For example, a planned start of 08:00 with TDMPrevisto "2.50" gives
                            ' an end of 10:30 on the same day. An unreadable date or time, or a
                            ' non-numeric estimate, leaves both end fields blank.
                            If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) And IsNumeric(TDMPrevisto.Text) Then
                                ' The date and time controls are joined with a space and parsed
                                ' again, so the planned end depends on DateFormat producing a date
                                ' that CDate can read back.
                                Try
                                    ' The hours are added to the full start date and time, so the
                                    ' end can move to a later day. For example, a start of 22:00
                                    ' with "3.00" gives 01:00 on the following day, and
                                    ' DataProgFim then shows that next date.
                                    DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(CDbl(TDMPrevisto.Text)).ToString(DateFormat)
                                    ' The same sum is worked out again for the time part, so both
                                    ' lines must use the same start text and the same estimate.
                                    HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(CDbl(TDMPrevisto.Text)).ToString("HH:mm")
                                Catch ex As Exception
                                    ' This is reached when adding the hours throws, for example
                                    ' when the result would fall outside the DateTime range. The
                                    ' planned end then equals the planned start.
                                    DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).ToString(DateFormat)
                                    ' In this fallback the planned end time equals the planned
                                    ' start time, and the end date equals the start date.
                                    HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).ToString("HH:mm")
                                End Try
                            Else
                                ' Both end fields are blanked together, so a half-filled planned
                                ' end is never shown.
                                DataProgFim.DateValue = ""
                                HoraProgFim.Text = ""
                            End If
                        End If
                        ' Dates use DateFormat and times use 24-hour HH:mm. A null date blanks
                        ' both the date and its time.
                        DataInicio.DateValue = If(.IsNull("DatIniClb"), "", CDate(.Item("DatIniClb")).Date.ToString(DateFormat))
                        ' The start time comes from the same DatIniClb value as the start date, in
                        ' 24-hour HH:mm.
                        HoraInicio.Text = If(.IsNull("DatIniClb"), "", CDate(.Item("DatIniClb")).ToString("HH:mm"))
                        ' The end date and end time come from DatFimClb, and a null blanks both
                        ' controls.
                        DataFim.DateValue = If(.IsNull("DatFimClb"), "", CDate(.Item("DatFimClb")).Date.ToString(DateFormat))
                        HoraFim.Text = If(.IsNull("DatFimClb"), "", CDate(.Item("DatFimClb")).ToString("HH:mm"))
                        ' The partial end reading takes priority over the final one, and a zero in
                        ' either counts as absent. CInt rounds half to even, so 12.5 shows as 12
                        ' and 13.5 as 14.
                        If Not .IsNull("RegFimPar") AndAlso .Item("RegFimPar") <> 0 Then
                            ' The partial end reading is converted with CInt and shown as a whole
                            ' number, while the planned and requested readings above are shown as
                            ' stored.
                            RegFim.Text = CInt(.Item("RegFimPar"))
                        ElseIf Not .IsNull("RegFimClb") AndAlso .Item("RegFimClb") <> 0 Then
                            ' The final end reading is used only when the partial one is null or
                            ' zero.
                            RegFim.Text = CInt(.Item("RegFimClb"))
                        Else
                            ' When both end readings are null or zero, RegFim is blanked so no
                            ' reading from an earlier order stays on screen.
                            RegFim.Text = ""
                        End If
                        ' The limit date and its time come from DatLimExe, and a null blanks both.
                        DataLimite.DateValue = If(.IsNull("DatLimExe"), "", CDate(.Item("DatLimExe")).ToString(DateFormat))
                        HoraLimite.Text = If(.IsNull("DatLimExe"), "", CDate(.Item("DatLimExe")).ToString("HH:mm"))
                        ' This is called only after both limit fields hold this order's values.
                        VerificarDataLimite()
                        ' One Tempos object is reused for all four times. Each value and its unit
                        ' label are copied out before the next column is loaded into it, so these
                        ' four blocks must stay one after another and must not be interleaved. A
                        ' null time is loaded as 0.
                        Tempo.Tempo = If(.IsNull("Tempo_TDE"), 0, .Item("Tempo_TDE"))
                        ' FormatarTempos works on the shared Tempos object. Its value and UndTempo
                        ' are read only after this call, so the text and the unit label shown are
                        ' whatever FormatarTempos leaves in the object.
                        FormatarTempos(Tempo)
                        ' TDE shows the value from the object after FormatarTempos, and LBTDEH
                        ' next to it shows the unit the object reports.
                        TDE.Text = Tempo.Tempo.ToDecimal
                        LBTDEH.Text = Tempo.UndTempo
                        Tempo.Tempo = If(.IsNull("Tempo_PDI"), 0, .Item("Tempo_PDI"))
                        FormatarTempos(Tempo)
                        PDI.Text = Tempo.Tempo.ToDecimal
                        LBPDIH.Text = Tempo.UndTempo
                        Tempo.Tempo = If(.IsNull("Tempo_TDM"), 0, .Item("Tempo_TDM"))
                        FormatarTempos(Tempo)
                        TDM.Text = Tempo.Tempo.ToDecimal
                        LBTDMH.Text = Tempo.UndTempo
                        Tempo.Tempo = If(.IsNull("Tempo_TDR"), 0, .Item("Tempo_TDR"))
                        FormatarTempos(Tempo)
                        TDR.Text = Tempo.Tempo.ToDecimal
                        LBTDRH.Text = Tempo.UndTempo
                        ' The request number and description come from the PTs join, so an order
                        ' with no linked request shows both as blank.
                        NroPedido.Text = If(.IsNull("NroPedTrb"), "", .Item("NroPedTrb"))
                        DscPedido.Text = If(.IsNull("DscPedTrb"), "", .Item("DscPedTrb"))
                        ' The Tag keeps the raw request date and time. The DateValue below keeps
                        ' only the date part.
                        DataPedido.Tag = If(.IsNull("DatPedTrb"), "", .Item("DatPedTrb"))
                        ' The request date is shown from DatPedTrb only as its date part,
                        ' formatted with DateFormat, while the Tag above keeps the full value.
                        DataPedido.DateValue = If(.IsNull("DatPedTrb"), "", CDate(.Item("DatPedTrb")).Date.ToString(DateFormat))
                        HoraPedido.Text = If(.IsNull("DatPedTrb"), "", CDate(.Item("DatPedTrb")).ToString("HH:mm"))
                        ' The component code is shown as stored and has no description lookup.
                        CodOrgao.Text = If(.IsNull("CodOrgao_"), "", .Item("CodOrgao_"))
                        ' Clearing first means an order with no symptom code shows a blank field
                        ' rather than the previous order's symptom.
                        CodSintoma.Text = ""
                        If Not .IsNull("CodSintom") AndAlso .Item("CodSintom") <> "" Then
                            CodSintoma.Text = .Item("CodSintom").ToString.ToUpper.Trim
                            ' Same language map and fallback as the system description, against
                            ' the DscSintom columns.
                            If Idioma = 0 Then
                                If Not .IsNull("DscSintomEN") AndAlso .Item("DscSintomEN") <> "" Then
                                    ' Worked case for Idioma 0. A symptom "SY3" with DscSintomEN
                                    ' "noise" gives "SY3 - NOISE". With DscSintomEN null, a
                                    ' DscSintom of "ruido" gives "SY3 - RUIDO".
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomEN").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 1 Then
                                If Not .IsNull("DscSintomES") AndAlso .Item("DscSintomES") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomES").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 2 Then
                                If Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    ' Idioma 2 reads the base DscSintom column only.
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 3 Then
                                If Not .IsNull("DscSintomRO") AndAlso .Item("DscSintomRO") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomRO").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 4 Then
                                If Not .IsNull("DscSintomFR") AndAlso .Item("DscSintomFR") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomFR").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 5 Then
                                If Not .IsNull("DscSintomBR") AndAlso .Item("DscSintomBR") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomBR").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 6 Then
                                If Not .IsNull("DscSintomRU") AndAlso .Item("DscSintomRU") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomRU").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 7 Then
                                If Not .IsNull("DscSintomVN") AndAlso .Item("DscSintomVN") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomVN").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 8 Then
                                If Not .IsNull("DscSintomIT") AndAlso .Item("DscSintomIT") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomIT").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 9 Then
                                If Not .IsNull("DscSintomCZ") AndAlso .Item("DscSintomCZ") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomCZ").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 10 Then
                                If Not .IsNull("DscSintomPL") AndAlso .Item("DscSintomPL") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomPL").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Idioma = 11 Then
                                If Not .IsNull("DscSintomNO") AndAlso .Item("DscSintomNO") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintomNO").ToString.ToUpper
                                ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                    CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                                End If
                            ElseIf Not .IsNull("DscSintom") AndAlso .Item("DscSintom") <> "" Then
                                ' Any Idioma outside 0 to 11 ends here with the base symptom
                                ' description.
                                CodSintoma.Text = CodSintoma.Text & " - " & .Item("DscSintom").ToString.ToUpper
                            End If
                        End If
                        ' Clearing first means an order with no cause code shows a blank field
                        ' rather than the previous order's cause.
                        CodCausa.Text = ""
                        If Not .IsNull("CodCausa_") AndAlso .Item("CodCausa_") <> "" Then
                            CodCausa.Text = .Item("CodCausa_").ToString.ToUpper.Trim
                            ' Same language map and fallback as the system description, against
                            ' the DscCausa columns, where the base column is DscCausa_.
                            If Idioma = 0 Then
                                If Not .IsNull("DscCausaEN") AndAlso .Item("DscCausaEN") <> "" Then
                                    ' Worked case for Idioma 0. A cause "CA1" with DscCausaEN
                                    ' "wear" gives "CA1 - WEAR". If that column is empty, the base
                                    ' column DscCausa_ is appended instead.
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaEN").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 1 Then
                                If Not .IsNull("DscCausaES") AndAlso .Item("DscCausaES") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaES").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 2 Then
                                If Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    ' For Idioma 2 only DscCausa_ is tested, since that is the
                                    ' base column for causes.
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 3 Then
                                If Not .IsNull("DscCausaRO") AndAlso .Item("DscCausaRO") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaRO").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 4 Then
                                If Not .IsNull("DscCausaFR") AndAlso .Item("DscCausaFR") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaFR").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 5 Then
                                If Not .IsNull("DscCausaBR") AndAlso .Item("DscCausaBR") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaBR").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 6 Then
                                If Not .IsNull("DscCausaRU") AndAlso .Item("DscCausaRU") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaRU").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 7 Then
                                If Not .IsNull("DscCausaVN") AndAlso .Item("DscCausaVN") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaVN").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 8 Then
                                If Not .IsNull("DscCausaIT") AndAlso .Item("DscCausaIT") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaIT").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 9 Then
                                If Not .IsNull("DscCausaCZ") AndAlso .Item("DscCausaCZ") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaCZ").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 10 Then
                                If Not .IsNull("DscCausaPL") AndAlso .Item("DscCausaPL") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaPL").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Idioma = 11 Then
                                If Not .IsNull("DscCausaNO") AndAlso .Item("DscCausaNO") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausaNO").ToString.ToUpper
                                ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                    CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                                End If
                            ElseIf Not .IsNull("DscCausa_") AndAlso .Item("DscCausa_") <> "" Then
                                ' Any Idioma outside 0 to 11 shows DscCausa_ when it holds text.
                                CodCausa.Text = CodCausa.Text & " - " & .Item("DscCausa_").ToString.ToUpper
                            End If
                        End If
                        ' The box is blanked before the branch, so in the NR branch a null or
                        ' empty reprogramming code leaves it empty.
                        CodTrabPendente.Text = ""
                        ' This depends on EstadoOT.Tag having been set from StaOrdClb above. For
                        ' state NR the box shows the reprogramming code and description from
                        ' Repro. Every other state shows the free text in MotTrbPnd. EstadoOT.Tag
                        ' is set only for the five listed states, so a null or unlisted state
                        ' leaves the value from the previous order in place.
                        If EstadoOT.Tag = "NR" Then
                            If Not .IsNull("CodRepro_") AndAlso .Item("CodRepro_") <> "" Then
                                ' The reprogramming code is upper-cased but not trimmed, unlike
                                ' the other reference codes. For example, "r2" with description
                                ' "no parts" gives "R2 - NO PARTS".
                                CodTrabPendente.Text = .Item("CodRepro_").ToString.ToUpper
                                If Not .IsNull("DscRepro_") AndAlso .Item("DscRepro_") <> "" Then
                                    CodTrabPendente.Text = CodTrabPendente.Text & " - " & .Item("DscRepro_").ToString.ToUpper
                                End If
                            End If
                        Else
                            ' Outside state NR the pending-work text is shown exactly as stored,
                            ' with no upper-casing.
                            CodTrabPendente.Text = If(.IsNull("MotTrbPnd"), "", .Item("MotTrbPnd"))
                        End If
                        ' The certificate text is shown exactly as stored.
                        Certificado.Text = If(.IsNull("CertifClb"), "", .Item("CertifClb"))
                        ' Only a date is shown for the certificate. There is no separate time
                        ' control, and a null leaves the date blank.
                        DataCertificado.DateValue = If(.IsNull("DatCertif"), "", CDate(.Item("DatCertif")).ToString(DateFormat))
                        ' Qualities 1 to 4 are used directly as the list index. Null or any other
                        ' value selects index 0, so index 0 is both the default and the fallback.
                        If Not .IsNull("CodQualde") AndAlso (CInt(.Item("CodQualde")) >= 1 And CInt(.Item("CodQualde")) <= 4) Then
                            ' The stored quality becomes the list index directly. For example, 2
                            ' selects index 2, while 0 or 5 falls to the Else branch and selects
                            ' index 0.
                            CBEstadoCalibr.SelectedIndex = .Item("CodQualde")
                        Else
                            CBEstadoCalibr.SelectedIndex = 0
                        End If
                        ' Both task texts are shown exactly as stored, and a null becomes an empty
                        ' box.
                        TarefasP.Text = If(.IsNull("TxtTarefa"), "", .Item("TxtTarefa"))
                        TarefasR.Text = If(.IsNull("ObsOrdClb"), "", .Item("ObsOrdClb"))
                    End With
                Catch ex As Exception
                    ' Any error while filling stops the rest of the fields, so those filled before
                    ' the error show this order and the rest keep their earlier values. The
                    ' message is shown in the Erro dialog, and the related sections below still
                    ' load.
                    Dim NewError As New Erro
                    ' Produto is copied from Principal before the dialog is shown, so the error
                    ' dialog carries the same product value as the main form.
                    NewError.Produto = Principal.Produto
                    ' Only ex.Message reaches the dialog. The exception type and the stack trace
                    ' are not shown.
                    NewError.CodErro.Text = ex.Message
                    ' ShowDialog is modal, so the method waits here until the user closes the
                    ' dialog, and the related loads below start only after that.
                    NewError.ShowDialog()
                    ' A form shown with ShowDialog is not disposed when it closes, so Dispose is
                    ' called here to release it.
                    NewError.Dispose()
                End Try
            End If
            ' The rows are cleared before the Using block disposes the DataSet.
            Dts.Clear()
        End Using
        ' These loads run whether or not the order row was found or filled without error, so each
        ' one works from CodOT and the form state as they stand.
        Call CarregarOTPedidos()
        ' Each loader is called in this fixed order. Every one finishes before the next begins, so
        ' a later loader sees whatever the earlier ones left in the form.
        Call CarregarOTPrep()
        Call CarregarOTPrev()
        Call CarregarOTRegistos()
        ' CalcularCustos runs after the request, preparation, preventive and reading loads have
        ' finished, so any form state they set is already in place when it runs.
        Call CalcularCustos()
        Call CarregarOTPontosLeitura()
        Call CarregarOTFerramentas()
        ' The document list is the last section reloaded, and CarregarOT ends when it returns.
        Call CarregarOTDocs()
    End Sub

End Class
