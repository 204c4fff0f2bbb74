' Loads one maintenance plan from the Biblioteca table into the RegPlanManut form, keyed by
' CodPlan, and records the same values in a new LogBiblioteca held in LogPrepOrigem. A single
' SELECT returns the plan's code, sequence number, per-language descriptions and task texts,
' duration, product type, criticality, task flags and active flag. Only the first row is read.
' Each column is written both to a form control or description holder (DscParam, DscTarefa) and to
' the matching LogPrepOrigem property. The on-screen description and task text are then picked by
' Idioma, falling back to Portuguese. Alterar stays False for the whole load and is set back to
' True only after LerPrevisoes, LerFerramentas and LerDocumentos have run.
Imports ObsaRen

Partial Public Class RegPlanManut
    Inherits Form

    ''' <summary>
    ''' Fills the form for the plan in CodPlan. It runs the query, copies the first row into
    ''' controls and into LogPrepOrigem, and then calls the three follow-up readers. The follow-up
    ''' readers run even when no row is found or the mapping fails.
    ''' </summary>
    Public Sub LerPlanManut()
        ' Despite its name, this variable holds the SQL text built below, not a record count.
        Dim nRegistos As String = String.Empty
        ' Holds the criticality index read from CriPlnMan after it has been forced into the range
        ' 0 to 3.
        Dim CTrabalho As Integer = 0
        ' Alterar is False for the whole load and only set back to True at the very end. Any code
        ' that checks it can therefore tell a programmatic fill apart from a user edit.
        Alterar = False

        ' A fresh LogBiblioteca is created on every read, with UltPlnMan set to the plan code.
        ' Each value copied from the row below is stored here as well as in the form, so it ends
        ' up holding the values exactly as they were loaded.
        LogPrepOrigem = New LogBiblioteca() With {.UltPlnMan = CodPlan}

        ' Selects every plan column from Biblioteca whose UltPlnMan equals CodPlan. The code is
        ' appended directly as text, and only the first returned row is used.
        nRegistos = "SELECT CodTipObj, NroPlnMan, CodPlnMan, DscPlnMan, DscPlnManBA, DscPlnManBR, DscPlnManCN, DscPlnManCZ, DscPlnManDE, DscPlnManEN," +
                      " DscPlnManES, DscPlnManFR, DscPlnManHR, DscPlnManHU, DscPlnManIT, DscPlnManNL, DscPlnManNO, DscPlnManPL, DscPlnManRO, DscPlnManRU," +
                      " DscPlnManSA, DscPlnManSR, DscPlnManTH, DscPlnManVN, TdmPlnMan, CodTipPrd, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN," +
                      " TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO," +
                      " TxtPlnManPL, TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN, CriPlnMan, TrfPrevia, TrfFinal, FlgActivo" +
                      " FROM Biblioteca" +
                      " WHERE UltPlnMan = " & CodPlan
        ' The Using block disposes the DataSet when the block ends. When there are no tables or no
        ' rows, nothing on the form is touched and execution goes straight on to the follow-up
        ' readers.
        Using Ds As DataSet = Funções.BDSelect(nRegistos)
            If Not Ds.Tables.Count = 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    ' Every field mapping sits inside this Try. A failure part-way leaves the
                    ' fields already assigned in place, skips the rest, and shows the error
                    ' dialog.
                    Try
                        ' Only the first row is read. Any further rows matching the same UltPlnMan
                        ' are ignored.
                        Dim Dt As DataRow = Ds.Tables(0).Rows(0)
                        ' A null CodTipObj becomes an empty string. The sequence-number lines
                        ' below test this Tag to decide whether to show a number at all.
                        CodTipoObjecto.Tag = If(Not Dt.IsNull("CodTipObj"), Dt.Item("CodTipObj"), "")
                        ' TObjecto is set from the Tag before CarregarTipoObjecto is called.
                        ' LogPrepOrigem.CodTipObj is copied from the Tag only after that call
                        ' returns.
                        TObjecto = CodTipoObjecto.Tag
                        CarregarTipoObjecto()
                        LogPrepOrigem.CodTipObj = CodTipoObjecto.Tag
                        ' The number is shown zero-padded to five digits only when both NroPlnMan
                        ' and the object type are present. For example, 42 is shown as "00042",
                        ' and a missing type gives an empty box. Plain And evaluates both sides,
                        ' which is harmless here because IsNull does not throw.
                        CodEstrutura.Text = If(Not Dt.IsNull("NroPlnMan") And Not String.IsNullOrEmpty(CodTipoObjecto.Tag), CInt(Dt.Item("NroPlnMan")).ToString("00000"), "")
                        ' Uses the same condition as the text box but stores the integer itself,
                        ' with 0 in place of the empty string. For the example above, the log gets
                        ' 42.
                        LogPrepOrigem.NroPlnMan = If(Not Dt.IsNull("NroPlnMan") And Not String.IsNullOrEmpty(CodTipoObjecto.Tag), CInt(Dt.Item("NroPlnMan")), 0)
                        ' NSequencial receives the padded text, not the integer, so it is "00042"
                        ' or an empty string.
                        NSequencial = CodEstrutura.Text
                        ' A null plan code becomes an empty string in both the text box and the
                        ' log.
                        CodPlanManut.Text = If(Not Dt.IsNull("CodPlnMan"), Dt.Item("CodPlnMan"), "")
                        LogPrepOrigem.CodPlnMan = If(Not Dt.IsNull("CodPlnMan"), Dt.Item("CodPlnMan"), "")
                        ' From here each language column is copied twice: into DscParam for
                        ' display and into LogPrepOrigem. A null value becomes an empty string in
                        ' both. The empty string is what the language selection below treats as
                        ' "no translation".
                        DscParam.DescricaoBA = If(Not Dt.IsNull("DscPlnManBA"), Dt.Item("DscPlnManBA"), "")
                        LogPrepOrigem.DscPlnManBA = If(Not Dt.IsNull("DscPlnManBA"), Dt.Item("DscPlnManBA"), "")
                        DscParam.DescricaoBR = If(Not Dt.IsNull("DscPlnManBR"), Dt.Item("DscPlnManBR"), "")
                        LogPrepOrigem.DscPlnManBR = If(Not Dt.IsNull("DscPlnManBR"), Dt.Item("DscPlnManBR"), "")
                        DscParam.DescricaoCN = If(Not Dt.IsNull("DscPlnManCN"), Dt.Item("DscPlnManCN"), "")
                        LogPrepOrigem.DscPlnManCN = If(Not Dt.IsNull("DscPlnManCN"), Dt.Item("DscPlnManCN"), "")
                        DscParam.DescricaoCZ = If(Not Dt.IsNull("DscPlnManCZ"), Dt.Item("DscPlnManCZ"), "")
                        LogPrepOrigem.DscPlnManCZ = If(Not Dt.IsNull("DscPlnManCZ"), Dt.Item("DscPlnManCZ"), "")
                        DscParam.DescricaoDE = If(Not Dt.IsNull("DscPlnManDE"), Dt.Item("DscPlnManDE"), "")
                        LogPrepOrigem.DscPlnManDE = If(Not Dt.IsNull("DscPlnManDE"), Dt.Item("DscPlnManDE"), "")
                        DscParam.DescricaoEN = If(Not Dt.IsNull("DscPlnManEN"), Dt.Item("DscPlnManEN"), "")
                        LogPrepOrigem.DscPlnManEN = If(Not Dt.IsNull("DscPlnManEN"), Dt.Item("DscPlnManEN"), "")
                        DscParam.DescricaoES = If(Not Dt.IsNull("DscPlnManES"), Dt.Item("DscPlnManES"), "")
                        LogPrepOrigem.DscPlnManES = If(Not Dt.IsNull("DscPlnManES"), Dt.Item("DscPlnManES"), "")
                        DscParam.DescricaoFR = If(Not Dt.IsNull("DscPlnManFR"), Dt.Item("DscPlnManFR"), "")
                        LogPrepOrigem.DscPlnManFR = If(Not Dt.IsNull("DscPlnManFR"), Dt.Item("DscPlnManFR"), "")
                        DscParam.DescricaoHR = If(Not Dt.IsNull("DscPlnManHR"), Dt.Item("DscPlnManHR"), "")
                        LogPrepOrigem.DscPlnManHR = If(Not Dt.IsNull("DscPlnManHR"), Dt.Item("DscPlnManHR"), "")
                        DscParam.DescricaoHU = If(Not Dt.IsNull("DscPlnManHU"), Dt.Item("DscPlnManHU"), "")
                        LogPrepOrigem.DscPlnManHU = If(Not Dt.IsNull("DscPlnManHU"), Dt.Item("DscPlnManHU"), "")
                        DscParam.DescricaoIT = If(Not Dt.IsNull("DscPlnManIT"), Dt.Item("DscPlnManIT"), "")
                        LogPrepOrigem.DscPlnManIT = If(Not Dt.IsNull("DscPlnManIT"), Dt.Item("DscPlnManIT"), "")
                        DscParam.DescricaoNL = If(Not Dt.IsNull("DscPlnManNL"), Dt.Item("DscPlnManNL"), "")
                        LogPrepOrigem.DscPlnManNL = If(Not Dt.IsNull("DscPlnManNL"), Dt.Item("DscPlnManNL"), "")
                        DscParam.DescricaoNO = If(Not Dt.IsNull("DscPlnManNO"), Dt.Item("DscPlnManNO"), "")
                        LogPrepOrigem.DscPlnManNO = If(Not Dt.IsNull("DscPlnManNO"), Dt.Item("DscPlnManNO"), "")
                        DscParam.DescricaoPL = If(Not Dt.IsNull("DscPlnManPL"), Dt.Item("DscPlnManPL"), "")
                        LogPrepOrigem.DscPlnManPL = If(Not Dt.IsNull("DscPlnManPL"), Dt.Item("DscPlnManPL"), "")
                        ' The unsuffixed DscPlnMan column is the Portuguese description. It is the
                        ' fallback for every other language below.
                        DscParam.DescricaoPT = If(Not Dt.IsNull("DscPlnMan"), Dt.Item("DscPlnMan"), "")
                        LogPrepOrigem.DscPlnMan = If(Not Dt.IsNull("DscPlnMan"), Dt.Item("DscPlnMan"), "")
                        DscParam.DescricaoRO = If(Not Dt.IsNull("DscPlnManRO"), Dt.Item("DscPlnManRO"), "")
                        LogPrepOrigem.DscPlnManRO = If(Not Dt.IsNull("DscPlnManRO"), Dt.Item("DscPlnManRO"), "")
                        DscParam.DescricaoRU = If(Not Dt.IsNull("DscPlnManRU"), Dt.Item("DscPlnManRU"), "")
                        LogPrepOrigem.DscPlnManRU = If(Not Dt.IsNull("DscPlnManRU"), Dt.Item("DscPlnManRU"), "")
                        DscParam.DescricaoSA = If(Not Dt.IsNull("DscPlnManSA"), Dt.Item("DscPlnManSA"), "")
                        LogPrepOrigem.DscPlnManSA = If(Not Dt.IsNull("DscPlnManSA"), Dt.Item("DscPlnManSA"), "")
                        DscParam.DescricaoSR = If(Not Dt.IsNull("DscPlnManSR"), Dt.Item("DscPlnManSR"), "")
                        LogPrepOrigem.DscPlnManSR = If(Not Dt.IsNull("DscPlnManSR"), Dt.Item("DscPlnManSR"), "")
                        DscParam.DescricaoTH = If(Not Dt.IsNull("DscPlnManTH"), Dt.Item("DscPlnManTH"), "")
                        LogPrepOrigem.DscPlnManTH = If(Not Dt.IsNull("DscPlnManTH"), Dt.Item("DscPlnManTH"), "")
                        DscParam.DescricaoVN = If(Not Dt.IsNull("DscPlnManVN"), Dt.Item("DscPlnManVN"), "")
                        LogPrepOrigem.DscPlnManVN = If(Not Dt.IsNull("DscPlnManVN"), Dt.Item("DscPlnManVN"), "")

                        ' When the form's Tag is "AbrirOT", this whole selection is skipped.
                        ' DscPlanManut is then left as it was, although DscParam and the log are
                        ' still filled.
                        If Not Tag = "AbrirOT" Then
                            ' Idioma picks which language column is shown; the values 0 to 20 each
                            ' map to one column. An empty translation falls back to DescricaoPT.
                            ' For example, Idioma 4 with DescricaoFR empty shows the Portuguese
                            ' text. Tag and Text always receive the same string.
                            If Idioma = 0 Then '   INGLÊS -------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoEN = "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoEN = "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                            ElseIf Idioma = 1 Then '   ESPANHOL -----------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoES = "", DscParam.DescricaoES, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoES = "", DscParam.DescricaoES, DscParam.DescricaoPT)
                            ElseIf Idioma = 2 Then '   PORTUGUÊS ----------------------------------------
                                ' Portuguese is the fallback language itself, so it is shown
                                ' directly without an emptiness test.
                                DscPlanManut.Tag = DscParam.DescricaoPT
                                DscPlanManut.Text = DscParam.DescricaoPT
                            ElseIf Idioma = 3 Then '   ROMANIA ------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoRO = "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoRO = "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                            ElseIf Idioma = 4 Then '   FRANCES ------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoFR = "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoFR = "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                            ElseIf Idioma = 5 Then '   BRASILEIRO ---------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoBR = "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoBR = "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                            ElseIf Idioma = 6 Then '   RUSSO --------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoRU = "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoRU = "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                            ElseIf Idioma = 7 Then '   VIETNAMITA ---------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoVN = "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoVN = "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                            ElseIf Idioma = 8 Then '   ITALIANO -----------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoIT = "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoIT = "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                            ElseIf Idioma = 9 Then '   CHECO --------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoCZ = "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoCZ = "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                            ElseIf Idioma = 10 Then '  POLONÊS     --------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoPL = "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoPL = "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                            ElseIf Idioma = 11 Then '  NORUEGUÊS   --------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoNO = "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoNO = "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                            ElseIf Idioma = 12 Then '  TAILANDÊS   --------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoTH = "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoTH = "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                            ElseIf Idioma = 13 Then '   ALEMÃO  ------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoDE = "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoDE = "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                            ElseIf Idioma = 14 Then '   CHINÊS   -----------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoCN = "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoCN = "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                            ElseIf Idioma = 15 Then '   ÁRABE   ------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoSA = "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoSA = "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                            ElseIf Idioma = 16 Then '   NEERLANDÊS -------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoNL = "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoNL = "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                            ElseIf Idioma = 17 Then '   HÚGARO ------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoHU = "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoHU = "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                            ElseIf Idioma = 18 Then '   CROATA -------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoHR = "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoHR = "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                            ElseIf Idioma = 19 Then '   BÚLGARO ------------------------------------------
                                ' Idioma 19 reads the BA column. The two-letter column suffixes do
                                ' not always match the language named in the comment, so check the
                                ' code, not the comment, when adding a language.
                                DscPlanManut.Tag = If(Not DscParam.DescricaoBA = "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoBA = "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                            ElseIf Idioma = 20 Then '   SÉRVIO -------------------------------------------
                                DscPlanManut.Tag = If(Not DscParam.DescricaoSR = "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                                DscPlanManut.Text = If(Not DscParam.DescricaoSR = "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                            Else
                                ' Any Idioma outside 0 to 20, including negative values, shows the
                                ' Portuguese description.
                                DscPlanManut.Tag = DscParam.DescricaoPT
                                DscPlanManut.Text = DscParam.DescricaoPT
                            End If
                        End If

                        ' The duration Tag keeps the raw column value, or 0 when null. The Text is
                        ' converted through CDbl and the ToDecimal extension before display.
                        TDM.Tag = If(Not Dt.IsNull("TdmPlnMan"), Dt.Item("TdmPlnMan"), 0)
                        TDM.Text = CDbl(If(Not Dt.IsNull("TdmPlnMan"), Dt.Item("TdmPlnMan"), 0)).ToDecimal
                        ' The log stores the raw duration value, or 0, not the formatted text.
                        LogPrepOrigem.TdmPlnMan = If(Not Dt.IsNull("TdmPlnMan"), Dt.Item("TdmPlnMan"), 0)
                        ' A null product-type code becomes an empty string. The Tag is set before
                        ' CarregarTipoPreparacao runs, and the log copies it only after that call.
                        CodTipoPrep.Tag = If(Not Dt.IsNull("CodTipPrd"), Dt.Item("CodTipPrd"), "")
                        CarregarTipoPreparacao()
                        LogPrepOrigem.CodTipPrd = CodTipoPrep.Tag
                        ' A null criticality defaults to 2.
                        CTrabalho = If(Not Dt.IsNull("CriPlnMan"), Dt.Item("CriPlnMan"), 2)
                        ' Values outside 0 to 3 are also forced to 2. So 5 becomes 2 and -1
                        ' becomes 2, while 3 stays 3. The combo box must hold at least four items,
                        ' because an index it lacks would throw into the Catch below.
                        If CTrabalho < 0 Or CTrabalho > 3 Then CTrabalho = 2
                        CBCriticidade.SelectedIndex = CTrabalho
                        ' The log receives the clamped index, not the raw column value.
                        LogPrepOrigem.CriPlnMan = CTrabalho
                        ' AndAlso stops CBool from being applied to DBNull, which would throw. A
                        ' null TrfPrevia therefore leaves the box unchecked.
                        CBTarefaPrevia.Checked = Not Dt.IsNull("TrfPrevia") AndAlso CBool(Dt.Item("TrfPrevia"))
                        LogPrepOrigem.TrfPrevia = Not Dt.IsNull("TrfPrevia") AndAlso CBool(Dt.Item("TrfPrevia"))
                        CBTarefaFinal.Checked = Not Dt.IsNull("TrfFinal") AndAlso CBool(Dt.Item("TrfFinal"))
                        ' The final-task flag is logged through CStr, so the log holds the text
                        ' "True" or "False" rather than a Boolean.
                        LogPrepOrigem.TrfFinal = CStr(Not Dt.IsNull("TrfFinal") AndAlso CBool(Dt.Item("TrfFinal")))
                        ' The checkbox means inactive, so it is the inverse of FlgActivo. A null
                        ' FlgActivo leaves it unchecked, the same as active.
                        CBInactivo.Tag = Not Dt.IsNull("FlgActivo") AndAlso Not CBool(Dt.Item("FlgActivo"))
                        CBInactivo.Checked = Not Dt.IsNull("FlgActivo") AndAlso Not CBool(Dt.Item("FlgActivo"))
                        ' The log keeps FlgActivo itself, with null treated as active through
                        ' OrElse. For example, FlgActivo False gives a checked box and False in
                        ' the log. A null value gives an unchecked box and True in the log.
                        LogPrepOrigem.FlgActivo = Dt.IsNull("FlgActivo") OrElse CBool(Dt.Item("FlgActivo"))

                        ' The task texts follow the same pattern as the descriptions. Each
                        ' language column goes to DscTarefa and to the log, with null replaced by
                        ' an empty string.
                        DscTarefa.DescricaoBA = If(Not Dt.IsNull("TxtPlnManBA"), Dt.Item("TxtPlnManBA"), "")
                        LogPrepOrigem.TxtPlnManBA = If(Not Dt.IsNull("TxtPlnManBA"), Dt.Item("TxtPlnManBA"), "")
                        DscTarefa.DescricaoBR = If(Not Dt.IsNull("TxtPlnManBR"), Dt.Item("TxtPlnManBR"), "")
                        LogPrepOrigem.TxtPlnManBR = If(Not Dt.IsNull("TxtPlnManBR"), Dt.Item("TxtPlnManBR"), "")
                        DscTarefa.DescricaoCN = If(Not Dt.IsNull("TxtPlnManCN"), Dt.Item("TxtPlnManCN"), "")
                        LogPrepOrigem.TxtPlnManCN = If(Not Dt.IsNull("TxtPlnManCN"), Dt.Item("TxtPlnManCN"), "")
                        DscTarefa.DescricaoCZ = If(Not Dt.IsNull("TxtPlnManCZ"), Dt.Item("TxtPlnManCZ"), "")
                        LogPrepOrigem.TxtPlnManCZ = If(Not Dt.IsNull("TxtPlnManCZ"), Dt.Item("TxtPlnManCZ"), "")
                        DscTarefa.DescricaoDE = If(Not Dt.IsNull("TxtPlnManDE"), Dt.Item("TxtPlnManDE"), "")
                        LogPrepOrigem.TxtPlnManDE = If(Not Dt.IsNull("TxtPlnManDE"), Dt.Item("TxtPlnManDE"), "")
                        DscTarefa.DescricaoEN = If(Not Dt.IsNull("TxtPlnManEN"), Dt.Item("TxtPlnManEN"), "")
                        LogPrepOrigem.TxtPlnManEN = If(Not Dt.IsNull("TxtPlnManEN"), Dt.Item("TxtPlnManEN"), "")
                        DscTarefa.DescricaoES = If(Not Dt.IsNull("TxtPlnManES"), Dt.Item("TxtPlnManES"), "")
                        LogPrepOrigem.TxtPlnManES = If(Not Dt.IsNull("TxtPlnManES"), Dt.Item("TxtPlnManES"), "")
                        DscTarefa.DescricaoFR = If(Not Dt.IsNull("TxtPlnManFR"), Dt.Item("TxtPlnManFR"), "")
                        LogPrepOrigem.TxtPlnManFR = If(Not Dt.IsNull("TxtPlnManFR"), Dt.Item("TxtPlnManFR"), "")
                        DscTarefa.DescricaoHR = If(Not Dt.IsNull("TxtPlnManHR"), Dt.Item("TxtPlnManHR"), "")
                        LogPrepOrigem.TxtPlnManHR = If(Not Dt.IsNull("TxtPlnManHR"), Dt.Item("TxtPlnManHR"), "")
                        DscTarefa.DescricaoHU = If(Not Dt.IsNull("TxtPlnManHU"), Dt.Item("TxtPlnManHU"), "")
                        LogPrepOrigem.TxtPlnManHU = If(Not Dt.IsNull("TxtPlnManHU"), Dt.Item("TxtPlnManHU"), "")
                        DscTarefa.DescricaoIT = If(Not Dt.IsNull("TxtPlnManIT"), Dt.Item("TxtPlnManIT"), "")
                        LogPrepOrigem.TxtPlnManIT = If(Not Dt.IsNull("TxtPlnManIT"), Dt.Item("TxtPlnManIT"), "")
                        DscTarefa.DescricaoNL = If(Not Dt.IsNull("TxtPlnManNL"), Dt.Item("TxtPlnManNL"), "")
                        LogPrepOrigem.TxtPlnManNL = If(Not Dt.IsNull("TxtPlnManNL"), Dt.Item("TxtPlnManNL"), "")
                        DscTarefa.DescricaoNO = If(Not Dt.IsNull("TxtPlnManNO"), Dt.Item("TxtPlnManNO"), "")
                        LogPrepOrigem.TxtPlnManNO = If(Not Dt.IsNull("TxtPlnManNO"), Dt.Item("TxtPlnManNO"), "")
                        DscTarefa.DescricaoPL = If(Not Dt.IsNull("TxtPlnManPL"), Dt.Item("TxtPlnManPL"), "")
                        LogPrepOrigem.TxtPlnManPL = If(Not Dt.IsNull("TxtPlnManPL"), Dt.Item("TxtPlnManPL"), "")
                        ' The unsuffixed TxtPlnMan column is the Portuguese task text. It is the
                        ' fallback used in the selection below.
                        DscTarefa.DescricaoPT = If(Not Dt.IsNull("TxtPlnMan"), Dt.Item("TxtPlnMan"), "")
                        LogPrepOrigem.TxtPlnMan = If(Not Dt.IsNull("TxtPlnMan"), Dt.Item("TxtPlnMan"), "")
                        DscTarefa.DescricaoRO = If(Not Dt.IsNull("TxtPlnManRO"), Dt.Item("TxtPlnManRO"), "")
                        LogPrepOrigem.TxtPlnManRO = If(Not Dt.IsNull("TxtPlnManRO"), Dt.Item("TxtPlnManRO"), "")
                        DscTarefa.DescricaoRU = If(Not Dt.IsNull("TxtPlnManRU"), Dt.Item("TxtPlnManRU"), "")
                        LogPrepOrigem.TxtPlnManRU = If(Not Dt.IsNull("TxtPlnManRU"), Dt.Item("TxtPlnManRU"), "")
                        DscTarefa.DescricaoSA = If(Not Dt.IsNull("TxtPlnManSA"), Dt.Item("TxtPlnManSA"), "")
                        LogPrepOrigem.TxtPlnManSA = If(Not Dt.IsNull("TxtPlnManSA"), Dt.Item("TxtPlnManSA"), "")
                        DscTarefa.DescricaoSR = If(Not Dt.IsNull("TxtPlnManSR"), Dt.Item("TxtPlnManSR"), "")
                        LogPrepOrigem.TxtPlnManSR = If(Not Dt.IsNull("TxtPlnManSR"), Dt.Item("TxtPlnManSR"), "")
                        DscTarefa.DescricaoTH = If(Not Dt.IsNull("TxtPlnManTH"), Dt.Item("TxtPlnManTH"), "")
                        LogPrepOrigem.TxtPlnManTH = If(Not Dt.IsNull("TxtPlnManTH"), Dt.Item("TxtPlnManTH"), "")
                        DscTarefa.DescricaoVN = If(Not Dt.IsNull("TxtPlnManVN"), Dt.Item("TxtPlnManVN"), "")
                        LogPrepOrigem.TxtPlnManVN = If(Not Dt.IsNull("TxtPlnManVN"), Dt.Item("TxtPlnManVN"), "")

                        ' This is the same Idioma-based selection and Portuguese fallback as for
                        ' the description, applied to the task text. It is skipped in the same way
                        ' when the form's Tag is "AbrirOT".
                        If Not Tag = "AbrirOT" Then
                            If Idioma = 0 Then '   INGLÊS -------------------------------------------
                                ' Idioma 0 shows the EN task text, or the Portuguese text when EN
                                ' is empty.
                                Tarefas.Tag = If(Not DscTarefa.DescricaoEN = "", DscTarefa.DescricaoEN, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoEN = "", DscTarefa.DescricaoEN, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 1 Then '   ESPANHOL -----------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoES = "", DscTarefa.DescricaoES, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoES = "", DscTarefa.DescricaoES, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 2 Then '   PORTUGUÊS ----------------------------------------
                                Tarefas.Tag = DscTarefa.DescricaoPT
                                ' Idioma 2 shows the Portuguese task text directly, without an
                                ' emptiness test.
                                Tarefas.Text = DscTarefa.DescricaoPT
                            ElseIf Idioma = 3 Then '   ROMANIA ------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoRO = "", DscTarefa.DescricaoRO, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoRO = "", DscTarefa.DescricaoRO, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 4 Then '   FRANCES ------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoFR = "", DscTarefa.DescricaoFR, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoFR = "", DscTarefa.DescricaoFR, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 5 Then '   BRASILEIRO ---------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoBR = "", DscTarefa.DescricaoBR, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoBR = "", DscTarefa.DescricaoBR, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 6 Then '   RUSSO --------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoRU = "", DscTarefa.DescricaoRU, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoRU = "", DscTarefa.DescricaoRU, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 7 Then '   VIETNAMITA ---------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoVN = "", DscTarefa.DescricaoVN, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoVN = "", DscTarefa.DescricaoVN, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 8 Then '   ITALIANO -----------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoIT = "", DscTarefa.DescricaoIT, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoIT = "", DscTarefa.DescricaoIT, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 9 Then '   CHECO --------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoCZ = "", DscTarefa.DescricaoCZ, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoCZ = "", DscTarefa.DescricaoCZ, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 10 Then '  POLONÊS     --------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoPL = "", DscTarefa.DescricaoPL, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoPL = "", DscTarefa.DescricaoPL, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 11 Then '  NORUEGUÊS   --------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoNO = "", DscTarefa.DescricaoNO, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoNO = "", DscTarefa.DescricaoNO, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 12 Then '  TAILANDÊS   --------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoTH = "", DscTarefa.DescricaoTH, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoTH = "", DscTarefa.DescricaoTH, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 13 Then '   ALEMÃO  ------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoDE = "", DscTarefa.DescricaoDE, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoDE = "", DscTarefa.DescricaoDE, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 14 Then '   CHINÊS   -----------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoCN = "", DscTarefa.DescricaoCN, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoCN = "", DscTarefa.DescricaoCN, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 15 Then '   ÁRABE   ------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoSA = "", DscTarefa.DescricaoSA, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoSA = "", DscTarefa.DescricaoSA, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 16 Then '   NEERLANDÊS -------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoNL = "", DscTarefa.DescricaoNL, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoNL = "", DscTarefa.DescricaoNL, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 17 Then '   HÚGARO ------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoHU = "", DscTarefa.DescricaoHU, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoHU = "", DscTarefa.DescricaoHU, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 18 Then '   CROATA -------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoHR = "", DscTarefa.DescricaoHR, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoHR = "", DscTarefa.DescricaoHR, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 19 Then '   BÚLGARO ------------------------------------------
                                ' As with the description, Idioma 19 reads the BA column.
                                Tarefas.Tag = If(Not DscTarefa.DescricaoBA = "", DscTarefa.DescricaoBA, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoBA = "", DscTarefa.DescricaoBA, DscTarefa.DescricaoPT)
                            ElseIf Idioma = 20 Then '   SÉRVIO -------------------------------------------
                                Tarefas.Tag = If(Not DscTarefa.DescricaoSR = "", DscTarefa.DescricaoSR, DscTarefa.DescricaoPT)
                                Tarefas.Text = If(Not DscTarefa.DescricaoSR = "", DscTarefa.DescricaoSR, DscTarefa.DescricaoPT)
                            Else
                                ' Any unlisted Idioma falls back to the Portuguese task text.
                                Tarefas.Tag = DscTarefa.DescricaoPT
                                Tarefas.Text = DscTarefa.DescricaoPT
                            End If
                        End If
                        ' Clears the local row reference before leaving the Try. The row itself
                        ' stays in the DataSet until it is cleared below.
                        Dt = Nothing

                    Catch ex As Exception
                        ' The error is shown in an Erro form labelled with Principal.Produto. Its
                        ' CodErro box carries the exception message.
                        Dim EM As New Erro With {.Produto = Principal.Produto}
                        EM.CodErro.Text = ex.Message
                        ' ShowDialog is modal, so loading waits here until the dialog is closed.
                        ' The method then continues with the follow-up readers.
                        EM.ShowDialog()
                    End Try
                End If
            End If
            ' Clears the DataSet's data before the Using block disposes it. This runs even when no
            ' rows were found.
            Ds.Clear()
        End Using

        ' The three follow-up readers run in this order after every load attempt, whether a row
        ' was found, not found, or failed. They are outside the Try, so an exception from any of
        ' them leaves the method.
        LerPrevisoes()
        LerFerramentas()
        LerDocumentos()
        ' Alterar becomes True only when all three readers have returned. If one of them throws,
        ' Alterar stays False from the start of the load.
        Alterar = True
    End Sub
End Class
