' Loads one object type into a TipoObjecto record held by the caller: its description, a display
' text and forty characteristic labels, Car01 to Car40. CarregarTipoObjecto runs two queries
' through Functions.BDSelect. The first reads the TipObjeto row for the code, whose CarTip01_ to
' CarTip40_ columns seed the labels. The second reads the TipObjetoCaract rows, whose per-language
' descriptions replace those labels in the language Properties.Idioma selects, falling back to the
' Portuguese column. A local flag records whether any stage settled the record; if none did, every
' field is blanked and Texto gets a placeholder.
Partial Public Class Parametros

    ''' <summary>
    ''' Fills Reg in place from the code already held in Reg.CodTipoObjecto and returns nothing. Reg
    ''' is ByRef, so every assignment here reaches the caller's variable even if TipoObjecto is a
    ''' value type. The result comes from stages in order. An empty code blanks the record and
    ''' stops. Otherwise the TipObjeto query runs, then the TipObjetoCaract query, and each may set
    ''' the noDescricao flag. The closing block blanks everything only when neither stage set it.
    ''' Example: code "A1" with a TipObjeto row but no TipObjetoCaract rows ends with labels taken
    ''' straight from the CarTip columns.
    ''' </summary>
    Public Sub CarregarTipoObjecto(ByRef Reg As TipoObjecto)

        ' Holds the SQL text. It is built twice, once per query, and the second assignment
        ' replaces the first, so each statement is complete before its own BDSelect call and
        ' nothing carries over between them.
        Dim StrSql As String = String.Empty
        ' Collects one DscTipoObjecto per characteristic slot and is filled only when
        ' TipObjetoCaract returns rows. It must hold forty entries before the Select Case reads
        ' Item(0) to Item(39), which is why the slots are created before any row is looked at.
        Dim Descricao As New List(Of DscTipoObjecto)
        ' Helper used for FixString and BDSelect in both queries. Produto is copied onto it at
        ' creation, as it is onto Prop and onto each Erro dialog, so every helper created in this
        ' method works with the same Produto as this Parametros instance.
        Dim Fnc As New Functions With {.Produto = Produto}
        ' Loop counter used only while the forty empty slots are created. Its value after that
        ' loop is not read again, so it carries no meaning into the row reading or the Select
        ' Case.
        Dim indxTipObj As Integer = 0
        ' Properties instance created only to read Idioma once. The same number then chooses the
        ' description entry of the first query and the label language of the Select Case, so both
        ' stages of one call use one language.
        Dim Prop As New Properties With {.Produto = Produto}
        ' Language index. Values 0 to 20 each have their own Case. Value 2 and any number outside
        ' 0 to 20 copy the Portuguese text unchanged, so an unexpected index still yields labels
        ' rather than an error.
        Dim Idioma As Integer = Prop.Idioma
        ' Despite its name, this flag becomes True once the record has been settled, either
        ' blanked for an empty code or filled by a query stage that finished without error. It
        ' stays False only when no stage finished, and that is what makes the closing block blank
        ' the record and write the placeholder text.
        Dim noDescricao As Boolean = False

        ' IsNullOrEmpty treats Nothing and "" alike, so an unset code and an empty code both take
        ' this branch and no database call is made. A code made only of spaces is not empty and
        ' goes on to the queries, where it is matched as text.
        If String.IsNullOrEmpty(Reg.CodTipoObjecto) Then
            ' All forty labels are cleared here, so a record that held another object type before
            ' this call does not keep that type's characteristics.
            Reg.Car01 = ""
            Reg.Car02 = ""
            Reg.Car03 = ""
            Reg.Car04 = ""
            Reg.Car05 = ""
            Reg.Car06 = ""
            Reg.Car07 = ""
            Reg.Car08 = ""
            Reg.Car09 = ""
            Reg.Car10 = ""
            Reg.Car11 = ""
            Reg.Car12 = ""
            Reg.Car13 = ""
            Reg.Car14 = ""
            Reg.Car15 = ""
            Reg.Car16 = ""
            Reg.Car17 = ""
            Reg.Car18 = ""
            Reg.Car19 = ""
            Reg.Car20 = ""
            Reg.Car21 = ""
            Reg.Car22 = ""
            Reg.Car23 = ""
            Reg.Car24 = ""
            Reg.Car25 = ""
            Reg.Car26 = ""
            Reg.Car27 = ""
            Reg.Car28 = ""
            Reg.Car29 = ""
            Reg.Car30 = ""
            Reg.Car31 = ""
            Reg.Car32 = ""
            Reg.Car33 = ""
            Reg.Car34 = ""
            Reg.Car35 = ""
            Reg.Car36 = ""
            Reg.Car37 = ""
            Reg.Car38 = ""
            Reg.Car39 = ""
            Reg.Car40 = ""
            ' The code itself is written back as "", so a code that arrived as Nothing leaves this
            ' method as an empty string.
            Reg.CodTipoObjecto = ""
            Reg.DscTipoObjecto = ""
            ' Texto stays empty in this branch, while the closing block writes "<-->". Texto is
            ' therefore the field that tells a record cleared for an empty code apart from one
            ' whose code matched nothing.
            Reg.Texto = ""

            ' Setting the flag both skips the two queries and keeps the closing block from
            ' running, so this branch is the whole result for an empty code.
            noDescricao = True

        End If

        ' Only a non-empty code gets here, and the flag is still False whenever this block starts.
        ' Each query stage below can set it, and nothing in this method sets it back to False.
        If Not noDescricao Then

            ' First query: the select-list entry returned by DscParam.DscTipObjecto(Idioma) comes
            ' first, then the forty CarTip columns in order, all from TipObjeto for the one code.
            ' The code goes through Fnc.FixString and is wrapped in single quotes in the WHERE
            ' clause, so it is compared as text.
            StrSql = "SELECT " & DscParam.DscTipObjecto(Idioma) & ", " &
                     "CarTip01_, CarTip02_, CarTip03_, CarTip04_, CarTip05_, " &
                     "CarTip06_, CarTip07_, CarTip08_, CarTip09_, CarTip10_, " &
                     "CarTip11_, CarTip12_, CarTip13_, CarTip14_, CarTip15_, " &
                     "CarTip16_, CarTip17_, CarTip18_, CarTip19_, CarTip20_, " &
                     "CarTip21_, CarTip22_, CarTip23_, CarTip24_, CarTip25_, " &
                     "CarTip26_, CarTip27_, CarTip28_, CarTip29_, CarTip30_, " &
                     "CarTip31_, CarTip32_, CarTip33_, CarTip34_, CarTip35_, " &
                     "CarTip36_, CarTip37_, CarTip38_, CarTip39_, CarTip40_ " &
                     "FROM TipObjeto WHERE CodTipObj = '" & Fnc.FixString(Reg.CodTipoObjecto) & "'"
            ' The DataSet is disposed when this Using block ends, whether or not a row was found.
            ' The BDSelect call sits outside the Try, so if it throws, the exception passes to the
            ' caller instead of reaching the Erro dialog.
            Using Ds As DataSet = Fnc.BDSelect(StrSql)
                ' A DataSet with no tables skips reading entirely, and the flag stays False for
                ' this stage.
                If Ds.Tables.Count <> 0 Then
                    ' With no matching TipObjeto row nothing is assigned from this query. Reg
                    ' keeps whatever the caller passed in until the second stage or the closing
                    ' block writes it.
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        ' The Try covers only the reading of the row. A failing read, such as a
                        ' column name missing from the result, shows the Erro dialog and leaves
                        ' the flag as it was rather than ending the method.
                        Try
                            ' Only the first row is read; if several TipObjeto rows share the
                            ' code, the rest are ignored.
                            With Ds.Tables(0).Rows(0)
                                ' The description is read through the DscParam overload that takes
                                ' the row and Idioma, with False as its third argument. This read
                                ' relies on the select list above including whatever column that
                                ' overload looks for in the row.
                                Reg.DscTipoObjecto = DscParam.DscTipObjecto(Ds.Tables(0).Rows(0), Idioma, False)
                                ' Display text joins code and description with " - ". For code
                                ' "A1" and description "Motor" it becomes "A1 - Motor". It uses
                                ' the description just read, so the description assignment has to
                                ' come first.
                                Reg.Texto = Reg.CodTipoObjecto & " - " & Reg.DscTipoObjecto
                                ' Each label copies its CarTip column, with a database null turned
                                ' into "" so that no Car field is left holding DBNull. CarTip01_
                                ' feeds Car01 and so on, so the column number always equals the
                                ' label number.
                                Reg.Car01 = If(Not .IsNull("CarTip01_"), .Item("CarTip01_"), "")
                                Reg.Car02 = If(Not .IsNull("CarTip02_"), .Item("CarTip02_"), "")
                                Reg.Car03 = If(Not .IsNull("CarTip03_"), .Item("CarTip03_"), "")
                                Reg.Car04 = If(Not .IsNull("CarTip04_"), .Item("CarTip04_"), "")
                                Reg.Car05 = If(Not .IsNull("CarTip05_"), .Item("CarTip05_"), "")
                                Reg.Car06 = If(Not .IsNull("CarTip06_"), .Item("CarTip06_"), "")
                                Reg.Car07 = If(Not .IsNull("CarTip07_"), .Item("CarTip07_"), "")
                                Reg.Car08 = If(Not .IsNull("CarTip08_"), .Item("CarTip08_"), "")
                                Reg.Car09 = If(Not .IsNull("CarTip09_"), .Item("CarTip09_"), "")
                                Reg.Car10 = If(Not .IsNull("CarTip10_"), .Item("CarTip10_"), "")
                                Reg.Car11 = If(Not .IsNull("CarTip11_"), .Item("CarTip11_"), "")
                                Reg.Car12 = If(Not .IsNull("CarTip12_"), .Item("CarTip12_"), "")
                                Reg.Car13 = If(Not .IsNull("CarTip13_"), .Item("CarTip13_"), "")
                                Reg.Car14 = If(Not .IsNull("CarTip14_"), .Item("CarTip14_"), "")
                                Reg.Car15 = If(Not .IsNull("CarTip15_"), .Item("CarTip15_"), "")
                                Reg.Car16 = If(Not .IsNull("CarTip16_"), .Item("CarTip16_"), "")
                                Reg.Car17 = If(Not .IsNull("CarTip17_"), .Item("CarTip17_"), "")
                                Reg.Car18 = If(Not .IsNull("CarTip18_"), .Item("CarTip18_"), "")
                                Reg.Car19 = If(Not .IsNull("CarTip19_"), .Item("CarTip19_"), "")
                                ' The two-digit suffix of each CarTip column matches its Car
                                ' property through CarTip40_. DataRow.IsNull with a name absent
                                ' from the result throws, and the Catch below would turn that into
                                ' a dialog.
                                Reg.Car20 = If(Not .IsNull("CarTip20_"), .Item("CarTip20_"), "")
                                Reg.Car21 = If(Not .IsNull("CarTip21_"), .Item("CarTip21_"), "")
                                Reg.Car22 = If(Not .IsNull("CarTip22_"), .Item("CarTip22_"), "")
                                Reg.Car23 = If(Not .IsNull("CarTip23_"), .Item("CarTip23_"), "")
                                Reg.Car24 = If(Not .IsNull("CarTip24_"), .Item("CarTip24_"), "")
                                Reg.Car25 = If(Not .IsNull("CarTip25_"), .Item("CarTip25_"), "")
                                Reg.Car26 = If(Not .IsNull("CarTip26_"), .Item("CarTip26_"), "")
                                Reg.Car27 = If(Not .IsNull("CarTip27_"), .Item("CarTip27_"), "")
                                Reg.Car28 = If(Not .IsNull("CarTip28_"), .Item("CarTip28_"), "")
                                Reg.Car29 = If(Not .IsNull("CarTip29_"), .Item("CarTip29_"), "")
                                Reg.Car30 = If(Not .IsNull("CarTip30_"), .Item("CarTip30_"), "")
                                Reg.Car31 = If(Not .IsNull("CarTip31_"), .Item("CarTip31_"), "")
                                Reg.Car32 = If(Not .IsNull("CarTip32_"), .Item("CarTip32_"), "")
                                Reg.Car33 = If(Not .IsNull("CarTip33_"), .Item("CarTip33_"), "")
                                Reg.Car34 = If(Not .IsNull("CarTip34_"), .Item("CarTip34_"), "")
                                Reg.Car35 = If(Not .IsNull("CarTip35_"), .Item("CarTip35_"), "")
                                Reg.Car36 = If(Not .IsNull("CarTip36_"), .Item("CarTip36_"), "")
                                Reg.Car37 = If(Not .IsNull("CarTip37_"), .Item("CarTip37_"), "")
                                Reg.Car38 = If(Not .IsNull("CarTip38_"), .Item("CarTip38_"), "")
                                Reg.Car39 = If(Not .IsNull("CarTip39_"), .Item("CarTip39_"), "")
                                ' Car40 closes the list. Any label set in this block may still be
                                ' replaced by the TipObjetoCaract stage, which writes all forty
                                ' labels whenever that query returns rows.
                                Reg.Car40 = If(Not .IsNull("CarTip40_"), .Item("CarTip40_"), "")
                            End With
                            ' Reached only when every assignment in the With block succeeded. It
                            ' marks the record as filled, so the closing block will not blank it
                            ' even if the second query later finds no rows or fails.
                            noDescricao = True
                        Catch ex As Exception
                            ' On error the exception message is shown in a new Erro form. Labels
                            ' assigned before the failure keep their values, and the flag keeps
                            ' its previous value, so the outcome then rests on the second query.
                            With New Erro With {.Produto = Produto}
                                .CodErro.Text = ex.Message
                                ' ShowDialog is modal. The second query is not built or run until
                                ' the user closes the form.
                                .ShowDialog()
                            End With
                        End Try
                    End If
                End If
                ' Runs whether or not a row was found, and also after a handled error, since it
                ' follows the Try. It clears the tables just before the Using block disposes the
                ' DataSet.
                Ds.Clear()
            End Using

            ' Second query: every TipObjetoCaract row for the code, each giving a characteristic
            ' number in CodCarTip and its description in twenty-one language columns. The
            ' Portuguese text is the column without a suffix, DscCarTip, which later feeds
            ' DescricaoPT. This query runs even when the first one found no TipObjeto row.
            StrSql = "SELECT CodCarTip, " &
                        "DscCarTipBA, " &
                        "DscCarTipBR, " &
                        "DscCarTipCN, " &
                        "DscCarTipCZ, " &
                        "DscCarTipDE, " &
                        "DscCarTipEN, " &
                        "DscCarTipES, " &
                        "DscCarTipFR, " &
                        "DscCarTipHR, " &
                        "DscCarTipHU, " &
                        "DscCarTipIT, " &
                        "DscCarTipNL, " &
                        "DscCarTipNO, " &
                        "DscCarTipPL, " &
                        "DscCarTip, " &
                        "DscCarTipRO, " &
                        "DscCarTipRU, " &
                        "DscCarTipSA, " &
                        "DscCarTipSR, " &
                        "DscCarTipTH, " &
                        "DscCarTipVN " &
                        "FROM TipObjetoCaract WHERE CodTipObj = '" & Fnc.FixString(Reg.CodTipoObjecto) & "'"
            ' A new DataSet for the second query. As in the first stage, the BDSelect call is
            ' outside the Try, so an exception it raises is not shown in the dialog and leaves the
            ' method.
            Using Ds As DataSet = Fnc.BDSelect(StrSql)
                ' No tables at all means this stage changes neither the labels nor the flag.
                If Ds.Tables.Count <> 0 Then
                    ' This Try spans slot creation, row reading and the Select Case. An error
                    ' anywhere in them skips the flag assignment at the end of the block and goes
                    ' straight to the dialog.
                    Try
                        ' With no TipObjetoCaract rows, the labels keep the CarTip values from the
                        ' first stage, or the caller's values if the first stage found nothing.
                        ' The flag is not touched here.
                        If Ds.Tables(0).Rows.Count <> 0 Then

                            'Define the Array with 40 positions
                            For indxTipObj = 0 To 39
                                ' Forty slots are created before any row is read, so Item(0) to
                                ' Item(39) exist even for characteristics no row mentions.
                                ' CodCaract is stored zero-based, 0 to 39, while CodCarTip is
                                ' one-based, 1 to 40.
                                Descricao.Add(New DscTipoObjecto With {.CodCaract = indxTipObj})
                            Next

                            ' Rows are visited in the order the DataSet holds them. If two rows
                            ' carry the same CodCarTip, the later one overwrites every language of
                            ' that slot, including replacing a non-empty text with "" when its
                            ' column is null.
                            For Each dr As DataRow In Ds.Tables(0).Rows
                                ' A row without a characteristic number has no slot to go to and
                                ' is skipped.
                                If Not dr.IsNull("CodCarTip") Then
                                    ' CInt converts the code for the range test. A value such as 0
                                    ' or 41 falls outside 1 to 40 and the row is ignored, while a
                                    ' value CInt cannot convert throws and lands in the Catch.
                                    ' CInt rounds half to even, so a fractional 2.5 would become
                                    ' slot 2.
                                    If CInt(dr.Item("CodCarTip")) >= 1 And CInt(dr.Item("CodCarTip")) <= 40 Then
                                        'Assing the array values
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoBA = If(Not dr.IsNull("DscCarTipBA"), dr.Item("DscCarTipBA"), "")
                                        ' Each language column is copied into the slot at
                                        ' CodCarTip minus one, with null turned into "". For
                                        ' CodCarTip 3 the slot is Item(2), which later feeds
                                        ' Car03.
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoBR = If(Not dr.IsNull("DscCarTipBR"), dr.Item("DscCarTipBR"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoCN = If(Not dr.IsNull("DscCarTipCN"), dr.Item("DscCarTipCN"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoCZ = If(Not dr.IsNull("DscCarTipCZ"), dr.Item("DscCarTipCZ"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoDE = If(Not dr.IsNull("DscCarTipDE"), dr.Item("DscCarTipDE"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoEN = If(Not dr.IsNull("DscCarTipEN"), dr.Item("DscCarTipEN"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoES = If(Not dr.IsNull("DscCarTipES"), dr.Item("DscCarTipES"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoFR = If(Not dr.IsNull("DscCarTipFR"), dr.Item("DscCarTipFR"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoHR = If(Not dr.IsNull("DscCarTipHR"), dr.Item("DscCarTipHR"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoHU = If(Not dr.IsNull("DscCarTipHU"), dr.Item("DscCarTipHU"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoIT = If(Not dr.IsNull("DscCarTipIT"), dr.Item("DscCarTipIT"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoNL = If(Not dr.IsNull("DscCarTipNL"), dr.Item("DscCarTipNL"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoNO = If(Not dr.IsNull("DscCarTipNO"), dr.Item("DscCarTipNO"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoPL = If(Not dr.IsNull("DscCarTipPL"), dr.Item("DscCarTipPL"), "")
                                        ' DscCarTip, the column without a suffix, is stored as
                                        ' DescricaoPT. Every language case below falls back to it,
                                        ' and case 2 and Case Else use it alone.
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoPT = If(Not dr.IsNull("DscCarTip"), dr.Item("DscCarTip"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoRO = If(Not dr.IsNull("DscCarTipRO"), dr.Item("DscCarTipRO"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoRU = If(Not dr.IsNull("DscCarTipRU"), dr.Item("DscCarTipRU"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoSA = If(Not dr.IsNull("DscCarTipSA"), dr.Item("DscCarTipSA"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoSR = If(Not dr.IsNull("DscCarTipSR"), dr.Item("DscCarTipSR"), "")
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoTH = If(Not dr.IsNull("DscCarTipTH"), dr.Item("DscCarTipTH"), "")
                                        ' The slot's CodCaract is not changed while rows are
                                        ' copied. It keeps the zero-based index it was given when
                                        ' the slot was created.
                                        Descricao(CInt(dr.Item("CodCarTip")) - 1).DescricaoVN = If(Not dr.IsNull("DscCarTipVN"), dr.Item("DscCarTipVN"), "")
                                    End If
                                End If
                            Next

                            ' Idioma picks one language property per slot. In each numbered case
                            ' except 2, a label takes that language's text when it is not "", and
                            ' otherwise takes the DescricaoPT text of the same slot. A slot no row
                            ' reached falls back the same way, so its label becomes whatever its
                            ' DescricaoPT holds. Every case writes all forty labels, replacing the
                            ' CarTip values from the first query.
                            Select Case Idioma
                                ' Idioma 0, English: labels prefer DescricaoEN, which came from
                                ' the DscCarTipEN column. Text in any other language column is
                                ' ignored here; only English and the unsuffixed Portuguese column
                                ' can reach the labels.
                                Case 0   'English
                                    ' Worked trace: a TipObjetoCaract row with CodCarTip 1,
                                    ' DscCarTipEN "Width" and DscCarTip "Largura" was stored in
                                    ' Item(0), so Car01 becomes "Width". Had DscCarTipEN been
                                    ' null, it would have been stored as "", and Car01 would
                                    ' become "Largura" instead.
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoEN <> "", Descricao.Item(0).DescricaoEN, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoEN <> "", Descricao.Item(1).DescricaoEN, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoEN <> "", Descricao.Item(2).DescricaoEN, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoEN <> "", Descricao.Item(3).DescricaoEN, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoEN <> "", Descricao.Item(4).DescricaoEN, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoEN <> "", Descricao.Item(5).DescricaoEN, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoEN <> "", Descricao.Item(6).DescricaoEN, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoEN <> "", Descricao.Item(7).DescricaoEN, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoEN <> "", Descricao.Item(8).DescricaoEN, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoEN <> "", Descricao.Item(9).DescricaoEN, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoEN <> "", Descricao.Item(10).DescricaoEN, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoEN <> "", Descricao.Item(11).DescricaoEN, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoEN <> "", Descricao.Item(12).DescricaoEN, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoEN <> "", Descricao.Item(13).DescricaoEN, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoEN <> "", Descricao.Item(14).DescricaoEN, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoEN <> "", Descricao.Item(15).DescricaoEN, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoEN <> "", Descricao.Item(16).DescricaoEN, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoEN <> "", Descricao.Item(17).DescricaoEN, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoEN <> "", Descricao.Item(18).DescricaoEN, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoEN <> "", Descricao.Item(19).DescricaoEN, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoEN <> "", Descricao.Item(20).DescricaoEN, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoEN <> "", Descricao.Item(21).DescricaoEN, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoEN <> "", Descricao.Item(22).DescricaoEN, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoEN <> "", Descricao.Item(23).DescricaoEN, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoEN <> "", Descricao.Item(24).DescricaoEN, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoEN <> "", Descricao.Item(25).DescricaoEN, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoEN <> "", Descricao.Item(26).DescricaoEN, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoEN <> "", Descricao.Item(27).DescricaoEN, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoEN <> "", Descricao.Item(28).DescricaoEN, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoEN <> "", Descricao.Item(29).DescricaoEN, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoEN <> "", Descricao.Item(30).DescricaoEN, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoEN <> "", Descricao.Item(31).DescricaoEN, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoEN <> "", Descricao.Item(32).DescricaoEN, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoEN <> "", Descricao.Item(33).DescricaoEN, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoEN <> "", Descricao.Item(34).DescricaoEN, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoEN <> "", Descricao.Item(35).DescricaoEN, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoEN <> "", Descricao.Item(36).DescricaoEN, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoEN <> "", Descricao.Item(37).DescricaoEN, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoEN <> "", Descricao.Item(38).DescricaoEN, Descricao.Item(38).DescricaoPT)
                                    ' Item(39) is the slot for CodCarTip 40, the highest code the
                                    ' range check lets in, so Car40 is filled only from a row
                                    ' numbered exactly 40 and otherwise from the empty slot.
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoEN <> "", Descricao.Item(39).DescricaoEN, Descricao.Item(39).DescricaoPT)
                                ' Idioma 1, Spanish: labels prefer DescricaoES, copied from
                                ' DscCarTipES, and fall back to the Portuguese text slot by slot.
                                ' One record can therefore mix Spanish and Portuguese labels when
                                ' only some characteristics have Spanish text.
                                Case 1   'Spanish
                                    ' Example: slots 1 and 2 hold DscCarTipES "Ancho" and "", with
                                    ' DscCarTip "Largura" and "Altura". Car01 becomes "Ancho" and
                                    ' Car02 becomes "Altura", because only the empty Spanish text
                                    ' triggers the fallback.
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoES <> "", Descricao.Item(0).DescricaoES, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoES <> "", Descricao.Item(1).DescricaoES, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoES <> "", Descricao.Item(2).DescricaoES, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoES <> "", Descricao.Item(3).DescricaoES, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoES <> "", Descricao.Item(4).DescricaoES, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoES <> "", Descricao.Item(5).DescricaoES, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoES <> "", Descricao.Item(6).DescricaoES, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoES <> "", Descricao.Item(7).DescricaoES, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoES <> "", Descricao.Item(8).DescricaoES, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoES <> "", Descricao.Item(9).DescricaoES, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoES <> "", Descricao.Item(10).DescricaoES, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoES <> "", Descricao.Item(11).DescricaoES, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoES <> "", Descricao.Item(12).DescricaoES, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoES <> "", Descricao.Item(13).DescricaoES, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoES <> "", Descricao.Item(14).DescricaoES, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoES <> "", Descricao.Item(15).DescricaoES, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoES <> "", Descricao.Item(16).DescricaoES, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoES <> "", Descricao.Item(17).DescricaoES, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoES <> "", Descricao.Item(18).DescricaoES, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoES <> "", Descricao.Item(19).DescricaoES, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoES <> "", Descricao.Item(20).DescricaoES, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoES <> "", Descricao.Item(21).DescricaoES, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoES <> "", Descricao.Item(22).DescricaoES, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoES <> "", Descricao.Item(23).DescricaoES, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoES <> "", Descricao.Item(24).DescricaoES, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoES <> "", Descricao.Item(25).DescricaoES, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoES <> "", Descricao.Item(26).DescricaoES, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoES <> "", Descricao.Item(27).DescricaoES, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoES <> "", Descricao.Item(28).DescricaoES, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoES <> "", Descricao.Item(29).DescricaoES, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoES <> "", Descricao.Item(30).DescricaoES, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoES <> "", Descricao.Item(31).DescricaoES, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoES <> "", Descricao.Item(32).DescricaoES, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoES <> "", Descricao.Item(33).DescricaoES, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoES <> "", Descricao.Item(34).DescricaoES, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoES <> "", Descricao.Item(35).DescricaoES, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoES <> "", Descricao.Item(36).DescricaoES, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoES <> "", Descricao.Item(37).DescricaoES, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoES <> "", Descricao.Item(38).DescricaoES, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoES <> "", Descricao.Item(39).DescricaoES, Descricao.Item(39).DescricaoPT)
                                ' Idioma 2, Portuguese: labels copy DescricaoPT with no fallback.
                                ' A slot whose DscCarTip was null, or that no row reached, gets an
                                ' empty label even if another language column has text for it.
                                Case 2   'Portuguese
                                    ' Example: a row with CodCarTip 1, DscCarTip null and
                                    ' DscCarTipEN "Width" leaves Item(0).DescricaoPT as "", so
                                    ' Car01 is "" under this case although the English text
                                    ' exists.
                                    Reg.Car01 = Descricao.Item(0).DescricaoPT
                                    Reg.Car02 = Descricao.Item(1).DescricaoPT
                                    Reg.Car03 = Descricao.Item(2).DescricaoPT
                                    Reg.Car04 = Descricao.Item(3).DescricaoPT
                                    Reg.Car05 = Descricao.Item(4).DescricaoPT
                                    Reg.Car06 = Descricao.Item(5).DescricaoPT
                                    Reg.Car07 = Descricao.Item(6).DescricaoPT
                                    Reg.Car08 = Descricao.Item(7).DescricaoPT
                                    Reg.Car09 = Descricao.Item(8).DescricaoPT
                                    Reg.Car10 = Descricao.Item(9).DescricaoPT
                                    Reg.Car11 = Descricao.Item(10).DescricaoPT
                                    Reg.Car12 = Descricao.Item(11).DescricaoPT
                                    Reg.Car13 = Descricao.Item(12).DescricaoPT
                                    Reg.Car14 = Descricao.Item(13).DescricaoPT
                                    Reg.Car15 = Descricao.Item(14).DescricaoPT
                                    Reg.Car16 = Descricao.Item(15).DescricaoPT
                                    Reg.Car17 = Descricao.Item(16).DescricaoPT
                                    Reg.Car18 = Descricao.Item(17).DescricaoPT
                                    Reg.Car19 = Descricao.Item(18).DescricaoPT
                                    Reg.Car20 = Descricao.Item(19).DescricaoPT
                                    Reg.Car21 = Descricao.Item(20).DescricaoPT
                                    Reg.Car22 = Descricao.Item(21).DescricaoPT
                                    Reg.Car23 = Descricao.Item(22).DescricaoPT
                                    Reg.Car24 = Descricao.Item(23).DescricaoPT
                                    Reg.Car25 = Descricao.Item(24).DescricaoPT
                                    Reg.Car26 = Descricao.Item(25).DescricaoPT
                                    Reg.Car27 = Descricao.Item(26).DescricaoPT
                                    Reg.Car28 = Descricao.Item(27).DescricaoPT
                                    Reg.Car29 = Descricao.Item(28).DescricaoPT
                                    Reg.Car30 = Descricao.Item(29).DescricaoPT
                                    Reg.Car31 = Descricao.Item(30).DescricaoPT
                                    Reg.Car32 = Descricao.Item(31).DescricaoPT
                                    Reg.Car33 = Descricao.Item(32).DescricaoPT
                                    Reg.Car34 = Descricao.Item(33).DescricaoPT
                                    Reg.Car35 = Descricao.Item(34).DescricaoPT
                                    Reg.Car36 = Descricao.Item(35).DescricaoPT
                                    Reg.Car37 = Descricao.Item(36).DescricaoPT
                                    Reg.Car38 = Descricao.Item(37).DescricaoPT
                                    Reg.Car39 = Descricao.Item(38).DescricaoPT
                                    ' Car40 ends the Portuguese case. Like every case, it
                                    ' overwrites the CarTip40_ value, so under Idioma 2 a
                                    ' first-stage label survives only when the TipObjetoCaract
                                    ' query returns no rows at all.
                                    Reg.Car40 = Descricao.Item(39).DescricaoPT
                                ' Idioma 3, Romanian: labels prefer DescricaoRO, copied from
                                ' DscCarTipRO. If a slot received no row, both its Romanian and
                                ' Portuguese properties keep the values the slot was created with,
                                ' and the label takes the Portuguese one.
                                Case 3   'Romanian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoRO <> "", Descricao.Item(0).DescricaoRO, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoRO <> "", Descricao.Item(1).DescricaoRO, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoRO <> "", Descricao.Item(2).DescricaoRO, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoRO <> "", Descricao.Item(3).DescricaoRO, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoRO <> "", Descricao.Item(4).DescricaoRO, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoRO <> "", Descricao.Item(5).DescricaoRO, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoRO <> "", Descricao.Item(6).DescricaoRO, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoRO <> "", Descricao.Item(7).DescricaoRO, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoRO <> "", Descricao.Item(8).DescricaoRO, Descricao.Item(8).DescricaoPT)
                                    ' Example: a row with CodCarTip 10, DscCarTipRO null and
                                    ' DscCarTip "Peso" is stored in Item(9) with DescricaoRO "",
                                    ' so Car10 becomes "Peso".
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoRO <> "", Descricao.Item(9).DescricaoRO, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoRO <> "", Descricao.Item(10).DescricaoRO, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoRO <> "", Descricao.Item(11).DescricaoRO, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoRO <> "", Descricao.Item(12).DescricaoRO, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoRO <> "", Descricao.Item(13).DescricaoRO, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoRO <> "", Descricao.Item(14).DescricaoRO, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoRO <> "", Descricao.Item(15).DescricaoRO, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoRO <> "", Descricao.Item(16).DescricaoRO, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoRO <> "", Descricao.Item(17).DescricaoRO, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoRO <> "", Descricao.Item(18).DescricaoRO, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoRO <> "", Descricao.Item(19).DescricaoRO, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoRO <> "", Descricao.Item(20).DescricaoRO, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoRO <> "", Descricao.Item(21).DescricaoRO, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoRO <> "", Descricao.Item(22).DescricaoRO, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoRO <> "", Descricao.Item(23).DescricaoRO, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoRO <> "", Descricao.Item(24).DescricaoRO, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoRO <> "", Descricao.Item(25).DescricaoRO, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoRO <> "", Descricao.Item(26).DescricaoRO, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoRO <> "", Descricao.Item(27).DescricaoRO, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoRO <> "", Descricao.Item(28).DescricaoRO, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoRO <> "", Descricao.Item(29).DescricaoRO, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoRO <> "", Descricao.Item(30).DescricaoRO, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoRO <> "", Descricao.Item(31).DescricaoRO, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoRO <> "", Descricao.Item(32).DescricaoRO, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoRO <> "", Descricao.Item(33).DescricaoRO, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoRO <> "", Descricao.Item(34).DescricaoRO, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoRO <> "", Descricao.Item(35).DescricaoRO, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoRO <> "", Descricao.Item(36).DescricaoRO, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoRO <> "", Descricao.Item(37).DescricaoRO, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoRO <> "", Descricao.Item(38).DescricaoRO, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoRO <> "", Descricao.Item(39).DescricaoRO, Descricao.Item(39).DescricaoPT)
                                ' Idioma 4, French: labels prefer DescricaoFR from DscCarTipFR.
                                ' The choice is made per slot and not per record, so a single
                                ' missing French text affects only its own label.
                                Case 4   'French
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoFR <> "", Descricao.Item(0).DescricaoFR, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoFR <> "", Descricao.Item(1).DescricaoFR, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoFR <> "", Descricao.Item(2).DescricaoFR, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoFR <> "", Descricao.Item(3).DescricaoFR, Descricao.Item(3).DescricaoPT)
                                    ' Example: CodCarTip 5 lands in Item(4). With DscCarTipFR
                                    ' "Poids" and DscCarTip "Peso", Car05 becomes "Poids"; with
                                    ' DscCarTipFR null it becomes "Peso".
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoFR <> "", Descricao.Item(4).DescricaoFR, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoFR <> "", Descricao.Item(5).DescricaoFR, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoFR <> "", Descricao.Item(6).DescricaoFR, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoFR <> "", Descricao.Item(7).DescricaoFR, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoFR <> "", Descricao.Item(8).DescricaoFR, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoFR <> "", Descricao.Item(9).DescricaoFR, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoFR <> "", Descricao.Item(10).DescricaoFR, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoFR <> "", Descricao.Item(11).DescricaoFR, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoFR <> "", Descricao.Item(12).DescricaoFR, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoFR <> "", Descricao.Item(13).DescricaoFR, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoFR <> "", Descricao.Item(14).DescricaoFR, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoFR <> "", Descricao.Item(15).DescricaoFR, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoFR <> "", Descricao.Item(16).DescricaoFR, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoFR <> "", Descricao.Item(17).DescricaoFR, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoFR <> "", Descricao.Item(18).DescricaoFR, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoFR <> "", Descricao.Item(19).DescricaoFR, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoFR <> "", Descricao.Item(20).DescricaoFR, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoFR <> "", Descricao.Item(21).DescricaoFR, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoFR <> "", Descricao.Item(22).DescricaoFR, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoFR <> "", Descricao.Item(23).DescricaoFR, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoFR <> "", Descricao.Item(24).DescricaoFR, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoFR <> "", Descricao.Item(25).DescricaoFR, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoFR <> "", Descricao.Item(26).DescricaoFR, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoFR <> "", Descricao.Item(27).DescricaoFR, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoFR <> "", Descricao.Item(28).DescricaoFR, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoFR <> "", Descricao.Item(29).DescricaoFR, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoFR <> "", Descricao.Item(30).DescricaoFR, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoFR <> "", Descricao.Item(31).DescricaoFR, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoFR <> "", Descricao.Item(32).DescricaoFR, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoFR <> "", Descricao.Item(33).DescricaoFR, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoFR <> "", Descricao.Item(34).DescricaoFR, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoFR <> "", Descricao.Item(35).DescricaoFR, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoFR <> "", Descricao.Item(36).DescricaoFR, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoFR <> "", Descricao.Item(37).DescricaoFR, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoFR <> "", Descricao.Item(38).DescricaoFR, Descricao.Item(38).DescricaoPT)
                                    ' Car40 ends the French case. A TipObjetoCaract row numbered
                                    ' 40 is the only source for this label; without one, the
                                    ' slot's empty or initial texts decide it.
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoFR <> "", Descricao.Item(39).DescricaoFR, Descricao.Item(39).DescricaoPT)
                                ' Idioma 5, Brazilian: labels prefer DescricaoBR, which comes from
                                ' its own column DscCarTipBR, separate from the unsuffixed
                                ' DscCarTip. An empty DscCarTipBR falls back to DscCarTip like
                                ' every other language.
                                Case 5   'Brazilian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoBR <> "", Descricao.Item(0).DescricaoBR, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoBR <> "", Descricao.Item(1).DescricaoBR, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoBR <> "", Descricao.Item(2).DescricaoBR, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoBR <> "", Descricao.Item(3).DescricaoBR, Descricao.Item(3).DescricaoPT)
                                    ' Example: CodCarTip 5 with DscCarTipBR "Massa" and DscCarTip
                                    ' "Peso" gives Car05 = "Massa". If DscCarTipBR were null,
                                    ' Car05 would take "Peso" from the Portuguese column.
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoBR <> "", Descricao.Item(4).DescricaoBR, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoBR <> "", Descricao.Item(5).DescricaoBR, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoBR <> "", Descricao.Item(6).DescricaoBR, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoBR <> "", Descricao.Item(7).DescricaoBR, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoBR <> "", Descricao.Item(8).DescricaoBR, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoBR <> "", Descricao.Item(9).DescricaoBR, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoBR <> "", Descricao.Item(10).DescricaoBR, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoBR <> "", Descricao.Item(11).DescricaoBR, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoBR <> "", Descricao.Item(12).DescricaoBR, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoBR <> "", Descricao.Item(13).DescricaoBR, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoBR <> "", Descricao.Item(14).DescricaoBR, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoBR <> "", Descricao.Item(15).DescricaoBR, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoBR <> "", Descricao.Item(16).DescricaoBR, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoBR <> "", Descricao.Item(17).DescricaoBR, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoBR <> "", Descricao.Item(18).DescricaoBR, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoBR <> "", Descricao.Item(19).DescricaoBR, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoBR <> "", Descricao.Item(20).DescricaoBR, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoBR <> "", Descricao.Item(21).DescricaoBR, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoBR <> "", Descricao.Item(22).DescricaoBR, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoBR <> "", Descricao.Item(23).DescricaoBR, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoBR <> "", Descricao.Item(24).DescricaoBR, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoBR <> "", Descricao.Item(25).DescricaoBR, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoBR <> "", Descricao.Item(26).DescricaoBR, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoBR <> "", Descricao.Item(27).DescricaoBR, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoBR <> "", Descricao.Item(28).DescricaoBR, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoBR <> "", Descricao.Item(29).DescricaoBR, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoBR <> "", Descricao.Item(30).DescricaoBR, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoBR <> "", Descricao.Item(31).DescricaoBR, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoBR <> "", Descricao.Item(32).DescricaoBR, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoBR <> "", Descricao.Item(33).DescricaoBR, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoBR <> "", Descricao.Item(34).DescricaoBR, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoBR <> "", Descricao.Item(35).DescricaoBR, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoBR <> "", Descricao.Item(36).DescricaoBR, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoBR <> "", Descricao.Item(37).DescricaoBR, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoBR <> "", Descricao.Item(38).DescricaoBR, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoBR <> "", Descricao.Item(39).DescricaoBR, Descricao.Item(39).DescricaoPT)
                                ' Idioma 6, Russian: labels prefer DescricaoRU from DscCarTipRU.
                                ' The test is an exact comparison with "", so a Russian text made
                                ' only of spaces counts as present and becomes the label instead
                                ' of the fallback.
                                Case 6   'Russian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoRU <> "", Descricao.Item(0).DescricaoRU, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoRU <> "", Descricao.Item(1).DescricaoRU, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoRU <> "", Descricao.Item(2).DescricaoRU, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoRU <> "", Descricao.Item(3).DescricaoRU, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoRU <> "", Descricao.Item(4).DescricaoRU, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoRU <> "", Descricao.Item(5).DescricaoRU, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoRU <> "", Descricao.Item(6).DescricaoRU, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoRU <> "", Descricao.Item(7).DescricaoRU, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoRU <> "", Descricao.Item(8).DescricaoRU, Descricao.Item(8).DescricaoPT)
                                    ' Example: CodCarTip 10 is stored in Item(9). With DscCarTipRU
                                    ' " " and DscCarTip "Peso", Car10 becomes " ", because a
                                    ' single space is not equal to "".
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoRU <> "", Descricao.Item(9).DescricaoRU, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoRU <> "", Descricao.Item(10).DescricaoRU, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoRU <> "", Descricao.Item(11).DescricaoRU, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoRU <> "", Descricao.Item(12).DescricaoRU, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoRU <> "", Descricao.Item(13).DescricaoRU, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoRU <> "", Descricao.Item(14).DescricaoRU, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoRU <> "", Descricao.Item(15).DescricaoRU, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoRU <> "", Descricao.Item(16).DescricaoRU, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoRU <> "", Descricao.Item(17).DescricaoRU, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoRU <> "", Descricao.Item(18).DescricaoRU, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoRU <> "", Descricao.Item(19).DescricaoRU, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoRU <> "", Descricao.Item(20).DescricaoRU, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoRU <> "", Descricao.Item(21).DescricaoRU, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoRU <> "", Descricao.Item(22).DescricaoRU, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoRU <> "", Descricao.Item(23).DescricaoRU, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoRU <> "", Descricao.Item(24).DescricaoRU, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoRU <> "", Descricao.Item(25).DescricaoRU, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoRU <> "", Descricao.Item(26).DescricaoRU, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoRU <> "", Descricao.Item(27).DescricaoRU, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoRU <> "", Descricao.Item(28).DescricaoRU, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoRU <> "", Descricao.Item(29).DescricaoRU, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoRU <> "", Descricao.Item(30).DescricaoRU, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoRU <> "", Descricao.Item(31).DescricaoRU, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoRU <> "", Descricao.Item(32).DescricaoRU, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoRU <> "", Descricao.Item(33).DescricaoRU, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoRU <> "", Descricao.Item(34).DescricaoRU, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoRU <> "", Descricao.Item(35).DescricaoRU, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoRU <> "", Descricao.Item(36).DescricaoRU, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoRU <> "", Descricao.Item(37).DescricaoRU, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoRU <> "", Descricao.Item(38).DescricaoRU, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoRU <> "", Descricao.Item(39).DescricaoRU, Descricao.Item(39).DescricaoPT)
                                ' Idioma 7, Vietnamese: labels prefer DescricaoVN from
                                ' DscCarTipVN, else the DescricaoPT text of the same slot. Both
                                ' values come from the same TipObjetoCaract row, so the fallback
                                ' never borrows text from another characteristic.
                                Case 7   'Vietnamese
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoVN <> "", Descricao.Item(0).DescricaoVN, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoVN <> "", Descricao.Item(1).DescricaoVN, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoVN <> "", Descricao.Item(2).DescricaoVN, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoVN <> "", Descricao.Item(3).DescricaoVN, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoVN <> "", Descricao.Item(4).DescricaoVN, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoVN <> "", Descricao.Item(5).DescricaoVN, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoVN <> "", Descricao.Item(6).DescricaoVN, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoVN <> "", Descricao.Item(7).DescricaoVN, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoVN <> "", Descricao.Item(8).DescricaoVN, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoVN <> "", Descricao.Item(9).DescricaoVN, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoVN <> "", Descricao.Item(10).DescricaoVN, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoVN <> "", Descricao.Item(11).DescricaoVN, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoVN <> "", Descricao.Item(12).DescricaoVN, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoVN <> "", Descricao.Item(13).DescricaoVN, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoVN <> "", Descricao.Item(14).DescricaoVN, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoVN <> "", Descricao.Item(15).DescricaoVN, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoVN <> "", Descricao.Item(16).DescricaoVN, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoVN <> "", Descricao.Item(17).DescricaoVN, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoVN <> "", Descricao.Item(18).DescricaoVN, Descricao.Item(18).DescricaoPT)
                                    ' Example: a row with CodCarTip 20 fills Item(19). Its
                                    ' DscCarTipVN text, or DscCarTip when that is null, becomes
                                    ' Car20. A row numbered 21 would feed Car21 instead, never
                                    ' this label.
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoVN <> "", Descricao.Item(19).DescricaoVN, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoVN <> "", Descricao.Item(20).DescricaoVN, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoVN <> "", Descricao.Item(21).DescricaoVN, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoVN <> "", Descricao.Item(22).DescricaoVN, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoVN <> "", Descricao.Item(23).DescricaoVN, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoVN <> "", Descricao.Item(24).DescricaoVN, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoVN <> "", Descricao.Item(25).DescricaoVN, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoVN <> "", Descricao.Item(26).DescricaoVN, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoVN <> "", Descricao.Item(27).DescricaoVN, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoVN <> "", Descricao.Item(28).DescricaoVN, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoVN <> "", Descricao.Item(29).DescricaoVN, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoVN <> "", Descricao.Item(30).DescricaoVN, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoVN <> "", Descricao.Item(31).DescricaoVN, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoVN <> "", Descricao.Item(32).DescricaoVN, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoVN <> "", Descricao.Item(33).DescricaoVN, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoVN <> "", Descricao.Item(34).DescricaoVN, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoVN <> "", Descricao.Item(35).DescricaoVN, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoVN <> "", Descricao.Item(36).DescricaoVN, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoVN <> "", Descricao.Item(37).DescricaoVN, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoVN <> "", Descricao.Item(38).DescricaoVN, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoVN <> "", Descricao.Item(39).DescricaoVN, Descricao.Item(39).DescricaoPT)
                                ' Idioma 8, Italian: labels prefer DescricaoIT from DscCarTipIT.
                                ' All forty labels are rewritten in slot order, so a CarTip value
                                ' set by the first stage does not survive this case even for slots
                                ' no row reached.
                                Case 8   'Italian
                                    ' Example: when no TipObjetoCaract row has CodCarTip 1,
                                    ' Item(0) keeps its initial texts, and Car01 takes that slot's
                                    ' DescricaoPT, replacing the CarTip01_ value read earlier.
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoIT <> "", Descricao.Item(0).DescricaoIT, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoIT <> "", Descricao.Item(1).DescricaoIT, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoIT <> "", Descricao.Item(2).DescricaoIT, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoIT <> "", Descricao.Item(3).DescricaoIT, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoIT <> "", Descricao.Item(4).DescricaoIT, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoIT <> "", Descricao.Item(5).DescricaoIT, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoIT <> "", Descricao.Item(6).DescricaoIT, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoIT <> "", Descricao.Item(7).DescricaoIT, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoIT <> "", Descricao.Item(8).DescricaoIT, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoIT <> "", Descricao.Item(9).DescricaoIT, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoIT <> "", Descricao.Item(10).DescricaoIT, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoIT <> "", Descricao.Item(11).DescricaoIT, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoIT <> "", Descricao.Item(12).DescricaoIT, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoIT <> "", Descricao.Item(13).DescricaoIT, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoIT <> "", Descricao.Item(14).DescricaoIT, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoIT <> "", Descricao.Item(15).DescricaoIT, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoIT <> "", Descricao.Item(16).DescricaoIT, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoIT <> "", Descricao.Item(17).DescricaoIT, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoIT <> "", Descricao.Item(18).DescricaoIT, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoIT <> "", Descricao.Item(19).DescricaoIT, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoIT <> "", Descricao.Item(20).DescricaoIT, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoIT <> "", Descricao.Item(21).DescricaoIT, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoIT <> "", Descricao.Item(22).DescricaoIT, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoIT <> "", Descricao.Item(23).DescricaoIT, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoIT <> "", Descricao.Item(24).DescricaoIT, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoIT <> "", Descricao.Item(25).DescricaoIT, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoIT <> "", Descricao.Item(26).DescricaoIT, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoIT <> "", Descricao.Item(27).DescricaoIT, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoIT <> "", Descricao.Item(28).DescricaoIT, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoIT <> "", Descricao.Item(29).DescricaoIT, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoIT <> "", Descricao.Item(30).DescricaoIT, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoIT <> "", Descricao.Item(31).DescricaoIT, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoIT <> "", Descricao.Item(32).DescricaoIT, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoIT <> "", Descricao.Item(33).DescricaoIT, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoIT <> "", Descricao.Item(34).DescricaoIT, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoIT <> "", Descricao.Item(35).DescricaoIT, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoIT <> "", Descricao.Item(36).DescricaoIT, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoIT <> "", Descricao.Item(37).DescricaoIT, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoIT <> "", Descricao.Item(38).DescricaoIT, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoIT <> "", Descricao.Item(39).DescricaoIT, Descricao.Item(39).DescricaoPT)
                                ' Idioma 9, Czech: labels prefer DescricaoCZ from DscCarTipCZ.
                                ' When the first query found no TipObjeto row, the labels written
                                ' here are the only ones the record gets, while DscTipoObjecto and
                                ' Texto keep the caller's values.
                                Case 9   'Czech
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoCZ <> "", Descricao.Item(0).DescricaoCZ, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoCZ <> "", Descricao.Item(1).DescricaoCZ, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoCZ <> "", Descricao.Item(2).DescricaoCZ, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoCZ <> "", Descricao.Item(3).DescricaoCZ, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoCZ <> "", Descricao.Item(4).DescricaoCZ, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoCZ <> "", Descricao.Item(5).DescricaoCZ, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoCZ <> "", Descricao.Item(6).DescricaoCZ, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoCZ <> "", Descricao.Item(7).DescricaoCZ, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoCZ <> "", Descricao.Item(8).DescricaoCZ, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoCZ <> "", Descricao.Item(9).DescricaoCZ, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoCZ <> "", Descricao.Item(10).DescricaoCZ, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoCZ <> "", Descricao.Item(11).DescricaoCZ, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoCZ <> "", Descricao.Item(12).DescricaoCZ, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoCZ <> "", Descricao.Item(13).DescricaoCZ, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoCZ <> "", Descricao.Item(14).DescricaoCZ, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoCZ <> "", Descricao.Item(15).DescricaoCZ, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoCZ <> "", Descricao.Item(16).DescricaoCZ, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoCZ <> "", Descricao.Item(17).DescricaoCZ, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoCZ <> "", Descricao.Item(18).DescricaoCZ, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoCZ <> "", Descricao.Item(19).DescricaoCZ, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoCZ <> "", Descricao.Item(20).DescricaoCZ, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoCZ <> "", Descricao.Item(21).DescricaoCZ, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoCZ <> "", Descricao.Item(22).DescricaoCZ, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoCZ <> "", Descricao.Item(23).DescricaoCZ, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoCZ <> "", Descricao.Item(24).DescricaoCZ, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoCZ <> "", Descricao.Item(25).DescricaoCZ, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoCZ <> "", Descricao.Item(26).DescricaoCZ, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoCZ <> "", Descricao.Item(27).DescricaoCZ, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoCZ <> "", Descricao.Item(28).DescricaoCZ, Descricao.Item(28).DescricaoPT)
                                    ' Example: CodCarTip 30 maps to Item(29). With DscCarTipCZ
                                    ' "Hmotnost" the label Car30 is that text; with a null Czech
                                    ' column Car30 is the DscCarTip text of the same row.
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoCZ <> "", Descricao.Item(29).DescricaoCZ, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoCZ <> "", Descricao.Item(30).DescricaoCZ, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoCZ <> "", Descricao.Item(31).DescricaoCZ, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoCZ <> "", Descricao.Item(32).DescricaoCZ, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoCZ <> "", Descricao.Item(33).DescricaoCZ, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoCZ <> "", Descricao.Item(34).DescricaoCZ, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoCZ <> "", Descricao.Item(35).DescricaoCZ, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoCZ <> "", Descricao.Item(36).DescricaoCZ, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoCZ <> "", Descricao.Item(37).DescricaoCZ, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoCZ <> "", Descricao.Item(38).DescricaoCZ, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoCZ <> "", Descricao.Item(39).DescricaoCZ, Descricao.Item(39).DescricaoPT)
                                ' Idioma 10, Polish: labels prefer DescricaoPL from DscCarTipPL.
                                ' When two rows share a CodCarTip, the later row overwrote the
                                ' slot, so its Polish text and its Portuguese text are the pair
                                ' tested here.
                                Case 10    'Polish
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoPL <> "", Descricao.Item(0).DescricaoPL, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoPL <> "", Descricao.Item(1).DescricaoPL, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoPL <> "", Descricao.Item(2).DescricaoPL, Descricao.Item(2).DescricaoPT)
                                    ' Example: rows numbered 4 arrive twice, first with
                                    ' DscCarTipPL "Masa", then with it null and DscCarTip "Peso".
                                    ' The second row leaves Item(3).DescricaoPL as "", so Car04
                                    ' becomes "Peso".
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoPL <> "", Descricao.Item(3).DescricaoPL, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoPL <> "", Descricao.Item(4).DescricaoPL, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoPL <> "", Descricao.Item(5).DescricaoPL, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoPL <> "", Descricao.Item(6).DescricaoPL, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoPL <> "", Descricao.Item(7).DescricaoPL, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoPL <> "", Descricao.Item(8).DescricaoPL, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoPL <> "", Descricao.Item(9).DescricaoPL, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoPL <> "", Descricao.Item(10).DescricaoPL, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoPL <> "", Descricao.Item(11).DescricaoPL, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoPL <> "", Descricao.Item(12).DescricaoPL, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoPL <> "", Descricao.Item(13).DescricaoPL, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoPL <> "", Descricao.Item(14).DescricaoPL, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoPL <> "", Descricao.Item(15).DescricaoPL, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoPL <> "", Descricao.Item(16).DescricaoPL, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoPL <> "", Descricao.Item(17).DescricaoPL, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoPL <> "", Descricao.Item(18).DescricaoPL, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoPL <> "", Descricao.Item(19).DescricaoPL, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoPL <> "", Descricao.Item(20).DescricaoPL, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoPL <> "", Descricao.Item(21).DescricaoPL, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoPL <> "", Descricao.Item(22).DescricaoPL, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoPL <> "", Descricao.Item(23).DescricaoPL, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoPL <> "", Descricao.Item(24).DescricaoPL, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoPL <> "", Descricao.Item(25).DescricaoPL, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoPL <> "", Descricao.Item(26).DescricaoPL, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoPL <> "", Descricao.Item(27).DescricaoPL, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoPL <> "", Descricao.Item(28).DescricaoPL, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoPL <> "", Descricao.Item(29).DescricaoPL, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoPL <> "", Descricao.Item(30).DescricaoPL, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoPL <> "", Descricao.Item(31).DescricaoPL, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoPL <> "", Descricao.Item(32).DescricaoPL, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoPL <> "", Descricao.Item(33).DescricaoPL, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoPL <> "", Descricao.Item(34).DescricaoPL, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoPL <> "", Descricao.Item(35).DescricaoPL, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoPL <> "", Descricao.Item(36).DescricaoPL, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoPL <> "", Descricao.Item(37).DescricaoPL, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoPL <> "", Descricao.Item(38).DescricaoPL, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoPL <> "", Descricao.Item(39).DescricaoPL, Descricao.Item(39).DescricaoPT)
                                ' Idioma 11, Norwegian: labels prefer DescricaoNO from
                                ' DscCarTipNO. Rows with CodCarTip outside 1 to 40 never reached
                                ' any slot, so their Norwegian texts cannot appear in any label.
                                Case 11    'Norwegian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoNO <> "", Descricao.Item(0).DescricaoNO, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoNO <> "", Descricao.Item(1).DescricaoNO, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoNO <> "", Descricao.Item(2).DescricaoNO, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoNO <> "", Descricao.Item(3).DescricaoNO, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoNO <> "", Descricao.Item(4).DescricaoNO, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoNO <> "", Descricao.Item(5).DescricaoNO, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoNO <> "", Descricao.Item(6).DescricaoNO, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoNO <> "", Descricao.Item(7).DescricaoNO, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoNO <> "", Descricao.Item(8).DescricaoNO, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoNO <> "", Descricao.Item(9).DescricaoNO, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoNO <> "", Descricao.Item(10).DescricaoNO, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoNO <> "", Descricao.Item(11).DescricaoNO, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoNO <> "", Descricao.Item(12).DescricaoNO, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoNO <> "", Descricao.Item(13).DescricaoNO, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoNO <> "", Descricao.Item(14).DescricaoNO, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoNO <> "", Descricao.Item(15).DescricaoNO, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoNO <> "", Descricao.Item(16).DescricaoNO, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoNO <> "", Descricao.Item(17).DescricaoNO, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoNO <> "", Descricao.Item(18).DescricaoNO, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoNO <> "", Descricao.Item(19).DescricaoNO, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoNO <> "", Descricao.Item(20).DescricaoNO, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoNO <> "", Descricao.Item(21).DescricaoNO, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoNO <> "", Descricao.Item(22).DescricaoNO, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoNO <> "", Descricao.Item(23).DescricaoNO, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoNO <> "", Descricao.Item(24).DescricaoNO, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoNO <> "", Descricao.Item(25).DescricaoNO, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoNO <> "", Descricao.Item(26).DescricaoNO, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoNO <> "", Descricao.Item(27).DescricaoNO, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoNO <> "", Descricao.Item(28).DescricaoNO, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoNO <> "", Descricao.Item(29).DescricaoNO, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoNO <> "", Descricao.Item(30).DescricaoNO, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoNO <> "", Descricao.Item(31).DescricaoNO, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoNO <> "", Descricao.Item(32).DescricaoNO, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoNO <> "", Descricao.Item(33).DescricaoNO, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoNO <> "", Descricao.Item(34).DescricaoNO, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoNO <> "", Descricao.Item(35).DescricaoNO, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoNO <> "", Descricao.Item(36).DescricaoNO, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoNO <> "", Descricao.Item(37).DescricaoNO, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoNO <> "", Descricao.Item(38).DescricaoNO, Descricao.Item(38).DescricaoPT)
                                    ' Example: a row with CodCarTip 40 and DscCarTipNO "Vekt"
                                    ' fills Item(39), so Car40 becomes "Vekt". A row with
                                    ' CodCarTip 41 would be skipped and leave Car40 to the initial
                                    ' slot texts.
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoNO <> "", Descricao.Item(39).DescricaoNO, Descricao.Item(39).DescricaoPT)
                                ' Idioma 12, Thai: labels prefer DescricaoTH from DscCarTipTH, and
                                ' otherwise take the Portuguese text of the same slot, which may
                                ' itself be "" when both columns were null.
                                Case 12    'Thai
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoTH <> "", Descricao.Item(0).DescricaoTH, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoTH <> "", Descricao.Item(1).DescricaoTH, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoTH <> "", Descricao.Item(2).DescricaoTH, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoTH <> "", Descricao.Item(3).DescricaoTH, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoTH <> "", Descricao.Item(4).DescricaoTH, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoTH <> "", Descricao.Item(5).DescricaoTH, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoTH <> "", Descricao.Item(6).DescricaoTH, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoTH <> "", Descricao.Item(7).DescricaoTH, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoTH <> "", Descricao.Item(8).DescricaoTH, Descricao.Item(8).DescricaoPT)
                                    ' Example: CodCarTip 10 with both DscCarTipTH and DscCarTip
                                    ' null stores "" in both properties of Item(9), so Car10
                                    ' becomes "" even though the row exists.
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoTH <> "", Descricao.Item(9).DescricaoTH, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoTH <> "", Descricao.Item(10).DescricaoTH, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoTH <> "", Descricao.Item(11).DescricaoTH, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoTH <> "", Descricao.Item(12).DescricaoTH, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoTH <> "", Descricao.Item(13).DescricaoTH, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoTH <> "", Descricao.Item(14).DescricaoTH, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoTH <> "", Descricao.Item(15).DescricaoTH, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoTH <> "", Descricao.Item(16).DescricaoTH, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoTH <> "", Descricao.Item(17).DescricaoTH, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoTH <> "", Descricao.Item(18).DescricaoTH, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoTH <> "", Descricao.Item(19).DescricaoTH, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoTH <> "", Descricao.Item(20).DescricaoTH, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoTH <> "", Descricao.Item(21).DescricaoTH, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoTH <> "", Descricao.Item(22).DescricaoTH, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoTH <> "", Descricao.Item(23).DescricaoTH, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoTH <> "", Descricao.Item(24).DescricaoTH, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoTH <> "", Descricao.Item(25).DescricaoTH, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoTH <> "", Descricao.Item(26).DescricaoTH, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoTH <> "", Descricao.Item(27).DescricaoTH, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoTH <> "", Descricao.Item(28).DescricaoTH, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoTH <> "", Descricao.Item(29).DescricaoTH, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoTH <> "", Descricao.Item(30).DescricaoTH, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoTH <> "", Descricao.Item(31).DescricaoTH, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoTH <> "", Descricao.Item(32).DescricaoTH, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoTH <> "", Descricao.Item(33).DescricaoTH, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoTH <> "", Descricao.Item(34).DescricaoTH, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoTH <> "", Descricao.Item(35).DescricaoTH, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoTH <> "", Descricao.Item(36).DescricaoTH, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoTH <> "", Descricao.Item(37).DescricaoTH, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoTH <> "", Descricao.Item(38).DescricaoTH, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoTH <> "", Descricao.Item(39).DescricaoTH, Descricao.Item(39).DescricaoPT)
                                ' Idioma 13, German: labels prefer DescricaoDE from DscCarTipDE,
                                ' with the same per-slot fallback to DescricaoPT as the other
                                ' translated languages.
                                Case 13    'German

                                    ' Example: CodCarTip 1 with DscCarTipDE "Breite" fills
                                    ' Item(0), and Car01 becomes "Breite". With DscCarTipDE null,
                                    ' Car01 takes the DscCarTip text of that row.
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoDE <> "", Descricao.Item(0).DescricaoDE, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoDE <> "", Descricao.Item(1).DescricaoDE, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoDE <> "", Descricao.Item(2).DescricaoDE, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoDE <> "", Descricao.Item(3).DescricaoDE, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoDE <> "", Descricao.Item(4).DescricaoDE, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoDE <> "", Descricao.Item(5).DescricaoDE, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoDE <> "", Descricao.Item(6).DescricaoDE, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoDE <> "", Descricao.Item(7).DescricaoDE, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoDE <> "", Descricao.Item(8).DescricaoDE, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoDE <> "", Descricao.Item(9).DescricaoDE, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoDE <> "", Descricao.Item(10).DescricaoDE, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoDE <> "", Descricao.Item(11).DescricaoDE, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoDE <> "", Descricao.Item(12).DescricaoDE, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoDE <> "", Descricao.Item(13).DescricaoDE, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoDE <> "", Descricao.Item(14).DescricaoDE, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoDE <> "", Descricao.Item(15).DescricaoDE, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoDE <> "", Descricao.Item(16).DescricaoDE, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoDE <> "", Descricao.Item(17).DescricaoDE, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoDE <> "", Descricao.Item(18).DescricaoDE, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoDE <> "", Descricao.Item(19).DescricaoDE, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoDE <> "", Descricao.Item(20).DescricaoDE, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoDE <> "", Descricao.Item(21).DescricaoDE, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoDE <> "", Descricao.Item(22).DescricaoDE, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoDE <> "", Descricao.Item(23).DescricaoDE, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoDE <> "", Descricao.Item(24).DescricaoDE, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoDE <> "", Descricao.Item(25).DescricaoDE, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoDE <> "", Descricao.Item(26).DescricaoDE, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoDE <> "", Descricao.Item(27).DescricaoDE, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoDE <> "", Descricao.Item(28).DescricaoDE, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoDE <> "", Descricao.Item(29).DescricaoDE, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoDE <> "", Descricao.Item(30).DescricaoDE, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoDE <> "", Descricao.Item(31).DescricaoDE, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoDE <> "", Descricao.Item(32).DescricaoDE, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoDE <> "", Descricao.Item(33).DescricaoDE, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoDE <> "", Descricao.Item(34).DescricaoDE, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoDE <> "", Descricao.Item(35).DescricaoDE, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoDE <> "", Descricao.Item(36).DescricaoDE, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoDE <> "", Descricao.Item(37).DescricaoDE, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoDE <> "", Descricao.Item(38).DescricaoDE, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoDE <> "", Descricao.Item(39).DescricaoDE, Descricao.Item(39).DescricaoPT)
                                ' Idioma 14, Chinese: labels prefer DescricaoCN from DscCarTipCN.
                                ' Only the text of that one column and of the Portuguese column
                                ' are considered, whatever the other nineteen language columns
                                ' hold.
                                Case 14    'Chinese
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoCN <> "", Descricao.Item(0).DescricaoCN, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoCN <> "", Descricao.Item(1).DescricaoCN, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoCN <> "", Descricao.Item(2).DescricaoCN, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoCN <> "", Descricao.Item(3).DescricaoCN, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoCN <> "", Descricao.Item(4).DescricaoCN, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoCN <> "", Descricao.Item(5).DescricaoCN, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoCN <> "", Descricao.Item(6).DescricaoCN, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoCN <> "", Descricao.Item(7).DescricaoCN, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoCN <> "", Descricao.Item(8).DescricaoCN, Descricao.Item(8).DescricaoPT)
                                    ' Example: CodCarTip 10 lands in Item(9). If DscCarTipCN holds
                                    ' text it becomes Car10; if it was null, Car10 copies
                                    ' DscCarTip from the same row.
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoCN <> "", Descricao.Item(9).DescricaoCN, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoCN <> "", Descricao.Item(10).DescricaoCN, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoCN <> "", Descricao.Item(11).DescricaoCN, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoCN <> "", Descricao.Item(12).DescricaoCN, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoCN <> "", Descricao.Item(13).DescricaoCN, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoCN <> "", Descricao.Item(14).DescricaoCN, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoCN <> "", Descricao.Item(15).DescricaoCN, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoCN <> "", Descricao.Item(16).DescricaoCN, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoCN <> "", Descricao.Item(17).DescricaoCN, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoCN <> "", Descricao.Item(18).DescricaoCN, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoCN <> "", Descricao.Item(19).DescricaoCN, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoCN <> "", Descricao.Item(20).DescricaoCN, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoCN <> "", Descricao.Item(21).DescricaoCN, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoCN <> "", Descricao.Item(22).DescricaoCN, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoCN <> "", Descricao.Item(23).DescricaoCN, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoCN <> "", Descricao.Item(24).DescricaoCN, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoCN <> "", Descricao.Item(25).DescricaoCN, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoCN <> "", Descricao.Item(26).DescricaoCN, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoCN <> "", Descricao.Item(27).DescricaoCN, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoCN <> "", Descricao.Item(28).DescricaoCN, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoCN <> "", Descricao.Item(29).DescricaoCN, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoCN <> "", Descricao.Item(30).DescricaoCN, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoCN <> "", Descricao.Item(31).DescricaoCN, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoCN <> "", Descricao.Item(32).DescricaoCN, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoCN <> "", Descricao.Item(33).DescricaoCN, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoCN <> "", Descricao.Item(34).DescricaoCN, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoCN <> "", Descricao.Item(35).DescricaoCN, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoCN <> "", Descricao.Item(36).DescricaoCN, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoCN <> "", Descricao.Item(37).DescricaoCN, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoCN <> "", Descricao.Item(38).DescricaoCN, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoCN <> "", Descricao.Item(39).DescricaoCN, Descricao.Item(39).DescricaoPT)
                                ' Idioma 15, labelled Arabian in the source, reads the SA
                                ' properties: DescricaoSA, copied from DscCarTipSA, with the usual
                                ' fallback to the Portuguese text.
                                Case 15    'Arabian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoSA <> "", Descricao.Item(0).DescricaoSA, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoSA <> "", Descricao.Item(1).DescricaoSA, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoSA <> "", Descricao.Item(2).DescricaoSA, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoSA <> "", Descricao.Item(3).DescricaoSA, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoSA <> "", Descricao.Item(4).DescricaoSA, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoSA <> "", Descricao.Item(5).DescricaoSA, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoSA <> "", Descricao.Item(6).DescricaoSA, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoSA <> "", Descricao.Item(7).DescricaoSA, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoSA <> "", Descricao.Item(8).DescricaoSA, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoSA <> "", Descricao.Item(9).DescricaoSA, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoSA <> "", Descricao.Item(10).DescricaoSA, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoSA <> "", Descricao.Item(11).DescricaoSA, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoSA <> "", Descricao.Item(12).DescricaoSA, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoSA <> "", Descricao.Item(13).DescricaoSA, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoSA <> "", Descricao.Item(14).DescricaoSA, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoSA <> "", Descricao.Item(15).DescricaoSA, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoSA <> "", Descricao.Item(16).DescricaoSA, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoSA <> "", Descricao.Item(17).DescricaoSA, Descricao.Item(17).DescricaoPT)
                                    ' Example: CodCarTip 19 is stored in Item(18). A non-empty
                                    ' DscCarTipSA becomes Car19; a null one leaves "" in
                                    ' DescricaoSA, and Car19 takes that row's DscCarTip.
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoSA <> "", Descricao.Item(18).DescricaoSA, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoSA <> "", Descricao.Item(19).DescricaoSA, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoSA <> "", Descricao.Item(20).DescricaoSA, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoSA <> "", Descricao.Item(21).DescricaoSA, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoSA <> "", Descricao.Item(22).DescricaoSA, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoSA <> "", Descricao.Item(23).DescricaoSA, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoSA <> "", Descricao.Item(24).DescricaoSA, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoSA <> "", Descricao.Item(25).DescricaoSA, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoSA <> "", Descricao.Item(26).DescricaoSA, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoSA <> "", Descricao.Item(27).DescricaoSA, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoSA <> "", Descricao.Item(28).DescricaoSA, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoSA <> "", Descricao.Item(29).DescricaoSA, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoSA <> "", Descricao.Item(30).DescricaoSA, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoSA <> "", Descricao.Item(31).DescricaoSA, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoSA <> "", Descricao.Item(32).DescricaoSA, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoSA <> "", Descricao.Item(33).DescricaoSA, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoSA <> "", Descricao.Item(34).DescricaoSA, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoSA <> "", Descricao.Item(35).DescricaoSA, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoSA <> "", Descricao.Item(36).DescricaoSA, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoSA <> "", Descricao.Item(37).DescricaoSA, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoSA <> "", Descricao.Item(38).DescricaoSA, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoSA <> "", Descricao.Item(39).DescricaoSA, Descricao.Item(39).DescricaoPT)
                                ' Idioma 16, Dutch: labels prefer DescricaoNL from DscCarTipNL.
                                ' The forty assignments run in order from Car01 to Car40, so after
                                ' this case every label reflects the second query and none
                                ' reflects CarTip.
                                Case 16    'Dutch
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoNL <> "", Descricao.Item(0).DescricaoNL, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoNL <> "", Descricao.Item(1).DescricaoNL, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoNL <> "", Descricao.Item(2).DescricaoNL, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoNL <> "", Descricao.Item(3).DescricaoNL, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoNL <> "", Descricao.Item(4).DescricaoNL, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoNL <> "", Descricao.Item(5).DescricaoNL, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoNL <> "", Descricao.Item(6).DescricaoNL, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoNL <> "", Descricao.Item(7).DescricaoNL, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoNL <> "", Descricao.Item(8).DescricaoNL, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoNL <> "", Descricao.Item(9).DescricaoNL, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoNL <> "", Descricao.Item(10).DescricaoNL, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoNL <> "", Descricao.Item(11).DescricaoNL, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoNL <> "", Descricao.Item(12).DescricaoNL, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoNL <> "", Descricao.Item(13).DescricaoNL, Descricao.Item(13).DescricaoPT)
                                    ' Example: CodCarTip 15 fills Item(14). DscCarTipNL "Gewicht"
                                    ' makes Car15 "Gewicht"; with the Dutch column null, Car15
                                    ' becomes the DscCarTip text.
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoNL <> "", Descricao.Item(14).DescricaoNL, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoNL <> "", Descricao.Item(15).DescricaoNL, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoNL <> "", Descricao.Item(16).DescricaoNL, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoNL <> "", Descricao.Item(17).DescricaoNL, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoNL <> "", Descricao.Item(18).DescricaoNL, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoNL <> "", Descricao.Item(19).DescricaoNL, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoNL <> "", Descricao.Item(20).DescricaoNL, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoNL <> "", Descricao.Item(21).DescricaoNL, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoNL <> "", Descricao.Item(22).DescricaoNL, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoNL <> "", Descricao.Item(23).DescricaoNL, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoNL <> "", Descricao.Item(24).DescricaoNL, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoNL <> "", Descricao.Item(25).DescricaoNL, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoNL <> "", Descricao.Item(26).DescricaoNL, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoNL <> "", Descricao.Item(27).DescricaoNL, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoNL <> "", Descricao.Item(28).DescricaoNL, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoNL <> "", Descricao.Item(29).DescricaoNL, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoNL <> "", Descricao.Item(30).DescricaoNL, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoNL <> "", Descricao.Item(31).DescricaoNL, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoNL <> "", Descricao.Item(32).DescricaoNL, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoNL <> "", Descricao.Item(33).DescricaoNL, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoNL <> "", Descricao.Item(34).DescricaoNL, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoNL <> "", Descricao.Item(35).DescricaoNL, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoNL <> "", Descricao.Item(36).DescricaoNL, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoNL <> "", Descricao.Item(37).DescricaoNL, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoNL <> "", Descricao.Item(38).DescricaoNL, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoNL <> "", Descricao.Item(39).DescricaoNL, Descricao.Item(39).DescricaoPT)
                                ' Idioma 17, Hungarian: labels prefer DescricaoHU from
                                ' DscCarTipHU, with the per-slot fallback to DescricaoPT shared by
                                ' every translated case.
                                Case 17    'Hungarian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoHU <> "", Descricao.Item(0).DescricaoHU, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoHU <> "", Descricao.Item(1).DescricaoHU, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoHU <> "", Descricao.Item(2).DescricaoHU, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoHU <> "", Descricao.Item(3).DescricaoHU, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoHU <> "", Descricao.Item(4).DescricaoHU, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoHU <> "", Descricao.Item(5).DescricaoHU, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoHU <> "", Descricao.Item(6).DescricaoHU, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoHU <> "", Descricao.Item(7).DescricaoHU, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoHU <> "", Descricao.Item(8).DescricaoHU, Descricao.Item(8).DescricaoPT)
                                    ' Example: CodCarTip 10 fills Item(9). With DscCarTipHU
                                    ' "Tömeg", Car10 is "Tömeg"; with it null and DscCarTip
                                    ' "Peso", Car10 is "Peso".
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoHU <> "", Descricao.Item(9).DescricaoHU, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoHU <> "", Descricao.Item(10).DescricaoHU, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoHU <> "", Descricao.Item(11).DescricaoHU, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoHU <> "", Descricao.Item(12).DescricaoHU, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoHU <> "", Descricao.Item(13).DescricaoHU, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoHU <> "", Descricao.Item(14).DescricaoHU, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoHU <> "", Descricao.Item(15).DescricaoHU, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoHU <> "", Descricao.Item(16).DescricaoHU, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoHU <> "", Descricao.Item(17).DescricaoHU, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoHU <> "", Descricao.Item(18).DescricaoHU, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoHU <> "", Descricao.Item(19).DescricaoHU, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoHU <> "", Descricao.Item(20).DescricaoHU, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoHU <> "", Descricao.Item(21).DescricaoHU, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoHU <> "", Descricao.Item(22).DescricaoHU, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoHU <> "", Descricao.Item(23).DescricaoHU, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoHU <> "", Descricao.Item(24).DescricaoHU, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoHU <> "", Descricao.Item(25).DescricaoHU, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoHU <> "", Descricao.Item(26).DescricaoHU, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoHU <> "", Descricao.Item(27).DescricaoHU, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoHU <> "", Descricao.Item(28).DescricaoHU, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoHU <> "", Descricao.Item(29).DescricaoHU, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoHU <> "", Descricao.Item(30).DescricaoHU, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoHU <> "", Descricao.Item(31).DescricaoHU, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoHU <> "", Descricao.Item(32).DescricaoHU, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoHU <> "", Descricao.Item(33).DescricaoHU, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoHU <> "", Descricao.Item(34).DescricaoHU, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoHU <> "", Descricao.Item(35).DescricaoHU, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoHU <> "", Descricao.Item(36).DescricaoHU, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoHU <> "", Descricao.Item(37).DescricaoHU, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoHU <> "", Descricao.Item(38).DescricaoHU, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoHU <> "", Descricao.Item(39).DescricaoHU, Descricao.Item(39).DescricaoPT)
                                ' Idioma 18, Croatian: labels prefer DescricaoHR from DscCarTipHR.
                                ' HR is its own column, not shared with the Serbian or Bosnian
                                ' properties, so each of those languages falls back only to
                                ' Portuguese.
                                Case 18    'Croatian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoHR <> "", Descricao.Item(0).DescricaoHR, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoHR <> "", Descricao.Item(1).DescricaoHR, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoHR <> "", Descricao.Item(2).DescricaoHR, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoHR <> "", Descricao.Item(3).DescricaoHR, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoHR <> "", Descricao.Item(4).DescricaoHR, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoHR <> "", Descricao.Item(5).DescricaoHR, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoHR <> "", Descricao.Item(6).DescricaoHR, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoHR <> "", Descricao.Item(7).DescricaoHR, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoHR <> "", Descricao.Item(8).DescricaoHR, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoHR <> "", Descricao.Item(9).DescricaoHR, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoHR <> "", Descricao.Item(10).DescricaoHR, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoHR <> "", Descricao.Item(11).DescricaoHR, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoHR <> "", Descricao.Item(12).DescricaoHR, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoHR <> "", Descricao.Item(13).DescricaoHR, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoHR <> "", Descricao.Item(14).DescricaoHR, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoHR <> "", Descricao.Item(15).DescricaoHR, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoHR <> "", Descricao.Item(16).DescricaoHR, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoHR <> "", Descricao.Item(17).DescricaoHR, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoHR <> "", Descricao.Item(18).DescricaoHR, Descricao.Item(18).DescricaoPT)
                                    ' Example: CodCarTip 20 fills Item(19). A Croatian text
                                    ' becomes Car20. A null Croatian text leaves DescricaoHR as
                                    ' "", and Car20 then takes DscCarTip, not the Serbian or
                                    ' Bosnian text of that row.
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoHR <> "", Descricao.Item(19).DescricaoHR, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoHR <> "", Descricao.Item(20).DescricaoHR, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoHR <> "", Descricao.Item(21).DescricaoHR, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoHR <> "", Descricao.Item(22).DescricaoHR, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoHR <> "", Descricao.Item(23).DescricaoHR, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoHR <> "", Descricao.Item(24).DescricaoHR, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoHR <> "", Descricao.Item(25).DescricaoHR, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoHR <> "", Descricao.Item(26).DescricaoHR, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoHR <> "", Descricao.Item(27).DescricaoHR, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoHR <> "", Descricao.Item(28).DescricaoHR, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoHR <> "", Descricao.Item(29).DescricaoHR, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoHR <> "", Descricao.Item(30).DescricaoHR, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoHR <> "", Descricao.Item(31).DescricaoHR, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoHR <> "", Descricao.Item(32).DescricaoHR, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoHR <> "", Descricao.Item(33).DescricaoHR, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoHR <> "", Descricao.Item(34).DescricaoHR, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoHR <> "", Descricao.Item(35).DescricaoHR, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoHR <> "", Descricao.Item(36).DescricaoHR, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoHR <> "", Descricao.Item(37).DescricaoHR, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoHR <> "", Descricao.Item(38).DescricaoHR, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoHR <> "", Descricao.Item(39).DescricaoHR, Descricao.Item(39).DescricaoPT)
                                ' Idioma 19, labelled Bosnian in the source, reads the BA
                                ' properties: DescricaoBA, copied from DscCarTipBA, with fallback
                                ' to the Portuguese text.
                                Case 19   'Bosnian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoBA <> "", Descricao.Item(0).DescricaoBA, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoBA <> "", Descricao.Item(1).DescricaoBA, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoBA <> "", Descricao.Item(2).DescricaoBA, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoBA <> "", Descricao.Item(3).DescricaoBA, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoBA <> "", Descricao.Item(4).DescricaoBA, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoBA <> "", Descricao.Item(5).DescricaoBA, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoBA <> "", Descricao.Item(6).DescricaoBA, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoBA <> "", Descricao.Item(7).DescricaoBA, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoBA <> "", Descricao.Item(8).DescricaoBA, Descricao.Item(8).DescricaoPT)
                                    ' Example: CodCarTip 10 fills Item(9). A non-empty DscCarTipBA
                                    ' becomes Car10; when it was null, Car10 takes the DscCarTip
                                    ' text of the same row.
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoBA <> "", Descricao.Item(9).DescricaoBA, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoBA <> "", Descricao.Item(10).DescricaoBA, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoBA <> "", Descricao.Item(11).DescricaoBA, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoBA <> "", Descricao.Item(12).DescricaoBA, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoBA <> "", Descricao.Item(13).DescricaoBA, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoBA <> "", Descricao.Item(14).DescricaoBA, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoBA <> "", Descricao.Item(15).DescricaoBA, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoBA <> "", Descricao.Item(16).DescricaoBA, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoBA <> "", Descricao.Item(17).DescricaoBA, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoBA <> "", Descricao.Item(18).DescricaoBA, Descricao.Item(18).DescricaoPT)
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoBA <> "", Descricao.Item(19).DescricaoBA, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoBA <> "", Descricao.Item(20).DescricaoBA, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoBA <> "", Descricao.Item(21).DescricaoBA, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoBA <> "", Descricao.Item(22).DescricaoBA, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoBA <> "", Descricao.Item(23).DescricaoBA, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoBA <> "", Descricao.Item(24).DescricaoBA, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoBA <> "", Descricao.Item(25).DescricaoBA, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoBA <> "", Descricao.Item(26).DescricaoBA, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoBA <> "", Descricao.Item(27).DescricaoBA, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoBA <> "", Descricao.Item(28).DescricaoBA, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoBA <> "", Descricao.Item(29).DescricaoBA, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoBA <> "", Descricao.Item(30).DescricaoBA, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoBA <> "", Descricao.Item(31).DescricaoBA, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoBA <> "", Descricao.Item(32).DescricaoBA, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoBA <> "", Descricao.Item(33).DescricaoBA, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoBA <> "", Descricao.Item(34).DescricaoBA, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoBA <> "", Descricao.Item(35).DescricaoBA, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoBA <> "", Descricao.Item(36).DescricaoBA, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoBA <> "", Descricao.Item(37).DescricaoBA, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoBA <> "", Descricao.Item(38).DescricaoBA, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoBA <> "", Descricao.Item(39).DescricaoBA, Descricao.Item(39).DescricaoPT)
                                ' Idioma 20, Serbian, is the highest numbered case; it reads
                                ' DescricaoSR from DscCarTipSR and falls back to DescricaoPT. Any
                                ' larger index falls through to Case Else.
                                Case 20    'Serbian
                                    Reg.Car01 = If(Descricao.Item(0).DescricaoSR <> "", Descricao.Item(0).DescricaoSR, Descricao.Item(0).DescricaoPT)
                                    Reg.Car02 = If(Descricao.Item(1).DescricaoSR <> "", Descricao.Item(1).DescricaoSR, Descricao.Item(1).DescricaoPT)
                                    Reg.Car03 = If(Descricao.Item(2).DescricaoSR <> "", Descricao.Item(2).DescricaoSR, Descricao.Item(2).DescricaoPT)
                                    Reg.Car04 = If(Descricao.Item(3).DescricaoSR <> "", Descricao.Item(3).DescricaoSR, Descricao.Item(3).DescricaoPT)
                                    Reg.Car05 = If(Descricao.Item(4).DescricaoSR <> "", Descricao.Item(4).DescricaoSR, Descricao.Item(4).DescricaoPT)
                                    Reg.Car06 = If(Descricao.Item(5).DescricaoSR <> "", Descricao.Item(5).DescricaoSR, Descricao.Item(5).DescricaoPT)
                                    Reg.Car07 = If(Descricao.Item(6).DescricaoSR <> "", Descricao.Item(6).DescricaoSR, Descricao.Item(6).DescricaoPT)
                                    Reg.Car08 = If(Descricao.Item(7).DescricaoSR <> "", Descricao.Item(7).DescricaoSR, Descricao.Item(7).DescricaoPT)
                                    Reg.Car09 = If(Descricao.Item(8).DescricaoSR <> "", Descricao.Item(8).DescricaoSR, Descricao.Item(8).DescricaoPT)
                                    Reg.Car10 = If(Descricao.Item(9).DescricaoSR <> "", Descricao.Item(9).DescricaoSR, Descricao.Item(9).DescricaoPT)
                                    Reg.Car11 = If(Descricao.Item(10).DescricaoSR <> "", Descricao.Item(10).DescricaoSR, Descricao.Item(10).DescricaoPT)
                                    Reg.Car12 = If(Descricao.Item(11).DescricaoSR <> "", Descricao.Item(11).DescricaoSR, Descricao.Item(11).DescricaoPT)
                                    Reg.Car13 = If(Descricao.Item(12).DescricaoSR <> "", Descricao.Item(12).DescricaoSR, Descricao.Item(12).DescricaoPT)
                                    Reg.Car14 = If(Descricao.Item(13).DescricaoSR <> "", Descricao.Item(13).DescricaoSR, Descricao.Item(13).DescricaoPT)
                                    Reg.Car15 = If(Descricao.Item(14).DescricaoSR <> "", Descricao.Item(14).DescricaoSR, Descricao.Item(14).DescricaoPT)
                                    Reg.Car16 = If(Descricao.Item(15).DescricaoSR <> "", Descricao.Item(15).DescricaoSR, Descricao.Item(15).DescricaoPT)
                                    Reg.Car17 = If(Descricao.Item(16).DescricaoSR <> "", Descricao.Item(16).DescricaoSR, Descricao.Item(16).DescricaoPT)
                                    Reg.Car18 = If(Descricao.Item(17).DescricaoSR <> "", Descricao.Item(17).DescricaoSR, Descricao.Item(17).DescricaoPT)
                                    Reg.Car19 = If(Descricao.Item(18).DescricaoSR <> "", Descricao.Item(18).DescricaoSR, Descricao.Item(18).DescricaoPT)
                                    ' Example: CodCarTip 20 fills Item(19). DscCarTipSR text
                                    ' becomes Car20; a null Serbian column makes Car20 the row's
                                    ' DscCarTip text.
                                    Reg.Car20 = If(Descricao.Item(19).DescricaoSR <> "", Descricao.Item(19).DescricaoSR, Descricao.Item(19).DescricaoPT)
                                    Reg.Car21 = If(Descricao.Item(20).DescricaoSR <> "", Descricao.Item(20).DescricaoSR, Descricao.Item(20).DescricaoPT)
                                    Reg.Car22 = If(Descricao.Item(21).DescricaoSR <> "", Descricao.Item(21).DescricaoSR, Descricao.Item(21).DescricaoPT)
                                    Reg.Car23 = If(Descricao.Item(22).DescricaoSR <> "", Descricao.Item(22).DescricaoSR, Descricao.Item(22).DescricaoPT)
                                    Reg.Car24 = If(Descricao.Item(23).DescricaoSR <> "", Descricao.Item(23).DescricaoSR, Descricao.Item(23).DescricaoPT)
                                    Reg.Car25 = If(Descricao.Item(24).DescricaoSR <> "", Descricao.Item(24).DescricaoSR, Descricao.Item(24).DescricaoPT)
                                    Reg.Car26 = If(Descricao.Item(25).DescricaoSR <> "", Descricao.Item(25).DescricaoSR, Descricao.Item(25).DescricaoPT)
                                    Reg.Car27 = If(Descricao.Item(26).DescricaoSR <> "", Descricao.Item(26).DescricaoSR, Descricao.Item(26).DescricaoPT)
                                    Reg.Car28 = If(Descricao.Item(27).DescricaoSR <> "", Descricao.Item(27).DescricaoSR, Descricao.Item(27).DescricaoPT)
                                    Reg.Car29 = If(Descricao.Item(28).DescricaoSR <> "", Descricao.Item(28).DescricaoSR, Descricao.Item(28).DescricaoPT)
                                    Reg.Car30 = If(Descricao.Item(29).DescricaoSR <> "", Descricao.Item(29).DescricaoSR, Descricao.Item(29).DescricaoPT)
                                    Reg.Car31 = If(Descricao.Item(30).DescricaoSR <> "", Descricao.Item(30).DescricaoSR, Descricao.Item(30).DescricaoPT)
                                    Reg.Car32 = If(Descricao.Item(31).DescricaoSR <> "", Descricao.Item(31).DescricaoSR, Descricao.Item(31).DescricaoPT)
                                    Reg.Car33 = If(Descricao.Item(32).DescricaoSR <> "", Descricao.Item(32).DescricaoSR, Descricao.Item(32).DescricaoPT)
                                    Reg.Car34 = If(Descricao.Item(33).DescricaoSR <> "", Descricao.Item(33).DescricaoSR, Descricao.Item(33).DescricaoPT)
                                    Reg.Car35 = If(Descricao.Item(34).DescricaoSR <> "", Descricao.Item(34).DescricaoSR, Descricao.Item(34).DescricaoPT)
                                    Reg.Car36 = If(Descricao.Item(35).DescricaoSR <> "", Descricao.Item(35).DescricaoSR, Descricao.Item(35).DescricaoPT)
                                    Reg.Car37 = If(Descricao.Item(36).DescricaoSR <> "", Descricao.Item(36).DescricaoSR, Descricao.Item(36).DescricaoPT)
                                    Reg.Car38 = If(Descricao.Item(37).DescricaoSR <> "", Descricao.Item(37).DescricaoSR, Descricao.Item(37).DescricaoPT)
                                    Reg.Car39 = If(Descricao.Item(38).DescricaoSR <> "", Descricao.Item(38).DescricaoSR, Descricao.Item(38).DescricaoPT)
                                    Reg.Car40 = If(Descricao.Item(39).DescricaoSR <> "", Descricao.Item(39).DescricaoSR, Descricao.Item(39).DescricaoPT)
                                ' Any Idioma outside 0 to 20, for example 21 or -1, lands here and
                                ' gets the Portuguese text unchanged, the same as case 2. Other
                                ' language columns are not consulted, and an empty Portuguese text
                                ' gives an empty label.
                                Case Else
                                    ' Example: with Idioma 25 and a row CodCarTip 1 whose
                                    ' DscCarTip is "Largura", Car01 becomes "Largura" even if
                                    ' DscCarTipEN also holds text.
                                    Reg.Car01 = Descricao.Item(0).DescricaoPT
                                    Reg.Car02 = Descricao.Item(1).DescricaoPT
                                    Reg.Car03 = Descricao.Item(2).DescricaoPT
                                    Reg.Car04 = Descricao.Item(3).DescricaoPT
                                    Reg.Car05 = Descricao.Item(4).DescricaoPT
                                    Reg.Car06 = Descricao.Item(5).DescricaoPT
                                    Reg.Car07 = Descricao.Item(6).DescricaoPT
                                    Reg.Car08 = Descricao.Item(7).DescricaoPT
                                    Reg.Car09 = Descricao.Item(8).DescricaoPT
                                    Reg.Car10 = Descricao.Item(9).DescricaoPT
                                    Reg.Car11 = Descricao.Item(10).DescricaoPT
                                    Reg.Car12 = Descricao.Item(11).DescricaoPT
                                    Reg.Car13 = Descricao.Item(12).DescricaoPT
                                    Reg.Car14 = Descricao.Item(13).DescricaoPT
                                    Reg.Car15 = Descricao.Item(14).DescricaoPT
                                    Reg.Car16 = Descricao.Item(15).DescricaoPT
                                    Reg.Car17 = Descricao.Item(16).DescricaoPT
                                    Reg.Car18 = Descricao.Item(17).DescricaoPT
                                    Reg.Car19 = Descricao.Item(18).DescricaoPT
                                    Reg.Car20 = Descricao.Item(19).DescricaoPT
                                    Reg.Car21 = Descricao.Item(20).DescricaoPT
                                    Reg.Car22 = Descricao.Item(21).DescricaoPT
                                    Reg.Car23 = Descricao.Item(22).DescricaoPT
                                    Reg.Car24 = Descricao.Item(23).DescricaoPT
                                    Reg.Car25 = Descricao.Item(24).DescricaoPT
                                    Reg.Car26 = Descricao.Item(25).DescricaoPT
                                    Reg.Car27 = Descricao.Item(26).DescricaoPT
                                    Reg.Car28 = Descricao.Item(27).DescricaoPT
                                    Reg.Car29 = Descricao.Item(28).DescricaoPT
                                    Reg.Car30 = Descricao.Item(29).DescricaoPT
                                    Reg.Car31 = Descricao.Item(30).DescricaoPT
                                    Reg.Car32 = Descricao.Item(31).DescricaoPT
                                    Reg.Car33 = Descricao.Item(32).DescricaoPT
                                    Reg.Car34 = Descricao.Item(33).DescricaoPT
                                    Reg.Car35 = Descricao.Item(34).DescricaoPT
                                    Reg.Car36 = Descricao.Item(35).DescricaoPT
                                    Reg.Car37 = Descricao.Item(36).DescricaoPT
                                    Reg.Car38 = Descricao.Item(37).DescricaoPT
                                    Reg.Car39 = Descricao.Item(38).DescricaoPT
                                    ' Last label of the default case. After it, control leaves the
                                    ' Select Case with all forty labels written for whichever
                                    ' branch ran.
                                    Reg.Car40 = Descricao.Item(39).DescricaoPT
                            End Select

                            ' Reached when the row loop and the Select Case both finished. The
                            ' flag then keeps the closing block from blanking the record, even
                            ' when the first query found no TipObjeto row; in that case
                            ' DscTipoObjecto and Texto still hold the caller's values while the
                            ' labels come from this query.
                            noDescricao = True

                        End If
                    Catch ex As Exception
                        ' Same dialog as the first stage. Labels are written only after the row
                        ' loop ends, so an error while rows are being read leaves every label as
                        ' the first stage set it. The flag keeps the first stage's value.
                        With New Erro With {.Produto = Produto}
                            .CodErro.Text = ex.Message
                            ' The dialog is modal, so the closing check below runs only after the
                            ' user closes it.
                            .ShowDialog()
                        End With
                    End Try
                End If
                ' Clears the second DataSet's tables whether rows were found, none were, or an
                ' error was handled, right before the Using block disposes it.
                Ds.Clear()
            End Using

        End If

        ' Runs only when neither stage set the flag. That happens when the code matched no
        ' TipObjeto row and TipObjetoCaract gave no rows, or when each stage that had data failed
        ' inside its Try. Example: code "ZZ" with no rows in either table ends here.
        If Not noDescricao Then
            ' All forty labels are cleared, including any that a failed first stage had assigned
            ' before its error.
            Reg.Car01 = ""
            Reg.Car02 = ""
            Reg.Car03 = ""
            Reg.Car04 = ""
            Reg.Car05 = ""
            Reg.Car06 = ""
            Reg.Car07 = ""
            Reg.Car08 = ""
            Reg.Car09 = ""
            Reg.Car10 = ""
            Reg.Car11 = ""
            Reg.Car12 = ""
            Reg.Car13 = ""
            Reg.Car14 = ""
            Reg.Car15 = ""
            Reg.Car16 = ""
            Reg.Car17 = ""
            Reg.Car18 = ""
            Reg.Car19 = ""
            Reg.Car20 = ""
            Reg.Car21 = ""
            Reg.Car22 = ""
            Reg.Car23 = ""
            Reg.Car24 = ""
            Reg.Car25 = ""
            Reg.Car26 = ""
            Reg.Car27 = ""
            Reg.Car28 = ""
            Reg.Car29 = ""
            Reg.Car30 = ""
            Reg.Car31 = ""
            Reg.Car32 = ""
            Reg.Car33 = ""
            Reg.Car34 = ""
            Reg.Car35 = ""
            Reg.Car36 = ""
            Reg.Car37 = ""
            Reg.Car38 = ""
            Reg.Car39 = ""
            Reg.Car40 = ""
            ' The code is cleared too, so the caller no longer sees the code it asked for. Only
            ' Texto tells this outcome apart from the empty-code branch.
            Reg.CodTipoObjecto = ""
            Reg.DscTipoObjecto = ""
            ' "<-->" is the only Texto value this method writes for a code that matched nothing;
            ' the empty-code branch writes "" instead, and a successful first stage writes code
            ' and description.
            Reg.Texto = "<-->"
        End If

    End Sub

End Class
