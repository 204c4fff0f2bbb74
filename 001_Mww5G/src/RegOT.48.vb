' Lets the user pick failure-mode actions in a ModoFalha dialog, then turns each accepted action
' into a type-B preparation task of the current work order, with its cost forecasts and document
' links. Four queries run once after the dialog closes. The Fmea, forecast and link results are
' then matched to each selected action in memory with DataTable.Select on UltAptFma. For each
' action the PrevisaoPlan and LinksOts rows are written first and the TarefasOts row last, and the
' matching ListView rows and the TrfPrep and Documentos collections are filled as those inserts
' succeed. Counters, costs and list layouts are refreshed once, after every action has been
' handled.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is read or written unless the dialog returns OK. The last three statements, which
    ''' set CBTarefas visibility and focus LVPreparacoes, run on cancel as well.
    ''' </summary>
    Sub IncluirRegPrepFMEA()
        ' -1 is the value the forecast insert test treats as no usable code; a forecast row is
        ' skipped when CalcularCódigoPrevisãoOT returns it.
        Dim CodIntPrev As Double = -1
        Dim Str1 As String = String.Empty
        Dim vCodPlnMan As String = String.Empty
        ' Total receives LinksFmea rows, TotalV the Fmea rows, TotalD the order's existing type-B
        ' tasks and TotalP the PrevisaoFmea rows.
        Dim Total As New DataSet
        Dim TotalV As New DataSet
        Dim TotalD As New DataSet
        Dim TotalP As New DataSet
        Dim Resultados As DataRow()

        ' The dialog is primed with Tag "OT", the form's CodTipoObjecto and the Tag values, not
        ' the text, of CodOrgao, CodSintoma and CodCausa.
        Dim OP As New ModoFalha
        OP.Tag = "OT"
        OP.CodTipoObjecto = RegObjecto.CodTipoObjecto
        OP.CodOrgao = CodOrgao.Tag
        OP.CodSintoma = CodSintoma.Tag
        OP.CodCausa = CodCausa.Tag
        Dim Carregar As Boolean = False
        Dim Descrição As String = String.Empty
        Dim TipoReg As String = String.Empty
        Dim TempoExecução As Double = 0
        If OP.ShowDialog = DialogResult.OK Then
            Cursor = Cursors.WaitCursor
            ' Alterar stays False while rows are inserted and is set True only after all lists and
            ' costs have been recalculated.
            Alterar = False
            ' TotalD is read once, before any insert, so the duplicate test below sees only the
            ' type-B tasks this order had when the dialog closed, not those added by this same
            ' call.
            Str1 = "SELECT UltAptTrf, CodTipPrp, CodPlnMan FROM TarefasOts WHERE CodTipPrp = 'B' AND CodOrdClb = '" & _
                Funções.FixString(CodOT.Tag) & "'"
            TotalD = Funções.BDSelect(Str1)
            ' Builds the IN list from the selected actions' tags, e.g. tags 12 and 15 give "12,
            ' 15". The tags go in unquoted, so they are compared as numbers, and the same list
            ' drives all three following queries.
            For Each item As ListViewItem In OP.LVAccoes.SelectedItems
                vCodPlnMan &= If(vCodPlnMan = "", "", ", ") & item.Tag
            Next
            ' Per action this fetches the planned time and text, the Biblioteca preparation type
            ' with its description column chosen by Idioma, and the library FlgActivo flag. The
            ' left joins keep an Fmea row even without a library match and leave those columns
            ' null.
            Str1 = "SELECT Fmea.UltAptFma, Fmea.TdmPlnFma, Fmea.TxtPlnFma, Biblioteca.CodTipPrd, " & _
                       DscParam.DscTipPreparacao(Idioma) & ", Biblioteca.FlgActivo " & _
                       "FROM ((Fmea LEFT JOIN Biblioteca ON Fmea.CodPlnMan = Biblioteca.CodPlnMan) " & _
                       "LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) " & _
                       "WHERE Fmea.UltAptFma IN (" & vCodPlnMan & ")"
            TotalV = Funções.BDSelect(Str1)
            ' Forecast lines of the selected actions. MestreArtigos is left-joined only to bring
            ' in the article description and unit shown for material lines.
            Str1 = "SELECT PrevisaoFmea.UltAptFma, PrevisaoFmea.CodTipReg, PrevisaoFmea.CodEspCld, PrevisaoFmea.NroHorPrv, " & _
                   "PrevisaoFmea.CstEspCld, PrevisaoFmea.ValAptPrv, PrevisaoFmea.CodConta_, " & _
                   "PrevisaoFmea.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", PrevisaoFmea.CstArtigo, PrevisaoFmea.QtdArtigo, MestreArtigos.UndArtigo, " & _
                   "PrevisaoFmea.CodSrvico, PrevisaoFmea.CodForNcd, PrevisaoFmea.DscSrvico " & _
                   "FROM (PrevisaoFmea LEFT JOIN MestreArtigos ON PrevisaoFmea.CodArtigo = MestreArtigos.CodArtigo) " & _
                   "WHERE PrevisaoFmea.UltAptFma IN (" & vCodPlnMan & ")"
            TotalP = Funções.BDSelect(Str1)
            ' Document names attached to each selected action, later copied into LinksOts.
            Str1 = "SELECT UltAptFma, NomDocMto FROM LinksFmea WHERE UltAptFma IN (" & vCodPlnMan & ")"
            Total = Funções.BDSelect(Str1)
            ' Carregar is reset for every action. True means skip the action, and it is set either
            ' by the inactive-library warning or by the duplicate test.
            For Each ritem As ListViewItem In OP.LVAccoes.SelectedItems
                Carregar = False
                If TotalV.Tables.Count <> 0 Then
                    ' The filter is built by concatenation, e.g. tag 15 gives "UltAptFma = 15",
                    ' and only the first matching row is examined.
                    Resultados = TotalV.Tables(0).Select("UltAptFma = " & ritem.Tag)
                    ' A null FlgActivo, as from an Fmea row with no library match, counts as
                    ' active. Only an explicit False shows the warning, which names the action by
                    ' its two sub-item texts, and then skips it.
                    If Resultados.Length <> 0 AndAlso Not Resultados(0).IsNull("FlgActivo") AndAlso CBool(Resultados(0)("FlgActivo")) = False Then
                        MsgBox(Funções.LoadString("F4196") & Environment.NewLine & Environment.NewLine &
                               " - " & ritem.SubItems(1).Text & " - " & ritem.SubItems(2).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Carregar = True
                    End If
                End If
                If Carregar = False Then
                    Try
                        For Each vrItem As DataRow In TotalD.Tables(0).Rows
                            ' A selected action is skipped as soon as a type-B task of this
                            ' order that came from the same library plan is still listed in
                            ' LVPreparacoes. The test matches that task's CodPlnMan against the
                            ' selected action and its UltAptTrf against the list tags. Any
                            ' exception here is swallowed and leaves Carregar False, so the action
                            ' is then added.
                            If vrItem.IsNull("UltAptTrf") = False AndAlso Not vrItem.IsNull("CodPlnMan") AndAlso vrItem("CodPlnMan").ToString() = ritem.SubItems(1).Text AndAlso LVPreparacoes.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(Item As ListViewItem) CInt(Item.Tag) = (vrItem("UltAptTrf"))) IsNot Nothing Then
                                Carregar = True
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                ' Reached only for actions that passed both checks. Everything below writes to the
                ' database and to the form's lists.
                If Carregar = False Then
                    ' A fresh TarefasPrep is built for each action.
                    Dim P As New TarefasPrep
                    ' TempoExecução and Descrição are reset per action, so an action with no Fmea
                    ' row does not inherit the previous action's time or type.
                    TempoExecução = 0
                    Descrição = ""
                    ' The task code is taken before any insert. It is reused as UltAptTrf for the
                    ' task, its forecast rows and its document links, which ties them together.
                    P.CodIntPrep = Funções.CalcularCódigoTarefasOT(CodOT.Tag)
                    ' When no Fmea row matches, P keeps its default text and is not added to
                    ' TrfPrep. The task is still inserted, with time 0 and an empty type
                    ' description.
                    If TotalV.Tables.Count <> 0 Then
                        Try
                            Resultados = TotalV.Tables(0).Select("UltAptFma = " & ritem.Tag)
                            If Resultados.Length <> 0 Then
                                ' A null planned time becomes 0 and a null text becomes an empty
                                ' string.
                                TempoExecução = If(Resultados(0).IsNull("TdmPlnFma") = False, Resultados(0)("TdmPlnFma"), 0)
                                P.TxtPlnManPT = If(Resultados(0).IsNull("TxtPlnFma") = False, Resultados(0)("TxtPlnFma"), "")
                                P.ObsPlnMan = ""
                                ' P enters TrfPrep only here, so only actions that have an Fmea
                                ' row are added to it.
                                TrfPrep.Add(P)
                                'Tipo de Preparação
                                If Not Resultados(0).IsNull("CodTipPrd") AndAlso Resultados(0)("CodTipPrd") <> "" Then
                                    Descrição = Resultados(0)("CodTipPrd") & DscParam.DscTipPreparacao(Resultados(0), Idioma, True)
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If


                    ' The 37 column values for the TarefasOts row are gathered here, but the
                    ' insert happens only after the forecasts and documents, at the end of this
                    ' action.
                    Dim Parametros(36) As Functions.Param
                    Parametros(0).Campo = "UltAptTrf"
                    Parametros(0).Tipo = DbType.Double
                    Parametros(0).Valor = P.CodIntPrep
                    Parametros(1).Campo = "UltAptFma"
                    Parametros(1).Tipo = DbType.Double
                    Parametros(1).Valor = ritem.Tag
                    Parametros(2).Campo = "CodOrdClb"
                    Parametros(2).Tipo = DbType.String
                    Parametros(2).Valor = CodOT.Tag
                    Parametros(3).Campo = "CodTipTrf"
                    Parametros(3).Tipo = DbType.String
                    Parametros(3).Valor = "B"
                    ' CodTipPrp "B" is what the TotalD query selects, so a later call of this
                    ' method will find this task in its duplicate test.
                    Parametros(4).Campo = "CodTipPrp"
                    Parametros(4).Tipo = DbType.String
                    Parametros(4).Valor = "B"
                    ' CodPlnMan takes the action's first sub-item text, which is the value the
                    ' duplicate test compares against.
                    Parametros(5).Campo = "CodPlnMan"
                    Parametros(5).Tipo = DbType.String
                    Parametros(5).Valor = ritem.SubItems(1).Text
                    Parametros(6).Campo = "DscPlnMan"
                    Parametros(6).Tipo = DbType.String
                    Parametros(6).Valor = ritem.SubItems(2).Text
                    Parametros(7).Campo = "FlgPlnMan"
                    Parametros(7).Tipo = DbType.Boolean
                    Parametros(7).Valor = False
                    Parametros(8).Campo = "FlgActivo"
                    Parametros(8).Tipo = DbType.Boolean
                    Parametros(8).Valor = True
                    Parametros(9).Campo = "CodPlnPrp"
                    Parametros(9).Tipo = DbType.String
                    Parametros(9).Valor = ""
                    Parametros(10).Campo = "DscPlnPrp"
                    Parametros(10).Tipo = DbType.String
                    Parametros(10).Valor = ""
                    Parametros(11).Campo = "TdmPlnPrp"
                    Parametros(11).Tipo = DbType.Double
                    Parametros(11).Valor = TempoExecução
                    ' The same Fmea text is written to every language column, TxtPlnMan included.
                    Parametros(12).Campo = "TxtPlnManBA"
                    Parametros(12).Tipo = DbType.String
                    Parametros(12).Valor = P.TxtPlnManPT
                    Parametros(13).Campo = "TxtPlnManBR"
                    Parametros(13).Tipo = DbType.String
                    Parametros(13).Valor = P.TxtPlnManPT
                    Parametros(14).Campo = "TxtPlnManCN"
                    Parametros(14).Tipo = DbType.String
                    Parametros(14).Valor = P.TxtPlnManPT
                    Parametros(15).Campo = "TxtPlnManCZ"
                    Parametros(15).Tipo = DbType.String
                    Parametros(15).Valor = P.TxtPlnManPT
                    Parametros(16).Campo = "TxtPlnManDE"
                    Parametros(16).Tipo = DbType.String
                    Parametros(16).Valor = P.TxtPlnManPT
                    Parametros(17).Campo = "TxtPlnManEN"
                    Parametros(17).Tipo = DbType.String
                    Parametros(17).Valor = P.TxtPlnManPT
                    Parametros(18).Campo = "TxtPlnManES"
                    Parametros(18).Tipo = DbType.String
                    Parametros(18).Valor = P.TxtPlnManPT
                    Parametros(19).Campo = "TxtPlnManFR"
                    Parametros(19).Tipo = DbType.String
                    Parametros(19).Valor = P.TxtPlnManPT
                    Parametros(20).Campo = "TxtPlnManHR"
                    Parametros(20).Tipo = DbType.String
                    Parametros(20).Valor = P.TxtPlnManPT
                    Parametros(21).Campo = "TxtPlnManHU"
                    Parametros(21).Tipo = DbType.String
                    Parametros(21).Valor = P.TxtPlnManPT
                    Parametros(22).Campo = "TxtPlnManIT"
                    Parametros(22).Tipo = DbType.String
                    Parametros(22).Valor = P.TxtPlnManPT
                    Parametros(23).Campo = "TxtPlnManNL"
                    Parametros(23).Tipo = DbType.String
                    Parametros(23).Valor = P.TxtPlnManPT
                    Parametros(24).Campo = "TxtPlnManNO"
                    Parametros(24).Tipo = DbType.String
                    Parametros(24).Valor = P.TxtPlnManPT
                    Parametros(25).Campo = "TxtPlnManPL"
                    Parametros(25).Tipo = DbType.String
                    Parametros(25).Valor = P.TxtPlnManPT
                    Parametros(26).Campo = "TxtPlnMan"
                    Parametros(26).Tipo = DbType.String
                    Parametros(26).Valor = P.TxtPlnManPT
                    Parametros(27).Campo = "TxtPlnManRO"
                    Parametros(27).Tipo = DbType.String
                    Parametros(27).Valor = P.TxtPlnManPT
                    Parametros(28).Campo = "TxtPlnManRU"
                    Parametros(28).Tipo = DbType.String
                    Parametros(28).Valor = P.TxtPlnManPT
                    Parametros(29).Campo = "TxtPlnManSA"
                    Parametros(29).Tipo = DbType.String
                    Parametros(29).Valor = P.TxtPlnManPT
                    Parametros(30).Campo = "TxtPlnManSR"
                    Parametros(30).Tipo = DbType.String
                    Parametros(30).Valor = P.TxtPlnManPT
                    Parametros(31).Campo = "TxtPlnManTH"
                    Parametros(31).Tipo = DbType.String
                    Parametros(31).Valor = P.TxtPlnManPT
                    Parametros(32).Campo = "TxtPlnManVN"
                    Parametros(32).Tipo = DbType.String
                    Parametros(32).Valor = P.TxtPlnManPT
                    Parametros(33).Campo = "ObsPlnMan"
                    Parametros(33).Tipo = DbType.String
                    Parametros(33).Valor = ""
                    ' NroPlnMan is the position the task will take once its list row is added.
                    ' With 3 preparations listed it gets 4, matching the "004" label given to the
                    ' list row later.
                    Parametros(34).Campo = "NroPlnMan"
                    Parametros(34).Tipo = DbType.Double
                    Parametros(34).Valor = LVPreparacoes.Items.Count + 1
                    Parametros(35).Campo = "RlzPlnMan"
                    Parametros(35).Tipo = DbType.Boolean
                    Parametros(35).Valor = False
                    Parametros(36).Campo = "ResPlnMan"
                    Parametros(36).Tipo = DbType.Boolean
                    Parametros(36).Valor = False

                    ' An exception in this block is shown in an Erro dialog and then passed over,
                    ' so the document links and the task row are still written for the action.
                    If TotalP.Tables.Count <> 0 Then
                        Try
                            ' Every matching forecast row is handled, not just the first.
                            Resultados = TotalP.Tables(0).Select("UltAptFma = " & ritem.Tag)
                            If Resultados.Length <> 0 Then
                                For Each Resultado0 As DataRow In Resultados
                                    ' The type code is upper-cased, so "h" and "H" both count as
                                    ' labour. A null type becomes "" and is skipped.
                                    TipoReg = If(Not Resultado0.IsNull("CodTipReg"), Resultado0("CodTipReg").ToString.ToUpper, "")
                                    ' A new forecast code is requested on every row, including
                                    ' rows whose type is then skipped.
                                    CodIntPrev = Funções.CalcularCódigoPrevisãoOT
                                    ' And and Or here evaluate both sides. Only types H, M and O
                                    ' with a code other than -1 are written.
                                    If CodIntPrev <> -1 And (TipoReg = "H" Or TipoReg = "M" Or TipoReg = "O") Then
                                        ' The list row is keyed by the forecast code and shows the
                                        ' action's plan code as its first column.
                                        Dim oLViewItem As New ListViewItem With {.Tag = CodIntPrev, .Text = ritem.SubItems(1).Text}
                                        ' Sixteen values. Nulls from PrevisaoFmea become "" for
                                        ' text and 0 for numbers. The row is tied to the task by
                                        ' UltAptTrf and to the action by UltAptFma.
                                        Dim Par(15) As Functions.Param
                                        Par(0).Campo = "UltAptPrv"
                                        Par(0).Tipo = DbType.Double
                                        Par(0).Valor = CodIntPrev
                                        Par(1).Campo = "UltAptTrf"
                                        Par(1).Tipo = DbType.Double
                                        Par(1).Valor = P.CodIntPrep
                                        Par(2).Campo = "UltAptFma"
                                        Par(2).Tipo = DbType.Double
                                        Par(2).Valor = ritem.Tag
                                        Par(3).Campo = "CodOrdClb"
                                        Par(3).Tipo = DbType.String
                                        Par(3).Valor = CodOT.Tag
                                        Par(4).Campo = "CodTipReg"
                                        Par(4).Tipo = DbType.String
                                        Par(4).Valor = TipoReg
                                        Par(5).Campo = "CodEspCld"
                                        Par(5).Tipo = DbType.String
                                        Par(5).Valor = If(Not Resultado0.IsNull("CodEspCld"), Resultado0("CodEspCld"), "")
                                        Par(6).Campo = "NroHorPrv"
                                        Par(6).Tipo = DbType.Double
                                        Par(6).Valor = If(Not Resultado0.IsNull("NroHorPrv"), Resultado0("NroHorPrv"), 0)
                                        Par(7).Campo = "CstEspCld"
                                        Par(7).Tipo = DbType.Double
                                        Par(7).Valor = If(Not Resultado0.IsNull("CstEspCld"), Resultado0("CstEspCld"), 0)
                                        Par(8).Campo = "CodArtigo"
                                        Par(8).Tipo = DbType.String
                                        Par(8).Valor = If(Not Resultado0.IsNull("CodArtigo"), Resultado0("CodArtigo"), "")
                                        Par(9).Campo = "QtdArtigo"
                                        Par(9).Tipo = DbType.Double
                                        Par(9).Valor = If(Not Resultado0.IsNull("QtdArtigo"), Resultado0("QtdArtigo"), 0)
                                        Par(10).Campo = "CstArtigo"
                                        Par(10).Tipo = DbType.Double
                                        Par(10).Valor = If(Not Resultado0.IsNull("CstArtigo"), Resultado0("CstArtigo"), 0)
                                        Par(11).Campo = "CodSrvico"
                                        Par(11).Tipo = DbType.String
                                        Par(11).Valor = If(Not Resultado0.IsNull("CodSrvico"), Resultado0("CodSrvico"), "")
                                        Par(12).Campo = "DscSrvico"
                                        Par(12).Tipo = DbType.String
                                        Par(12).Valor = If(Not Resultado0.IsNull("DscSrvico"), Resultado0("DscSrvico"), "")
                                        Par(13).Campo = "CodForNcd"
                                        Par(13).Tipo = DbType.String
                                        Par(13).Valor = If(Not Resultado0.IsNull("CodForNcd"), Resultado0("CodForNcd"), "")
                                        Par(14).Campo = "ValAptPrv"
                                        Par(14).Tipo = DbType.Double
                                        Par(14).Valor = If(Not Resultado0.IsNull("ValAptPrv"), Resultado0("ValAptPrv"), 0)
                                        Par(15).Campo = "CodConta_"
                                        Par(15).Tipo = DbType.String
                                        Par(15).Valor = If(Not Resultado0.IsNull("CodConta_"), Resultado0("CodConta_"), "")

                                        ' The list row is added only when the insert reports
                                        ' success, so a failed insert leaves nothing in the lists.
                                        If Funções.BDInserir("PrevisaoPlan", Par) Then
                                            ' Labour rows show CodEspCld, NroHorPrv, ValAptPrv and
                                            ' CodConta_, in that order. The numbers go through
                                            ' CDbl and then ToDecimal.
                                            If TipoReg = "H" Then
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodEspCld"), Resultado0("CodEspCld"), ""))
                                                oLViewItem.SubItems.Add(CDbl(If(Not Resultado0.IsNull("NroHorPrv"), Resultado0("NroHorPrv"), 0)).ToDecimal)
                                                oLViewItem.SubItems.Add(CDbl(If(Not Resultado0.IsNull("ValAptPrv"), Resultado0("ValAptPrv"), 0)).ToDecimal)
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodConta_"), Resultado0("CodConta_"), ""))
                                                LVPMaoObra.Items.Add(oLViewItem)
                                            ElseIf TipoReg = "M" Then
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodArtigo"), Resultado0("CodArtigo"), ""))
                                                oLViewItem.SubItems.Add(DscParam.DscMestreArtigos(Resultado0, Idioma, False))
                                                oLViewItem.SubItems.Add(CDbl(If(Not Resultado0.IsNull("QtdArtigo"), Resultado0("QtdArtigo"), 0)).ToDecimal)
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("UndArtigo"), Resultado0("UndArtigo"), ""))
                                                oLViewItem.SubItems.Add(CDbl(If(Not Resultado0.IsNull("ValAptPrv"), Resultado0("ValAptPrv"), 0)).ToDecimal)
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodConta_"), Resultado0("CodConta_"), ""))
                                                LVPMateriais.Items.Add(oLViewItem)
                                            ElseIf TipoReg = "O" Then
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodSrvico"), Resultado0("CodSrvico"), ""))
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodForNcd"), Resultado0("CodForNcd"), ""))
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("DscSrvico"), Resultado0("DscSrvico"), ""))
                                                oLViewItem.SubItems.Add(CDbl(If(Not Resultado0.IsNull("ValAptPrv"), Resultado0("ValAptPrv"), 0)).ToDecimal)
                                                oLViewItem.SubItems.Add(If(Not Resultado0.IsNull("CodConta_"), Resultado0("CodConta_"), ""))
                                                LVPOutros.Items.Add(oLViewItem)
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                        Catch ex As Exception
                            ' The dialog only reports the message. The remaining forecast rows of
                            ' this action are not processed, because the exception has left the
                            ' loop.
                            Dim Erro As New Erro
                            Erro.Produto = Principal.Produto
                            Erro.CodErro.Text = ex.Message
                            Erro.ShowDialog()
                        End Try
                    End If

                    ' Handled like the forecasts: an error is shown, and the action still goes on
                    ' to its task insert.
                    If Total.Tables.Count <> 0 Then
                        Try
                            Resultados = Total.Tables(0).Select("UltAptFma = " & ritem.Tag)
                            If Resultados.Length <> 0 Then
                                For Each Resultado0 As DataRow In Resultados
                                    ' Links with a null or empty name are skipped.
                                    If Resultado0.IsNull("NomDocMto") = False AndAlso Resultado0("NomDocMto") <> "" Then
                                        Dim oLViewItem As New ListViewItem With {.Text = ritem.SubItems(1).Text}
                                        ' Eight values: the link has an empty CodDocMto, is not a
                                        ' URL, is marked "N" in FlgImpDef and is typed "P". List
                                        ' sub-items are added alongside the matching values,
                                        ' giving the columns code, name and a loaded label.
                                        Dim Par(7) As Functions.Param
                                        Par(0).Campo = "UltAptTrf"
                                        Par(0).Tipo = DbType.Double
                                        Par(0).Valor = P.CodIntPrep
                                        Par(1).Campo = "UltAptFma"
                                        Par(1).Tipo = DbType.Double
                                        Par(1).Valor = ritem.Tag
                                        Par(2).Campo = "CodOrdClb"
                                        Par(2).Tipo = DbType.String
                                        Par(2).Valor = CodOT.Tag
                                        Par(3).Campo = "CodDocMto"
                                        Par(3).Tipo = DbType.String
                                        Par(3).Valor = ""
                                        oLViewItem.SubItems.Add("")
                                        Par(4).Campo = "URLDocMto"
                                        Par(4).Tipo = DbType.Boolean
                                        Par(4).Valor = False
                                        Par(5).Campo = "NomDocMto"
                                        Par(5).Tipo = DbType.String
                                        Par(5).Valor = Resultado0("NomDocMto")
                                        oLViewItem.SubItems.Add(Resultado0("NomDocMto"))
                                        Par(6).Campo = "FlgImpDef"
                                        Par(6).Tipo = DbType.String
                                        Par(6).Valor = "N"
                                        oLViewItem.Checked = False
                                        oLViewItem.SubItems.Add(Funções.LoadString("F0068"))
                                        Par(7).Campo = "CodTipDoc"
                                        Par(7).Tipo = DbType.String
                                        Par(7).Valor = "P"

                                        ' The list row and the Documentos entry are added only
                                        ' when the LinksOts insert succeeds.
                                        If Funções.BDInserir("LinksOts", Par) = True Then
                                            ' The Tag is computed after the insert, by
                                            ' CalcularCódigoLinksDocumentos on LinksOts. The same
                                            ' value becomes UltAptDoc in Documentos, so the list
                                            ' row and the collection entry share one key.
                                            oLViewItem.Tag = Funções.CalcularCódigoLinksDocumentos("LinksOts")
                                            LVPDocumentos.Items.Add(oLViewItem)
                                            ' The Documentos entry repeats the inserted values and
                                            ' ties the link to the task through P.CodIntPrep.
                                            Documentos.Add(New URLDoc With {.UltAptDoc = CInt(oLViewItem.Tag), .UltAptTrf = P.CodIntPrep, .CodDocMto = "", .URLDocMto = False, .NomDocMto = Resultado0("NomDocMto")})
                                        End If
                                    End If
                                Next
                            End If

                        Catch ex As Exception
                            Dim Erro As New Erro
                            Erro.Produto = Principal.Produto
                            Erro.CodErro.Text = ex.Message
                            Erro.ShowDialog()
                        End Try
                    End If

                    ' The task row goes in last. If this insert fails, the forecast and link rows
                    ' already written for the task stay, and no preparation list row is added.
                    If Funções.BDInserir("TarefasOts", Parametros) = True Then
                        ' New preparations are placed in the list group keyed "2".
                        Dim oLViewItem = New ListViewItem With {.Group = LVPreparacoes.Groups("2")}
                        oLViewItem.Tag = P.CodIntPrep
                        ' The label is the 1-based position padded to three digits, e.g. 4 becomes
                        ' "004", matching NroPlnMan.
                        oLViewItem.Text = (LVPreparacoes.Items.Count + 1).ToString("000")
                        oLViewItem.SubItems.Add("")
                        oLViewItem.SubItems.Add(ritem.SubItems(1).Text & " - " & ritem.SubItems(2).Text)
                        oLViewItem.SubItems.Add(Descrição)
                        oLViewItem.Checked = False
                        oLViewItem.ImageIndex = 0
                        oLViewItem.SubItems.Add(Funções.LoadString("F2349"))
                        ' ListView Items.Add returns the item it added, which is then selected,
                        ' focused and scrolled into view.
                        oLViewItem = LVPreparacoes.Items.Add(oLViewItem)
                        If Not oLViewItem Is Nothing Then
                            oLViewItem.Selected = True
                            oLViewItem.Focused = True
                            oLViewItem.EnsureVisible()
                        End If
                        If Alterar = True Then
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Next
            ' DataSet.Clear empties the rows of every table once all actions have been processed.
            TotalD.Clear()
            TotalV.Clear()
            TotalP.Clear()
            Total.Clear()

            ' These run once after the loop, not once per action.
            ActualizarNroPreparacoes()
            VerificarModoFalhaDiag()

            ' Each of the four detail lists is sorted, gets its first row selected when none is
            ' selected, and is resized by RedimListView. The same steps repeat for LVPMateriais,
            ' LVPOutros and LVPDocumentos.
            With LVPMaoObra
                .Sort()
                ' Both sides of And are evaluated, and an empty list is left with no selection.
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items.Item(0).Selected = True
                    .Items.Item(0).Focused = True
                    .Items.Item(0).EnsureVisible()
                End If
            End With
            Funções.RedimListView(LVPMaoObra)
            With LVPMateriais
                .Sort()
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items.Item(0).Selected = True
                    .Items.Item(0).Focused = True
                    .Items.Item(0).EnsureVisible()
                End If
            End With
            Funções.RedimListView(LVPMateriais)
            With LVPOutros
                .Sort()
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items.Item(0).Selected = True
                    .Items.Item(0).Focused = True
                    .Items.Item(0).EnsureVisible()
                End If
            End With
            Funções.RedimListView(LVPOutros)
            With LVPDocumentos
                .Sort()
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items.Item(0).Selected = True
                    .Items.Item(0).Focused = True
                    .Items.Item(0).EnsureVisible()
                End If
            End With
            Funções.RedimListView(LVPDocumentos)
            ' Time and the three cost totals are recalculated from the lists just filled, which is
            ' why this follows all the additions.
            CalcularTDM()
            CalcularCustoPrvMaoObra()
            CalcularCustoPrvMateriais()
            CalcularCustoPrvOutros()
            ' Alterar becomes True only here, after every insert and recalculation.
            Alterar = True
            Cursor = Cursors.Default
        End If

        ' Runs whether or not the dialog was accepted. CBTarefas is visible only while
        ' LVPreparacoes has rows, and focus returns to that list.
        CBTarefas.Visible = (LVPreparacoes.Items.Count <> 0)
        LVPreparacoes.Select()
        LVPreparacoes.Focus()
    End Sub


End Class
