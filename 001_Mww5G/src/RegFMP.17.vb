' Reads one row of the Fichas table, picked by UltAptFic equal to CodFicha, and spreads it over
' the form's controls, the two per-language text holders DscFicha and DscTarefa, and a fresh
' LogFMPOrigem object that receives the stored values beside the display. Control passes through a
' fixed sequence: reset state, query, copy each column with a null default, choose the on-screen
' language text, then call the related loaders. Alterar is held False for the whole load and set
' True only at the very end. Biblioteca is filled from the row and then decides which library
' update routine runs before the related lists are loaded.
Imports GalteTra.Funções
Imports ObsaRen.Global_Main
Imports ObsaRen.VariaveisGlobais_Main
Imports Mww5G.VariaveisGlobais
Imports Mww5G.Global

Partial Public Class RegFMP
    Inherits Form

    Sub LerFMP()
        ' Cmd holds the SELECT text; Outras is reused as scratch for the calendar, record count
        ' and next-sheet values, and is reset to "" before each use so a value from one section
        ' never leaks into the next.
        Dim Cmd As String = String.Empty
        Dim Outras As String = String.Empty

        ' Alterar stays False from here until the last line, so any code elsewhere that reads this
        ' flag sees False while the controls are being filled, including while the Carregar
        ' routines at the end run.
        Alterar = False
        ' A new log object replaces the previous one on every load, so no field from a previously
        ' read sheet survives; UltAptFic is set to the same CodFicha the query filters on.
        LogFMPOrigem = New ObsaRen.LogFichas With {.UltAptFic = CodFicha}
        ' Both preparation logs are emptied before CarregarPreparacoes runs below, so entries from
        ' a sheet read earlier do not remain in them.
        LogPrepOrigem.Clear()
        LogPrepDestino.Clear()
        ' The key is appended directly into the text and only the first returned row is used
        ' further down; the column list must stay in step with the names read by IsNull and Item
        ' below, since a name missing here makes those calls throw inside the Try.
        Cmd = "SELECT " &
            "CodObjeto, " &
            "CodTipTrb, " &
            "CodFicha_, " &
            "DscFicha_, " &
            "DscFichaBA, " &
            "DscFichaBR, " &
            "DscFichaCN, " &
            "DscFichaCZ, " &
            "DscFichaDE, " &
            "DscFichaEN, " &
            "DscFichaES, " &
            "DscFichaFR, " &
            "DscFichaHR, " &
            "DscFichaHU, " &
            "DscFichaIT, " &
            "DscFichaNL, " &
            "DscFichaNO, " &
            "DscFichaPL, " &
            "DscFichaRO, " &
            "DscFichaRU, " &
            "DscFichaSA, " &
            "DscFichaSR, " &
            "DscFichaTH, " &
            "DscFichaVN, " &
            "Tempo_Fic, " &
            "PrdFicha_, " &
            "NroPrdFic, " &
            "NroPrdReg, " &
            "CodFicPrx, " &
            "FlgActivo, " &
            "CodPlnMan, " &
            "FlgPlnMan, " &
            "TxtTarefa, " &
            "TxtTarefaBA, " &
            "TxtTarefaBR, " &
            "TxtTarefaCN, " &
            "TxtTarefaCZ, " &
            "TxtTarefaDE, " &
            "TxtTarefaEN, " &
            "TxtTarefaES, " &
            "TxtTarefaFR, " &
            "TxtTarefaHR, " &
            "TxtTarefaHU, " &
            "TxtTarefaIT, " &
            "TxtTarefaNL, " &
            "TxtTarefaNO, " &
            "TxtTarefaPL, " &
            "TxtTarefaRO, " &
            "TxtTarefaRU, " &
            "TxtTarefaSA, " &
            "TxtTarefaSR, " &
            "TxtTarefaTH, " &
            "TxtTarefaVN, " &
            "NroHH_Fic, " &
            "CstTotFic " &
        "FROM Fichas " &
        "WHERE UltAptFic = " & CodFicha

        ' The Using block disposes the DataSet at its end. With no table or no row, the whole copy
        ' block is skipped and the controls keep whatever they showed before, while the library
        ' update and the loaders after End Using still run.
        Using _DS As DataSet = BDSelect(Cmd)
            If _DS.Tables.Count <> 0 Then
                If _DS.Tables(0).Rows.Count <> 0 Then
                    ' Any exception while copying is caught here and shown in the error dialog;
                    ' values assigned before the failing column stay in place, the rest are
                    ' skipped, and the method still goes on to the library step and the loaders.
                    Try
                        With _DS.Tables(0).Rows(0)
                            '// Registos da FMP
                            CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                            CarregarObjecto()
                            LogFMPOrigem.CodObjeto = CodObjecto.Tag
                            ' Same order as the object code: Tag first, then the loader, then the
                            ' log reads the Tag back.
                            CodTipoTrabalho.Tag = If(Not .IsNull("CodTipTrb"), .Item("CodTipTrb"), "")
                            CarregarTipoTrabalho()
                            LogFMPOrigem.CodTipTrb = CodTipoTrabalho.Tag
                            '// Descrição Ficha
                            CodFMP.Text = If(Not .IsNull("CodFicha_"), .Item("CodFicha_"), "")
                            ' The Tag keeps a copy of the code exactly as loaded, alongside the
                            ' editable Text.
                            CodFMP.Tag = CodFMP.Text
                            '// Log
                            LogFMPOrigem.CodFicha_ = CodFMP.Text
                            ' Each language column is copied twice, into the DscFicha holder used
                            ' for display and into the matching log field, each with "" for a null
                            ' column; the Portuguese text comes from DscFicha_, which has no
                            ' language suffix.
                            DscFicha.DescricaoBA = If(Not .IsNull("DscFichaBA"), .Item("DscFichaBA"), "")
                            LogFMPOrigem.DscFichaBA = If(Not .IsNull("DscFichaBA"), .Item("DscFichaBA"), "")
                            DscFicha.DescricaoBR = If(Not .IsNull("DscFichaBR"), .Item("DscFichaBR"), "")
                            LogFMPOrigem.DscFichaBR = If(Not .IsNull("DscFichaBR"), .Item("DscFichaBR"), "")
                            DscFicha.DescricaoCN = If(Not .IsNull("DscFichaCN"), .Item("DscFichaCN"), "")
                            LogFMPOrigem.DscFichaCN = If(Not .IsNull("DscFichaCN"), .Item("DscFichaCN"), "")
                            DscFicha.DescricaoCZ = If(Not .IsNull("DscFichaCZ"), .Item("DscFichaCZ"), "")
                            LogFMPOrigem.DscFichaCZ = If(Not .IsNull("DscFichaCZ"), .Item("DscFichaCZ"), "")
                            DscFicha.DescricaoDE = If(Not .IsNull("DscFichaDE"), .Item("DscFichaDE"), "")
                            LogFMPOrigem.DscFichaDE = If(Not .IsNull("DscFichaDE"), .Item("DscFichaDE"), "")
                            DscFicha.DescricaoEN = If(Not .IsNull("DscFichaEN"), .Item("DscFichaEN"), "")
                            LogFMPOrigem.DscFichaEN = If(Not .IsNull("DscFichaEN"), .Item("DscFichaEN"), "")
                            DscFicha.DescricaoES = If(Not .IsNull("DscFichaES"), .Item("DscFichaES"), "")
                            LogFMPOrigem.DscFichaES = If(Not .IsNull("DscFichaES"), .Item("DscFichaES"), "")
                            DscFicha.DescricaoFR = If(Not .IsNull("DscFichaFR"), .Item("DscFichaFR"), "")
                            LogFMPOrigem.DscFichaFR = If(Not .IsNull("DscFichaFR"), .Item("DscFichaFR"), "")
                            DscFicha.DescricaoHR = If(Not .IsNull("DscFichaHR"), .Item("DscFichaHR"), "")
                            LogFMPOrigem.DscFichaHR = If(Not .IsNull("DscFichaHR"), .Item("DscFichaHR"), "")
                            DscFicha.DescricaoHU = If(Not .IsNull("DscFichaHU"), .Item("DscFichaHU"), "")
                            LogFMPOrigem.DscFichaHU = If(Not .IsNull("DscFichaHU"), .Item("DscFichaHU"), "")
                            DscFicha.DescricaoIT = If(Not .IsNull("DscFichaIT"), .Item("DscFichaIT"), "")
                            LogFMPOrigem.DscFichaIT = If(Not .IsNull("DscFichaIT"), .Item("DscFichaIT"), "")
                            DscFicha.DescricaoNL = If(Not .IsNull("DscFichaNL"), .Item("DscFichaNL"), "")
                            LogFMPOrigem.DscFichaNL = If(Not .IsNull("DscFichaNL"), .Item("DscFichaNL"), "")
                            DscFicha.DescricaoNO = If(Not .IsNull("DscFichaNO"), .Item("DscFichaNO"), "")
                            LogFMPOrigem.DscFichaNO = If(Not .IsNull("DscFichaNO"), .Item("DscFichaNO"), "")
                            DscFicha.DescricaoPL = If(Not .IsNull("DscFichaPL"), .Item("DscFichaPL"), "")
                            LogFMPOrigem.DscFichaPL = If(Not .IsNull("DscFichaPL"), .Item("DscFichaPL"), "")
                            DscFicha.DescricaoPT = If(Not .IsNull("DscFicha_"), .Item("DscFicha_"), "")
                            LogFMPOrigem.DscFicha_ = If(Not .IsNull("DscFicha_"), .Item("DscFicha_"), "")
                            DscFicha.DescricaoRO = If(Not .IsNull("DscFichaRO"), .Item("DscFichaRO"), "")
                            LogFMPOrigem.DscFichaRO = If(Not .IsNull("DscFichaRO"), .Item("DscFichaRO"), "")
                            DscFicha.DescricaoRU = If(Not .IsNull("DscFichaRU"), .Item("DscFichaRU"), "")
                            LogFMPOrigem.DscFichaRU = If(Not .IsNull("DscFichaRU"), .Item("DscFichaRU"), "")
                            DscFicha.DescricaoSA = If(Not .IsNull("DscFichaSA"), .Item("DscFichaSA"), "")
                            LogFMPOrigem.DscFichaSA = If(Not .IsNull("DscFichaSA"), .Item("DscFichaSA"), "")
                            DscFicha.DescricaoSR = If(Not .IsNull("DscFichaSR"), .Item("DscFichaSR"), "")
                            LogFMPOrigem.DscFichaSR = If(Not .IsNull("DscFichaSR"), .Item("DscFichaSR"), "")
                            DscFicha.DescricaoTH = If(Not .IsNull("DscFichaTH"), .Item("DscFichaTH"), "")
                            LogFMPOrigem.DscFichaTH = If(Not .IsNull("DscFichaTH"), .Item("DscFichaTH"), "")
                            DscFicha.DescricaoVN = If(Not .IsNull("DscFichaVN"), .Item("DscFichaVN"), "")
                            LogFMPOrigem.DscFichaVN = If(Not .IsNull("DscFichaVN"), .Item("DscFichaVN"), "")
                            ' The visible description follows Idioma and falls back to the
                            ' Portuguese text when the chosen language's text is empty; for
                            ' example, with Idioma TXTDE and DscFichaDE null, DescricaoDE is ""
                            ' and DscFMP shows DescricaoPT. Portuguese and any Idioma not listed
                            ' go straight to the Portuguese text.
                            If Idioma = IdiomasExtraPT.TXTEN Then
                                DscFMP.Text = If(DscFicha.DescricaoEN <> "", DscFicha.DescricaoEN, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTES Then
                                DscFMP.Text = If(DscFicha.DescricaoES <> "", DscFicha.DescricaoES, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                                DscFMP.Text = DscFicha.DescricaoPT
                            ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                                DscFMP.Text = If(DscFicha.DescricaoRO <> "", DscFicha.DescricaoRO, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                                DscFMP.Text = If(DscFicha.DescricaoFR <> "", DscFicha.DescricaoFR, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                                DscFMP.Text = If(DscFicha.DescricaoBR <> "", DscFicha.DescricaoBR, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                                DscFMP.Text = If(DscFicha.DescricaoRU <> "", DscFicha.DescricaoRU, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                                DscFMP.Text = If(DscFicha.DescricaoVN <> "", DscFicha.DescricaoVN, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                                DscFMP.Text = If(DscFicha.DescricaoIT <> "", DscFicha.DescricaoIT, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                                DscFMP.Text = If(DscFicha.DescricaoCZ <> "", DscFicha.DescricaoCZ, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                                DscFMP.Text = If(DscFicha.DescricaoPL <> "", DscFicha.DescricaoPL, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                                DscFMP.Text = If(DscFicha.DescricaoNO <> "", DscFicha.DescricaoNO, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                                DscFMP.Text = If(DscFicha.DescricaoTH <> "", DscFicha.DescricaoTH, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                                DscFMP.Text = If(DscFicha.DescricaoDE <> "", DscFicha.DescricaoDE, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                                DscFMP.Text = If(DscFicha.DescricaoCN <> "", DscFicha.DescricaoCN, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                                DscFMP.Text = If(DscFicha.DescricaoSA <> "", DscFicha.DescricaoSA, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                                DscFMP.Text = If(DscFicha.DescricaoNL <> "", DscFicha.DescricaoNL, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                                DscFMP.Text = If(DscFicha.DescricaoHU <> "", DscFicha.DescricaoHU, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                                DscFMP.Text = If(DscFicha.DescricaoHR <> "", DscFicha.DescricaoHR, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                                DscFMP.Text = If(DscFicha.DescricaoBA <> "", DscFicha.DescricaoBA, DscFicha.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                                DscFMP.Text = If(DscFicha.DescricaoSR <> "", DscFicha.DescricaoSR, DscFicha.DescricaoPT)
                            Else
                                DscFMP.Text = DscFicha.DescricaoPT
                            End If
                            ' A null time is shown as 0; the value goes through CDbl and the
                            ' ToDecimal extension before being placed in the text box.
                            TDM.Text = CDbl(If(Not .IsNull("Tempo_Fic"), .Item("Tempo_Fic"), 0)).ToDecimal()
                            ' The log keeps the raw column value, not the converted display text.
                            LogFMPOrigem.Tempo_Fic = If(Not .IsNull("Tempo_Fic"), .Item("Tempo_Fic"), 0)
                            If Not .IsNull("PrdFicha_") Then
                                ' Codes 0 to 5 map to index 0, 1, 2, 0, 1, 2, so 3, 4 and 5 share
                                ' the units of 0, 1 and 2; codes -1 and 6 clear the selection and
                                ' disable the box. A value outside -1 to 6 matches no case and
                                ' leaves the box's index and enabled state as they already were.
                                Select Case .Item("PrdFicha_")
                                    Case -1
                                        UndCalendario.SelectedIndex = -1
                                        UndCalendario.Enabled = False
                                    Case 0
                                        UndCalendario.SelectedIndex = 0
                                        UndCalendario.Enabled = True
                                    Case 1
                                        UndCalendario.SelectedIndex = 1
                                        UndCalendario.Enabled = True
                                    Case 2
                                        UndCalendario.SelectedIndex = 2
                                        UndCalendario.Enabled = True
                                    Case 3
                                        UndCalendario.SelectedIndex = 0
                                        UndCalendario.Enabled = True
                                    Case 4
                                        UndCalendario.SelectedIndex = 1
                                        UndCalendario.Enabled = True
                                    Case 5
                                        UndCalendario.SelectedIndex = 2
                                        UndCalendario.Enabled = True
                                    Case 6
                                        UndCalendario.SelectedIndex = -1
                                        UndCalendario.Enabled = False
                                End Select
                            Else
                                ' Writing -1 into the row itself is what lets the later checks
                                ' work on a null column: the log on the following lines then reads
                                ' -1, and the comparison >= 3 gets a number instead of DBNull.
                                .Item("PrdFicha_") = -1
                                UndCalendario.SelectedIndex = -1
                                UndCalendario.Enabled = False
                            End If
                            ' The Tag stores the selected index as loaded, -1 when nothing is
                            ' selected.
                            UndCalendario.Tag = UndCalendario.SelectedIndex
                            ' After the null branch above has written -1 into the row, this line
                            ' logs -1 for a null period either way.
                            LogFMPOrigem.PrdFicha_ = If(Not .IsNull("PrdFicha_"), .Item("PrdFicha_"), -1)
                            '// Calendário
                            Outras = ""
                            ' The calendar count is shown only when a unit is selected, that is
                            ' for codes 0 to 5; with -1 or 6 the field is left as "".
                            If UndCalendario.SelectedIndex <> -1 Then
                                Outras = If(Not .IsNull("NroPrdFic"), .Item("NroPrdFic"), "")
                            End If
                            Calendário.Tag = Outras
                            Calendário.Text = Outras
                            ' The log records the stored count even when the field stays blank,
                            ' and uses -1 when it is null.
                            LogFMPOrigem.NroPrdFic = If(Not .IsNull("NroPrdFic"), .Item("NroPrdFic"), -1)
                            '// Registos.Registos
                            Outras = ""
                            ' The record count is shown only for codes 3 to 6; for example, code 4
                            ' selects index 1, fills Calendário from NroPrdFic and also fills
                            ' Registos from NroPrdReg, while code 1 selects the same index but
                            ' leaves Registos blank.
                            If .Item("PrdFicha_") >= 3 Then
                                Outras = If(Not .IsNull("NroPrdReg"), .Item("NroPrdReg"), "")
                            End If
                            Registos.Tag = Outras
                            Registos.Text = Outras
                            ' A null record count is logged as 0, unlike the calendar count, which
                            ' defaults to -1.
                            LogFMPOrigem.NroPrdReg = If(Not .IsNull("NroPrdReg"), .Item("NroPrdReg"), 0)

                            '// Próxima FMP
                            Outras = ""
                            ' Whether the next-sheet code is shown depends on the group box's
                            ' Enabled state as it stands when this line runs; this method does not
                            ' set it.
                            If GBPeriodicidade.Enabled = True Then
                                Outras = If(Not .IsNull("CodFicPrx"), .Item("CodFicPrx"), "")
                            End If
                            ' The same value goes to NextFMP, the Tag and the Text, so all three
                            ' hold "" when the group box is disabled or the column is null.
                            NextFMP = Outras
                            ProximaFMP.Tag = Outras
                            ProximaFMP.Text = Outras
                            ' The log holds the stored next-sheet code whether or not it was
                            ' shown.
                            LogFMPOrigem.CodFicPrx = If(Not .IsNull("CodFicPrx"), .Item("CodFicPrx"), "")
                            ' The checkbox is the inverse of the stored flag: a stored True leaves
                            ' it unchecked, and a null flag also leaves it unchecked.
                            CBInactivo.Checked = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)
                            ' The log keeps the flag as stored, with null treated as True,
                            ' matching the unchecked box above.
                            LogFMPOrigem.FlgActivo = If(Not .IsNull("FlgActivo"), CBool(.Item("FlgActivo")), True)
                            '// Biblioteca
                            Biblioteca.CodBiblioteca = If(Not .IsNull("CodPlnMan"), .Item("CodPlnMan"), "")
                            Biblioteca.LigBiblioteca = If(Not .IsNull("FlgPlnMan"), .Item("FlgPlnMan"), False)
                            '//Descrição Tarefa Padrão
                            DscTarefa.DescricaoBA = If(Not .IsNull("TxtTarefaBA"), .Item("TxtTarefaBA"), "")
                            LogFMPOrigem.TxtTarefaBA = If(Not .IsNull("TxtTarefaBA"), .Item("TxtTarefaBA"), "")
                            DscTarefa.DescricaoBR = If(Not .IsNull("TxtTarefaBR"), .Item("TxtTarefaBR"), "")
                            LogFMPOrigem.TxtTarefaBR = If(Not .IsNull("TxtTarefaBR"), .Item("TxtTarefaBR"), "")
                            DscTarefa.DescricaoCN = If(Not .IsNull("TxtTarefaCN"), .Item("TxtTarefaCN"), "")
                            LogFMPOrigem.TxtTarefaCN = If(Not .IsNull("TxtTarefaCN"), .Item("TxtTarefaCN"), "")
                            DscTarefa.DescricaoCZ = If(Not .IsNull("TxtTarefaCZ"), .Item("TxtTarefaCZ"), "")
                            LogFMPOrigem.TxtTarefaCZ = If(Not .IsNull("TxtTarefaCZ"), .Item("TxtTarefaCZ"), "")
                            DscTarefa.DescricaoDE = If(Not .IsNull("TxtTarefaDE"), .Item("TxtTarefaDE"), "")
                            LogFMPOrigem.TxtTarefaDE = If(Not .IsNull("TxtTarefaDE"), .Item("TxtTarefaDE"), "")
                            DscTarefa.DescricaoEN = If(Not .IsNull("TxtTarefaEN"), .Item("TxtTarefaEN"), "")
                            LogFMPOrigem.TxtTarefaEN = If(Not .IsNull("TxtTarefaEN"), .Item("TxtTarefaEN"), "")
                            DscTarefa.DescricaoES = If(Not .IsNull("TxtTarefaES"), .Item("TxtTarefaES"), "")
                            LogFMPOrigem.TxtTarefaES = If(Not .IsNull("TxtTarefaES"), .Item("TxtTarefaES"), "")
                            DscTarefa.DescricaoFR = If(Not .IsNull("TxtTarefaFR"), .Item("TxtTarefaFR"), "")
                            LogFMPOrigem.TxtTarefaFR = If(Not .IsNull("TxtTarefaFR"), .Item("TxtTarefaFR"), "")
                            DscTarefa.DescricaoHR = If(Not .IsNull("TxtTarefaHR"), .Item("TxtTarefaHR"), "")
                            LogFMPOrigem.TxtTarefaHR = If(Not .IsNull("TxtTarefaHR"), .Item("TxtTarefaHR"), "")
                            DscTarefa.DescricaoHU = If(Not .IsNull("TxtTarefaHU"), .Item("TxtTarefaHU"), "")
                            LogFMPOrigem.TxtTarefaHU = If(Not .IsNull("TxtTarefaHU"), .Item("TxtTarefaHU"), "")
                            DscTarefa.DescricaoIT = If(Not .IsNull("TxtTarefaIT"), .Item("TxtTarefaIT"), "")
                            LogFMPOrigem.TxtTarefaIT = If(Not .IsNull("TxtTarefaIT"), .Item("TxtTarefaIT"), "")
                            DscTarefa.DescricaoNL = If(Not .IsNull("TxtTarefaNL"), .Item("TxtTarefaNL"), "")
                            LogFMPOrigem.TxtTarefaNL = If(Not .IsNull("TxtTarefaNL"), .Item("TxtTarefaNL"), "")
                            DscTarefa.DescricaoNO = If(Not .IsNull("TxtTarefaNO"), .Item("TxtTarefaNO"), "")
                            LogFMPOrigem.TxtTarefaNO = If(Not .IsNull("TxtTarefaNO"), .Item("TxtTarefaNO"), "")
                            DscTarefa.DescricaoPL = If(Not .IsNull("TxtTarefaPL"), .Item("TxtTarefaPL"), "")
                            LogFMPOrigem.TxtTarefaPL = If(Not .IsNull("TxtTarefaPL"), .Item("TxtTarefaPL"), "")
                            ' The Portuguese task text is read from TxtTarefa, the column without
                            ' a suffix.
                            DscTarefa.DescricaoPT = If(Not .IsNull("TxtTarefa"), .Item("TxtTarefa"), "")
                            LogFMPOrigem.TxtTarefa = If(Not .IsNull("TxtTarefa"), .Item("TxtTarefa"), "")
                            DscTarefa.DescricaoRO = If(Not .IsNull("TxtTarefaRO"), .Item("TxtTarefaRO"), "")
                            LogFMPOrigem.TxtTarefaRO = If(Not .IsNull("TxtTarefaRO"), .Item("TxtTarefaRO"), "")
                            DscTarefa.DescricaoRU = If(Not .IsNull("TxtTarefaRU"), .Item("TxtTarefaRU"), "")
                            LogFMPOrigem.TxtTarefaRU = If(Not .IsNull("TxtTarefaRU"), .Item("TxtTarefaRU"), "")
                            DscTarefa.DescricaoSA = If(Not .IsNull("TxtTarefaSA"), .Item("TxtTarefaSA"), "")
                            LogFMPOrigem.TxtTarefaSA = If(Not .IsNull("TxtTarefaSA"), .Item("TxtTarefaSA"), "")
                            DscTarefa.DescricaoSR = If(Not .IsNull("TxtTarefaSR"), .Item("TxtTarefaSR"), "")
                            LogFMPOrigem.TxtTarefaSR = If(Not .IsNull("TxtTarefaSR"), .Item("TxtTarefaSR"), "")
                            DscTarefa.DescricaoTH = If(Not .IsNull("TxtTarefaTH"), .Item("TxtTarefaTH"), "")
                            LogFMPOrigem.TxtTarefaTH = If(Not .IsNull("TxtTarefaTH"), .Item("TxtTarefaTH"), "")
                            DscTarefa.DescricaoVN = If(Not .IsNull("TxtTarefaVN"), .Item("TxtTarefaVN"), "")
                            LogFMPOrigem.TxtTarefaVN = If(Not .IsNull("TxtTarefaVN"), .Item("TxtTarefaVN"), "")
                            ' Same language choice and Portuguese fallback as for the description,
                            ' applied to the task text.
                            If Idioma = IdiomasExtraPT.TXTEN Then
                                Tarefas.Text = If(DscTarefa.DescricaoEN <> "", DscTarefa.DescricaoEN, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTES Then
                                Tarefas.Text = If(DscTarefa.DescricaoES <> "", DscTarefa.DescricaoES, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                                Tarefas.Text = DscTarefa.DescricaoPT
                            ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                                Tarefas.Text = If(DscTarefa.DescricaoRO <> "", DscTarefa.DescricaoRO, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                                Tarefas.Text = If(DscTarefa.DescricaoFR <> "", DscTarefa.DescricaoFR, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                                Tarefas.Text = If(DscTarefa.DescricaoBR <> "", DscTarefa.DescricaoBR, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                                Tarefas.Text = If(DscTarefa.DescricaoRU <> "", DscTarefa.DescricaoRU, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                                Tarefas.Text = If(DscTarefa.DescricaoVN <> "", DscTarefa.DescricaoVN, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                                Tarefas.Text = If(DscTarefa.DescricaoIT <> "", DscTarefa.DescricaoIT, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                                Tarefas.Text = If(DscTarefa.DescricaoCZ <> "", DscTarefa.DescricaoCZ, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                                Tarefas.Text = If(DscTarefa.DescricaoPL <> "", DscTarefa.DescricaoPL, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                                Tarefas.Text = If(DscTarefa.DescricaoNO <> "", DscTarefa.DescricaoNO, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                                Tarefas.Text = If(DscTarefa.DescricaoTH <> "", DscTarefa.DescricaoTH, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                                Tarefas.Text = If(DscTarefa.DescricaoDE <> "", DscTarefa.DescricaoDE, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                                Tarefas.Text = If(DscTarefa.DescricaoCN <> "", DscTarefa.DescricaoCN, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                                Tarefas.Text = If(DscTarefa.DescricaoSA <> "", DscTarefa.DescricaoSA, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                                Tarefas.Text = If(DscTarefa.DescricaoNL <> "", DscTarefa.DescricaoNL, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                                Tarefas.Text = If(DscTarefa.DescricaoHU <> "", DscTarefa.DescricaoHU, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                                Tarefas.Text = If(DscTarefa.DescricaoHR <> "", DscTarefa.DescricaoHR, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                                Tarefas.Text = If(DscTarefa.DescricaoBA <> "", DscTarefa.DescricaoBA, DscTarefa.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                                Tarefas.Text = If(DscTarefa.DescricaoSR <> "", DscTarefa.DescricaoSR, DscTarefa.DescricaoPT)
                            Else
                                Tarefas.Text = DscTarefa.DescricaoPT
                            End If
                            ' Hours and total cost are read only into the log with 0 for null; no
                            ' control on this form receives them here.
                            LogFMPOrigem.NroHH_Fic = If(Not .IsNull("NroHH_Fic"), .Item("NroHH_Fic"), 0)
                            LogFMPOrigem.CstTotFic = If(Not .IsNull("CstTotFic"), .Item("CstTotFic"), 0)
                        End With
                    Catch ex As Exception
                        ' The error form is given the product from Principal and the exception
                        ' message, and ShowDialog blocks until it is closed.
                        Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
            End If
            ' The DataSet's tables are emptied before the Using block disposes it.
            _DS.Clear()
        End Using
        ' This step runs on the values Biblioteca holds after the copy, or on earlier ones when no
        ' row was read or the copy failed first. An empty code skips it; otherwise LigBiblioteca
        ' picks ActualizarBiblioFMPActiva when True and ActualizarBiblioFMP when False, both given
        ' the library code and CodFicha.
        If Not String.IsNullOrEmpty(Biblioteca.CodBiblioteca) Then
            If Biblioteca.LigBiblioteca Then
                ActualizarBiblioFMPActiva(Biblioteca.CodBiblioteca, CodFicha)
            Else
                ActualizarBiblioFMP(Biblioteca.CodBiblioteca, CodFicha)
            End If
        End If
        ' The related lists are loaded only after the main fields and the library step, and they
        ' load even when the query returned no row.
        CarregarPreparacoes(True)
        CarregarPrevisoes()
        CarregarPontosLeitura()
        CarregarFerramentas()
        CarregarDocumentos()

        ' Set last, so it becomes True only after every control and every related list above has
        ' been loaded.
        Alterar = True
    End Sub

End Class
