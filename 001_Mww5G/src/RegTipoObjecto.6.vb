' Reads every characteristic row of one object type from TipObjetoCaract through BDSelect and
' copies each row's twenty-one language texts into the DscCaracteristicas slot given by its
' CodCarTip. It then writes forty form labels from those slots in the language Idioma selects.
' LerCaracteristicas, the only method here, works on form state it shares with the rest of the
' class: the slot array, CodTipoObjecto, Idioma, the Car labels and the two log lists. Each
' accepted row also becomes a LogTipObjetoCaract entry appended to LogCaractOrigem or
' LogCaractDestino, so those lists grow across calls. Errors while reading rows end in an Erro
' dialog, while errors while writing labels propagate to the caller.
Imports GalteTra
Imports ObsaRen

Partial Public Class RegTipoObjecto
    Inherits Form

    ''' <summary>
    ''' Loads the characteristic descriptions of the current object type, CodTipoObjecto, into
    ''' DscCaracteristicas. It records one log entry per loaded row, then writes the forty labels
    ''' Car01 to Car40 in the language chosen by Idioma. Origem only decides which log list gets the
    ''' entries; the query, the array and the labels are the same for True and False. The order of
    ''' the three steps matters: CarregarCaracteristicas first, then the row loop, then the label
    ''' block, which reads the slots the loop has just written.
    ''' </summary>
    Public Sub LerCaracteristicas(Origem As Boolean)
        ' This runs before the query because the loop below writes only slots that have a matching
        ' row. A slot with no row, a null code or a code outside 1 to 40 keeps whatever
        ' DscCaracteristicas holds after this call, and the label block shows that value. The
        ' label block reads indexes 0 to 39 with no check, so after this call the array must reach
        ' at least index 39, or an IndexOutOfRangeException is raised outside the Try below.
        CarregarCaracteristicas()

        ' The query text is built again on each call, so a CodTipoObjecto changed between calls
        ' selects the new type. FixString(CodTipoObjecto) is its only variable part; the table and
        ' column names are fixed text.
        Dim Sql As String
        ' Every column is read by name further down, so the order of this list does not matter.
        ' Each name here must still match a name used in the loop, or the DataRow lookup throws
        ' and ends the loop through the catch. The Portuguese text is the column without a suffix,
        ' DscCarTip; it feeds DescricaoPT and is the fallback for every other language. The type
        ' code is compared as a quoted text literal after passing through FixString. There is no
        ' ORDER BY, so when two rows share a CodCarTip, the one returned last is what stays in the
        ' array. A new language needs its column added here, an assignment in both blocks of the
        ' loop and its own Idioma branch in the label block.
        Sql = "SELECT CodCarTip, DscCarTipBA, DscCarTipBR, DscCarTipCN, DscCarTipCZ, DscCarTipDE, DscCarTipEN, DscCarTipES, DscCarTipFR, DscCarTipHR, DscCarTipHU, DscCarTipIT, DscCarTipNL, DscCarTipNO, DscCarTipPL, DscCarTip, DscCarTipRO, DscCarTipRU, DscCarTipSA, DscCarTipSR, DscCarTipTH, DscCarTipVN FROM TipObjetoCaract WHERE CodTipObj = '" + FixString(CodTipoObjecto) + "'"
        ' The Using block disposes the DataSet when the block ends, whether the loop finished or
        ' failed. Anything the labels need must therefore be moved into DscCaracteristicas, and
        ' anything the log needs into the log entries, before End Using.
        Using DsCaracteristicas As DataSet = BDSelect(Sql)
            ' With no table returned, the loop and the error dialog are both skipped, and the
            ' labels below are still written from whatever the array already held. A table with
            ' zero rows has the same result, because the loop then has nothing to visit.
            If DsCaracteristicas.Tables.Count <> 0 Then
                ' The Try wraps the whole loop, not each row. A failure on one row ends the loop
                ' there: rows already handled stay in the array and the log list, later rows are
                ' never read, and execution continues to the label block once the dialog is
                ' closed.
                Try
                    ' Only Tables(0) is read, and any further tables BDSelect returns are ignored.
                    ' Rows are visited in the order the query returns them, and that order decides
                    ' which row wins a duplicated CodCarTip and the order of the log entries. For
                    ' example, rows with codes 3, 1 and 3 write slot 2, then slot 0, then slot 2
                    ' again, and add three entries in that sequence.
                    For Each Registo As DataRow In DsCaracteristicas.Tables(0).Rows
                        ' Rows with a null code, or a code below 1 or above 40, are skipped
                        ' completely: they change no slot and add no log entry. AndAlso matters
                        ' here, because CInt on DBNull throws, so the null test must stay first
                        ' and short-circuit the rest. The code becomes a zero-based slot by
                        ' subtracting one: CodCarTip 1 fills slot 0, shown in Car01, and CodCarTip
                        ' 40 fills slot 39, shown in Car40. CInt rounds a fractional value to the
                        ' nearest whole number, with halves going to the even one, so a stored 2.5
                        ' passes as 2 and lands in slot 1. A code that cannot be converted to a
                        ' number makes CInt throw and ends the loop through the catch.
                        If Not Registo.IsNull("CodCarTip") AndAlso (CInt(Registo("CodCarTip")) >= 1 And CInt(Registo("CodCarTip")) <= 40) Then
                            ' Each language column is tested for DBNull and replaced with an empty
                            ' string when null, which keeps DBNull out of the description slots.
                            ' The label block decides whether to fall back to Portuguese by
                            ' comparing against an empty string, so a null column and an empty one
                            ' end up treated the same way there. A DBNull reaching a string
                            ' conversion would throw and end the loop through the catch.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoBA = If(Not Registo.IsNull("DscCarTipBA"), Registo("DscCarTipBA"), "")
                            ' BR is a separate column from the unsuffixed Portuguese one. A BR
                            ' label falls back to DescricaoPT only when DscCarTipBR is null or
                            ' empty, never the other way round.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoBR = If(Not Registo.IsNull("DscCarTipBR"), Registo("DscCarTipBR"), "")
                            ' Each of these lines recomputes CInt(Registo("CodCarTip")) - 1. The
                            ' row does not change while it is handled, so all twenty-one writes of
                            ' one row land in the same slot. A row with CodCarTip 14 and a null
                            ' DscCarTipCN leaves DescricaoCN of slot 13 empty, so Car14 in the CN
                            ' branch shows DescricaoPT.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoCN = If(Not Registo.IsNull("DscCarTipCN"), Registo("DscCarTipCN"), "")
                            ' A stored code of 9.5 rounds to 10, so its CZ text goes to slot 9 and
                            ' is shown in Car10, not Car09. A stored 10.5 also rounds to 10 and
                            ' would land in the same slot, the later row winning.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoCZ = If(Not Registo.IsNull("DscCarTipCZ"), Registo("DscCarTipCZ"), "")
                            ' The loop loads every language of an accepted row whatever Idioma is.
                            ' The label block later reads only one language plus DescricaoPT from
                            ' each slot, so the remaining texts serve other Idioma values and the
                            ' log.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoDE = If(Not Registo.IsNull("DscCarTipDE"), Registo("DscCarTipDE"), "")
                            ' EN belongs to Idioma 0, the first branch of the label block.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoEN = If(Not Registo.IsNull("DscCarTipEN"), Registo("DscCarTipEN"), "")
                            ' Suppose an assignment fails for the row with CodCarTip 5, for
                            ' example at ES. Slot 4 then already holds the new BA to EN texts, ES
                            ' onward keep their earlier values, and the row gets no log entry,
                            ' because the catch ends the whole loop.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoES = If(Not Registo.IsNull("DscCarTipES"), Registo("DscCarTipES"), "")
                            ' For a row with CodCarTip 25 whose DscCarTipFR holds an empty string
                            ' rather than a null, DescricaoFR is stored as that empty string.
                            ' Car25 in the FR branch then falls back to the Portuguese text of
                            ' slot 24, exactly as it would for a null.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoFR = If(Not Registo.IsNull("DscCarTipFR"), Registo("DscCarTipFR"), "")
                            ' DescricaoHR, DescricaoBA and DescricaoSR come from three separate
                            ' columns. A row with text only in DscCarTipBA leaves DescricaoHR and
                            ' DescricaoSR empty in its slot.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoHR = If(Not Registo.IsNull("DscCarTipHR"), Registo("DscCarTipHR"), "")
                            ' No accepted code can produce an index above 39 here. If
                            ' DscCaracteristicas holds fewer than forty elements, though, a row
                            ' with a high code throws at these lines inside the Try, so it is
                            ' reported through the Erro dialog and ends the loop instead of
                            ' reaching the caller.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoHU = If(Not Registo.IsNull("DscCarTipHU"), Registo("DscCarTipHU"), "")
                            ' Take two rows sharing CodCarTip 8, the first with IT text and the
                            ' second with DscCarTipIT null. Slot 7 ends with an empty DescricaoIT,
                            ' and Car08 in the IT branch shows the second row's Portuguese text.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoIT = If(Not Registo.IsNull("DscCarTipIT"), Registo("DscCarTipIT"), "")
                            ' Slots that no row names, such as slot 30 when no row has CodCarTip
                            ' 31, are not written by the loop at all. Their NL and other texts
                            ' stay as they were before the query ran.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoNL = If(Not Registo.IsNull("DscCarTipNL"), Registo("DscCarTipNL"), "")
                            ' Only the If above checks the code, and these lines rely on it. An
                            ' assignment moved above that test would let a null code throw, and
                            ' would let codes such as 0 or 41 index outside slots 0 to 39.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoNO = If(Not Registo.IsNull("DscCarTipNO"), Registo("DscCarTipNO"), "")
                            ' A row with CodCarTip 1 fills slot 0. Its PL text reaches Car01 only
                            ' under Idioma 10, while the same row's other languages stay in the
                            ' slot for the other branches.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoPL = If(Not Registo.IsNull("DscCarTipPL"), Registo("DscCarTipPL"), "")
                            ' The unsuffixed DscCarTip goes into DescricaoPT. It is the one
                            ' description every display branch can fall back to, so when it is
                            ' null or empty and the chosen language is empty too, the label is
                            ' left blank.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoPT = If(Not Registo.IsNull("DscCarTip"), Registo("DscCarTip"), "")
                            ' The order of these assignments among themselves does not change the
                            ' final slot. It only decides which fields are already set when one of
                            ' them throws partway through the row.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoRO = If(Not Registo.IsNull("DscCarTipRO"), Registo("DscCarTipRO"), "")
                            ' For a row with CodCarTip 33, an empty DscCarTipRU and text in
                            ' DscCarTip, slot 32 gets an empty DescricaoRU, and Car33 under Idioma
                            ' 6 shows the Portuguese text instead.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoRU = If(Not Registo.IsNull("DscCarTipRU"), Registo("DscCarTipRU"), "")
                            ' When the column is not null, the If returns the raw column value as
                            ' an Object, which is converted on assignment to DescricaoSA. The null
                            ' test only replaces DBNull; it does not trim or otherwise change the
                            ' text.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoSA = If(Not Registo.IsNull("DscCarTipSA"), Registo("DscCarTipSA"), "")
                            ' Each slot therefore carries all twenty-one languages of its row,
                            ' whichever branch reads it later. SR text is stored even on a call
                            ' where Idioma is not 20.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoSR = If(Not Registo.IsNull("DscCarTipSR"), Registo("DscCarTipSR"), "")
                            ' CodCarTip 2 goes to slot 1 and Car02. A stored 1.5 also rounds to 2,
                            ' so if both rows are returned, the later one overwrites TH and every
                            ' other language of slot 1.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoTH = If(Not Registo.IsNull("DscCarTipTH"), Registo("DscCarTipTH"), "")
                            ' This is the last language written to the slot. With a duplicated
                            ' CodCarTip, every language of the slot is overwritten by the later
                            ' row, and a language that row has as null becomes empty even if the
                            ' earlier row had text for it.
                            DscCaracteristicas(CInt(Registo("CodCarTip")) - 1).DescricaoVN = If(Not Registo.IsNull("DscCarTipVN"), Registo("DscCarTipVN"), "")
                            'LOG
                            Dim LogCaracteristicas As New LogTipObjetoCaract() With {.CodTipObj = CodTipoObjecto, .CodCarTip = CInt(Registo("CodCarTip"))}
                            ' The log entry applies the same null-to-empty rule as the slot
                            ' assignments, so what is logged matches what was loaded into the slot
                            ' for this row. The entry is keyed by CodTipObj and CodCarTip. A new
                            ' object is created for every accepted row, so no two entries share an
                            ' instance. A duplicated CodCarTip produces two entries with the same
                            ' key, even though only the later row survives in the array.
                            LogCaracteristicas.DscCarTipBA = If(Not Registo.IsNull("DscCarTipBA"), Registo("DscCarTipBA"), "")
                            ' Log fields are read from the row again, not from the slot, so each
                            ' entry reflects its own row. With a duplicated CodCarTip, the earlier
                            ' entry keeps the earlier row's BR text even after the later row
                            ' overwrote the slot.
                            LogCaracteristicas.DscCarTipBR = If(Not Registo.IsNull("DscCarTipBR"), Registo("DscCarTipBR"), "")
                            ' The CodTipObj set in the initializer above is CodTipoObjecto as it
                            ' stands, not the FixString result placed in the query. The entry and
                            ' the query text can therefore hold different forms of the type code
                            ' whenever FixString changes it.
                            LogCaracteristicas.DscCarTipCN = If(Not Registo.IsNull("DscCarTipCN"), Registo("DscCarTipCN"), "")
                            ' CodCarTip on the entry is the converted integer. A stored 9.5 is
                            ' logged as 10, the code whose slot, 9, received the row.
                            LogCaracteristicas.DscCarTipCZ = If(Not Registo.IsNull("DscCarTipCZ"), Registo("DscCarTipCZ"), "")
                            ' If this assignment throws, the slot of this row is already fully
                            ' updated. The entry, holding only BA to CZ so far, is dropped without
                            ' being added to either list.
                            LogCaracteristicas.DscCarTipDE = If(Not Registo.IsNull("DscCarTipDE"), Registo("DscCarTipDE"), "")
                            ' The entry has twenty-one description fields besides CodTipObj and
                            ' CodCarTip. A language added to the query and the slot writes but not
                            ' to this block is absent from every log entry.
                            LogCaracteristicas.DscCarTipEN = If(Not Registo.IsNull("DscCarTipEN"), Registo("DscCarTipEN"), "")
                            ' For a row with CodCarTip 6 and a null DscCarTipES, the entry holds
                            ' an empty ES text, the same value slot 5 received for DescricaoES.
                            LogCaracteristicas.DscCarTipES = If(Not Registo.IsNull("DscCarTipES"), Registo("DscCarTipES"), "")
                            LogCaracteristicas.DscCarTipFR = If(Not Registo.IsNull("DscCarTipFR"), Registo("DscCarTipFR"), "")
                            ' An empty string in the log stands for both a null and an empty
                            ' column, so an entry cannot tell which of the two the database held.
                            LogCaracteristicas.DscCarTipHR = If(Not Registo.IsNull("DscCarTipHR"), Registo("DscCarTipHR"), "")
                            LogCaracteristicas.DscCarTipHU = If(Not Registo.IsNull("DscCarTipHU"), Registo("DscCarTipHU"), "")
                            ' An entry is built for every accepted row, including one whose
                            ' twenty-one descriptions are all null. Such an entry carries its
                            ' CodTipObj and CodCarTip with twenty-one empty texts.
                            LogCaracteristicas.DscCarTipIT = If(Not Registo.IsNull("DscCarTipIT"), Registo("DscCarTipIT"), "")
                            LogCaracteristicas.DscCarTipNL = If(Not Registo.IsNull("DscCarTipNL"), Registo("DscCarTipNL"), "")
                            ' Rows rejected by the code test, such as 0, 41 or a negative code,
                            ' never reach this block. Every entry's CodCarTip therefore lies
                            ' between 1 and 40 after rounding.
                            LogCaracteristicas.DscCarTipNO = If(Not Registo.IsNull("DscCarTipNO"), Registo("DscCarTipNO"), "")
                            ' This block follows the query's column order, as the slot block does,
                            ' so each log line pairs with the slot line for the same column when a
                            ' language is added or removed.
                            LogCaracteristicas.DscCarTipPL = If(Not Registo.IsNull("DscCarTipPL"), Registo("DscCarTipPL"), "")
                            ' In the log, the Portuguese text keeps the table's own column name,
                            ' DscCarTip, rather than a PT suffix; code that compares or writes
                            ' these entries has to use that name.
                            LogCaracteristicas.DscCarTip = If(Not Registo.IsNull("DscCarTip"), Registo("DscCarTip"), "")
                            ' The twenty-one writes are made twice per row, once into the slot and
                            ' once into the entry. A call with 40 accepted rows therefore performs
                            ' 840 slot writes and 840 log writes before any label is touched.
                            LogCaracteristicas.DscCarTipRO = If(Not Registo.IsNull("DscCarTipRO"), Registo("DscCarTipRO"), "")
                            LogCaracteristicas.DscCarTipRU = If(Not Registo.IsNull("DscCarTipRU"), Registo("DscCarTipRU"), "")
                            ' A failure in this block comes after all slot writes for the row. It
                            ' leaves the array holding the row while the log lacks it, so after an
                            ' error the log can hold fewer entries than the slots the loop filled.
                            LogCaracteristicas.DscCarTipSA = If(Not Registo.IsNull("DscCarTipSA"), Registo("DscCarTipSA"), "")
                            LogCaracteristicas.DscCarTipSR = If(Not Registo.IsNull("DscCarTipSR"), Registo("DscCarTipSR"), "")
                            LogCaracteristicas.DscCarTipTH = If(Not Registo.IsNull("DscCarTipTH"), Registo("DscCarTipTH"), "")
                            ' This is the last field of the entry. Every field is set by the time
                            ' the entry is added below, so neither list receives a partly filled
                            ' entry.
                            LogCaracteristicas.DscCarTipVN = If(Not Registo.IsNull("DscCarTipVN"), Registo("DscCarTipVN"), "")
                            ' True sends the entry to LogCaractOrigem and False to
                            ' LogCaractDestino; the entries are otherwise identical. Nothing in
                            ' this method clears either list, so each call appends another set of
                            ' entries for the rows it reads. An entry is added only after every
                            ' slot and log field for the row has been assigned. If a log field
                            ' assignment throws, the slot has already been updated but no entry is
                            ' added for that row.
                            If Origem Then
                                ' Entries are appended in row order. For rows returned with codes
                                ' 5, 2 and 9, LogCaractOrigem receives 5, 2, 9, not a sorted
                                ' sequence.
                                LogCaractOrigem.Add(LogCaracteristicas)
                            Else
                                ' LogCaractDestino is filled the same way and is not sorted here
                                ' either. Pairing its entries with LogCaractOrigem by position
                                ' holds only when both calls returned the rows in the same order;
                                ' pairing by CodTipObj and CodCarTip does not depend on order.
                                LogCaractDestino.Add(LogCaracteristicas)
                            End If
                            'Fim LOG
                        End If
                    Next
                Catch ex As Exception
                    ' Any exception from the loop, whether from CInt, a missing column or a
                    ' conversion, is shown in the Erro form with its message and is not rethrown.
                    ' ShowDialog blocks until the user closes the form. The method then goes on to
                    ' Clear and to the label block, so the caller gets no exception and the labels
                    ' are drawn from a partly filled array.
                    Dim FormErro As New Erro() With {.Produto = Produto}
                    ' Only the message text reaches the dialog; the exception type is not shown. A
                    ' missing column and an unconvertible code are therefore told apart only by
                    ' their messages.
                    FormErro.CodErro.Text = ex.Message
                    ' The method waits here until the user closes the dialog. Until then the
                    ' DataSet is still open, the labels still show their earlier text, and the log
                    ' holds only the entries added before the failure.
                    FormErro.ShowDialog()
                End Try
            End If
            ' Clear empties every table of the DataSet before Using disposes it. It runs whether
            ' or not a table was returned and whether or not the loop failed, since the catch has
            ' already handled any loop error.
            DsCaracteristicas.Clear()
        End Using

        ' The label block is outside the Try, so an exception here, such as an index past the end
        ' of DscCaracteristicas, reaches the caller. Idioma selects one of twenty-one branches
        ' with fixed languages: 0 EN, 1 ES, 2 PT, 3 RO, 4 FR, 5 BR, 6 RU, 7 VN, 8 IT, 9 CZ, 10 PL,
        ' 11 NO, 12 TH, 13 DE, 14 CN, 15 SA, 16 NL, 17 HU, 18 HR, 19 BA, 20 SR. Any other value,
        ' negative ones included, takes the final Else and shows Portuguese, the same as 2. These
        ' numbers do not follow the alphabetical column order of the query, so a column's position
        ' there says nothing about its Idioma number. In every branch, label CarNN reads slot NN
        ' minus one. Apart from PT and the Else, each label shows the chosen language when it is
        ' not empty and the Portuguese text otherwise.
        If Idioma = 0 Then 'EN
            ' For example, with slot 0 holding an empty DescricaoEN and a DescricaoPT of Pressão,
            ' Car01 shows Pressão; with a DescricaoEN of Pressure it shows Pressure. The test is
            ' against an empty string only, so a translation made only of spaces counts as present
            ' and hides the Portuguese text. In Visual Basic a Nothing string compares equal to an
            ' empty string, so a translation that was never set also falls back.
            Car01.Text = If(DscCaracteristicas(0).DescricaoEN <> "", DscCaracteristicas(0).DescricaoEN, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. That slot is filled by a row with CodCarTip 2, or by a stored
            ' 1.5 or 2.5, both of which round to 2; with no such row, Car02 shows what
            ' CarregarCaracteristicas placed there.
            Car02.Text = If(DscCaracteristicas(1).DescricaoEN <> "", DscCaracteristicas(1).DescricaoEN, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoEN <> "", DscCaracteristicas(2).DescricaoEN, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoEN <> "", DscCaracteristicas(3).DescricaoEN, DscCaracteristicas(3).DescricaoPT)
            ' The If operator evaluates only the operand it returns, so DescricaoPT of slot 4 is
            ' read only when DescricaoEN of slot 4 is empty.
            Car05.Text = If(DscCaracteristicas(4).DescricaoEN <> "", DscCaracteristicas(4).DescricaoEN, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoEN <> "", DscCaracteristicas(5).DescricaoEN, DscCaracteristicas(5).DescricaoPT)
            Car07.Text = If(DscCaracteristicas(6).DescricaoEN <> "", DscCaracteristicas(6).DescricaoEN, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoEN <> "", DscCaracteristicas(7).DescricaoEN, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoEN <> "", DscCaracteristicas(8).DescricaoEN, DscCaracteristicas(8).DescricaoPT)
            ' Car10 reads slot 9, which a row coded 10 fills. A stored 9.4 rounds to 9 and goes to
            ' Car09 instead.
            Car10.Text = If(DscCaracteristicas(9).DescricaoEN <> "", DscCaracteristicas(9).DescricaoEN, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoEN <> "", DscCaracteristicas(10).DescricaoEN, DscCaracteristicas(10).DescricaoPT)
            Car12.Text = If(DscCaracteristicas(11).DescricaoEN <> "", DscCaracteristicas(11).DescricaoEN, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoEN <> "", DscCaracteristicas(12).DescricaoEN, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoEN <> "", DscCaracteristicas(13).DescricaoEN, DscCaracteristicas(13).DescricaoPT)
            ' If two rows have CodCarTip 15, Car15 shows the later row's EN text, or that row's
            ' Portuguese text when its EN column was null, whatever the earlier row held.
            Car15.Text = If(DscCaracteristicas(14).DescricaoEN <> "", DscCaracteristicas(14).DescricaoEN, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoEN <> "", DscCaracteristicas(15).DescricaoEN, DscCaracteristicas(15).DescricaoPT)
            Car17.Text = If(DscCaracteristicas(16).DescricaoEN <> "", DscCaracteristicas(16).DescricaoEN, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoEN <> "", DscCaracteristicas(17).DescricaoEN, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoEN <> "", DscCaracteristicas(18).DescricaoEN, DscCaracteristicas(18).DescricaoPT)
            ' The forty assignments are independent of one another, so their order can change
            ' without changing the labels. Each line must keep a slot index one below its label
            ' number, and use it in all three places on the line.
            Car20.Text = If(DscCaracteristicas(19).DescricaoEN <> "", DscCaracteristicas(19).DescricaoEN, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoEN <> "", DscCaracteristicas(20).DescricaoEN, DscCaracteristicas(20).DescricaoPT)
            Car22.Text = If(DscCaracteristicas(21).DescricaoEN <> "", DscCaracteristicas(21).DescricaoEN, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoEN <> "", DscCaracteristicas(22).DescricaoEN, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoEN <> "", DscCaracteristicas(23).DescricaoEN, DscCaracteristicas(23).DescricaoPT)
            ' Under Idioma 0 only DescricaoEN and DescricaoPT of slot 24 are read. The nineteen
            ' other languages loaded into that slot are unused by this branch, though they were
            ' copied into the log.
            Car25.Text = If(DscCaracteristicas(24).DescricaoEN <> "", DscCaracteristicas(24).DescricaoEN, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoEN <> "", DscCaracteristicas(25).DescricaoEN, DscCaracteristicas(25).DescricaoPT)
            Car27.Text = If(DscCaracteristicas(26).DescricaoEN <> "", DscCaracteristicas(26).DescricaoEN, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoEN <> "", DscCaracteristicas(27).DescricaoEN, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoEN <> "", DscCaracteristicas(28).DescricaoEN, DscCaracteristicas(28).DescricaoPT)
            ' If DscCaracteristicas had only thirty elements, Car01 to Car30 would already show
            ' new text when the next line throws. Car31 to Car40 would keep the text they had
            ' before the call.
            Car30.Text = If(DscCaracteristicas(29).DescricaoEN <> "", DscCaracteristicas(29).DescricaoEN, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoEN <> "", DscCaracteristicas(30).DescricaoEN, DscCaracteristicas(30).DescricaoPT)
            Car32.Text = If(DscCaracteristicas(31).DescricaoEN <> "", DscCaracteristicas(31).DescricaoEN, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoEN <> "", DscCaracteristicas(32).DescricaoEN, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoEN <> "", DscCaracteristicas(33).DescricaoEN, DscCaracteristicas(33).DescricaoPT)
            ' When the loop stopped early through the catch, later rows never reached their slots.
            ' If the row for code 35 came after the failing row, Car35 shows the slot's earlier
            ' value rather than that row's text.
            Car35.Text = If(DscCaracteristicas(34).DescricaoEN <> "", DscCaracteristicas(34).DescricaoEN, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoEN <> "", DscCaracteristicas(35).DescricaoEN, DscCaracteristicas(35).DescricaoPT)
            Car37.Text = If(DscCaracteristicas(36).DescricaoEN <> "", DscCaracteristicas(36).DescricaoEN, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoEN <> "", DscCaracteristicas(37).DescricaoEN, DscCaracteristicas(37).DescricaoPT)
            ' Car39 reads slot 38, from CodCarTip 39. A stored 38.5 rounds to 38 and goes to
            ' Car38, while 39.4 rounds to 39 and appears here.
            Car39.Text = If(DscCaracteristicas(38).DescricaoEN <> "", DscCaracteristicas(38).DescricaoEN, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39, the highest slot the loop can fill, from CodCarTip 40. Every
            ' later branch repeats this forty-line pattern with its own language property, so a
            ' change to the label mapping has to be made in all twenty-one blocks and the Else.
            Car40.Text = If(DscCaracteristicas(39).DescricaoEN <> "", DscCaracteristicas(39).DescricaoEN, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 1 Then 'ES
            ' Idioma 1 reads DescricaoES, filled from DscCarTipES. Each label falls back on its
            ' own, so one form can mix ES labels and Portuguese labels, slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoES <> "", DscCaracteristicas(0).DescricaoES, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. A stored code of 0.6 rounds to 1 and goes to Car01, while 0.5
            ' and 0.4 round to 0 and fail the range test, touching no label.
            Car02.Text = If(DscCaracteristicas(1).DescricaoES <> "", DscCaracteristicas(1).DescricaoES, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoES <> "", DscCaracteristicas(2).DescricaoES, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoES <> "", DscCaracteristicas(3).DescricaoES, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoES <> "", DscCaracteristicas(4).DescricaoES, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoES <> "", DscCaracteristicas(5).DescricaoES, DscCaracteristicas(5).DescricaoPT)
            ' For a row with CodCarTip 7 whose DscCarTipES has text and whose DscCarTip is null,
            ' Car07 shows the ES text. DescricaoPT of slot 6 is not read in that case.
            Car07.Text = If(DscCaracteristicas(6).DescricaoES <> "", DscCaracteristicas(6).DescricaoES, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoES <> "", DscCaracteristicas(7).DescricaoES, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoES <> "", DscCaracteristicas(8).DescricaoES, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoES <> "", DscCaracteristicas(9).DescricaoES, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoES <> "", DscCaracteristicas(10).DescricaoES, DscCaracteristicas(10).DescricaoPT)
            ' Changing Idioma after this method has run does not relabel Car12 or any other label.
            ' The labels change only when LerCaracteristicas runs again, which also repeats the
            ' query and appends another set of log entries.
            Car12.Text = If(DscCaracteristicas(11).DescricaoES <> "", DscCaracteristicas(11).DescricaoES, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoES <> "", DscCaracteristicas(12).DescricaoES, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoES <> "", DscCaracteristicas(13).DescricaoES, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoES <> "", DscCaracteristicas(14).DescricaoES, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoES <> "", DscCaracteristicas(15).DescricaoES, DscCaracteristicas(15).DescricaoPT)
            ' Every call writes all forty labels, so any text set on Car17 or its neighbours
            ' before the call is replaced, even by an empty slot value.
            Car17.Text = If(DscCaracteristicas(16).DescricaoES <> "", DscCaracteristicas(16).DescricaoES, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoES <> "", DscCaracteristicas(17).DescricaoES, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoES <> "", DscCaracteristicas(18).DescricaoES, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoES <> "", DscCaracteristicas(19).DescricaoES, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoES <> "", DscCaracteristicas(20).DescricaoES, DscCaracteristicas(20).DescricaoPT)
            ' Car22 reads slot 21. Stored codes 21.5 and 22.5 both round to 22, so both rows land
            ' in this slot and the one returned later decides the text.
            Car22.Text = If(DscCaracteristicas(21).DescricaoES <> "", DscCaracteristicas(21).DescricaoES, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoES <> "", DscCaracteristicas(22).DescricaoES, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoES <> "", DscCaracteristicas(23).DescricaoES, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoES <> "", DscCaracteristicas(24).DescricaoES, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoES <> "", DscCaracteristicas(25).DescricaoES, DscCaracteristicas(25).DescricaoPT)
            ' Car27 reads slot 26. A row coded 27 with ES text and Portuguese text shows the ES
            ' text; the Portuguese text appears only after a row leaves ES empty.
            Car27.Text = If(DscCaracteristicas(26).DescricaoES <> "", DscCaracteristicas(26).DescricaoES, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoES <> "", DscCaracteristicas(27).DescricaoES, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoES <> "", DscCaracteristicas(28).DescricaoES, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoES <> "", DscCaracteristicas(29).DescricaoES, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoES <> "", DscCaracteristicas(30).DescricaoES, DscCaracteristicas(30).DescricaoPT)
            ' A row with a negative code, such as -32, fails the range test. It neither clears nor
            ' fills any slot, and Car32 keeps the slot 31 value from its own row or from
            ' CarregarCaracteristicas.
            Car32.Text = If(DscCaracteristicas(31).DescricaoES <> "", DscCaracteristicas(31).DescricaoES, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoES <> "", DscCaracteristicas(32).DescricaoES, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoES <> "", DscCaracteristicas(33).DescricaoES, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoES <> "", DscCaracteristicas(34).DescricaoES, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoES <> "", DscCaracteristicas(35).DescricaoES, DscCaracteristicas(35).DescricaoPT)
            ' A stored code too large for Integer makes CInt throw an overflow in the row test,
            ' which ends the loop through the catch. Car37 then shows slot 36 as it stood at that
            ' point.
            Car37.Text = If(DscCaracteristicas(36).DescricaoES <> "", DscCaracteristicas(36).DescricaoES, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoES <> "", DscCaracteristicas(37).DescricaoES, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoES <> "", DscCaracteristicas(38).DescricaoES, DscCaracteristicas(38).DescricaoPT)
            ' A stored 40.5 rounds to 40 and is accepted, filling slot 39 for Car40. A stored 40.6
            ' rounds to 41 and is rejected, leaving slot 39 alone.
            Car40.Text = If(DscCaracteristicas(39).DescricaoES <> "", DscCaracteristicas(39).DescricaoES, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 2 Then 'PT
            ' The PT branch, Idioma 2, has no fallback because Portuguese is itself the fallback.
            ' A null or empty DscCarTip therefore gives an empty label here, and the slot values
            ' go to Car01 to Car40 unchanged.
            Car01.Text = DscCaracteristicas(0).DescricaoPT
            ' No comparison is made in this branch, so Car02 receives slot 1's DescricaoPT as it
            ' is. An empty DscCarTip for CodCarTip 2 gives a blank Car02 even if every translation
            ' of that row has text.
            Car02.Text = DscCaracteristicas(1).DescricaoPT
            Car03.Text = DscCaracteristicas(2).DescricaoPT
            Car04.Text = DscCaracteristicas(3).DescricaoPT
            Car05.Text = DscCaracteristicas(4).DescricaoPT
            Car06.Text = DscCaracteristicas(5).DescricaoPT
            ' Under Idioma 2 the twenty suffixed languages of each slot are loaded and logged but
            ' not shown; only DescricaoPT is read here.
            Car07.Text = DscCaracteristicas(6).DescricaoPT
            Car08.Text = DscCaracteristicas(7).DescricaoPT
            Car09.Text = DscCaracteristicas(8).DescricaoPT
            Car10.Text = DscCaracteristicas(9).DescricaoPT
            Car11.Text = DscCaracteristicas(10).DescricaoPT
            ' This branch and the Else give the same labels. A change made here but not in the
            ' Else would make Idioma 2 and values such as 21 show different text for Car12 and the
            ' rest.
            Car12.Text = DscCaracteristicas(11).DescricaoPT
            Car13.Text = DscCaracteristicas(12).DescricaoPT
            Car14.Text = DscCaracteristicas(13).DescricaoPT
            Car15.Text = DscCaracteristicas(14).DescricaoPT
            Car16.Text = DscCaracteristicas(15).DescricaoPT
            ' A row with CodCarTip 17, a null DscCarTip and EN text leaves Car17 blank here, while
            ' the EN branch would show the EN text for the same data.
            Car17.Text = DscCaracteristicas(16).DescricaoPT
            Car18.Text = DscCaracteristicas(17).DescricaoPT
            Car19.Text = DscCaracteristicas(18).DescricaoPT
            Car20.Text = DscCaracteristicas(19).DescricaoPT
            Car21.Text = DscCaracteristicas(20).DescricaoPT
            ' Car22 reads slot 21 directly. Since this branch and the Else read one property per
            ' slot, they are the only places where a slot's translations cannot affect its label.
            Car22.Text = DscCaracteristicas(21).DescricaoPT
            Car23.Text = DscCaracteristicas(22).DescricaoPT
            Car24.Text = DscCaracteristicas(23).DescricaoPT
            Car25.Text = DscCaracteristicas(24).DescricaoPT
            Car26.Text = DscCaracteristicas(25).DescricaoPT
            ' DescricaoBR is not read under Idioma 2, so Car27 never shows DscCarTipBR text, even
            ' when DscCarTip is empty.
            Car27.Text = DscCaracteristicas(26).DescricaoPT
            Car28.Text = DscCaracteristicas(27).DescricaoPT
            Car29.Text = DscCaracteristicas(28).DescricaoPT
            Car30.Text = DscCaracteristicas(29).DescricaoPT
            Car31.Text = DscCaracteristicas(30).DescricaoPT
            ' Car32 reads slot 31, which receives CodCarTip 32 and also stored 31.5 and 32.5, both
            ' rounded to 32.
            Car32.Text = DscCaracteristicas(31).DescricaoPT
            Car33.Text = DscCaracteristicas(32).DescricaoPT
            Car34.Text = DscCaracteristicas(33).DescricaoPT
            Car35.Text = DscCaracteristicas(34).DescricaoPT
            Car36.Text = DscCaracteristicas(35).DescricaoPT
            ' If the loop failed before reaching the row for code 37, Car37 shows slot 36 as
            ' CarregarCaracteristicas left it, and no fallback hides a blank value.
            Car37.Text = DscCaracteristicas(36).DescricaoPT
            Car38.Text = DscCaracteristicas(37).DescricaoPT
            Car39.Text = DscCaracteristicas(38).DescricaoPT
            ' Car40 is the last label written under Idioma 2. After this line the method returns,
            ' having skipped every other branch.
            Car40.Text = DscCaracteristicas(39).DescricaoPT
        ElseIf Idioma = 3 Then 'RO
            ' Idioma 3 reads DescricaoRO, filled from DscCarTipRO, and falls back to DescricaoPT
            ' for each empty slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoRO <> "", DscCaracteristicas(0).DescricaoRO, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. With text in DescricaoRO it shows that text; with an empty
            ' DescricaoRO it shows DescricaoPT, which may itself be empty.
            Car02.Text = If(DscCaracteristicas(1).DescricaoRO <> "", DscCaracteristicas(1).DescricaoRO, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoRO <> "", DscCaracteristicas(2).DescricaoRO, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoRO <> "", DscCaracteristicas(3).DescricaoRO, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoRO <> "", DscCaracteristicas(4).DescricaoRO, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoRO <> "", DscCaracteristicas(5).DescricaoRO, DscCaracteristicas(5).DescricaoPT)
            ' Car07 reads slot 6, the slot of CodCarTip 7. A stored 6.5 rounds to 6 and goes to
            ' Car06, and 7.5 rounds to 8 and goes to Car08, so neither reaches this label.
            Car07.Text = If(DscCaracteristicas(6).DescricaoRO <> "", DscCaracteristicas(6).DescricaoRO, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoRO <> "", DscCaracteristicas(7).DescricaoRO, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoRO <> "", DscCaracteristicas(8).DescricaoRO, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoRO <> "", DscCaracteristicas(9).DescricaoRO, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoRO <> "", DscCaracteristicas(10).DescricaoRO, DscCaracteristicas(10).DescricaoPT)
            ' Under Idioma 3, DescricaoRO and DescricaoPT are the only properties of slot 11 read
            ' here. The other languages were loaded for other branches and the log.
            Car12.Text = If(DscCaracteristicas(11).DescricaoRO <> "", DscCaracteristicas(11).DescricaoRO, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoRO <> "", DscCaracteristicas(12).DescricaoRO, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoRO <> "", DscCaracteristicas(13).DescricaoRO, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoRO <> "", DscCaracteristicas(14).DescricaoRO, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoRO <> "", DscCaracteristicas(15).DescricaoRO, DscCaracteristicas(15).DescricaoPT)
            ' Reordering the forty lines does not change the result, but changing a slot index
            ' does. Reading slot 17 for Car17, for example, would make Car17 show characteristic
            ' 18 and leave characteristic 17 unshown.
            Car17.Text = If(DscCaracteristicas(16).DescricaoRO <> "", DscCaracteristicas(16).DescricaoRO, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoRO <> "", DscCaracteristicas(17).DescricaoRO, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoRO <> "", DscCaracteristicas(18).DescricaoRO, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoRO <> "", DscCaracteristicas(19).DescricaoRO, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoRO <> "", DscCaracteristicas(20).DescricaoRO, DscCaracteristicas(20).DescricaoPT)
            ' Take two rows with CodCarTip 22, the first with RO text and the second with RO
            ' empty. Car22 shows the second row's Portuguese text, because the whole slot was
            ' overwritten.
            Car22.Text = If(DscCaracteristicas(21).DescricaoRO <> "", DscCaracteristicas(21).DescricaoRO, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoRO <> "", DscCaracteristicas(22).DescricaoRO, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoRO <> "", DscCaracteristicas(23).DescricaoRO, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoRO <> "", DscCaracteristicas(24).DescricaoRO, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoRO <> "", DscCaracteristicas(25).DescricaoRO, DscCaracteristicas(25).DescricaoPT)
            ' An exception on this line, such as an index past the end of a twenty-six-element
            ' array, leaves Car01 to Car26 showing new text and Car27 onward their old text, since
            ' the label block has no Try of its own.
            Car27.Text = If(DscCaracteristicas(26).DescricaoRO <> "", DscCaracteristicas(26).DescricaoRO, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoRO <> "", DscCaracteristicas(27).DescricaoRO, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoRO <> "", DscCaracteristicas(28).DescricaoRO, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoRO <> "", DscCaracteristicas(29).DescricaoRO, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoRO <> "", DscCaracteristicas(30).DescricaoRO, DscCaracteristicas(30).DescricaoPT)
            ' A row whose CodCarTip is null adds nothing to slot 31 or any other. Car32 can
            ' therefore only show data from a row with a usable code, or the prefilled slot.
            Car32.Text = If(DscCaracteristicas(31).DescricaoRO <> "", DscCaracteristicas(31).DescricaoRO, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoRO <> "", DscCaracteristicas(32).DescricaoRO, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoRO <> "", DscCaracteristicas(33).DescricaoRO, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoRO <> "", DscCaracteristicas(34).DescricaoRO, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoRO <> "", DscCaracteristicas(35).DescricaoRO, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. A stored 36.4 rounds to 36 and goes to Car36, while 36.6 rounds
            ' to 37 and appears here.
            Car37.Text = If(DscCaracteristicas(36).DescricaoRO <> "", DscCaracteristicas(36).DescricaoRO, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoRO <> "", DscCaracteristicas(37).DescricaoRO, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoRO <> "", DscCaracteristicas(38).DescricaoRO, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. Rows with codes 39.5, 40 and 40.4 all land there, since each
            ' rounds to 40.
            Car40.Text = If(DscCaracteristicas(39).DescricaoRO <> "", DscCaracteristicas(39).DescricaoRO, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 4 Then 'FR
            ' Idioma 4 reads DescricaoFR, filled from DscCarTipFR. A slot that had no row in the
            ' query shows whatever CarregarCaracteristicas left in it, in either language.
            Car01.Text = If(DscCaracteristicas(0).DescricaoFR <> "", DscCaracteristicas(0).DescricaoFR, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. If the query returned zero rows, both DescricaoFR and
            ' DescricaoPT of slot 1 are as CarregarCaracteristicas left them, and the fallback is
            ' applied to those values.
            Car02.Text = If(DscCaracteristicas(1).DescricaoFR <> "", DscCaracteristicas(1).DescricaoFR, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoFR <> "", DscCaracteristicas(2).DescricaoFR, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoFR <> "", DscCaracteristicas(3).DescricaoFR, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoFR <> "", DscCaracteristicas(4).DescricaoFR, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoFR <> "", DscCaracteristicas(5).DescricaoFR, DscCaracteristicas(5).DescricaoPT)
            ' Car07 shows DescricaoFR when slot 6 has any FR text, even if DescricaoPT is empty.
            ' When both are empty, Car07 is left blank.
            Car07.Text = If(DscCaracteristicas(6).DescricaoFR <> "", DscCaracteristicas(6).DescricaoFR, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoFR <> "", DscCaracteristicas(7).DescricaoFR, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoFR <> "", DscCaracteristicas(8).DescricaoFR, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoFR <> "", DscCaracteristicas(9).DescricaoFR, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoFR <> "", DscCaracteristicas(10).DescricaoFR, DscCaracteristicas(10).DescricaoPT)
            ' Each call runs the query and relabels all forty labels together, so Car12 cannot be
            ' refreshed alone. Even one changed characteristic means a full reload and another set
            ' of log entries.
            Car12.Text = If(DscCaracteristicas(11).DescricaoFR <> "", DscCaracteristicas(11).DescricaoFR, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoFR <> "", DscCaracteristicas(12).DescricaoFR, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoFR <> "", DscCaracteristicas(13).DescricaoFR, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoFR <> "", DscCaracteristicas(14).DescricaoFR, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoFR <> "", DscCaracteristicas(15).DescricaoFR, DscCaracteristicas(15).DescricaoPT)
            ' A row with CodCarTip 17 whose FR column and DscCarTip are both null leaves Car17
            ' blank under Idioma 4, even though a log entry for code 17 was still added.
            Car17.Text = If(DscCaracteristicas(16).DescricaoFR <> "", DscCaracteristicas(16).DescricaoFR, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoFR <> "", DscCaracteristicas(17).DescricaoFR, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoFR <> "", DscCaracteristicas(18).DescricaoFR, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoFR <> "", DscCaracteristicas(19).DescricaoFR, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoFR <> "", DscCaracteristicas(20).DescricaoFR, DscCaracteristicas(20).DescricaoPT)
            ' Car22 reads slot 21. Its FR text came from the last returned row whose code rounds
            ' to 22.
            Car22.Text = If(DscCaracteristicas(21).DescricaoFR <> "", DscCaracteristicas(21).DescricaoFR, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoFR <> "", DscCaracteristicas(22).DescricaoFR, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoFR <> "", DscCaracteristicas(23).DescricaoFR, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoFR <> "", DscCaracteristicas(24).DescricaoFR, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoFR <> "", DscCaracteristicas(25).DescricaoFR, DscCaracteristicas(25).DescricaoPT)
            ' The three index expressions on this line must agree. A fallback reading slot 25
            ' while the test reads slot 26 would give Car27 another characteristic's Portuguese
            ' text whenever its FR text is empty.
            Car27.Text = If(DscCaracteristicas(26).DescricaoFR <> "", DscCaracteristicas(26).DescricaoFR, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoFR <> "", DscCaracteristicas(27).DescricaoFR, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoFR <> "", DscCaracteristicas(28).DescricaoFR, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoFR <> "", DscCaracteristicas(29).DescricaoFR, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoFR <> "", DscCaracteristicas(30).DescricaoFR, DscCaracteristicas(30).DescricaoPT)
            ' Nothing on the way from column to label trims the text, so a DscCarTipFR value with
            ' trailing spaces reaches Car32's Text with those spaces.
            Car32.Text = If(DscCaracteristicas(31).DescricaoFR <> "", DscCaracteristicas(31).DescricaoFR, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoFR <> "", DscCaracteristicas(32).DescricaoFR, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoFR <> "", DscCaracteristicas(33).DescricaoFR, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoFR <> "", DscCaracteristicas(34).DescricaoFR, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoFR <> "", DscCaracteristicas(35).DescricaoFR, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36, the slot of CodCarTip 37. A stored 36.5 rounds to 36 and goes
            ' to Car36, and 37.5 rounds to 38 and goes to Car38.
            Car37.Text = If(DscCaracteristicas(36).DescricaoFR <> "", DscCaracteristicas(36).DescricaoFR, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoFR <> "", DscCaracteristicas(37).DescricaoFR, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoFR <> "", DscCaracteristicas(38).DescricaoFR, DscCaracteristicas(38).DescricaoPT)
            ' Car40 is written last in this branch. If an earlier line here threw, Car40 keeps the
            ' text it had before the call.
            Car40.Text = If(DscCaracteristicas(39).DescricaoFR <> "", DscCaracteristicas(39).DescricaoFR, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 5 Then 'BR
            ' Idioma 5 reads DescricaoBR, filled from DscCarTipBR, and falls back to the
            ' unsuffixed Portuguese text, not to another column.
            Car01.Text = If(DscCaracteristicas(0).DescricaoBR <> "", DscCaracteristicas(0).DescricaoBR, DscCaracteristicas(0).DescricaoPT)
            ' Car02 shows DescricaoBR of slot 1 whenever it is not empty, even if it equals the
            ' Portuguese text. When it is empty, the unsuffixed text from DscCarTip is used.
            Car02.Text = If(DscCaracteristicas(1).DescricaoBR <> "", DscCaracteristicas(1).DescricaoBR, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoBR <> "", DscCaracteristicas(2).DescricaoBR, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoBR <> "", DscCaracteristicas(3).DescricaoBR, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoBR <> "", DscCaracteristicas(4).DescricaoBR, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoBR <> "", DscCaracteristicas(5).DescricaoBR, DscCaracteristicas(5).DescricaoPT)
            ' For a row with CodCarTip 7, text in DscCarTipBR and an empty DscCarTip, Car07 shows
            ' the BR text. With both empty, it is blank.
            Car07.Text = If(DscCaracteristicas(6).DescricaoBR <> "", DscCaracteristicas(6).DescricaoBR, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoBR <> "", DscCaracteristicas(7).DescricaoBR, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoBR <> "", DscCaracteristicas(8).DescricaoBR, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoBR <> "", DscCaracteristicas(9).DescricaoBR, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoBR <> "", DscCaracteristicas(10).DescricaoBR, DscCaracteristicas(10).DescricaoPT)
            ' Under Idioma 5 no other language is consulted for slot 11. ES or any other column
            ' with text is not used, even when both BR and PT are empty.
            Car12.Text = If(DscCaracteristicas(11).DescricaoBR <> "", DscCaracteristicas(11).DescricaoBR, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoBR <> "", DscCaracteristicas(12).DescricaoBR, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoBR <> "", DscCaracteristicas(13).DescricaoBR, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoBR <> "", DscCaracteristicas(14).DescricaoBR, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoBR <> "", DscCaracteristicas(15).DescricaoBR, DscCaracteristicas(15).DescricaoPT)
            ' Car17 reads slot 16. A stored 16.5 rounds to 16 and goes to Car16, and 17.5 rounds
            ' to 18, so only codes that round to 17 reach this label.
            Car17.Text = If(DscCaracteristicas(16).DescricaoBR <> "", DscCaracteristicas(16).DescricaoBR, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoBR <> "", DscCaracteristicas(17).DescricaoBR, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoBR <> "", DscCaracteristicas(18).DescricaoBR, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoBR <> "", DscCaracteristicas(19).DescricaoBR, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoBR <> "", DscCaracteristicas(20).DescricaoBR, DscCaracteristicas(20).DescricaoPT)
            ' Each label line reads slot fields only, not the DataSet, which has already been
            ' cleared and disposed at this point. The array is the only source for Car22 and the
            ' rest.
            Car22.Text = If(DscCaracteristicas(21).DescricaoBR <> "", DscCaracteristicas(21).DescricaoBR, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoBR <> "", DscCaracteristicas(22).DescricaoBR, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoBR <> "", DscCaracteristicas(23).DescricaoBR, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoBR <> "", DscCaracteristicas(24).DescricaoBR, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoBR <> "", DscCaracteristicas(25).DescricaoBR, DscCaracteristicas(25).DescricaoPT)
            ' If no row named code 27, Car27 shows slot 26 as CarregarCaracteristicas left it,
            ' with the BR-then-PT choice applied to those values.
            Car27.Text = If(DscCaracteristicas(26).DescricaoBR <> "", DscCaracteristicas(26).DescricaoBR, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoBR <> "", DscCaracteristicas(27).DescricaoBR, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoBR <> "", DscCaracteristicas(28).DescricaoBR, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoBR <> "", DscCaracteristicas(29).DescricaoBR, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoBR <> "", DscCaracteristicas(30).DescricaoBR, DscCaracteristicas(30).DescricaoPT)
            ' With a duplicated code 32, the later row decides both DescricaoBR and DescricaoPT of
            ' slot 31. Car32 therefore never mixes the BR text of one row with the Portuguese text
            ' of another.
            Car32.Text = If(DscCaracteristicas(31).DescricaoBR <> "", DscCaracteristicas(31).DescricaoBR, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoBR <> "", DscCaracteristicas(32).DescricaoBR, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoBR <> "", DscCaracteristicas(33).DescricaoBR, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoBR <> "", DscCaracteristicas(34).DescricaoBR, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoBR <> "", DscCaracteristicas(35).DescricaoBR, DscCaracteristicas(35).DescricaoPT)
            ' An exception on this line, such as an index past the end of a thirty-six-element
            ' array, leaves Car01 to Car36 updated and Car37 to Car40 unchanged. The exception
            ' then reaches the caller.
            Car37.Text = If(DscCaracteristicas(36).DescricaoBR <> "", DscCaracteristicas(36).DescricaoBR, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoBR <> "", DscCaracteristicas(37).DescricaoBR, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoBR <> "", DscCaracteristicas(38).DescricaoBR, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39, which codes 39.5, 40 and 40.5 all share after rounding. A code
            ' of 41 never reaches it.
            Car40.Text = If(DscCaracteristicas(39).DescricaoBR <> "", DscCaracteristicas(39).DescricaoBR, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 6 Then 'RU
            ' Idioma 6 reads DescricaoRU, filled from DscCarTipRU, with the same empty-string
            ' fallback to DescricaoPT.
            Car01.Text = If(DscCaracteristicas(0).DescricaoRU <> "", DscCaracteristicas(0).DescricaoRU, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1 under Idioma 6. A row with CodCarTip 2 and text in DscCarTipRU
            ' shows that text whatever DscCarTip holds.
            Car02.Text = If(DscCaracteristicas(1).DescricaoRU <> "", DscCaracteristicas(1).DescricaoRU, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoRU <> "", DscCaracteristicas(2).DescricaoRU, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoRU <> "", DscCaracteristicas(3).DescricaoRU, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoRU <> "", DscCaracteristicas(4).DescricaoRU, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoRU <> "", DscCaracteristicas(5).DescricaoRU, DscCaracteristicas(5).DescricaoPT)
            ' Car07 reads slot 6. When the loop ended early at a row before code 7, slot 6 still
            ' holds its earlier texts, and Car07 shows them.
            Car07.Text = If(DscCaracteristicas(6).DescricaoRU <> "", DscCaracteristicas(6).DescricaoRU, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoRU <> "", DscCaracteristicas(7).DescricaoRU, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoRU <> "", DscCaracteristicas(8).DescricaoRU, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoRU <> "", DscCaracteristicas(9).DescricaoRU, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoRU <> "", DscCaracteristicas(10).DescricaoRU, DscCaracteristicas(10).DescricaoPT)
            ' Each label reads the array by a fixed index, so the labels do not depend on how many
            ' rows the query returned. Five rows or forty rows both lead to forty label writes.
            Car12.Text = If(DscCaracteristicas(11).DescricaoRU <> "", DscCaracteristicas(11).DescricaoRU, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoRU <> "", DscCaracteristicas(12).DescricaoRU, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoRU <> "", DscCaracteristicas(13).DescricaoRU, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoRU <> "", DscCaracteristicas(14).DescricaoRU, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoRU <> "", DscCaracteristicas(15).DescricaoRU, DscCaracteristicas(15).DescricaoPT)
            ' Only DescricaoRU and DescricaoPT of slot 16 are read here. A row's other nineteen
            ' languages affect Car17 only under other Idioma values.
            Car17.Text = If(DscCaracteristicas(16).DescricaoRU <> "", DscCaracteristicas(16).DescricaoRU, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoRU <> "", DscCaracteristicas(17).DescricaoRU, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoRU <> "", DscCaracteristicas(18).DescricaoRU, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoRU <> "", DscCaracteristicas(19).DescricaoRU, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoRU <> "", DscCaracteristicas(20).DescricaoRU, DscCaracteristicas(20).DescricaoPT)
            ' Car22 reads slot 21. Rows with codes 21.5 and 22 both land in that slot, and the
            ' later of the two in the result decides the text.
            Car22.Text = If(DscCaracteristicas(21).DescricaoRU <> "", DscCaracteristicas(21).DescricaoRU, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoRU <> "", DscCaracteristicas(22).DescricaoRU, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoRU <> "", DscCaracteristicas(23).DescricaoRU, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoRU <> "", DscCaracteristicas(24).DescricaoRU, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoRU <> "", DscCaracteristicas(25).DescricaoRU, DscCaracteristicas(25).DescricaoPT)
            ' Car27 reads slot 26. Its RU text comes from the last returned row whose code rounds
            ' to 27.
            Car27.Text = If(DscCaracteristicas(26).DescricaoRU <> "", DscCaracteristicas(26).DescricaoRU, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoRU <> "", DscCaracteristicas(27).DescricaoRU, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoRU <> "", DscCaracteristicas(28).DescricaoRU, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoRU <> "", DscCaracteristicas(29).DescricaoRU, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoRU <> "", DscCaracteristicas(30).DescricaoRU, DscCaracteristicas(30).DescricaoPT)
            ' With both RU text and Portuguese text in slot 31, Car32 shows RU. Portuguese appears
            ' only when RU is empty.
            Car32.Text = If(DscCaracteristicas(31).DescricaoRU <> "", DscCaracteristicas(31).DescricaoRU, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoRU <> "", DscCaracteristicas(32).DescricaoRU, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoRU <> "", DscCaracteristicas(33).DescricaoRU, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoRU <> "", DscCaracteristicas(34).DescricaoRU, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoRU <> "", DscCaracteristicas(35).DescricaoRU, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. If the row for code 37 failed partway through its slot writes,
            ' slot 36 may hold new texts for some languages and old ones for others, and Car37
            ' shows whichever RU value remains.
            Car37.Text = If(DscCaracteristicas(36).DescricaoRU <> "", DscCaracteristicas(36).DescricaoRU, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoRU <> "", DscCaracteristicas(37).DescricaoRU, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoRU <> "", DscCaracteristicas(38).DescricaoRU, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. A row whose stored code rounds to 41 or more is rejected, so it
            ' cannot alter Car40.
            Car40.Text = If(DscCaracteristicas(39).DescricaoRU <> "", DscCaracteristicas(39).DescricaoRU, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 7 Then 'VN
            ' Idioma 7 reads DescricaoVN, filled from DscCarTipVN, the last column in the query.
            ' The fallback is still DescricaoPT.
            Car01.Text = If(DscCaracteristicas(0).DescricaoVN <> "", DscCaracteristicas(0).DescricaoVN, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. A row with CodCarTip 2 and a null DscCarTipVN stores an empty
            ' DescricaoVN, so Car02 falls back to DescricaoPT.
            Car02.Text = If(DscCaracteristicas(1).DescricaoVN <> "", DscCaracteristicas(1).DescricaoVN, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoVN <> "", DscCaracteristicas(2).DescricaoVN, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoVN <> "", DscCaracteristicas(3).DescricaoVN, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoVN <> "", DscCaracteristicas(4).DescricaoVN, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoVN <> "", DscCaracteristicas(5).DescricaoVN, DscCaracteristicas(5).DescricaoPT)
            ' Car07 is written from data read before the DataSet was cleared. A later change to
            ' the table does not reach Car07 until the method runs again.
            Car07.Text = If(DscCaracteristicas(6).DescricaoVN <> "", DscCaracteristicas(6).DescricaoVN, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoVN <> "", DscCaracteristicas(7).DescricaoVN, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoVN <> "", DscCaracteristicas(8).DescricaoVN, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoVN <> "", DscCaracteristicas(9).DescricaoVN, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoVN <> "", DscCaracteristicas(10).DescricaoVN, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11. Stored codes 11.5 and 12.5 both round to 12, so either row can
            ' supply this label.
            Car12.Text = If(DscCaracteristicas(11).DescricaoVN <> "", DscCaracteristicas(11).DescricaoVN, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoVN <> "", DscCaracteristicas(12).DescricaoVN, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoVN <> "", DscCaracteristicas(13).DescricaoVN, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoVN <> "", DscCaracteristicas(14).DescricaoVN, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoVN <> "", DscCaracteristicas(15).DescricaoVN, DscCaracteristicas(15).DescricaoPT)
            ' An empty VN value and a missing one lead Car17 to the same Portuguese text, so the
            ' label alone does not show whether a translation exists.
            Car17.Text = If(DscCaracteristicas(16).DescricaoVN <> "", DscCaracteristicas(16).DescricaoVN, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoVN <> "", DscCaracteristicas(17).DescricaoVN, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoVN <> "", DscCaracteristicas(18).DescricaoVN, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoVN <> "", DscCaracteristicas(19).DescricaoVN, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoVN <> "", DscCaracteristicas(20).DescricaoVN, DscCaracteristicas(20).DescricaoPT)
            ' With a twenty-one-element array, this line is the first to throw. Car01 to Car21
            ' already show new text, Car22 to Car40 keep their old text, and the caller receives
            ' the exception.
            Car22.Text = If(DscCaracteristicas(21).DescricaoVN <> "", DscCaracteristicas(21).DescricaoVN, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoVN <> "", DscCaracteristicas(22).DescricaoVN, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoVN <> "", DscCaracteristicas(23).DescricaoVN, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoVN <> "", DscCaracteristicas(24).DescricaoVN, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoVN <> "", DscCaracteristicas(25).DescricaoVN, DscCaracteristicas(25).DescricaoPT)
            ' Car27 falls back to PT, not EN, so under Idioma 7 an empty VN text never shows
            ' another translation.
            Car27.Text = If(DscCaracteristicas(26).DescricaoVN <> "", DscCaracteristicas(26).DescricaoVN, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoVN <> "", DscCaracteristicas(27).DescricaoVN, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoVN <> "", DscCaracteristicas(28).DescricaoVN, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoVN <> "", DscCaracteristicas(29).DescricaoVN, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoVN <> "", DscCaracteristicas(30).DescricaoVN, DscCaracteristicas(30).DescricaoPT)
            ' Each call writes every label, so Car32 shows the result of the latest call only. A
            ' call for a different CodTipoObjecto replaces it entirely.
            Car32.Text = If(DscCaracteristicas(31).DescricaoVN <> "", DscCaracteristicas(31).DescricaoVN, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoVN <> "", DscCaracteristicas(32).DescricaoVN, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoVN <> "", DscCaracteristicas(33).DescricaoVN, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoVN <> "", DscCaracteristicas(34).DescricaoVN, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoVN <> "", DscCaracteristicas(35).DescricaoVN, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36, which is filled by codes that round to 37, such as 36.6 or
            ' 37.4.
            Car37.Text = If(DscCaracteristicas(36).DescricaoVN <> "", DscCaracteristicas(36).DescricaoVN, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoVN <> "", DscCaracteristicas(37).DescricaoVN, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoVN <> "", DscCaracteristicas(38).DescricaoVN, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39, the slot of CodCarTip 40. After this line the method returns.
            Car40.Text = If(DscCaracteristicas(39).DescricaoVN <> "", DscCaracteristicas(39).DescricaoVN, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 8 Then 'IT
            ' Idioma 8 reads DescricaoIT, filled from DscCarTipIT, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoIT <> "", DscCaracteristicas(0).DescricaoIT, DscCaracteristicas(0).DescricaoPT)
            ' Car02 shows DescricaoIT of slot 1 when it has any text, even a single character, and
            ' DescricaoPT otherwise.
            Car02.Text = If(DscCaracteristicas(1).DescricaoIT <> "", DscCaracteristicas(1).DescricaoIT, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoIT <> "", DscCaracteristicas(2).DescricaoIT, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoIT <> "", DscCaracteristicas(3).DescricaoIT, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoIT <> "", DscCaracteristicas(4).DescricaoIT, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoIT <> "", DscCaracteristicas(5).DescricaoIT, DscCaracteristicas(5).DescricaoPT)
            ' For a row with CodCarTip 7, an empty DscCarTipIT and DscCarTip text, Car07 shows the
            ' Portuguese text. The log entry for that row still records the empty IT text.
            Car07.Text = If(DscCaracteristicas(6).DescricaoIT <> "", DscCaracteristicas(6).DescricaoIT, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoIT <> "", DscCaracteristicas(7).DescricaoIT, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoIT <> "", DscCaracteristicas(8).DescricaoIT, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoIT <> "", DscCaracteristicas(9).DescricaoIT, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoIT <> "", DscCaracteristicas(10).DescricaoIT, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11. Slots are written in row order, so when a row for code 12
            ' appears twice, Car12 reflects the second.
            Car12.Text = If(DscCaracteristicas(11).DescricaoIT <> "", DscCaracteristicas(11).DescricaoIT, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoIT <> "", DscCaracteristicas(12).DescricaoIT, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoIT <> "", DscCaracteristicas(13).DescricaoIT, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoIT <> "", DscCaracteristicas(14).DescricaoIT, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoIT <> "", DscCaracteristicas(15).DescricaoIT, DscCaracteristicas(15).DescricaoPT)
            ' If the loop ended at the row for code 17 while writing a column after IT, slot 16
            ' holds the new IT text but may keep old texts for the later columns, including the
            ' Portuguese one used as fallback.
            Car17.Text = If(DscCaracteristicas(16).DescricaoIT <> "", DscCaracteristicas(16).DescricaoIT, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoIT <> "", DscCaracteristicas(17).DescricaoIT, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoIT <> "", DscCaracteristicas(18).DescricaoIT, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoIT <> "", DscCaracteristicas(19).DescricaoIT, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoIT <> "", DscCaracteristicas(20).DescricaoIT, DscCaracteristicas(20).DescricaoPT)
            ' The index on this line is the same in all twenty-two blocks. An index changed in one
            ' block would show a different characteristic in Car22 under that Idioma only.
            Car22.Text = If(DscCaracteristicas(21).DescricaoIT <> "", DscCaracteristicas(21).DescricaoIT, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoIT <> "", DscCaracteristicas(22).DescricaoIT, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoIT <> "", DscCaracteristicas(23).DescricaoIT, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoIT <> "", DscCaracteristicas(24).DescricaoIT, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoIT <> "", DscCaracteristicas(25).DescricaoIT, DscCaracteristicas(25).DescricaoPT)
            ' A row with a null CodCarTip is skipped entirely, so Car27 cannot be filled by a row
            ' that lacks its code, even if that row's IT text is set.
            Car27.Text = If(DscCaracteristicas(26).DescricaoIT <> "", DscCaracteristicas(26).DescricaoIT, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoIT <> "", DscCaracteristicas(27).DescricaoIT, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoIT <> "", DscCaracteristicas(28).DescricaoIT, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoIT <> "", DscCaracteristicas(29).DescricaoIT, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoIT <> "", DscCaracteristicas(30).DescricaoIT, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. A stored 31.5 and a stored 32.5 both round to 32 and land here.
            Car32.Text = If(DscCaracteristicas(31).DescricaoIT <> "", DscCaracteristicas(31).DescricaoIT, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoIT <> "", DscCaracteristicas(32).DescricaoIT, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoIT <> "", DscCaracteristicas(33).DescricaoIT, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoIT <> "", DscCaracteristicas(34).DescricaoIT, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoIT <> "", DscCaracteristicas(35).DescricaoIT, DscCaracteristicas(35).DescricaoPT)
            ' An exception here, with a thirty-six-element array, leaves Car37 to Car40 unchanged.
            ' The loop's catch does not cover the label block.
            Car37.Text = If(DscCaracteristicas(36).DescricaoIT <> "", DscCaracteristicas(36).DescricaoIT, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoIT <> "", DscCaracteristicas(37).DescricaoIT, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoIT <> "", DscCaracteristicas(38).DescricaoIT, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. Codes 0 and 41 are both rejected, so neither the first label
            ' nor the last can be filled by a code just outside the range.
            Car40.Text = If(DscCaracteristicas(39).DescricaoIT <> "", DscCaracteristicas(39).DescricaoIT, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 9 Then 'CZ
            ' Idioma 9 reads DescricaoCZ, filled from DscCarTipCZ, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoCZ <> "", DscCaracteristicas(0).DescricaoCZ, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. With text in DescricaoCZ it shows that text, and with an empty
            ' one it shows DescricaoPT.
            Car02.Text = If(DscCaracteristicas(1).DescricaoCZ <> "", DscCaracteristicas(1).DescricaoCZ, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoCZ <> "", DscCaracteristicas(2).DescricaoCZ, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoCZ <> "", DscCaracteristicas(3).DescricaoCZ, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoCZ <> "", DscCaracteristicas(4).DescricaoCZ, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoCZ <> "", DscCaracteristicas(5).DescricaoCZ, DscCaracteristicas(5).DescricaoPT)
            ' Suppose the row with code 7 failed at a column before CZ. Slot 6's CZ text is then
            ' as it was before the call, so Car07 may show text from before this call.
            Car07.Text = If(DscCaracteristicas(6).DescricaoCZ <> "", DscCaracteristicas(6).DescricaoCZ, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoCZ <> "", DscCaracteristicas(7).DescricaoCZ, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoCZ <> "", DscCaracteristicas(8).DescricaoCZ, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoCZ <> "", DscCaracteristicas(9).DescricaoCZ, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoCZ <> "", DscCaracteristicas(10).DescricaoCZ, DscCaracteristicas(10).DescricaoPT)
            ' Car12 is written whether or not any row named code 12. With no such row, it reflects
            ' the array as CarregarCaracteristicas left it.
            Car12.Text = If(DscCaracteristicas(11).DescricaoCZ <> "", DscCaracteristicas(11).DescricaoCZ, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoCZ <> "", DscCaracteristicas(12).DescricaoCZ, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoCZ <> "", DscCaracteristicas(13).DescricaoCZ, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoCZ <> "", DscCaracteristicas(14).DescricaoCZ, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoCZ <> "", DscCaracteristicas(15).DescricaoCZ, DscCaracteristicas(15).DescricaoPT)
            ' Only the CZ and PT properties of slot 16 are read. The other languages of that slot
            ' do not affect Car17 under Idioma 9.
            Car17.Text = If(DscCaracteristicas(16).DescricaoCZ <> "", DscCaracteristicas(16).DescricaoCZ, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoCZ <> "", DscCaracteristicas(17).DescricaoCZ, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoCZ <> "", DscCaracteristicas(18).DescricaoCZ, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoCZ <> "", DscCaracteristicas(19).DescricaoCZ, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoCZ <> "", DscCaracteristicas(20).DescricaoCZ, DscCaracteristicas(20).DescricaoPT)
            ' Car22 reads slot 21. Code 22 in the database always lands there, and a stored 21.6
            ' does too after rounding.
            Car22.Text = If(DscCaracteristicas(21).DescricaoCZ <> "", DscCaracteristicas(21).DescricaoCZ, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoCZ <> "", DscCaracteristicas(22).DescricaoCZ, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoCZ <> "", DscCaracteristicas(23).DescricaoCZ, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoCZ <> "", DscCaracteristicas(24).DescricaoCZ, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoCZ <> "", DscCaracteristicas(25).DescricaoCZ, DscCaracteristicas(25).DescricaoPT)
            ' With both DescricaoCZ and DescricaoPT empty in slot 26, Car27 gets the empty
            ' Portuguese value and shows nothing.
            Car27.Text = If(DscCaracteristicas(26).DescricaoCZ <> "", DscCaracteristicas(26).DescricaoCZ, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoCZ <> "", DscCaracteristicas(27).DescricaoCZ, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoCZ <> "", DscCaracteristicas(28).DescricaoCZ, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoCZ <> "", DscCaracteristicas(29).DescricaoCZ, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoCZ <> "", DscCaracteristicas(30).DescricaoCZ, DscCaracteristicas(30).DescricaoPT)
            ' Every label is assigned exactly once per call, so after this line Car32 holds its
            ' final text for the call.
            Car32.Text = If(DscCaracteristicas(31).DescricaoCZ <> "", DscCaracteristicas(31).DescricaoCZ, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoCZ <> "", DscCaracteristicas(32).DescricaoCZ, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoCZ <> "", DscCaracteristicas(33).DescricaoCZ, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoCZ <> "", DscCaracteristicas(34).DescricaoCZ, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoCZ <> "", DscCaracteristicas(35).DescricaoCZ, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. Duplicate rows for code 37 leave only the last one's CZ and PT
            ' texts, so Car37 never combines two rows.
            Car37.Text = If(DscCaracteristicas(36).DescricaoCZ <> "", DscCaracteristicas(36).DescricaoCZ, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoCZ <> "", DscCaracteristicas(37).DescricaoCZ, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoCZ <> "", DscCaracteristicas(38).DescricaoCZ, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. If the array held exactly thirty-nine elements, this is the
            ' line that throws, after Car01 to Car39 were updated.
            Car40.Text = If(DscCaracteristicas(39).DescricaoCZ <> "", DscCaracteristicas(39).DescricaoCZ, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 10 Then 'PL
            ' Idioma 10 reads DescricaoPL, filled from DscCarTipPL, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoPL <> "", DscCaracteristicas(0).DescricaoPL, DscCaracteristicas(0).DescricaoPT)
            ' Car02 shows the PL text of slot 1 if it is set, and the Portuguese text otherwise. A
            ' PL text differing only in case from the Portuguese one still counts as present.
            Car02.Text = If(DscCaracteristicas(1).DescricaoPL <> "", DscCaracteristicas(1).DescricaoPL, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoPL <> "", DscCaracteristicas(2).DescricaoPL, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoPL <> "", DscCaracteristicas(3).DescricaoPL, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoPL <> "", DscCaracteristicas(4).DescricaoPL, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoPL <> "", DscCaracteristicas(5).DescricaoPL, DscCaracteristicas(5).DescricaoPT)
            ' Car07 reads slot 6. Codes 6.5 and 7.5 round away from 7, to 6 and 8, so only rows
            ' that round to 7 reach this label.
            Car07.Text = If(DscCaracteristicas(6).DescricaoPL <> "", DscCaracteristicas(6).DescricaoPL, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoPL <> "", DscCaracteristicas(7).DescricaoPL, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoPL <> "", DscCaracteristicas(8).DescricaoPL, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoPL <> "", DscCaracteristicas(9).DescricaoPL, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoPL <> "", DscCaracteristicas(10).DescricaoPL, DscCaracteristicas(10).DescricaoPT)
            ' Under Idioma 10 the other twenty language properties of slot 11 are not read, so
            ' Car12 depends on two properties only.
            Car12.Text = If(DscCaracteristicas(11).DescricaoPL <> "", DscCaracteristicas(11).DescricaoPL, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoPL <> "", DscCaracteristicas(12).DescricaoPL, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoPL <> "", DscCaracteristicas(13).DescricaoPL, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoPL <> "", DscCaracteristicas(14).DescricaoPL, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoPL <> "", DscCaracteristicas(15).DescricaoPL, DscCaracteristicas(15).DescricaoPT)
            ' A code of 17 stored as the text 17 converts like the number, so a text-typed code
            ' column still fills slot 16 for Car17.
            Car17.Text = If(DscCaracteristicas(16).DescricaoPL <> "", DscCaracteristicas(16).DescricaoPL, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoPL <> "", DscCaracteristicas(17).DescricaoPL, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoPL <> "", DscCaracteristicas(18).DescricaoPL, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoPL <> "", DscCaracteristicas(19).DescricaoPL, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoPL <> "", DscCaracteristicas(20).DescricaoPL, DscCaracteristicas(20).DescricaoPT)
            ' If the Erro dialog was shown during the loop, Car22 is written only after the user
            ' closed it, since the label block runs after the Using block ends.
            Car22.Text = If(DscCaracteristicas(21).DescricaoPL <> "", DscCaracteristicas(21).DescricaoPL, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoPL <> "", DscCaracteristicas(22).DescricaoPL, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoPL <> "", DscCaracteristicas(23).DescricaoPL, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoPL <> "", DscCaracteristicas(24).DescricaoPL, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoPL <> "", DscCaracteristicas(25).DescricaoPL, DscCaracteristicas(25).DescricaoPT)
            ' Car27 reads slot 26, from the row with code 27. A row coded 26.5 rounds to 26 and
            ' goes to Car26 instead.
            Car27.Text = If(DscCaracteristicas(26).DescricaoPL <> "", DscCaracteristicas(26).DescricaoPL, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoPL <> "", DscCaracteristicas(27).DescricaoPL, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoPL <> "", DscCaracteristicas(28).DescricaoPL, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoPL <> "", DscCaracteristicas(29).DescricaoPL, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoPL <> "", DscCaracteristicas(30).DescricaoPL, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. With text in both DescricaoPL and DescricaoPT it shows PL only,
            ' never the two combined.
            Car32.Text = If(DscCaracteristicas(31).DescricaoPL <> "", DscCaracteristicas(31).DescricaoPL, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoPL <> "", DscCaracteristicas(32).DescricaoPL, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoPL <> "", DscCaracteristicas(33).DescricaoPL, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoPL <> "", DscCaracteristicas(34).DescricaoPL, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoPL <> "", DscCaracteristicas(35).DescricaoPL, DscCaracteristicas(35).DescricaoPT)
            ' The array is not reset between the loop and this point, so any value a row wrote
            ' into slot 36 is what Car37 shows.
            Car37.Text = If(DscCaracteristicas(36).DescricaoPL <> "", DscCaracteristicas(36).DescricaoPL, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoPL <> "", DscCaracteristicas(37).DescricaoPL, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoPL <> "", DscCaracteristicas(38).DescricaoPL, DscCaracteristicas(38).DescricaoPT)
            ' After Car40, control leaves the If chain. No other branch runs, so all labels
            ' reflect Idioma 10 only.
            Car40.Text = If(DscCaracteristicas(39).DescricaoPL <> "", DscCaracteristicas(39).DescricaoPL, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 11 Then 'NO
            ' Idioma 11 reads DescricaoNO, filled from DscCarTipNO, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoNO <> "", DscCaracteristicas(0).DescricaoNO, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. A row with CodCarTip 2 whose DscCarTipNO is null yields
            ' Portuguese text here, and one with NO text yields that text.
            Car02.Text = If(DscCaracteristicas(1).DescricaoNO <> "", DscCaracteristicas(1).DescricaoNO, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoNO <> "", DscCaracteristicas(2).DescricaoNO, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoNO <> "", DscCaracteristicas(3).DescricaoNO, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoNO <> "", DscCaracteristicas(4).DescricaoNO, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoNO <> "", DscCaracteristicas(5).DescricaoNO, DscCaracteristicas(5).DescricaoPT)
            ' A different row order in the query result can change Car07 only when two rows share
            ' a code that rounds to 7.
            Car07.Text = If(DscCaracteristicas(6).DescricaoNO <> "", DscCaracteristicas(6).DescricaoNO, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoNO <> "", DscCaracteristicas(7).DescricaoNO, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoNO <> "", DscCaracteristicas(8).DescricaoNO, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoNO <> "", DscCaracteristicas(9).DescricaoNO, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoNO <> "", DscCaracteristicas(10).DescricaoNO, DscCaracteristicas(10).DescricaoPT)
            ' In this branch, slot 11's NO and PT properties are the only ones read. The remaining
            ' languages matter only for other Idioma values and the log.
            Car12.Text = If(DscCaracteristicas(11).DescricaoNO <> "", DscCaracteristicas(11).DescricaoNO, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoNO <> "", DscCaracteristicas(12).DescricaoNO, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoNO <> "", DscCaracteristicas(13).DescricaoNO, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoNO <> "", DscCaracteristicas(14).DescricaoNO, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoNO <> "", DscCaracteristicas(15).DescricaoNO, DscCaracteristicas(15).DescricaoPT)
            ' Car17 reads slot 16. A stored 16.5 rounds to 16 and goes to Car16, not here, because
            ' a half-valued code moves to its even neighbour.
            Car17.Text = If(DscCaracteristicas(16).DescricaoNO <> "", DscCaracteristicas(16).DescricaoNO, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoNO <> "", DscCaracteristicas(17).DescricaoNO, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoNO <> "", DscCaracteristicas(18).DescricaoNO, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoNO <> "", DscCaracteristicas(19).DescricaoNO, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoNO <> "", DscCaracteristicas(20).DescricaoNO, DscCaracteristicas(20).DescricaoPT)
            ' Labels are written in ascending order, so an exception at any later line leaves
            ' Car22 already updated.
            Car22.Text = If(DscCaracteristicas(21).DescricaoNO <> "", DscCaracteristicas(21).DescricaoNO, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoNO <> "", DscCaracteristicas(22).DescricaoNO, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoNO <> "", DscCaracteristicas(23).DescricaoNO, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoNO <> "", DscCaracteristicas(24).DescricaoNO, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoNO <> "", DscCaracteristicas(25).DescricaoNO, DscCaracteristicas(25).DescricaoPT)
            ' If the loop's catch fired at the row for code 27, slot 26 holds whatever part of
            ' that row was written before the failure, and Car27 shows it.
            Car27.Text = If(DscCaracteristicas(26).DescricaoNO <> "", DscCaracteristicas(26).DescricaoNO, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoNO <> "", DscCaracteristicas(27).DescricaoNO, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoNO <> "", DscCaracteristicas(28).DescricaoNO, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoNO <> "", DscCaracteristicas(29).DescricaoNO, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoNO <> "", DscCaracteristicas(30).DescricaoNO, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. Text set on Car32 before the call is always replaced here, even
            ' by an empty string.
            Car32.Text = If(DscCaracteristicas(31).DescricaoNO <> "", DscCaracteristicas(31).DescricaoNO, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoNO <> "", DscCaracteristicas(32).DescricaoNO, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoNO <> "", DscCaracteristicas(33).DescricaoNO, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoNO <> "", DscCaracteristicas(34).DescricaoNO, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoNO <> "", DscCaracteristicas(35).DescricaoNO, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. With no row coded 37, it shows the slot's previous value.
            Car37.Text = If(DscCaracteristicas(36).DescricaoNO <> "", DscCaracteristicas(36).DescricaoNO, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoNO <> "", DscCaracteristicas(37).DescricaoNO, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoNO <> "", DscCaracteristicas(38).DescricaoNO, DscCaracteristicas(38).DescricaoPT)
            ' The branch ends after Car40. Idioma 11 never reads DescricaoEN or any other
            ' translation as a fallback.
            Car40.Text = If(DscCaracteristicas(39).DescricaoNO <> "", DscCaracteristicas(39).DescricaoNO, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 12 Then 'TH
            ' Idioma 12 reads DescricaoTH, filled from DscCarTipTH, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoTH <> "", DscCaracteristicas(0).DescricaoTH, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. A code of 2 and a stored 2.5 both land there, and the later row
            ' decides Car02's TH and Portuguese texts.
            Car02.Text = If(DscCaracteristicas(1).DescricaoTH <> "", DscCaracteristicas(1).DescricaoTH, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoTH <> "", DscCaracteristicas(2).DescricaoTH, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoTH <> "", DscCaracteristicas(3).DescricaoTH, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoTH <> "", DscCaracteristicas(4).DescricaoTH, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoTH <> "", DscCaracteristicas(5).DescricaoTH, DscCaracteristicas(5).DescricaoPT)
            ' Car07 shows DescricaoTH of slot 6 when it has text. TH is the second-last language
            ' written per row, so a failure while writing VN leaves TH already new.
            Car07.Text = If(DscCaracteristicas(6).DescricaoTH <> "", DscCaracteristicas(6).DescricaoTH, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoTH <> "", DscCaracteristicas(7).DescricaoTH, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoTH <> "", DscCaracteristicas(8).DescricaoTH, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoTH <> "", DscCaracteristicas(9).DescricaoTH, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoTH <> "", DscCaracteristicas(10).DescricaoTH, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11. A row coded 12 with both TH text and Portuguese text shows the
            ' TH text.
            Car12.Text = If(DscCaracteristicas(11).DescricaoTH <> "", DscCaracteristicas(11).DescricaoTH, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoTH <> "", DscCaracteristicas(12).DescricaoTH, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoTH <> "", DscCaracteristicas(13).DescricaoTH, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoTH <> "", DscCaracteristicas(14).DescricaoTH, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoTH <> "", DscCaracteristicas(15).DescricaoTH, DscCaracteristicas(15).DescricaoPT)
            ' Car17 reads slot 16. When code 17 is duplicated and the rows come back in a
            ' different order between two calls, Car17 can change between calls with no change in
            ' the data.
            Car17.Text = If(DscCaracteristicas(16).DescricaoTH <> "", DscCaracteristicas(16).DescricaoTH, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoTH <> "", DscCaracteristicas(17).DescricaoTH, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoTH <> "", DscCaracteristicas(18).DescricaoTH, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoTH <> "", DscCaracteristicas(19).DescricaoTH, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoTH <> "", DscCaracteristicas(20).DescricaoTH, DscCaracteristicas(20).DescricaoPT)
            ' Under Idioma 12, a row coded 22 with TH null and DscCarTip null leaves Car22 blank,
            ' though its log entry is still added.
            Car22.Text = If(DscCaracteristicas(21).DescricaoTH <> "", DscCaracteristicas(21).DescricaoTH, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoTH <> "", DscCaracteristicas(22).DescricaoTH, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoTH <> "", DscCaracteristicas(23).DescricaoTH, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoTH <> "", DscCaracteristicas(24).DescricaoTH, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoTH <> "", DscCaracteristicas(25).DescricaoTH, DscCaracteristicas(25).DescricaoPT)
            ' The slot index here, 26, is the code minus one, so the label number and the code
            ' match: Car27 shows characteristic 27.
            Car27.Text = If(DscCaracteristicas(26).DescricaoTH <> "", DscCaracteristicas(26).DescricaoTH, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoTH <> "", DscCaracteristicas(27).DescricaoTH, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoTH <> "", DscCaracteristicas(28).DescricaoTH, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoTH <> "", DscCaracteristicas(29).DescricaoTH, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoTH <> "", DscCaracteristicas(30).DescricaoTH, DscCaracteristicas(30).DescricaoPT)
            ' Every label in this branch goes through the same test, so the number of labels
            ' showing Portuguese equals the number of slots with empty TH text.
            Car32.Text = If(DscCaracteristicas(31).DescricaoTH <> "", DscCaracteristicas(31).DescricaoTH, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoTH <> "", DscCaracteristicas(32).DescricaoTH, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoTH <> "", DscCaracteristicas(33).DescricaoTH, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoTH <> "", DscCaracteristicas(34).DescricaoTH, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoTH <> "", DscCaracteristicas(35).DescricaoTH, DscCaracteristicas(35).DescricaoPT)
            ' With a thirty-six-element array, this line throws, and Car37 to Car40 keep their old
            ' text.
            Car37.Text = If(DscCaracteristicas(36).DescricaoTH <> "", DscCaracteristicas(36).DescricaoTH, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoTH <> "", DscCaracteristicas(37).DescricaoTH, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoTH <> "", DscCaracteristicas(38).DescricaoTH, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. After it the method ends without touching the log lists, which
            ' the loop already filled.
            Car40.Text = If(DscCaracteristicas(39).DescricaoTH <> "", DscCaracteristicas(39).DescricaoTH, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 13 Then 'DE
            ' Idioma 13 reads DescricaoDE, filled from DscCarTipDE, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoDE <> "", DscCaracteristicas(0).DescricaoDE, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. DE text of any length, even one character, is enough to hide the
            ' Portuguese text.
            Car02.Text = If(DscCaracteristicas(1).DescricaoDE <> "", DscCaracteristicas(1).DescricaoDE, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoDE <> "", DscCaracteristicas(2).DescricaoDE, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoDE <> "", DscCaracteristicas(3).DescricaoDE, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoDE <> "", DscCaracteristicas(4).DescricaoDE, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoDE <> "", DscCaracteristicas(5).DescricaoDE, DscCaracteristicas(5).DescricaoPT)
            ' A row with code 7 and DE text shows the DE text in Car07 regardless of its EN text,
            ' which the DE branch never reads.
            Car07.Text = If(DscCaracteristicas(6).DescricaoDE <> "", DscCaracteristicas(6).DescricaoDE, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoDE <> "", DscCaracteristicas(7).DescricaoDE, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoDE <> "", DscCaracteristicas(8).DescricaoDE, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoDE <> "", DscCaracteristicas(9).DescricaoDE, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoDE <> "", DscCaracteristicas(10).DescricaoDE, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11. If rows with codes 11.5 and 12.5 are both returned, the later
            ' one fills this label.
            Car12.Text = If(DscCaracteristicas(11).DescricaoDE <> "", DscCaracteristicas(11).DescricaoDE, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoDE <> "", DscCaracteristicas(12).DescricaoDE, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoDE <> "", DscCaracteristicas(13).DescricaoDE, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoDE <> "", DscCaracteristicas(14).DescricaoDE, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoDE <> "", DscCaracteristicas(15).DescricaoDE, DscCaracteristicas(15).DescricaoPT)
            ' If the row for code 17 is missing, this branch does not hide or clear Car17; it
            ' shows whatever slot 16 holds.
            Car17.Text = If(DscCaracteristicas(16).DescricaoDE <> "", DscCaracteristicas(16).DescricaoDE, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoDE <> "", DscCaracteristicas(17).DescricaoDE, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoDE <> "", DscCaracteristicas(18).DescricaoDE, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoDE <> "", DscCaracteristicas(19).DescricaoDE, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoDE <> "", DscCaracteristicas(20).DescricaoDE, DscCaracteristicas(20).DescricaoPT)
            ' A slot's DE property is written only by rows with that code, so DescricaoDE of slot
            ' 21 comes only from rows coded 22 after rounding.
            Car22.Text = If(DscCaracteristicas(21).DescricaoDE <> "", DscCaracteristicas(21).DescricaoDE, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoDE <> "", DscCaracteristicas(22).DescricaoDE, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoDE <> "", DscCaracteristicas(23).DescricaoDE, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoDE <> "", DscCaracteristicas(24).DescricaoDE, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoDE <> "", DscCaracteristicas(25).DescricaoDE, DscCaracteristicas(25).DescricaoPT)
            ' The fallback reads DescricaoPT of the same slot, 26, never of a neighbouring slot.
            Car27.Text = If(DscCaracteristicas(26).DescricaoDE <> "", DscCaracteristicas(26).DescricaoDE, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoDE <> "", DscCaracteristicas(27).DescricaoDE, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoDE <> "", DscCaracteristicas(28).DescricaoDE, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoDE <> "", DscCaracteristicas(29).DescricaoDE, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoDE <> "", DscCaracteristicas(30).DescricaoDE, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. With forty rows that all lack DE text, every label in this
            ' branch shows Portuguese.
            Car32.Text = If(DscCaracteristicas(31).DescricaoDE <> "", DscCaracteristicas(31).DescricaoDE, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoDE <> "", DscCaracteristicas(32).DescricaoDE, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoDE <> "", DscCaracteristicas(33).DescricaoDE, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoDE <> "", DscCaracteristicas(34).DescricaoDE, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoDE <> "", DscCaracteristicas(35).DescricaoDE, DscCaracteristicas(35).DescricaoPT)
            ' Repeated rows with code 37 give Car37 one text but add one log entry each.
            Car37.Text = If(DscCaracteristicas(36).DescricaoDE <> "", DscCaracteristicas(36).DescricaoDE, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoDE <> "", DscCaracteristicas(37).DescricaoDE, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoDE <> "", DscCaracteristicas(38).DescricaoDE, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39, and the If chain ends after this line for Idioma 13.
            Car40.Text = If(DscCaracteristicas(39).DescricaoDE <> "", DscCaracteristicas(39).DescricaoDE, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 14 Then 'CN
            ' Idioma 14 reads DescricaoCN, filled from DscCarTipCN, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoCN <> "", DscCaracteristicas(0).DescricaoCN, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. A row coded 2 with CN text and no DscCarTip still shows the CN
            ' text here.
            Car02.Text = If(DscCaracteristicas(1).DescricaoCN <> "", DscCaracteristicas(1).DescricaoCN, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoCN <> "", DscCaracteristicas(2).DescricaoCN, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoCN <> "", DscCaracteristicas(3).DescricaoCN, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoCN <> "", DscCaracteristicas(4).DescricaoCN, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoCN <> "", DscCaracteristicas(5).DescricaoCN, DscCaracteristicas(5).DescricaoPT)
            ' If slot 6's CN text is empty, Car07 uses slot 6's Portuguese text, which may be the
            ' value CarregarCaracteristicas left when no row was coded 7.
            Car07.Text = If(DscCaracteristicas(6).DescricaoCN <> "", DscCaracteristicas(6).DescricaoCN, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoCN <> "", DscCaracteristicas(7).DescricaoCN, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoCN <> "", DscCaracteristicas(8).DescricaoCN, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoCN <> "", DscCaracteristicas(9).DescricaoCN, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoCN <> "", DscCaracteristicas(10).DescricaoCN, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11. Stored codes 11.5 and 12.4 both round to 12 and fill it.
            Car12.Text = If(DscCaracteristicas(11).DescricaoCN <> "", DscCaracteristicas(11).DescricaoCN, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoCN <> "", DscCaracteristicas(12).DescricaoCN, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoCN <> "", DscCaracteristicas(13).DescricaoCN, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoCN <> "", DscCaracteristicas(14).DescricaoCN, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoCN <> "", DscCaracteristicas(15).DescricaoCN, DscCaracteristicas(15).DescricaoPT)
            ' Text on Car17 from an earlier call is always replaced. A characteristic removed from
            ' the table therefore shows whatever CarregarCaracteristicas now leaves in slot 16.
            Car17.Text = If(DscCaracteristicas(16).DescricaoCN <> "", DscCaracteristicas(16).DescricaoCN, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoCN <> "", DscCaracteristicas(17).DescricaoCN, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoCN <> "", DscCaracteristicas(18).DescricaoCN, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoCN <> "", DscCaracteristicas(19).DescricaoCN, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoCN <> "", DscCaracteristicas(20).DescricaoCN, DscCaracteristicas(20).DescricaoPT)
            ' Labels are not updated while the loop's error dialog is open, only after it closes.
            ' Car22 then shows the partly filled slot.
            Car22.Text = If(DscCaracteristicas(21).DescricaoCN <> "", DscCaracteristicas(21).DescricaoCN, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoCN <> "", DscCaracteristicas(22).DescricaoCN, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoCN <> "", DscCaracteristicas(23).DescricaoCN, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoCN <> "", DscCaracteristicas(24).DescricaoCN, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoCN <> "", DscCaracteristicas(25).DescricaoCN, DscCaracteristicas(25).DescricaoPT)
            ' Car27 reads only CN and PT from slot 26. The nineteen other languages in that slot
            ' are not read in this branch.
            Car27.Text = If(DscCaracteristicas(26).DescricaoCN <> "", DscCaracteristicas(26).DescricaoCN, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoCN <> "", DscCaracteristicas(27).DescricaoCN, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoCN <> "", DscCaracteristicas(28).DescricaoCN, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoCN <> "", DscCaracteristicas(29).DescricaoCN, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoCN <> "", DscCaracteristicas(30).DescricaoCN, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. When CN text is present, slot 31's DescricaoPT is not read at
            ' all.
            Car32.Text = If(DscCaracteristicas(31).DescricaoCN <> "", DscCaracteristicas(31).DescricaoCN, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoCN <> "", DscCaracteristicas(32).DescricaoCN, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoCN <> "", DscCaracteristicas(33).DescricaoCN, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoCN <> "", DscCaracteristicas(34).DescricaoCN, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoCN <> "", DscCaracteristicas(35).DescricaoCN, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. After rounding, a stored 36.5 goes to Car36 and 37.5 goes to
            ' Car38.
            Car37.Text = If(DscCaracteristicas(36).DescricaoCN <> "", DscCaracteristicas(36).DescricaoCN, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoCN <> "", DscCaracteristicas(37).DescricaoCN, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoCN <> "", DscCaracteristicas(38).DescricaoCN, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. With only thirty-nine elements in the array, this is the one
            ' line that throws.
            Car40.Text = If(DscCaracteristicas(39).DescricaoCN <> "", DscCaracteristicas(39).DescricaoCN, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 15 Then 'SA
            ' Idioma 15 reads DescricaoSA, filled from DscCarTipSA, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoSA <> "", DscCaracteristicas(0).DescricaoSA, DscCaracteristicas(0).DescricaoPT)
            ' DescricaoSA of slot 1 wins whenever it is not empty, and only then is DescricaoPT
            ' skipped for Car02.
            Car02.Text = If(DscCaracteristicas(1).DescricaoSA <> "", DscCaracteristicas(1).DescricaoSA, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoSA <> "", DscCaracteristicas(2).DescricaoSA, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoSA <> "", DscCaracteristicas(3).DescricaoSA, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoSA <> "", DscCaracteristicas(4).DescricaoSA, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoSA <> "", DscCaracteristicas(5).DescricaoSA, DscCaracteristicas(5).DescricaoPT)
            ' Car07 reads slot 6, which only rows whose code rounds to 7 fill.
            Car07.Text = If(DscCaracteristicas(6).DescricaoSA <> "", DscCaracteristicas(6).DescricaoSA, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoSA <> "", DscCaracteristicas(7).DescricaoSA, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoSA <> "", DscCaracteristicas(8).DescricaoSA, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoSA <> "", DscCaracteristicas(9).DescricaoSA, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoSA <> "", DscCaracteristicas(10).DescricaoSA, DscCaracteristicas(10).DescricaoPT)
            ' The labels of this branch are written in order from Car01 to Car40. An exception
            ' partway leaves lower labels updated and higher ones unchanged.
            Car12.Text = If(DscCaracteristicas(11).DescricaoSA <> "", DscCaracteristicas(11).DescricaoSA, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoSA <> "", DscCaracteristicas(12).DescricaoSA, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoSA <> "", DscCaracteristicas(13).DescricaoSA, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoSA <> "", DscCaracteristicas(14).DescricaoSA, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoSA <> "", DscCaracteristicas(15).DescricaoSA, DscCaracteristicas(15).DescricaoPT)
            ' A row coded 17 with a null SA text and DscCarTip text shows Portuguese in Car17.
            ' Under the EN branch the same row would show its EN text, when set.
            Car17.Text = If(DscCaracteristicas(16).DescricaoSA <> "", DscCaracteristicas(16).DescricaoSA, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoSA <> "", DscCaracteristicas(17).DescricaoSA, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoSA <> "", DscCaracteristicas(18).DescricaoSA, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoSA <> "", DscCaracteristicas(19).DescricaoSA, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoSA <> "", DscCaracteristicas(20).DescricaoSA, DscCaracteristicas(20).DescricaoPT)
            ' With zero rows returned, every SA and PT property keeps its earlier value. Car22
            ' then shows the same as on a call where code 22 had no row.
            Car22.Text = If(DscCaracteristicas(21).DescricaoSA <> "", DscCaracteristicas(21).DescricaoSA, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoSA <> "", DscCaracteristicas(22).DescricaoSA, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoSA <> "", DscCaracteristicas(23).DescricaoSA, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoSA <> "", DscCaracteristicas(24).DescricaoSA, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoSA <> "", DscCaracteristicas(25).DescricaoSA, DscCaracteristicas(25).DescricaoPT)
            ' Suppose the row coded 27 threw at its SA column. Slot 26 then has BA to RU new and
            ' SA onward old, so Car27 shows an older SA text next to a newer Portuguese one.
            Car27.Text = If(DscCaracteristicas(26).DescricaoSA <> "", DscCaracteristicas(26).DescricaoSA, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoSA <> "", DscCaracteristicas(27).DescricaoSA, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoSA <> "", DscCaracteristicas(28).DescricaoSA, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoSA <> "", DscCaracteristicas(29).DescricaoSA, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoSA <> "", DscCaracteristicas(30).DescricaoSA, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. Its SA text came from the last returned row with code 32.
            Car32.Text = If(DscCaracteristicas(31).DescricaoSA <> "", DscCaracteristicas(31).DescricaoSA, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoSA <> "", DscCaracteristicas(32).DescricaoSA, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoSA <> "", DscCaracteristicas(33).DescricaoSA, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoSA <> "", DscCaracteristicas(34).DescricaoSA, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoSA <> "", DscCaracteristicas(35).DescricaoSA, DscCaracteristicas(35).DescricaoPT)
            ' All forty lines use the slot number one below the label. Reading slot 37 here would
            ' show characteristic 38 twice, in Car37 and in Car38.
            Car37.Text = If(DscCaracteristicas(36).DescricaoSA <> "", DscCaracteristicas(36).DescricaoSA, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoSA <> "", DscCaracteristicas(37).DescricaoSA, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoSA <> "", DscCaracteristicas(38).DescricaoSA, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. After this line the method returns with all forty labels
            ' written for Idioma 15.
            Car40.Text = If(DscCaracteristicas(39).DescricaoSA <> "", DscCaracteristicas(39).DescricaoSA, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 16 Then 'NL
            ' Idioma 16 reads DescricaoNL, filled from DscCarTipNL, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoNL <> "", DscCaracteristicas(0).DescricaoNL, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. An NL text equal to the Portuguese one still counts as present,
            ' and the label shows the same text either way.
            Car02.Text = If(DscCaracteristicas(1).DescricaoNL <> "", DscCaracteristicas(1).DescricaoNL, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoNL <> "", DscCaracteristicas(2).DescricaoNL, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoNL <> "", DscCaracteristicas(3).DescricaoNL, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoNL <> "", DscCaracteristicas(4).DescricaoNL, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoNL <> "", DscCaracteristicas(5).DescricaoNL, DscCaracteristicas(5).DescricaoPT)
            ' The labels do not check that a row existed for code 7, so a slot never filled shows
            ' its prefilled values in Car07.
            Car07.Text = If(DscCaracteristicas(6).DescricaoNL <> "", DscCaracteristicas(6).DescricaoNL, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoNL <> "", DscCaracteristicas(7).DescricaoNL, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoNL <> "", DscCaracteristicas(8).DescricaoNL, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoNL <> "", DscCaracteristicas(9).DescricaoNL, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoNL <> "", DscCaracteristicas(10).DescricaoNL, DscCaracteristicas(10).DescricaoPT)
            ' A call that returned only codes 12 and 13 updates slots 11 and 12 for Car12 and
            ' Car13. The other thirty-eight labels show prefilled slots.
            Car12.Text = If(DscCaracteristicas(11).DescricaoNL <> "", DscCaracteristicas(11).DescricaoNL, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoNL <> "", DscCaracteristicas(12).DescricaoNL, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoNL <> "", DscCaracteristicas(13).DescricaoNL, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoNL <> "", DscCaracteristicas(14).DescricaoNL, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoNL <> "", DscCaracteristicas(15).DescricaoNL, DscCaracteristicas(15).DescricaoPT)
            ' Car17 reads slot 16. Duplicated code 17 rows produce two log entries but one label
            ' text.
            Car17.Text = If(DscCaracteristicas(16).DescricaoNL <> "", DscCaracteristicas(16).DescricaoNL, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoNL <> "", DscCaracteristicas(17).DescricaoNL, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoNL <> "", DscCaracteristicas(18).DescricaoNL, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoNL <> "", DscCaracteristicas(19).DescricaoNL, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoNL <> "", DscCaracteristicas(20).DescricaoNL, DscCaracteristicas(20).DescricaoPT)
            ' The branch is chosen before the forty assignments, so all labels of one call, Car22
            ' included, follow the same language.
            Car22.Text = If(DscCaracteristicas(21).DescricaoNL <> "", DscCaracteristicas(21).DescricaoNL, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoNL <> "", DscCaracteristicas(22).DescricaoNL, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoNL <> "", DscCaracteristicas(23).DescricaoNL, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoNL <> "", DscCaracteristicas(24).DescricaoNL, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoNL <> "", DscCaracteristicas(25).DescricaoNL, DscCaracteristicas(25).DescricaoPT)
            ' Car27 reads slot 26. A stored 26.5 rounds to 26 and goes to Car26, not here.
            Car27.Text = If(DscCaracteristicas(26).DescricaoNL <> "", DscCaracteristicas(26).DescricaoNL, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoNL <> "", DscCaracteristicas(27).DescricaoNL, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoNL <> "", DscCaracteristicas(28).DescricaoNL, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoNL <> "", DscCaracteristicas(29).DescricaoNL, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoNL <> "", DscCaracteristicas(30).DescricaoNL, DscCaracteristicas(30).DescricaoPT)
            ' With NL text in slot 31 and the Portuguese text empty, Car32 shows NL. With both
            ' empty, it is blank.
            Car32.Text = If(DscCaracteristicas(31).DescricaoNL <> "", DscCaracteristicas(31).DescricaoNL, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoNL <> "", DscCaracteristicas(32).DescricaoNL, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoNL <> "", DscCaracteristicas(33).DescricaoNL, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoNL <> "", DscCaracteristicas(34).DescricaoNL, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoNL <> "", DscCaracteristicas(35).DescricaoNL, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36, and any text Car37 had before the call is replaced.
            Car37.Text = If(DscCaracteristicas(36).DescricaoNL <> "", DscCaracteristicas(36).DescricaoNL, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoNL <> "", DscCaracteristicas(37).DescricaoNL, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoNL <> "", DscCaracteristicas(38).DescricaoNL, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. With Idioma 16, no other branch runs after this line.
            Car40.Text = If(DscCaracteristicas(39).DescricaoNL <> "", DscCaracteristicas(39).DescricaoNL, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 17 Then 'HU
            ' Idioma 17 reads DescricaoHU, filled from DscCarTipHU, and falls back to DescricaoPT
            ' slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoHU <> "", DscCaracteristicas(0).DescricaoHU, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. A row with code 2 whose HU column is empty falls back to its
            ' Portuguese text here.
            Car02.Text = If(DscCaracteristicas(1).DescricaoHU <> "", DscCaracteristicas(1).DescricaoHU, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoHU <> "", DscCaracteristicas(2).DescricaoHU, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoHU <> "", DscCaracteristicas(3).DescricaoHU, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoHU <> "", DscCaracteristicas(4).DescricaoHU, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoHU <> "", DscCaracteristicas(5).DescricaoHU, DscCaracteristicas(5).DescricaoPT)
            ' A loop that failed at the row for code 7 after writing HR but before HU leaves the
            ' HU text of slot 6 old, so Car07 may show it.
            Car07.Text = If(DscCaracteristicas(6).DescricaoHU <> "", DscCaracteristicas(6).DescricaoHU, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoHU <> "", DscCaracteristicas(7).DescricaoHU, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoHU <> "", DscCaracteristicas(8).DescricaoHU, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoHU <> "", DscCaracteristicas(9).DescricaoHU, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoHU <> "", DscCaracteristicas(10).DescricaoHU, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11, which rows rounding to 12 write, such as 11.5, 12 or 12.4.
            Car12.Text = If(DscCaracteristicas(11).DescricaoHU <> "", DscCaracteristicas(11).DescricaoHU, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoHU <> "", DscCaracteristicas(12).DescricaoHU, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoHU <> "", DscCaracteristicas(13).DescricaoHU, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoHU <> "", DscCaracteristicas(14).DescricaoHU, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoHU <> "", DscCaracteristicas(15).DescricaoHU, DscCaracteristicas(15).DescricaoPT)
            ' Under Idioma 17 only HU and PT of slot 16 are read for Car17.
            Car17.Text = If(DscCaracteristicas(16).DescricaoHU <> "", DscCaracteristicas(16).DescricaoHU, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoHU <> "", DscCaracteristicas(17).DescricaoHU, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoHU <> "", DscCaracteristicas(18).DescricaoHU, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoHU <> "", DscCaracteristicas(19).DescricaoHU, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoHU <> "", DscCaracteristicas(20).DescricaoHU, DscCaracteristicas(20).DescricaoPT)
            ' A duplicated code 22 leaves the later row's HU and PT texts in slot 21.
            Car22.Text = If(DscCaracteristicas(21).DescricaoHU <> "", DscCaracteristicas(21).DescricaoHU, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoHU <> "", DscCaracteristicas(22).DescricaoHU, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoHU <> "", DscCaracteristicas(23).DescricaoHU, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoHU <> "", DscCaracteristicas(24).DescricaoHU, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoHU <> "", DscCaracteristicas(25).DescricaoHU, DscCaracteristicas(25).DescricaoPT)
            ' The labels are written even after the Erro dialog reported a loop failure, so Car27
            ' may show a mix of new and old slot data.
            Car27.Text = If(DscCaracteristicas(26).DescricaoHU <> "", DscCaracteristicas(26).DescricaoHU, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoHU <> "", DscCaracteristicas(27).DescricaoHU, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoHU <> "", DscCaracteristicas(28).DescricaoHU, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoHU <> "", DscCaracteristicas(29).DescricaoHU, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoHU <> "", DscCaracteristicas(30).DescricaoHU, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. A code of 32 stored as text converts like the number and fills
            ' it.
            Car32.Text = If(DscCaracteristicas(31).DescricaoHU <> "", DscCaracteristicas(31).DescricaoHU, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoHU <> "", DscCaracteristicas(32).DescricaoHU, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoHU <> "", DscCaracteristicas(33).DescricaoHU, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoHU <> "", DscCaracteristicas(34).DescricaoHU, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoHU <> "", DscCaracteristicas(35).DescricaoHU, DscCaracteristicas(35).DescricaoPT)
            ' A thirty-six-element array makes this line throw, leaving Car37 to Car40 unchanged.
            Car37.Text = If(DscCaracteristicas(36).DescricaoHU <> "", DscCaracteristicas(36).DescricaoHU, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoHU <> "", DscCaracteristicas(37).DescricaoHU, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoHU <> "", DscCaracteristicas(38).DescricaoHU, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39 for Idioma 17, and the method then returns.
            Car40.Text = If(DscCaracteristicas(39).DescricaoHU <> "", DscCaracteristicas(39).DescricaoHU, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 18 Then 'HR
            ' Idioma 18 reads DescricaoHR, filled from DscCarTipHR. It is a separate column from
            ' BA and SR, and none of these three falls back to another; each goes straight to
            ' DescricaoPT.
            Car01.Text = If(DscCaracteristicas(0).DescricaoHR <> "", DscCaracteristicas(0).DescricaoHR, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. HR text that is present is shown, even when the BA or SR text of
            ' the same row differs.
            Car02.Text = If(DscCaracteristicas(1).DescricaoHR <> "", DscCaracteristicas(1).DescricaoHR, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoHR <> "", DscCaracteristicas(2).DescricaoHR, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoHR <> "", DscCaracteristicas(3).DescricaoHR, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoHR <> "", DscCaracteristicas(4).DescricaoHR, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoHR <> "", DscCaracteristicas(5).DescricaoHR, DscCaracteristicas(5).DescricaoPT)
            ' A row coded 7 with text only in DscCarTipSR shows Portuguese in Car07, not the SR
            ' text.
            Car07.Text = If(DscCaracteristicas(6).DescricaoHR <> "", DscCaracteristicas(6).DescricaoHR, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoHR <> "", DscCaracteristicas(7).DescricaoHR, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoHR <> "", DscCaracteristicas(8).DescricaoHR, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoHR <> "", DscCaracteristicas(9).DescricaoHR, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoHR <> "", DscCaracteristicas(10).DescricaoHR, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11, which stored codes from 11.5 through 12.5 fill after rounding.
            Car12.Text = If(DscCaracteristicas(11).DescricaoHR <> "", DscCaracteristicas(11).DescricaoHR, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoHR <> "", DscCaracteristicas(12).DescricaoHR, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoHR <> "", DscCaracteristicas(13).DescricaoHR, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoHR <> "", DscCaracteristicas(14).DescricaoHR, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoHR <> "", DscCaracteristicas(15).DescricaoHR, DscCaracteristicas(15).DescricaoPT)
            ' The HR value of slot 16 comes from the last returned row with code 17.
            Car17.Text = If(DscCaracteristicas(16).DescricaoHR <> "", DscCaracteristicas(16).DescricaoHR, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoHR <> "", DscCaracteristicas(17).DescricaoHR, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoHR <> "", DscCaracteristicas(18).DescricaoHR, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoHR <> "", DscCaracteristicas(19).DescricaoHR, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoHR <> "", DscCaracteristicas(20).DescricaoHR, DscCaracteristicas(20).DescricaoPT)
            ' Car22 reads slot 21. Empty HR text there makes this label show DescricaoPT.
            Car22.Text = If(DscCaracteristicas(21).DescricaoHR <> "", DscCaracteristicas(21).DescricaoHR, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoHR <> "", DscCaracteristicas(22).DescricaoHR, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoHR <> "", DscCaracteristicas(23).DescricaoHR, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoHR <> "", DscCaracteristicas(24).DescricaoHR, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoHR <> "", DscCaracteristicas(25).DescricaoHR, DscCaracteristicas(25).DescricaoPT)
            ' A failure at the HR column of the row for code 27 leaves slot 26 with new BA to FR
            ' texts and old texts from HR onward, including the Portuguese one.
            Car27.Text = If(DscCaracteristicas(26).DescricaoHR <> "", DscCaracteristicas(26).DescricaoHR, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoHR <> "", DscCaracteristicas(27).DescricaoHR, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoHR <> "", DscCaracteristicas(28).DescricaoHR, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoHR <> "", DscCaracteristicas(29).DescricaoHR, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoHR <> "", DscCaracteristicas(30).DescricaoHR, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31. All forty labels go through this same test, with no fallback
            ' other than Portuguese.
            Car32.Text = If(DscCaracteristicas(31).DescricaoHR <> "", DscCaracteristicas(31).DescricaoHR, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoHR <> "", DscCaracteristicas(32).DescricaoHR, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoHR <> "", DscCaracteristicas(33).DescricaoHR, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoHR <> "", DscCaracteristicas(34).DescricaoHR, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoHR <> "", DscCaracteristicas(35).DescricaoHR, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. A code of 36.5 goes to Car36, and 37.5 goes to Car38.
            Car37.Text = If(DscCaracteristicas(36).DescricaoHR <> "", DscCaracteristicas(36).DescricaoHR, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoHR <> "", DscCaracteristicas(37).DescricaoHR, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoHR <> "", DscCaracteristicas(38).DescricaoHR, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. A stored 39.5 rounds to 40 and appears here.
            Car40.Text = If(DscCaracteristicas(39).DescricaoHR <> "", DscCaracteristicas(39).DescricaoHR, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 19 Then 'BA
            ' Idioma 19 reads DescricaoBA, filled from DscCarTipBA, the first column in the query,
            ' and falls back to DescricaoPT slot by slot.
            Car01.Text = If(DscCaracteristicas(0).DescricaoBA <> "", DscCaracteristicas(0).DescricaoBA, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. BA text that is present is shown, even if the HR or SR text
            ' differs.
            Car02.Text = If(DscCaracteristicas(1).DescricaoBA <> "", DscCaracteristicas(1).DescricaoBA, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoBA <> "", DscCaracteristicas(2).DescricaoBA, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoBA <> "", DscCaracteristicas(3).DescricaoBA, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoBA <> "", DscCaracteristicas(4).DescricaoBA, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoBA <> "", DscCaracteristicas(5).DescricaoBA, DscCaracteristicas(5).DescricaoPT)
            ' Rows are not filtered by language, so a row coded 7 with only BA text is accepted,
            ' logged and shown in Car07 under Idioma 19.
            Car07.Text = If(DscCaracteristicas(6).DescricaoBA <> "", DscCaracteristicas(6).DescricaoBA, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoBA <> "", DscCaracteristicas(7).DescricaoBA, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoBA <> "", DscCaracteristicas(8).DescricaoBA, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoBA <> "", DscCaracteristicas(9).DescricaoBA, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoBA <> "", DscCaracteristicas(10).DescricaoBA, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11. BA is written first for each row, so a failure at any later
            ' column still leaves slot 11's BA text updated.
            Car12.Text = If(DscCaracteristicas(11).DescricaoBA <> "", DscCaracteristicas(11).DescricaoBA, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoBA <> "", DscCaracteristicas(12).DescricaoBA, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoBA <> "", DscCaracteristicas(13).DescricaoBA, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoBA <> "", DscCaracteristicas(14).DescricaoBA, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoBA <> "", DscCaracteristicas(15).DescricaoBA, DscCaracteristicas(15).DescricaoPT)
            ' Car17 reads slot 16. When no row has code 17, the label shows the prefilled slot.
            Car17.Text = If(DscCaracteristicas(16).DescricaoBA <> "", DscCaracteristicas(16).DescricaoBA, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoBA <> "", DscCaracteristicas(17).DescricaoBA, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoBA <> "", DscCaracteristicas(18).DescricaoBA, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoBA <> "", DscCaracteristicas(19).DescricaoBA, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoBA <> "", DscCaracteristicas(20).DescricaoBA, DscCaracteristicas(20).DescricaoPT)
            ' Labels read the array after Clear, so the emptied tables do not affect Car22.
            Car22.Text = If(DscCaracteristicas(21).DescricaoBA <> "", DscCaracteristicas(21).DescricaoBA, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoBA <> "", DscCaracteristicas(22).DescricaoBA, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoBA <> "", DscCaracteristicas(23).DescricaoBA, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoBA <> "", DscCaracteristicas(24).DescricaoBA, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoBA <> "", DscCaracteristicas(25).DescricaoBA, DscCaracteristicas(25).DescricaoPT)
            ' Car27 reads slot 26. A row coded 26.5 rounds to 26 and goes to Car26.
            Car27.Text = If(DscCaracteristicas(26).DescricaoBA <> "", DscCaracteristicas(26).DescricaoBA, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoBA <> "", DscCaracteristicas(27).DescricaoBA, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoBA <> "", DscCaracteristicas(28).DescricaoBA, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoBA <> "", DscCaracteristicas(29).DescricaoBA, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoBA <> "", DscCaracteristicas(30).DescricaoBA, DscCaracteristicas(30).DescricaoPT)
            ' Under Idioma 19 only BA and PT of slot 31 are read for Car32.
            Car32.Text = If(DscCaracteristicas(31).DescricaoBA <> "", DscCaracteristicas(31).DescricaoBA, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoBA <> "", DscCaracteristicas(32).DescricaoBA, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoBA <> "", DscCaracteristicas(33).DescricaoBA, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoBA <> "", DscCaracteristicas(34).DescricaoBA, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoBA <> "", DscCaracteristicas(35).DescricaoBA, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36, and the later of any duplicated rows for code 37 decides this
            ' label.
            Car37.Text = If(DscCaracteristicas(36).DescricaoBA <> "", DscCaracteristicas(36).DescricaoBA, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoBA <> "", DscCaracteristicas(37).DescricaoBA, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoBA <> "", DscCaracteristicas(38).DescricaoBA, DscCaracteristicas(38).DescricaoPT)
            ' Car40 reads slot 39. For Idioma 19 the method returns after this line.
            Car40.Text = If(DscCaracteristicas(39).DescricaoBA <> "", DscCaracteristicas(39).DescricaoBA, DscCaracteristicas(39).DescricaoPT)
        ElseIf Idioma = 20 Then 'SR
            ' Idioma 20 reads DescricaoSR, filled from DscCarTipSR. It is the highest Idioma with
            ' its own branch; 21 and above go to the Else.
            Car01.Text = If(DscCaracteristicas(0).DescricaoSR <> "", DscCaracteristicas(0).DescricaoSR, DscCaracteristicas(0).DescricaoPT)
            ' Car02 reads slot 1. SR is written before TH and VN, so a failure while writing
            ' either of them for the row with code 2 leaves slot 1's SR already new.
            Car02.Text = If(DscCaracteristicas(1).DescricaoSR <> "", DscCaracteristicas(1).DescricaoSR, DscCaracteristicas(1).DescricaoPT)
            Car03.Text = If(DscCaracteristicas(2).DescricaoSR <> "", DscCaracteristicas(2).DescricaoSR, DscCaracteristicas(2).DescricaoPT)
            Car04.Text = If(DscCaracteristicas(3).DescricaoSR <> "", DscCaracteristicas(3).DescricaoSR, DscCaracteristicas(3).DescricaoPT)
            Car05.Text = If(DscCaracteristicas(4).DescricaoSR <> "", DscCaracteristicas(4).DescricaoSR, DscCaracteristicas(4).DescricaoPT)
            Car06.Text = If(DscCaracteristicas(5).DescricaoSR <> "", DscCaracteristicas(5).DescricaoSR, DscCaracteristicas(5).DescricaoPT)
            ' A row with code 7 and text only in DscCarTipHR shows Portuguese in Car07 under
            ' Idioma 20.
            Car07.Text = If(DscCaracteristicas(6).DescricaoSR <> "", DscCaracteristicas(6).DescricaoSR, DscCaracteristicas(6).DescricaoPT)
            Car08.Text = If(DscCaracteristicas(7).DescricaoSR <> "", DscCaracteristicas(7).DescricaoSR, DscCaracteristicas(7).DescricaoPT)
            Car09.Text = If(DscCaracteristicas(8).DescricaoSR <> "", DscCaracteristicas(8).DescricaoSR, DscCaracteristicas(8).DescricaoPT)
            Car10.Text = If(DscCaracteristicas(9).DescricaoSR <> "", DscCaracteristicas(9).DescricaoSR, DscCaracteristicas(9).DescricaoPT)
            Car11.Text = If(DscCaracteristicas(10).DescricaoSR <> "", DscCaracteristicas(10).DescricaoSR, DscCaracteristicas(10).DescricaoPT)
            ' Car12 reads slot 11, whose SR text came from the last row rounding to 12.
            Car12.Text = If(DscCaracteristicas(11).DescricaoSR <> "", DscCaracteristicas(11).DescricaoSR, DscCaracteristicas(11).DescricaoPT)
            Car13.Text = If(DscCaracteristicas(12).DescricaoSR <> "", DscCaracteristicas(12).DescricaoSR, DscCaracteristicas(12).DescricaoPT)
            Car14.Text = If(DscCaracteristicas(13).DescricaoSR <> "", DscCaracteristicas(13).DescricaoSR, DscCaracteristicas(13).DescricaoPT)
            Car15.Text = If(DscCaracteristicas(14).DescricaoSR <> "", DscCaracteristicas(14).DescricaoSR, DscCaracteristicas(14).DescricaoPT)
            Car16.Text = If(DscCaracteristicas(15).DescricaoSR <> "", DscCaracteristicas(15).DescricaoSR, DscCaracteristicas(15).DescricaoPT)
            ' An Idioma of 21 skips this branch, so Car17 shows Portuguese even when SR text
            ' exists for slot 16.
            Car17.Text = If(DscCaracteristicas(16).DescricaoSR <> "", DscCaracteristicas(16).DescricaoSR, DscCaracteristicas(16).DescricaoPT)
            Car18.Text = If(DscCaracteristicas(17).DescricaoSR <> "", DscCaracteristicas(17).DescricaoSR, DscCaracteristicas(17).DescricaoPT)
            Car19.Text = If(DscCaracteristicas(18).DescricaoSR <> "", DscCaracteristicas(18).DescricaoSR, DscCaracteristicas(18).DescricaoPT)
            Car20.Text = If(DscCaracteristicas(19).DescricaoSR <> "", DscCaracteristicas(19).DescricaoSR, DscCaracteristicas(19).DescricaoPT)
            Car21.Text = If(DscCaracteristicas(20).DescricaoSR <> "", DscCaracteristicas(20).DescricaoSR, DscCaracteristicas(20).DescricaoPT)
            ' Car22 reads slot 21. An empty SR text there falls back to DescricaoPT of the same
            ' slot.
            Car22.Text = If(DscCaracteristicas(21).DescricaoSR <> "", DscCaracteristicas(21).DescricaoSR, DscCaracteristicas(21).DescricaoPT)
            Car23.Text = If(DscCaracteristicas(22).DescricaoSR <> "", DscCaracteristicas(22).DescricaoSR, DscCaracteristicas(22).DescricaoPT)
            Car24.Text = If(DscCaracteristicas(23).DescricaoSR <> "", DscCaracteristicas(23).DescricaoSR, DscCaracteristicas(23).DescricaoPT)
            Car25.Text = If(DscCaracteristicas(24).DescricaoSR <> "", DscCaracteristicas(24).DescricaoSR, DscCaracteristicas(24).DescricaoPT)
            Car26.Text = If(DscCaracteristicas(25).DescricaoSR <> "", DscCaracteristicas(25).DescricaoSR, DscCaracteristicas(25).DescricaoPT)
            ' A twenty-six-element array makes this line throw, leaving Car27 to Car40 unchanged.
            Car27.Text = If(DscCaracteristicas(26).DescricaoSR <> "", DscCaracteristicas(26).DescricaoSR, DscCaracteristicas(26).DescricaoPT)
            Car28.Text = If(DscCaracteristicas(27).DescricaoSR <> "", DscCaracteristicas(27).DescricaoSR, DscCaracteristicas(27).DescricaoPT)
            Car29.Text = If(DscCaracteristicas(28).DescricaoSR <> "", DscCaracteristicas(28).DescricaoSR, DscCaracteristicas(28).DescricaoPT)
            Car30.Text = If(DscCaracteristicas(29).DescricaoSR <> "", DscCaracteristicas(29).DescricaoSR, DscCaracteristicas(29).DescricaoPT)
            Car31.Text = If(DscCaracteristicas(30).DescricaoSR <> "", DscCaracteristicas(30).DescricaoSR, DscCaracteristicas(30).DescricaoPT)
            ' Car32 reads slot 31, and its text is replaced on every call.
            Car32.Text = If(DscCaracteristicas(31).DescricaoSR <> "", DscCaracteristicas(31).DescricaoSR, DscCaracteristicas(31).DescricaoPT)
            Car33.Text = If(DscCaracteristicas(32).DescricaoSR <> "", DscCaracteristicas(32).DescricaoSR, DscCaracteristicas(32).DescricaoPT)
            Car34.Text = If(DscCaracteristicas(33).DescricaoSR <> "", DscCaracteristicas(33).DescricaoSR, DscCaracteristicas(33).DescricaoPT)
            Car35.Text = If(DscCaracteristicas(34).DescricaoSR <> "", DscCaracteristicas(34).DescricaoSR, DscCaracteristicas(34).DescricaoPT)
            Car36.Text = If(DscCaracteristicas(35).DescricaoSR <> "", DscCaracteristicas(35).DescricaoSR, DscCaracteristicas(35).DescricaoPT)
            ' Car37 reads slot 36. Codes 36.6 and 37.4 round to 37 and land there.
            Car37.Text = If(DscCaracteristicas(36).DescricaoSR <> "", DscCaracteristicas(36).DescricaoSR, DscCaracteristicas(36).DescricaoPT)
            Car38.Text = If(DscCaracteristicas(37).DescricaoSR <> "", DscCaracteristicas(37).DescricaoSR, DscCaracteristicas(37).DescricaoPT)
            Car39.Text = If(DscCaracteristicas(38).DescricaoSR <> "", DscCaracteristicas(38).DescricaoSR, DscCaracteristicas(38).DescricaoPT)
            ' The SR branch is the last with a fallback; after it comes only the Else, which has
            ' none.
            Car40.Text = If(DscCaracteristicas(39).DescricaoSR <> "", DscCaracteristicas(39).DescricaoSR, DscCaracteristicas(39).DescricaoPT)
        Else 'Default Portugal
            ' Reached for any Idioma outside 0 to 20, and gives the same labels as Idioma 2. A new
            ' language number added without its own branch therefore shows Portuguese with no
            ' error.
            Car01.Text = DscCaracteristicas(0).DescricaoPT
            ' Car02 reads slot 1 directly, as in the PT branch, so Idioma 21 and Idioma 2 give
            ' identical Car02 text.
            Car02.Text = DscCaracteristicas(1).DescricaoPT
            Car03.Text = DscCaracteristicas(2).DescricaoPT
            Car04.Text = DscCaracteristicas(3).DescricaoPT
            Car05.Text = DscCaracteristicas(4).DescricaoPT
            Car06.Text = DscCaracteristicas(5).DescricaoPT
            ' With Idioma -1, Car07 shows DescricaoPT of slot 6, even if a translation exists.
            Car07.Text = DscCaracteristicas(6).DescricaoPT
            Car08.Text = DscCaracteristicas(7).DescricaoPT
            Car09.Text = DscCaracteristicas(8).DescricaoPT
            Car10.Text = DscCaracteristicas(9).DescricaoPT
            Car11.Text = DscCaracteristicas(10).DescricaoPT
            ' A blank DscCarTip for code 12 leaves Car12 blank here, since this branch has no
            ' fallback.
            Car12.Text = DscCaracteristicas(11).DescricaoPT
            Car13.Text = DscCaracteristicas(12).DescricaoPT
            Car14.Text = DscCaracteristicas(13).DescricaoPT
            Car15.Text = DscCaracteristicas(14).DescricaoPT
            Car16.Text = DscCaracteristicas(15).DescricaoPT
            ' Under this branch every suffixed language of slot 16 is loaded and logged but not
            ' shown in Car17.
            Car17.Text = DscCaracteristicas(16).DescricaoPT
            Car18.Text = DscCaracteristicas(17).DescricaoPT
            Car19.Text = DscCaracteristicas(18).DescricaoPT
            Car20.Text = DscCaracteristicas(19).DescricaoPT
            Car21.Text = DscCaracteristicas(20).DescricaoPT
            ' A row coded 22 with a null DscCarTip and all twenty translations filled shows
            ' nothing in Car22 here.
            Car22.Text = DscCaracteristicas(21).DescricaoPT
            Car23.Text = DscCaracteristicas(22).DescricaoPT
            Car24.Text = DscCaracteristicas(23).DescricaoPT
            Car25.Text = DscCaracteristicas(24).DescricaoPT
            Car26.Text = DscCaracteristicas(25).DescricaoPT
            ' Car27 reads slot 26, which stored codes rounding to 27 fill.
            Car27.Text = DscCaracteristicas(26).DescricaoPT
            Car28.Text = DscCaracteristicas(27).DescricaoPT
            Car29.Text = DscCaracteristicas(28).DescricaoPT
            Car30.Text = DscCaracteristicas(29).DescricaoPT
            Car31.Text = DscCaracteristicas(30).DescricaoPT
            ' With a thirty-one-element array this line throws, leaving Car32 to Car40 unchanged.
            Car32.Text = DscCaracteristicas(31).DescricaoPT
            Car33.Text = DscCaracteristicas(32).DescricaoPT
            Car34.Text = DscCaracteristicas(33).DescricaoPT
            Car35.Text = DscCaracteristicas(34).DescricaoPT
            Car36.Text = DscCaracteristicas(35).DescricaoPT
            ' Car37 reads slot 36. A duplicated code 37 leaves the later row's Portuguese text
            ' here.
            Car37.Text = DscCaracteristicas(36).DescricaoPT
            Car38.Text = DscCaracteristicas(37).DescricaoPT
            Car39.Text = DscCaracteristicas(38).DescricaoPT
            ' Car40 reads slot 39 and is the method's last assignment. The method then returns
            ' with no further change of state.
            Car40.Text = DscCaracteristicas(39).DescricaoPT
        End If
    End Sub

End Class
