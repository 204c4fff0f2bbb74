' Copies maintenance plans picked in a library dialog into the current record (CodFicha) as
' library-type tasks, along with their forecast, tool and document rows. Once the dialog returns
' OK, four queries load the library data for all selected plans at once. Each selected item is
' then filtered out of those datasets in memory with DataTable.Select. For each item that is
' active and not already present, a TarefasFicha row is inserted first, and its new code
' (newpla.CodIntPrep) becomes UltAptTrf in the PrevisaoFicha, FerrFicha and LinksFichas rows
' written after it. Each successfully inserted row is also added to its ListView, and at the end
' the lists are sorted and resized and the time and cost totals are recalculated.
Imports System.Data.OleDb
Imports ObsaRen

Partial Public Class RegFMP
    Inherits Form


    ''' <summary>
    ''' Adds the chosen library plans as tasks of the current record. Nothing is written unless the
    ''' dialog closes with OK, but the totals, the CBTarefas visibility, the focus on LVPreparacoes
    ''' and the cursor reset at the end run in both cases.
    ''' </summary>
    Public Sub IncluirRegPrepBiblio()

        Dim Sql As String = String.Empty
        Dim CodPrpIn As String = String.Empty
        ' With "As New" after a list of names, each of the five variables gets its own DataSet.
        ' All five are then replaced by BDSelect results once the dialog returns OK.
        Dim dts, dtsFR, dtsSB, dtsSL, dtsRG As New DataSet
        Dim dtrs() As DataRow
        ' True means the current dialog item is skipped: either its library plan is inactive or
        ' its plan code is already used by a library task of this record. It is reset at the start
        ' of each item.
        Dim alterar_regs As Boolean = False
        Dim codtipreg As String = String.Empty
        ' Planned time copied from the library's TdmPlnMan into the new task's TdmPlnPrp. It is
        ' reset to 0 per item so that a missing library row does not carry over the previous
        ' item's value.
        Dim TdmPrv As Double = 0
        Dim newpla As TarefasPrep

        ' The library dialog is reused from SelBiblioPlanManut and set up for this call:
        ' Parametrização off, MultiBiblioPlanManut on, and TipoObjecto taken from
        ' RegObjecto.CodTipoObjecto with TipoObjectoFlg set. The loops below process every item
        ' selected in its LVParam.
        Dim select_biblio As Param2 = SelBiblioPlanManut
        ' A nonzero count is True, so when a task is selected, the Tag of its second column is
        ' handed to the dialog as the starting item.
        If LVPreparacoes.SelectedItems.Count Then select_biblio.Item = LVPreparacoes.SelectedItems(0).SubItems(1).Tag
        select_biblio.Parametrização = False
        select_biblio.MultiBiblioPlanManut = True
        select_biblio.TipoObjecto = RegObjecto.CodTipoObjecto
        select_biblio.TipoObjectoFlg = True

        If select_biblio.ShowDialog = DialogResult.OK Then
            ' The wait cursor covers the whole import and is set back to default at the end of the
            ' method.
            Cursor = Cursors.WaitCursor

            ' Loads the existing library-type tasks (CodTipPrp 'B') of this record, used below to
            ' skip plans whose CodPlnMan is already present.
            Sql = "SELECT UltAptTrf, CodPlnMan FROM TarefasFicha WHERE CodTipPrp = 'B' AND UltAptFic = " & CodFicha
            dtsRG = BDSelect(Sql)


            For Each litem As ListViewItem In select_biblio.LVParam.SelectedItems
                ' Builds the IN list from the item tags without quotes, so the tags are used as
                ' numeric codes; tags 4, 9 and 12 give "4, 9, 12".
                CodPrpIn &= If(CodPrpIn = "", "", ", ") & litem.Tag
            Next


            ' All library data for the selected plans is fetched in four queries and split per
            ' item with DataTable.Select, rather than one query per item. TxtPlnMan is the text
            ' column without a language suffix; below it is held as TxtPlnManPT.
            Sql = "SELECT UltPlnMan, CodPlnMan, TdmPlnMan, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN, TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN, FlgActivo FROM Biblioteca WHERE UltPlnMan IN (" & CodPrpIn & ")"
            dts = BDSelect(Sql)

            ' The LEFT JOINs keep forecast rows whose specialty or article has no match, with null
            ' descriptions. The article description column is a language-dependent expression
            ' supplied by DscParam.DscMestreArtigos(Idioma).
            Sql = "SELECT PrevisaoBiblio.UltPlnMan, PrevisaoBiblio.CodTipReg, PrevisaoBiblio.CodEspCld, Especialidade.DscEspCld, PrevisaoBiblio.NroHorPrv, PrevisaoBiblio.CstEspCld, PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_, PrevisaoBiblio.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & " , PrevisaoBiblio.CstArtigo, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoBiblio.CodSrvico, PrevisaoBiblio.CodForNcd, PrevisaoBiblio.DscSrvico FROM ((PrevisaoBiblio LEFT JOIN Especialidade ON PrevisaoBiblio.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) WHERE PrevisaoBiblio.UltPlnMan IN (" & CodPrpIn & ")"
            dtsSB = BDSelect(Sql)

            ' Tool rows with their object type description, again kept when the type has no match
            ' in TipObjeto.
            Sql = "SELECT FerrBiblio.UltPlnMan, FerrBiblio.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", FerrBiblio.QtdFermta FROM (FerrBiblio LEFT JOIN TipObjeto ON FerrBiblio.CodTipObj = TipObjeto.CodTipObj) WHERE FerrBiblio.UltPlnMan IN (" & CodPrpIn & ")"
            dtsFR = BDSelect(Sql)

            ' Document link rows for the selected plans; only those with a non-empty NomDocMto are
            ' copied below.
            Sql = "SELECT UltPlnMan, CodDocMto, URLDocMto, NomDocMto  FROM LinksBiblio WHERE UltPlnMan IN (" & CodPrpIn & ")"
            dtsSL = BDSelect(Sql)

            For Each litem As ListViewItem In select_biblio.LVParam.SelectedItems

                alterar_regs = False

                If dts.Tables.Count Then
                    ' Any exception in these checks is caught and ignored. alterar_regs keeps
                    ' whatever value it had reached, so an item not yet flagged goes on to be
                    ' inserted.
                    Try
                        ' Filter example: tag 9 gives "UltPlnMan = 9", matching that plan's
                        ' library row.
                        dtrs = dts.Tables(0).Select("UltPlnMan = " & litem.Tag)
                        If dtrs.Length Then
                            ' An inactive library plan is reported with its text and second
                            ' column, then skipped.
                            If dtrs(0).IsNull("FlgActivo") = False Then
                                If CBool(dtrs(0)("FlgActivo")) = False Then
                                    MsgBox(LoadString("F4196") & Environment.NewLine & Environment.NewLine & " - " & litem.Text & " - " & litem.SubItems(1).Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    alterar_regs = True
                                End If
                            End If

                            ' An active plan whose CodPlnMan already appears among this record's
                            ' library tasks (dtsRG) is skipped without a message. The code passes
                            ' through FixString before being quoted in the filter.
                            If alterar_regs = False Then
                                If dtrs(0).IsNull("CodPlnMan") = False Then
                                    If dtrs(0)("CodPlnMan") <> "" Then
                                        If dtsRG.Tables(0).Select("CodPlnMan = '" & FixString(dtrs(0)("CodPlnMan")) & "'").Length Then
                                            alterar_regs = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If

                If alterar_regs = False Then

                    newpla = New TarefasPrep
                    TdmPrv = 0
                    ' A new task code is requested for this record. A result of -1 skips the item
                    ' with nothing written.
                    newpla.CodIntPrep = CalcularCódigoTarefasFicha(CodFicha)

                    If newpla.CodIntPrep <> -1 Then

                        If dts.Tables.Count Then
                            Try

                                ' The library row is looked up again for the same tag. Its texts
                                ' and planned time go into newpla, which the insert parameters
                                ' below read from.
                                dtrs = dts.Tables(0).Select("UltPlnMan = " & litem.Tag)
                                If dtrs.Length Then
                                    ' Null columns become 0 or "", so none of these values reach
                                    ' the insert as DBNull.
                                    TdmPrv = If(dtrs(0).IsNull("TdmPlnMan") = False, dtrs(0)("TdmPlnMan"), 0)
                                    newpla.TxtPlnManBA = If(dtrs(0).IsNull("TxtPlnManBA") = False, dtrs(0)("TxtPlnManBA"), "")
                                    newpla.TxtPlnManBR = If(dtrs(0).IsNull("TxtPlnManBR") = False, dtrs(0)("TxtPlnManBR"), "")
                                    newpla.TxtPlnManCN = If(dtrs(0).IsNull("TxtPlnManCN") = False, dtrs(0)("TxtPlnManCN"), "")
                                    newpla.TxtPlnManCZ = If(dtrs(0).IsNull("TxtPlnManCZ") = False, dtrs(0)("TxtPlnManCZ"), "")
                                    newpla.TxtPlnManDE = If(dtrs(0).IsNull("TxtPlnManDE") = False, dtrs(0)("TxtPlnManDE"), "")
                                    newpla.TxtPlnManEN = If(dtrs(0).IsNull("TxtPlnManEN") = False, dtrs(0)("TxtPlnManEN"), "")
                                    newpla.TxtPlnManES = If(dtrs(0).IsNull("TxtPlnManES") = False, dtrs(0)("TxtPlnManES"), "")
                                    newpla.TxtPlnManFR = If(dtrs(0).IsNull("TxtPlnManFR") = False, dtrs(0)("TxtPlnManFR"), "")
                                    newpla.TxtPlnManHR = If(dtrs(0).IsNull("TxtPlnManHR") = False, dtrs(0)("TxtPlnManHR"), "")
                                    newpla.TxtPlnManHU = If(dtrs(0).IsNull("TxtPlnManHU") = False, dtrs(0)("TxtPlnManHU"), "")
                                    newpla.TxtPlnManIT = If(dtrs(0).IsNull("TxtPlnManIT") = False, dtrs(0)("TxtPlnManIT"), "")
                                    newpla.TxtPlnManNL = If(dtrs(0).IsNull("TxtPlnManNL") = False, dtrs(0)("TxtPlnManNL"), "")
                                    newpla.TxtPlnManNO = If(dtrs(0).IsNull("TxtPlnManNO") = False, dtrs(0)("TxtPlnManNO"), "")
                                    newpla.TxtPlnManPL = If(dtrs(0).IsNull("TxtPlnManPL") = False, dtrs(0)("TxtPlnManPL"), "")
                                    ' The library's base TxtPlnMan column is held as TxtPlnManPT
                                    ' and written back to TxtPlnMan at Prms(23).
                                    newpla.TxtPlnManPT = If(dtrs(0).IsNull("TxtPlnMan") = False, dtrs(0)("TxtPlnMan"), "")
                                    newpla.TxtPlnManRO = If(dtrs(0).IsNull("TxtPlnManRO") = False, dtrs(0)("TxtPlnManRO"), "")
                                    newpla.TxtPlnManRU = If(dtrs(0).IsNull("TxtPlnManRU") = False, dtrs(0)("TxtPlnManRU"), "")
                                    newpla.TxtPlnManSA = If(dtrs(0).IsNull("TxtPlnManSA") = False, dtrs(0)("TxtPlnManSA"), "")
                                    newpla.TxtPlnManSR = If(dtrs(0).IsNull("TxtPlnManSR") = False, dtrs(0)("TxtPlnManSR"), "")
                                    newpla.TxtPlnManTH = If(dtrs(0).IsNull("TxtPlnManTH") = False, dtrs(0)("TxtPlnManTH"), "")
                                    newpla.TxtPlnManVN = If(dtrs(0).IsNull("TxtPlnManVN") = False, dtrs(0)("TxtPlnManVN"), "")
                                    ' newpla joins TrfPrep only when its library row is found; the
                                    ' TarefasFicha insert below happens either way.
                                    TrfPrep.Add(newpla)
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                        ' Prms(30) declares 31 elements, indices 0 to 30, one per column. Fields
                        ' are set on array elements without New, which the language allows only
                        ' for a value type, so Functions.Param is a structure.
                        Dim Prms(30) As Functions.Param

                        Prms(0).Campo = "UltAptTrf"
                        Prms(0).Tipo = DbType.Double
                        Prms(0).Valor = newpla.CodIntPrep

                        Prms(1).Campo = "UltAptFic"
                        Prms(1).Tipo = DbType.Double
                        Prms(1).Valor = CodFicha

                        Prms(2).Campo = "CodTipPrp"
                        Prms(2).Tipo = DbType.String
                        ' 'B' marks the task as coming from the library, the same value the
                        ' duplicate query at the top filters on.
                        Prms(2).Valor = "B"

                        Prms(3).Campo = "CodPlnMan"
                        Prms(3).Tipo = DbType.String
                        ' CodPlnMan is taken from the dialog item's text, not from the library
                        ' row's CodPlnMan column used in the duplicate check.
                        Prms(3).Valor = litem.Text

                        Prms(4).Campo = "FlgPlnMan"
                        Prms(4).Tipo = DbType.Boolean
                        Prms(4).Valor = False

                        Prms(5).Campo = "FlgActivo"
                        Prms(5).Tipo = DbType.Boolean
                        Prms(5).Valor = True

                        Prms(6).Campo = "CodPlnPrp"
                        Prms(6).Tipo = DbType.String
                        ' Library tasks get no preparation plan code or description; both are
                        ' written as empty strings.
                        Prms(6).Valor = ""

                        Prms(7).Campo = "DscPlnPrp"
                        Prms(7).Tipo = DbType.String
                        Prms(7).Valor = ""

                        Prms(8).Campo = "TdmPlnPrp"
                        Prms(8).Tipo = DbType.Double
                        ' Planned time from the library row, or 0 when the row or the value is
                        ' missing.
                        Prms(8).Valor = TdmPrv

                        Prms(9).Campo = "TxtPlnManBA"
                        Prms(9).Tipo = DbType.String
                        Prms(9).Valor = newpla.TxtPlnManBA

                        Prms(10).Campo = "TxtPlnManBR"
                        Prms(10).Tipo = DbType.String
                        Prms(10).Valor = newpla.TxtPlnManBR

                        Prms(11).Campo = "TxtPlnManCN"
                        Prms(11).Tipo = DbType.String
                        Prms(11).Valor = newpla.TxtPlnManCN

                        Prms(12).Campo = "TxtPlnManCZ"
                        Prms(12).Tipo = DbType.String
                        Prms(12).Valor = newpla.TxtPlnManCZ

                        Prms(13).Campo = "TxtPlnManDE"
                        Prms(13).Tipo = DbType.String
                        Prms(13).Valor = newpla.TxtPlnManDE

                        Prms(14).Campo = "TxtPlnManEN"
                        Prms(14).Tipo = DbType.String
                        Prms(14).Valor = newpla.TxtPlnManEN

                        Prms(15).Campo = "TxtPlnManES"
                        Prms(15).Tipo = DbType.String
                        Prms(15).Valor = newpla.TxtPlnManES

                        Prms(16).Campo = "TxtPlnManFR"
                        Prms(16).Tipo = DbType.String
                        Prms(16).Valor = newpla.TxtPlnManFR

                        Prms(17).Campo = "TxtPlnManHR"
                        Prms(17).Tipo = DbType.String
                        Prms(17).Valor = newpla.TxtPlnManHR

                        Prms(18).Campo = "TxtPlnManHU"
                        Prms(18).Tipo = DbType.String
                        Prms(18).Valor = newpla.TxtPlnManHU

                        Prms(19).Campo = "TxtPlnManIT"
                        Prms(19).Tipo = DbType.String
                        Prms(19).Valor = newpla.TxtPlnManIT

                        Prms(20).Campo = "TxtPlnManNL"
                        Prms(20).Tipo = DbType.String
                        Prms(20).Valor = newpla.TxtPlnManNL

                        Prms(21).Campo = "TxtPlnManNO"
                        Prms(21).Tipo = DbType.String
                        Prms(21).Valor = newpla.TxtPlnManNO

                        Prms(22).Campo = "TxtPlnManPL"
                        Prms(22).Tipo = DbType.String
                        Prms(22).Valor = newpla.TxtPlnManPL

                        Prms(23).Campo = "TxtPlnMan"
                        Prms(23).Tipo = DbType.String
                        Prms(23).Valor = newpla.TxtPlnManPT

                        Prms(24).Campo = "TxtPlnManRO"
                        Prms(24).Tipo = DbType.String
                        Prms(24).Valor = newpla.TxtPlnManRO

                        Prms(25).Campo = "TxtPlnManRU"
                        Prms(25).Tipo = DbType.String
                        Prms(25).Valor = newpla.TxtPlnManRU

                        Prms(26).Campo = "TxtPlnManSA"
                        Prms(26).Tipo = DbType.String
                        Prms(26).Valor = newpla.TxtPlnManSA

                        Prms(27).Campo = "TxtPlnManSR"
                        Prms(27).Tipo = DbType.String
                        Prms(27).Valor = newpla.TxtPlnManSR

                        Prms(28).Campo = "TxtPlnManTH"
                        Prms(28).Tipo = DbType.String
                        Prms(28).Valor = newpla.TxtPlnManTH

                        Prms(29).Campo = "TxtPlnManVN"
                        Prms(29).Tipo = DbType.String
                        Prms(29).Valor = newpla.TxtPlnManVN

                        Prms(30).Campo = "NroPlnMan"
                        Prms(30).Tipo = DbType.Double
                        ' Position of the new task in the list: with 3 tasks already listed it is
                        ' 4. LVPreparacoes gains one item per inserted task further down, so
                        ' several plans imported together get consecutive numbers. The same number
                        ' becomes the list text at the end of the item.
                        Prms(30).Valor = LVPreparacoes.Items.Count + 1

                        ' The TarefasFicha row is written first. Child rows for labour, materials,
                        ' other costs, tools and links carry newpla.CodIntPrep as UltAptTrf and are
                        ' only written when that insert returns True.
                        Dim TarefaGravada As Boolean = BDInserir("TarefasFicha", Prms)

                        ' Forecast rows are copied only when the task row was stored and the
                        ' forecast query returned a table.
                        If TarefaGravada AndAlso dtsSB.Tables.Count Then
                            Try
                                dtrs = dtsSB.Tables(0).Select("UltPlnMan = " & litem.Tag)
                                If dtrs.Length Then

                                    For Each drow In dtrs

                                        ' The type is upper-cased, so "h" is handled as "H"; a
                                        ' null type becomes "" and the row is not copied.
                                        codtipreg = If(drow.IsNull("CodTipReg") = False, drow("CodTipReg").ToString.ToUpper, "")

                                        ' A forecast code is requested for each row before the
                                        ' type is checked. Only types H, M and O with a code other
                                        ' than -1 are inserted.
                                        Dim Cod As Integer = CalcularCódigoPrevisãoFicha(CodFicha)
                                        If Not Cod = -1 And (codtipreg = "H" Or codtipreg = "M" Or codtipreg = "O") Then
                                            ' The list item is tagged with the forecast code and
                                            ' shows the library plan code in its first column.
                                            Dim itm As New ListViewItem With {.Tag = Cod, .Text = litem.Text}
                                            Dim PrmsPrv(14) As Functions.Param

                                            PrmsPrv(0).Campo = "UltAptPrv"
                                            PrmsPrv(0).Tipo = DbType.Double
                                            PrmsPrv(0).Valor = Cod

                                            PrmsPrv(1).Campo = "UltAptFic"
                                            PrmsPrv(1).Tipo = DbType.Double
                                            PrmsPrv(1).Valor = CodFicha

                                            PrmsPrv(2).Campo = "CodTipReg"
                                            PrmsPrv(2).Tipo = DbType.String
                                            PrmsPrv(2).Valor = codtipreg

                                            PrmsPrv(3).Campo = "UltAptTrf"
                                            PrmsPrv(3).Tipo = DbType.Double
                                            ' Links the forecast row to the task inserted above.
                                            PrmsPrv(3).Valor = newpla.CodIntPrep

                                            PrmsPrv(4).Campo = "CodEspCld"
                                            PrmsPrv(4).Tipo = DbType.String
                                            ' Each optional column falls back to "" for text or 0
                                            ' for numbers, so every type writes all fifteen
                                            ' columns, including those that do not apply to it.
                                            PrmsPrv(4).Valor = If(Not drow.IsNull("CodEspCld"), drow("CodEspCld"), "")

                                            PrmsPrv(5).Campo = "NroHorPrv"
                                            PrmsPrv(5).Tipo = DbType.Double
                                            PrmsPrv(5).Valor = If(Not drow.IsNull("NroHorPrv"), drow("NroHorPrv"), 0)

                                            PrmsPrv(6).Campo = "CstEspCld"
                                            PrmsPrv(6).Tipo = DbType.Double
                                            PrmsPrv(6).Valor = If(Not drow.IsNull("CstEspCld"), drow("CstEspCld"), 0)

                                            PrmsPrv(7).Campo = "CodArtigo"
                                            PrmsPrv(7).Tipo = DbType.String
                                            PrmsPrv(7).Valor = If(Not drow.IsNull("CodArtigo"), drow("CodArtigo"), "")

                                            PrmsPrv(8).Campo = "QtdArtigo"
                                            PrmsPrv(8).Tipo = DbType.Double
                                            PrmsPrv(8).Valor = If(Not drow.IsNull("QtdArtigo"), drow("QtdArtigo"), 0)

                                            PrmsPrv(9).Campo = "CstArtigo"
                                            PrmsPrv(9).Tipo = DbType.Double
                                            PrmsPrv(9).Valor = If(Not drow.IsNull("CstArtigo"), drow("CstArtigo"), 0)

                                            PrmsPrv(10).Campo = "CodSrvico"
                                            PrmsPrv(10).Tipo = DbType.String
                                            PrmsPrv(10).Valor = If(Not drow.IsNull("CodSrvico"), drow("CodSrvico"), "")

                                            PrmsPrv(11).Campo = "DscSrvico"
                                            PrmsPrv(11).Tipo = DbType.String
                                            PrmsPrv(11).Valor = If(Not drow.IsNull("DscSrvico"), drow("DscSrvico"), "")


                                            PrmsPrv(12).Campo = "CodForNcd"
                                            PrmsPrv(12).Tipo = DbType.String
                                            PrmsPrv(12).Valor = If(Not drow.IsNull("CodForNcd"), drow("CodForNcd"), "")

                                            PrmsPrv(13).Campo = "ValAptPrv"
                                            PrmsPrv(13).Tipo = DbType.Double
                                            PrmsPrv(13).Valor = If(Not drow.IsNull("ValAptPrv"), drow("ValAptPrv"), 0)

                                            PrmsPrv(14).Campo = "CodConta_"
                                            PrmsPrv(14).Tipo = DbType.String
                                            PrmsPrv(14).Valor = If(Not drow.IsNull("CodConta_"), drow("CodConta_"), "")

                                            ' The list item is filled and shown only after the
                                            ' insert succeeds, so rows whose insert fails are not
                                            ' listed.
                                            If BDInserir("PrevisaoFicha", PrmsPrv) Then
                                                ' Labour (H) goes to LVMaoObra, articles (M) to
                                                ' LVArtigos and other costs (O) to LVOutros, each
                                                ' with its own column layout.
                                                If codtipreg = "H" Then
                                                    ' Specialty column: code "EL" with description
                                                    ' "Electrician" shows "EL - Electrician"; with a
                                                    ' null description it shows "EL" alone.
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodEspCld"), drow("CodEspCld"), "") & If(Not drow.IsNull("DscEspCld"), " - " & drow("DscEspCld"), ""))
                                                    ' Null hours and values are shown as 0.
                                                    itm.SubItems.Add(CDbl(If(Not drow.IsNull("NroHorPrv"), drow("NroHorPrv"), 0)).ToDecimal)
                                                    itm.SubItems.Add(CDbl(If(Not drow.IsNull("ValAptPrv"), drow("ValAptPrv"), 0)).ToDecimal)
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodConta_"), drow("CodConta_"), ""))
                                                    LVMaoObra.Items.Add(itm)
                                                ElseIf codtipreg = "M" Then
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodArtigo"), drow("CodArtigo"), ""))
                                                    ' The article description is read from the row
                                                    ' through DscParam.DscMestreArtigos for the current
                                                    ' Idioma, matching the language-dependent column
                                                    ' chosen in the query.
                                                    itm.SubItems.Add(DscParam.DscMestreArtigos(drow, Idioma, False))
                                                    itm.SubItems.Add(CDbl(If(Not drow.IsNull("QtdArtigo"), drow("QtdArtigo"), 0)).ToDecimal)
                                                    itm.SubItems.Add(If(Not drow.IsNull("UndArtigo"), drow("UndArtigo"), ""))
                                                    itm.SubItems.Add(CDbl(If(Not drow.IsNull("ValAptPrv"), drow("ValAptPrv"), 0)).ToDecimal)
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodConta_"), drow("CodConta_"), ""))
                                                    LVArtigos.Items.Add(itm)
                                                ElseIf codtipreg = "O" Then
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodSrvico"), drow("CodSrvico"), ""))
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodForNcd"), drow("CodForNcd"), ""))
                                                    itm.SubItems.Add(If(Not drow.IsNull("DscSrvico"), drow("DscSrvico"), ""))
                                                    itm.SubItems.Add(CDbl(If(Not drow.IsNull("ValAptPrv"), drow("ValAptPrv"), 0)).ToDecimal)
                                                    itm.SubItems.Add(If(Not drow.IsNull("CodConta_"), drow("CodConta_"), ""))
                                                    LVOutros.Items.Add(itm)
                                                End If
                                            End If
                                        End If
                                    Next

                                End If
                            Catch ex As Exception
                                ' An exception stops the remaining forecast rows of this item and
                                ' is shown in the Erro dialog with its message. The tool and link
                                ' sections below still run, because TarefaGravada stays True.
                                Dim Erro As New Erro With {.Produto = Produto}
                                Erro.CodErro.Text = ex.Message
                                Erro.ShowDialog()
                            End Try
                        End If

                        If TarefaGravada AndAlso dtsFR.Tables.Count Then
                            Try
                                dtrs = dtsFR.Tables(0).Select("UltPlnMan = " & litem.Tag)
                                If dtrs.Length Then

                                    For Each drow In dtrs

                                        ' The tool code is requested without arguments, unlike the
                                        ' task and forecast codes, which take CodFicha.
                                        Dim Cod As Integer = CalcularCódigoFerramentaFicha()
                                        ' Nothing for an Integer is 0, so this requires a non-zero
                                        ' code plus a non-null, non-empty CodTipObj.
                                        If Not Cod = Nothing AndAlso Not drow.IsNull("CodTipObj") AndAlso drow("CodTipObj") <> "" Then

                                            ' The tool list item is tagged with the tool code and
                                            ' shows the library plan code first.
                                            Dim itm As New ListViewItem With {.Tag = Cod, .Text = litem.Text}
                                            Dim PrmsFer(4) As Functions.Param

                                            ' Tool rows store their code in a column named
                                            ' UltAptPrv.
                                            PrmsFer(0).Campo = "UltAptPrv"
                                            PrmsFer(0).Tipo = DbType.Double
                                            PrmsFer(0).Valor = Cod

                                            PrmsFer(1).Campo = "UltAptFic"
                                            PrmsFer(1).Tipo = DbType.Double
                                            PrmsFer(1).Valor = CodFicha

                                            PrmsFer(2).Campo = "UltAptTrf"
                                            PrmsFer(2).Tipo = DbType.Double
                                            PrmsFer(2).Valor = newpla.CodIntPrep

                                            PrmsFer(3).Campo = "CodTipObj"
                                            PrmsFer(3).Tipo = DbType.String
                                            PrmsFer(3).Valor = drow("CodTipObj")
                                            ' The list shows the object type code followed by the
                                            ' text DscParam.DscTipObjecto returns for this row and
                                            ' language.
                                            itm.SubItems.Add(drow("CodTipObj") & DscParam.DscTipObjecto(drow, Idioma, True))

                                            PrmsFer(4).Campo = "QtdFermta"
                                            PrmsFer(4).Tipo = DbType.Double
                                            PrmsFer(4).Valor = If(Not drow.IsNull("QtdFermta"), drow("QtdFermta"), 0)
                                            itm.SubItems.Add(CDbl(If(Not drow.IsNull("QtdFermta"), drow("QtdFermta"), 0)).ToDecimal)

                                            ' As with forecasts, the tool appears in LVFerramentas
                                            ' only when its insert succeeds.
                                            If BDInserir("FerrFicha", PrmsFer) Then LVFerramentas.Items.Add(itm)

                                        End If
                                    Next

                                End If
                            Catch ex As Exception
                                Dim Erro As New Erro With {.Produto = Produto}
                                Erro.CodErro.Text = ex.Message
                                Erro.ShowDialog()
                            End Try
                        End If

                        If TarefaGravada AndAlso dtsSL.Tables.Count Then
                            Try
                                dtrs = dtsSL.Tables(0).Select("UltPlnMan = " & litem.Tag)
                                If dtrs.Length Then

                                    For Each drow In dtrs

                                        ' Rows without a document name are left out.
                                        If Not drow.IsNull("NomDocMto") AndAlso drow("NomDocMto") <> "" Then
                                            ' The URLDoc mirrors the inserted row and is added to
                                            ' Documentos, which keeps the record's links in memory
                                            ' alongside LVDocumentos.
                                            Dim link As New URLDoc
                                            ' This item has no Tag until the insert succeeds and
                                            ' its document code is known.
                                            Dim itm As New ListViewItem With {.Text = litem.Text}
                                            Dim prms_link(4) As Functions.Param

                                            prms_link(0).Campo = "UltAptFic"
                                            prms_link(0).Tipo = DbType.Double
                                            prms_link(0).Valor = CodFicha

                                            prms_link(1).Campo = "UltAptTrf"
                                            prms_link(1).Tipo = DbType.Double
                                            prms_link(1).Valor = newpla.CodIntPrep
                                            link.UltAptTrf = newpla.CodIntPrep

                                            prms_link(2).Campo = "CodDocMto"
                                            prms_link(2).Tipo = DbType.String
                                            prms_link(2).Valor = If(Not drow.IsNull("CodDocMto"), drow("CodDocMto"), "")
                                            itm.SubItems.Add(If(Not drow.IsNull("CodDocMto"), drow("CodDocMto"), ""))
                                            link.CodDocMto = If(Not drow.IsNull("CodDocMto"), drow("CodDocMto"), "")

                                            prms_link(3).Campo = "URLDocMto"
                                            ' URLDocMto is a Boolean here, not the address text;
                                            ' null becomes False.
                                            prms_link(3).Tipo = DbType.Boolean
                                            prms_link(3).Valor = If(Not drow.IsNull("URLDocMto"), drow("URLDocMto"), False)
                                            link.URLDocMto = If(Not drow.IsNull("URLDocMto"), drow("URLDocMto"), False)

                                            prms_link(4).Campo = "NomDocMto"
                                            prms_link(4).Tipo = DbType.String
                                            prms_link(4).Valor = If(Not drow.IsNull("NomDocMto"), drow("NomDocMto"), "")
                                            itm.SubItems.Add(If(Not drow.IsNull("NomDocMto"), drow("NomDocMto"), ""))
                                            link.NomDocMto = If(Not drow.IsNull("NomDocMto"), drow("NomDocMto"), "")

                                            If BDInserir("LinksFichas", prms_link) Then

                                                ' The document code is not among the inserted
                                                ' columns. It is fetched by
                                                ' CalcularCódigoLinksDocumentos only after the
                                                ' insert succeeds, then tags both the list item and
                                                ' the URLDoc.
                                                link.UltAptDoc = CalcularCódigoLinksDocumentos("LinksFichas")
                                                itm.Tag = link.UltAptDoc
                                                LVDocumentos.Items.Add(itm)
                                                Documentos.Add(link)

                                            End If
                                        End If
                                    Next

                                End If
                            Catch ex As Exception
                                ' Link errors are reported the same way as forecast errors and end
                                ' only this item's link loop.
                                Dim Erro As New Erro With {.Produto = Produto}
                                Erro.CodErro.Text = ex.Message
                                Erro.ShowDialog()
                            End Try
                        End If


                        ' The task row was written before its child rows.
                        If TarefaGravada Then

                            ' The task row in LVPreparacoes carries the task code as its Tag. Its
                            ' text is the position padded to three digits, so a list with 6 items
                            ' gives "007", the same number written to NroPlnMan.
                            Dim prep_item As New ListViewItem With {.Tag = newpla.CodIntPrep}
                            prep_item.Text = (LVPreparacoes.Items.Count + 1).ToString("000")
                            With prep_item
                                ' Columns come from the dialog item (its text, its second and its
                                ' fourth columns), plus the LoadString("F0068") text.
                                .SubItems.Add(litem.Text)
                                .SubItems.Add(litem.SubItems(1).Text)
                                .SubItems.Add(litem.SubItems(3).Text)
                                .SubItems.Add(LoadString("F0068"))
                                ' Items.Add returns the item actually added. That item is then
                                ' selected, focused and scrolled into view.
                                prep_item = LVPreparacoes.Items.Add(prep_item)
                                If Not prep_item Is Nothing Then
                                    prep_item.Selected = True
                                    prep_item.Focused = True
                                    prep_item.EnsureVisible()
                                End If
                            End With

                            ' Aplicar is enabled only when the form is in Alterar mode.
                            If Alterar = True Then Aplicar.Enabled = True

                        End If
                    End If
                End If

            Next

            ' Clear empties the datasets' rows once every selected item has been processed.
            dtsRG.Clear()
            dts.Clear()
            dtsSB.Clear()
            dtsFR.Clear()
            dtsSL.Clear()

            ' Runs after all tasks are added, so it sees the final contents of LVPreparacoes.
            ActualizarNroPreparacoes()

            With LVMaoObra
                ' When nothing is selected and the list has items, the first item is selected
                ' before sorting. The same pattern repeats for each detail list below.
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                ' The comparer is assigned and Sort is called, so rows appended by the import take
                ' their sorted place instead of staying at the end.
                .ListViewItemSorter = CSMaoObra
                .Sort()
            End With
            ' RedimListView runs after the sort for each list.
            RedimListView(LVMaoObra)

            With LVArtigos
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                .ListViewItemSorter = CSArtigos
                .Sort()
            End With
            RedimListView(LVArtigos)

            With LVOutros
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                .ListViewItemSorter = CSOutros
                .Sort()
            End With
            RedimListView(LVOutros)

            With LVFerramentas
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                .ListViewItemSorter = CSFerramentas
                .Sort()
            End With
            RedimListView(LVFerramentas)

            ' The documents list gets the same treatment; its items are tagged with the codes
            ' fetched after each LinksFichas insert.
            With LVDocumentos
                If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                .ListViewItemSorter = CSDocumentos
                .Sort()
            End With
            RedimListView(LVDocumentos)

        End If

        ' Only the local reference is cleared; the object SelBiblioPlanManut refers to is not
        ' affected.
        select_biblio = Nothing

        ' Time and cost totals are recalculated from the lists whether or not anything was
        ' imported.
        CalcularTDM()
        CalcularCustoMaoObra()
        CalcularCustoArtigos()
        CalcularCustoOutros()

        ' CBTarefas is shown only when at least one task is listed.
        CBTarefas.Visible = LVPreparacoes.Items.Count <> 0

        With LVPreparacoes
            .Select()
            .Focus()
        End With

        ' Restores the cursor set at the start of the import; on cancel it was never changed.
        Cursor = Cursors.Default

    End Sub

End Class
