' Loads the work orders tied to the current contract (CodIntContrato) into the LVOT list view and
' fills the form's realised-hours, days, events and cost fields. Two queries run in sequence: the
' first sums Cadap register values per order and register type, and the second lists the orders
' themselves with their object, entity and scheduling columns. Both queries share the same
' visibility rules, built twice in parallel for the Calibra and Cadap tables, plus an object
' subquery. Each returned order becomes one ListViewItem whose cost columns are looked up in the
' first result. The list is then sorted, resized and the running totals written to the text boxes.
Imports System.Windows.Forms.ListView
Imports ObsaRen
Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

    Public Sub LerContratoOTS()
        ' Alarme keeps this fresh instance unless the order query returns rows, in which case it
        ' is replaced by Propriedades.OTAlarmes before any status icon is computed.
        Dim Alarme As New OTAlarme : Dim SqlCad As String = ""
        Dim StrSql As String = ""
        Dim StrFlt As String = ""
        Dim ValDta As New Date
        Dim DtsAux As New DataSet
        Dim EntObterOT As New List(Of ListViewItem)
        Dim StrCodEnt As String = ""
        ' TotHrs is reset for every order and holds first that order's materials sum and then its
        ' sum over all register types; the other Tot variables accumulate across every listed
        ' order.
        Dim TotCst As Double = 0 : Dim TotDis As Double = 0 : Dim TotHrs As Double = 0
        Dim TotNHR As Double = 0 : Dim TotNDI As Double = 0 : Dim TotNOT As Double = 0

        ' The sorter is removed before items are added and BeginUpdate defers repainting; both are
        ' undone at the end, after AddRange, so the list is sorted once rather than on each
        ' insertion.
        LVOT.Items.Clear() : LVOT.ListViewItemSorter = Nothing : LVOT.BeginUpdate()

        ' A login entity with a non-empty code takes precedence over the user's own entity lists;
        ' the ElseIf chain means only one entity rule is ever applied. StrFlt and SqlCad receive
        ' the same rule, one written against Calibra and one against Cadap.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' A cost centre matches either its exact code or the LIKE pattern that ToChildTree
            ' builds from the code followed by ".".
            StrFlt = "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' OR Calibra.CodCenCst LIKE '" _
                           & Funcoes.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            SqlCad = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" _
                           & Funcoes.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            StrFlt = "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' "
            SqlCad = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then '###_ALTERADO 20120911
            If Principal.Utilizador.TipoEntidade = "I" Then
                StrFlt = "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
                SqlCad = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                StrFlt = "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
                SqlCad = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                StrFlt = "AND (Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                SqlCad = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If
        ' The system restriction is appended after the entity rule, and orders with a null or
        ' empty CodSistem still pass it.
        If Principal.Utilizador.NroSistemas <> 0 Then '###_ALTERADO 20120911
            StrFlt = StrFlt & "AND (Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) &
                                               "') OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "
            SqlCad = SqlCad & "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) &
                                               "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
        End If
        ' Where gathers conditions on Objectos and, when non-empty, becomes a CodObjeto subquery
        ' appended to the order query.
        Dim Where As String = ""
        ' The view-mode flag is written as True for the JET engine and as 1 for SQL; with any
        ' other MotorBD value no flag clause is added.
        If Principal.ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                Where = "WHERE Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "WHERE Objectos.ObjEime__ = 1 "
            End If
        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Where = "WHERE Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "WHERE Objectos.ObjFrota_ = 1 "
            End If
        End If
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' Each clause is prefixed with "WHERE " when Where is still empty and with "AND "
            ' otherwise, so the clauses can combine in any order.
            Where = Where & If(Where = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) &
                                "' OR Objectos.CodCenCst LIKE '" & Funcoes.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Where = Where & If(Where = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then '###_ALTERADO 20120911
            If Principal.Utilizador.TipoEntidade = "I" Then
                Where = Where & If(Where = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" &
                                 Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Where = Where & If(Where = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" &
                                 Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Where = Where & If(Where = "", "WHERE ", "AND ") & "(Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" &
                                 Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" &
                                 Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If
        ' Unlike the Calibra clause above, this one has no allowance for a null or empty
        ' CodSistem, so objects without a system fail it whenever NroSistemas is non-zero.
        If Principal.Utilizador.NroSistemas <> 0 Then '###_ALTERADO 20120911
            Where = Where & If(Where = "", "WHERE ", "AND ") & "Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') "
        End If
        ' For example, in "Viatura" mode on SQL with no other rules this yields "AND
        ' Calibra.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos WHERE Objectos.ObjFrota_ =
        ' 1 ) ".
        If Where <> "" Then
            Where = "AND Calibra.CodObjeto IN " & "(SELECT Objectos.CodObjeto FROM Objectos " & Where & ") "
        End If

        ' Only register types H, M, O and U are summed; grouping by order and type gives at most
        ' one row per pair, both in global (Total) and local (TotalLoc) currency. The Calibra
        ' condition restricts the rows to orders of this contract.
        StrSql = "SELECT Cadap.CodOrdClb, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) WHERE Cadap.CodTipReg IN ('H', 'M', 'O', 'U') " & SqlCad &
                                                "AND Calibra.UltCodCon = " & CodIntContrato & " GROUP BY Cadap.CodOrdClb, Cadap.CodTipReg"
        DtsAux = Funcoes.BDSelect(StrSql)
        'O CÁlculo dos Materiais e da Mão de Obra echo, passa agora a fazer-se com base no total do registo, independentemente da Requisição ou Entrada ser na Moeda Local
        'Será necessário adicionar ao Contrato os campos Valor dos Materiais e Mão de Obra na Moeda Global e Local

        '#######   INICIALIZACAO DOS CAMPOS DO FORMULÁRIO
        StrSql = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.FlgTipEnt, Calibra.CodCenCst, " & DscParam.DscCentroCusto(Idioma) &
                            ", Calibra.CodCliNte, Forneced.NomFtsFcd, Calibra.StaOrdClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, " &
                            "Calibra.DatProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, Calibra.NroHorCon, Calibra.NroDiaCon, Calibra.NroEvtCon " &
                            "FROM ((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) " &
                            "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                            "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " & StrFlt & Where & "AND Calibra.UltCodCon = " & CodIntContrato
        ' Orders are restricted to those without a client or whose client has CodTipEnt 'C', then
        ' to the entity, system and object filters, then to this contract.
        Using DtsObt As DataSet = Funcoes.BDSelect(StrSql)
            If DtsObt.Tables.Count <> 0 Then
                Try
                    ' If an exception is raised inside this block, the items collected so far are
                    ' not added to the list view, because AddRange comes after the loop.
                    If DtsObt.Tables(0).Rows.Count <> 0 Then Alarme = Propriedades.OTAlarmes
                    For Each DtrObt As DataRow In DtsObt.Tables(0).Rows
                        ' Rows with a null or empty CodOrdClb are skipped entirely and add nothing
                        ' to any total.
                        If Not DtrObt.IsNull("CodOrdClb") AndAlso DtrObt.Item("CodOrdClb") <> "" Then
                            Dim ItmLst As New ListViewItem With {.Tag = DtrObt.Item("CodOrdClb")}
                            ItmLst.Text = DtrObt.Item("CodOrdClb") & If(Not DtrObt.IsNull("DscOrdClb") AndAlso DtrObt.Item("DscOrdClb") <> "", " - " & DtrObt.Item("DscOrdClb"), "")
                            StrCodEnt = ""
                            If Not DtrObt.IsNull("CodObjeto") AndAlso DtrObt.Item("CodObjeto") <> "" Then
                                StrCodEnt = DtrObt.Item("CodObjeto") & If(Not DtrObt.IsNull("DscObjeto") AndAlso DtrObt.Item("DscObjeto") <> "", " - " & DtrObt.Item("DscObjeto"), "")
                            End If
                            ItmLst.SubItems.Add(StrCodEnt)
                            StrCodEnt = ""
                            ' The entity column shows the cost centre for "I" rows and the client
                            ' code with its name for "E" rows; any other flag leaves it blank.
                            If Not DtrObt.IsNull("FlgTipEnt") AndAlso DtrObt.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not DtrObt.IsNull("CodCenCst") AndAlso DtrObt.Item("CodCenCst") <> "" Then
                                    StrCodEnt = DtrObt.Item("CodCenCst") & DscParam.DscCentroCusto(DtrObt, Idioma, True)
                                End If
                            ElseIf Not DtrObt.IsNull("FlgTipEnt") AndAlso DtrObt.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not DtrObt.IsNull("CodCliNte") AndAlso DtrObt.Item("CodCliNte") <> "" Then
                                    StrCodEnt = DtrObt.Item("CodCliNte") & If(Not DtrObt.IsNull("NomFtsFcd") AndAlso DtrObt.Item("NomFtsFcd") <> "", " - " & DtrObt.Item("NomFtsFcd"), "")
                                End If
                            End If
                            ItmLst.SubItems.Add(StrCodEnt)
                            ' Each status branch adds the status text column and picks the icon;
                            ' only the "PR" branch consults the alarm rules.
                            If Not DtrObt.IsNull("StaOrdClb") AndAlso DtrObt.Item("StaOrdClb").ToString.ToUpper = "PR" Then
                                ItmLst.SubItems.Add(Funcoes.LoadString("F0417"))
                                ItmLst.ForeColor = SystemColors.WindowText
                                ' Missing dates become CDate(Nothing), the default Date value.
                                Dim ValPrd As New OTPeriodicidade With {.DataProgramada = If(Not DtrObt.IsNull("DatProClb"), CDate(DtrObt.Item("DatProClb")), CDate(Nothing)), .DataUltima = If(Not DtrObt.IsNull("DatUltClb"), CDate(DtrObt.Item("DatUltClb")), CDate(Nothing))}
                                With ValPrd
                                    ' Sistematica is 1 only when both FlgPlando and FlgSistem are
                                    ' present and true; otherwise it is 0.
                                    .Sistematica = If(Not DtrObt.IsNull("FlgPlando") AndAlso CBool(DtrObt.Item("FlgPlando")) AndAlso Not DtrObt.IsNull("FlgSistem") AndAlso CBool(DtrObt.Item("FlgSistem")), 1, 0)
                                    .UnidadeCalendario = If(Not DtrObt.IsNull("PrdOrdClb"), CInt(DtrObt.Item("PrdOrdClb")), 0)
                                    .PeriodicidadeCalendario = If(Not DtrObt.IsNull("NroPrdClb"), CInt(DtrObt.Item("NroPrdClb")), 0)
                                    .PeriodicidadeRegistos = If(Not DtrObt.IsNull("NroPrdReg"), CDbl(DtrObt.Item("NroPrdReg")), 0)
                                    .FMD = If(Not DtrObt.IsNull("ObjFunDia"), CDbl(DtrObt.Item("ObjFunDia")), 0)
                                End With
                                ' The colour returned by the alarm check picks the icon; a colour
                                ' not listed leaves ImageIndex unset.
                                Select Case Trabalhos.VerificarOTAlarme(Alarme, ValPrd)
                                    Case Color.Green : ItmLst.ImageIndex = 5
                                    Case Color.Yellow : ItmLst.ImageIndex = 6
                                    Case Color.Orange : ItmLst.ImageIndex = 13
                                    Case Color.Red : ItmLst.ImageIndex = 7
                                End Select
                            ElseIf Not DtrObt.IsNull("StaOrdClb") AndAlso DtrObt.Item("StaOrdClb").ToString.ToUpper = "EM" Then
                                ItmLst.SubItems.Add(Funcoes.LoadString("F0418"))
                                ItmLst.ForeColor = SystemColors.WindowText
                                ' With a limit date set and already reached the icon is 10,
                                ' otherwise 8; for example a DatLimExe of yesterday gives 10,
                                ' while a null DatLimExe gives 8.
                                ValDta = If(Not DtrObt.IsNull("DatLimExe"), CDate(DtrObt.Item("DatLimExe")), CDate(Nothing))
                                ItmLst.ImageIndex = If(ValDta <> CDate(Nothing) And ValDta <= Now, 10, 8)
                            ElseIf Not DtrObt.IsNull("StaOrdClb") AndAlso DtrObt.Item("StaOrdClb").ToString.ToUpper = "TM" Then
                                ItmLst.SubItems.Add(Funcoes.LoadString("F0419"))
                                ItmLst.ForeColor = SystemColors.WindowText
                                ItmLst.ImageIndex = 9
                            ElseIf Not DtrObt.IsNull("StaOrdClb") AndAlso DtrObt.Item("StaOrdClb").ToString.ToUpper = "HI" Then
                                ItmLst.SubItems.Add(Funcoes.LoadString("F2943"))
                                ItmLst.ForeColor = Color.Gray
                                ItmLst.ImageIndex = 12
                            ElseIf Not DtrObt.IsNull("StaOrdClb") AndAlso DtrObt.Item("StaOrdClb").ToString.ToUpper = "NR" Then
                                ItmLst.SubItems.Add(Funcoes.LoadString("F2349"))
                                ItmLst.ForeColor = SystemColors.WindowText
                                ItmLst.ImageIndex = 11
                            Else
                                ItmLst.SubItems.Add("")
                                ItmLst.ForeColor = SystemColors.WindowText
                            End If
                            ' The contract hour, day and event counts are summed over every listed
                            ' order regardless of its status.
                            TotNHR = TotNHR + If(Not DtrObt.IsNull("NroHorCon"), CDbl(DtrObt.Item("NroHorCon")), 0)
                            TotNDI = TotNDI + If(Not DtrObt.IsNull("NroDiaCon"), CDbl(DtrObt.Item("NroDiaCon")), 0)
                            TotNOT = TotNOT + If(Not DtrObt.IsNull("NroEvtCon"), CDbl(DtrObt.Item("NroEvtCon")), 0)
                            '###_INICIO 20120708
                            TotHrs = 0
                            If DtsAux.Tables.Count <> 0 Then
                                ' The materials column uses only the 'M' row for this order; the
                                ' grouping guarantees at most one, so reading DtrAux(0) is enough.
                                Dim DtrAux() As DataRow = DtsAux.Tables(0).Select("CodOrdClb = '" & Funcoes.FixString(DtrObt.Item("CodOrdClb")) & "' AND CodTipReg = 'M'")
                                If DtrAux.Length <> 0 Then
                                    ' Local-currency totals are used only when a local currency is
                                    ' set and differs from the global one; the same test is
                                    ' repeated for the overall sum below.
                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                        TotHrs = TotHrs + If(Not DtrAux(0).IsNull("TotalLoc"), DtrAux(0).Item("TotalLoc"), 0)
                                    Else
                                        TotHrs = TotHrs + If(Not DtrAux(0).IsNull("Total"), DtrAux(0).Item("Total"), 0)
                                    End If
                                End If
                            End If
                            ' For example, an order with an 'M' total of 100 and an 'H' total of
                            ' 50 shows 100 here and 150 in the next column, adding 100 to TotDis
                            ' and 150 to TotCst.
                            TotDis = TotDis + TotHrs
                            ItmLst.SubItems.Add(TotHrs.ToDecimal)
                            '###_FIM
                            TotHrs = 0
                            If DtsAux.Tables.Count <> 0 Then
                                ' Without a type condition this picks every register row of the
                                ' order, so the overall column sums all four types.
                                Dim DtrAux() As DataRow = DtsAux.Tables(0).Select("CodOrdClb = '" & Funcoes.FixString(DtrObt.Item("CodOrdClb")) & "'")
                                If DtrAux.Length <> 0 Then
                                    For Each DtrReg As DataRow In DtrAux
                                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                            TotHrs = TotHrs + If(Not DtrReg.IsNull("TotalLoc"), DtrReg.Item("TotalLoc"), 0)
                                        Else
                                            TotHrs = TotHrs + If(Not DtrReg.IsNull("Total"), DtrReg.Item("Total"), 0)
                                        End If
                                    Next
                                End If
                            End If
                            TotCst = TotCst + TotHrs
                            ItmLst.SubItems.Add(TotHrs.ToDecimal)
                            EntObterOT.Add(ItmLst)
                        End If
                    Next
                    ' Items are added in one call to limit list-view updates.
                    LVOT.Items.AddRange(EntObterOT.ToArray)
                Catch Ex As Exception
                    ' Any failure while building rows is shown in the error form instead of
                    ' propagating, and the method goes on to write whatever totals were reached.
                    Dim frmErro As New Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = Ex.Message : frmErro.ShowDialog()
                End Try
            End If
            DtsObt.Clear()
        End Using

        DtsAux.Clear()
        ' The CSOT sorter is restored and applied only now that all items are present, and
        ' EndUpdate closes the BeginUpdate at the start.
        LVOT.ListViewItemSorter = CSOT : LVOT.Sort() : LVOT.EndUpdate()
        Funcoes.RedimListView(LVOT)
        NroHorasRlz.Text = TotNHR.ToDecimal
        NroDiasRlz.Text = TotNDI.ToDecimal
        NroEventosRlz.Text = TotNOT.ToDecimal
        ' The materials and total costs are each written to two fields, the realised one and the
        ' contract one, with the same value.
        CstMateriaisRlz.Text = TotDis.ToDecimal
        CustoMateriais.Text = TotDis.ToDecimal
        CstTotalRlz.Text = TotCst.ToDecimal
        CustoTotal.Text = TotCst.ToDecimal
    End Sub

End Class
