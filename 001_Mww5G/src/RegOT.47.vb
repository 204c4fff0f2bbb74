' Copies maintenance templates that the user picks in a selection dialog into the work order
' identified by CodOT.Tag. It loads the picked templates, their forecast lines, tool lines and
' document links with four batch queries, then handles each pick in turn: inactive ones are
' reported and skipped, and ones already on the order are skipped without a message. For every
' other pick it inserts a TarefasOts row, then PrevisaoPlan, FerrOT and LinksOts rows keyed to
' that task, and mirrors each saved row in the matching list view and in the TrfPrep and
' Documentos collections. All list views are frozen with BeginUpdate before the loop and released
' with EndUpdate after it. The method then re-sorts and resizes the lists and recalculates the
' totals.
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports ObsaRen
Imports Microsoft.VisualBasic.PowerPacks

Imports GalteTra.BancoDados
Imports Microsoft.VisualBasic.Devices
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MwwForms
Imports GalteTra
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.DataVisualization.Charting
Imports WindowsControl

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TipoTarefa is expected to be "A", "B" or "C". It chooses the duplicate filter, the
    ''' LVPreparacoes group ("1", "2" or "3") that receives the new task, and the CodTipTrf value
    ''' that is stored. Any other value adds no group item and leaves NroPlnMan unset.
    ''' </summary>
    Public Sub IncluirRegPrepBiblio(TipoTarefa As String)

        ' The five DataSets each hold the result of one query. They are filled once before the
        ' per-selection loop and filtered in memory with Select for each pick, so each pick does
        ' not need its own round trip to the database.
        Dim StrSql As String = String.Empty, TxtUltPlnMan As String = String.Empty, _
        DsEqpOTPrvBiblio As New DataSet(), DsEqpOTPrv As New DataSet(), _
        DsEqpOTPrvSim As New DataSet(), DsEqpOTPrvOTS As New DataSet, DsOTPlnMan As New DataSet(), Repetido As Boolean = False
        Dim CodIntTrf As String = String.Empty

        ' The dialog is the instance held by Principal. The properties set below stay on that
        ' shared object and replace whatever an earlier caller set on it.
        Dim SelBiblioPlanManut As Param2
        SelBiblioPlanManut = Principal.SelBiblioPlanManut

        ' When a preparation row is selected, the Tag of its second column becomes the dialog's
        ' Item. With no selection, Item keeps its earlier value on the shared dialog.
        If LVPreparacoes.SelectedItems.Count = 0 Then
        Else
            SelBiblioPlanManut.Item = LVPreparacoes.SelectedItems(0).SubItems(1).Tag
        End If

        '=================================================
        'Passar Todos os Parametros para o Form de Pesquisa
        '=================================================
        SelBiblioPlanManut.Parametrização = False
        ' Allows several templates to be picked at once, and restricts the list to the object type
        ' of the current RegObjecto.
        SelBiblioPlanManut.MultiBiblioPlanManut = True
        SelBiblioPlanManut.TipoObjecto = RegObjecto.CodTipoObjecto
        SelBiblioPlanManut.TipoObjectoFlg = True

        ' All database and list work depends on an OK result. On cancel, the method only releases
        ' the dialog reference and refocuses LVPreparacoes.
        If SelBiblioPlanManut.ShowDialog() = DialogResult.OK Then

            ' The wait cursor is restored only at the end of this OK branch.
            Cursor = Cursors.WaitCursor

            ' Alterar stays False for the whole loop. It is set back to True, and Aplicar is
            ' enabled, only after every pick has been processed.
            Alterar = False

            ' Loads the library-type ('B') tasks already on this order. The loop filters them by
            ' CodTipTrf and CodPlnMan to spot duplicates. The set is loaded once, so tasks
            ' inserted during this call are not part of it.
            StrSql = "SELECT CodTipTrf, CodPlnMan FROM TarefasOts " & _
                     "WHERE CodTipPrp = 'B' AND CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'"

            DsOTPlnMan = Funções.BDSelect(StrSql)

            For Each LviPlnManutParam As ListViewItem In SelBiblioPlanManut.LVParam.SelectedItems

                ' Builds a comma-separated list of the picked tags. For example, tags 12, 15 and
                ' 20 give "12, 15, 20". The list is inserted unquoted into the IN clauses below,
                ' so the tags are used as numeric keys.
                TxtUltPlnMan = TxtUltPlnMan & If(TxtUltPlnMan = "", "", ", ") & LviPlnManutParam.Tag

            Next

            ' Reads the template header: every suffixed description and text column, TdmPlnMan,
            ' and FlgActivo, which the loop uses to reject inactive templates.
            StrSql = "SELECT UltPlnMan, CodPlnMan, DscPlnMan, DscPlnManBA, DscPlnManBR, DscPlnManCN, DscPlnManCZ, DscPlnManDE, " & _
            "DscPlnManEN, DscPlnManES, DscPlnManFR, DscPlnManHR, DscPlnManHU, " & _
            "DscPlnManIT, DscPlnManNL, DscPlnManNO, DscPlnManPL, DscPlnManRO, " & _
            "DscPlnManRU, DscPlnManSA, DscPlnManSR, DscPlnManTH, DscPlnManVN, " & _
            "TdmPlnMan, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN, TxtPlnManCZ, " & _
            "TxtPlnManDE, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, " & _
            "TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, " & _
            "TxtPlnManNO, TxtPlnManPL, TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, " & _
            "TxtPlnManSR, TxtPlnManTH, TxtPlnManVN, FlgActivo " & _
            "FROM Biblioteca WHERE UltPlnMan IN (" & TxtUltPlnMan & ")"

            DsEqpOTPrvBiblio = Funções.BDSelect(StrSql)

            ' Freezes LVPreparacoes. The matching EndUpdate is near the end of the method, after
            ' the loop.
            LVPreparacoes.BeginUpdate()

            ' Reads the forecast lines of all picked templates. The left join to MestreArtigos
            ' supplies the article description column chosen by DscMestreArtigos(Idioma) and
            ' UndArtigo, which the materials list shows. Lines with no matching article still come
            ' back.
            StrSql = "SELECT PrevisaoBiblio.UltPlnMan, PrevisaoBiblio.CodTipReg, " & _
            "PrevisaoBiblio.CodEspCld, PrevisaoBiblio.NroHorPrv, PrevisaoBiblio.CstEspCld, " & _
            "PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_, PrevisaoBiblio.CodArtigo," & _
            DscMestreArtigos(Idioma) & ", PrevisaoBiblio.CstArtigo, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoBiblio.CodSrvico, PrevisaoBiblio.CodForNcd, PrevisaoBiblio.DscSrvico, PrevisaoBiblio.UltPlnMan " & _
            "FROM (PrevisaoBiblio LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) WHERE PrevisaoBiblio.UltPlnMan IN (" & TxtUltPlnMan & ")"

            DsEqpOTPrv = Funções.BDSelect(StrSql)

            ' The three forecast lists stay frozen until their Sort and EndUpdate calls after the
            ' loop.
            LVPMaoObra.BeginUpdate()
            LVPMateriais.BeginUpdate()
            LVPOutros.BeginUpdate()

            ' Reads the tool lines together with the object type description from TipObjeto.
            StrSql = "SELECT FerrBiblio.UltPlnMan, FerrBiblio.CodTipObj, " & DscTipObjecto(Idioma) & ", FerrBiblio.QtdFermta FROM (FerrBiblio LEFT JOIN TipObjeto ON FerrBiblio.CodTipObj = TipObjeto.CodTipObj) WHERE FerrBiblio.UltPlnMan IN (" & TxtUltPlnMan & ")"

            DsEqpOTPrvOTS = Funções.BDSelect(StrSql)

            LVPFerramentas.BeginUpdate()

            ' Reads the document links of the picked templates. Each link becomes a LinksOts row
            ' and an entry in Documentos.
            StrSql = "SELECT UltPlnMan, CodDocMto, URLDocMto, NomDocMto FROM LinksBiblio " & _
            "WHERE UltPlnMan IN (" & TxtUltPlnMan & ")"

            DsEqpOTPrvSim = Funções.BDSelect(StrSql)

            LVPDocumentos.BeginUpdate()

            ' Handles the picks in dialog order. Each one becomes at most one task together with
            ' its child rows.
            For Each ltmPlnManutParam As ListViewItem In SelBiblioPlanManut.LVParam.SelectedItems

                ' Repetido is reused as a general skip flag. It is set for inactive templates and
                ' for duplicates.
                Repetido = False

                If DsEqpOTPrvBiblio.Tables.Count = 0 Then
                Else

                    ' The tag is compared unquoted, matching the numeric UltPlnMan key. Only the
                    ' first matching row is used afterwards.
                    Dim DataRowsEqpOTPrvBiblio As DataRow() = DsEqpOTPrvBiblio.Tables(0).Select("UltPlnMan = " & ltmPlnManutParam.Tag)

                    ' A pick with no template row is skipped silently.
                    If DataRowsEqpOTPrvBiblio.Length = 0 Then
                    Else

                        ' A template counts as inactive only when FlgActivo is present and false.
                        ' A null flag is treated as active.
                        If DataRowsEqpOTPrvBiblio(0).IsNull("FlgActivo") = False AndAlso CBool(DataRowsEqpOTPrvBiblio(0)("FlgActivo")) = False Then

                            ' Warns with the template's code and description, then marks the pick
                            ' to be skipped. Nothing is inserted for it.
                            MsgBox(LoadString("F4196") & Environment.NewLine & Environment.NewLine & " - " & ltmPlnManutParam.Text & " - " & ltmPlnManutParam.SubItems(1).Text, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                            Repetido = True

                        End If

                        If Repetido = False Then

                            Try

                                ' Duplicates are skipped without any message. If the filter raises
                                ' an exception, the empty Catch leaves Repetido as it was, and the
                                ' pick goes on to insertion.
                                If DsOTPlnMan.Tables.Count = 0 Then
                                Else

                                    If TipoTarefa = "A" Then

                                        ' Matches the item's Text against the stored CodPlnMan, so
                                        ' a duplicate means the same code with the same task type.
                                        Dim DataRowsOTPlnMan As DataRow() = DsOTPlnMan.Tables(0).Select("CodTipTrf = 'A' AND CodPlnMan = '" & Funções.FixString(ltmPlnManutParam.Text) & "'")

                                        Repetido = Not (DataRowsOTPlnMan.Length = 0)

                                    ElseIf TipoTarefa = "B" Then

                                        ' Type "B" also matches rows whose CodTipTrf is NULL. For
                                        ' example, an existing row with code X and no type blocks
                                        ' adding X as "B", but still allows X as "A" or "C".
                                        Dim DataRowsOTPlnMan As DataRow() = DsOTPlnMan.Tables(0).Select("(CodTipTrf IS NULL OR CodTipTrf = 'B') AND CodPlnMan = '" & Funções.FixString(ltmPlnManutParam.Text) & "'")

                                        Repetido = Not (DataRowsOTPlnMan.Length = 0)

                                    ElseIf TipoTarefa = "C" Then

                                        Dim DataRowsOTPlnMan As DataRow() = DsOTPlnMan.Tables(0).Select("CodTipTrf = 'C' AND CodPlnMan = '" & Funções.FixString(ltmPlnManutParam.Text) & "'")

                                        Repetido = Not (DataRowsOTPlnMan.Length = 0)

                                    End If
                                End If

                            Catch ex As Exception
                            End Try

                        End If

                        ' From here on, one pick produces the task row, then its forecast, tool
                        ' and document rows, then the task list item, in that order.
                        If Repetido = False Then

                            'Adicionar Actividades da Planificação de Preparação à Lista.
                            Try

                                Dim TrfPrp As New TarefasPrep

                                ' CodIntPrep is written as UltAptTrf on the task and on every
                                ' child row, which is what ties them together in PrevisaoPlan,
                                ' FerrOT and LinksOts.
                                TrfPrp.CodIntPrep = CalcularCódigoTarefasOT(CodOT.Tag)

                                ' DscPrep is built from the template row for the current Idioma by
                                ' DscBiblioteca.
                                TrfPrp.DscPrep = DscBiblioteca(DataRowsEqpOTPrvBiblio(0), Idioma, False)

                                ' Each text variant becomes an empty string when null. The same
                                ' TrfPrp values are then written as parameters 32 to 52, so the
                                ' in-memory task and the stored row hold the same text.
                                TrfPrp.TxtPlnManBA = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManBA"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManBA")))
                                TrfPrp.TxtPlnManBR = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManBR"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManBR")))
                                TrfPrp.TxtPlnManCN = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManCN"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManCN")))
                                TrfPrp.TxtPlnManCZ = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManCZ"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManCZ")))
                                TrfPrp.TxtPlnManDE = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManDE"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManDE")))
                                TrfPrp.TxtPlnManEN = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManEN"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManEN")))
                                TrfPrp.TxtPlnManES = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManES"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManES")))
                                TrfPrp.TxtPlnManFR = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManFR"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManFR")))
                                TrfPrp.TxtPlnManHR = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManHR"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManHR")))
                                TrfPrp.TxtPlnManHU = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManHU"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManHU")))
                                TrfPrp.TxtPlnManIT = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManIT"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManIT")))
                                TrfPrp.TxtPlnManNL = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManNL"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManNL")))
                                TrfPrp.TxtPlnManNO = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManNO"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManNO")))
                                TrfPrp.TxtPlnManPL = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManPL"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManPL")))
                                ' The unsuffixed TxtPlnMan column is stored in TxtPlnManPT and
                                ' written back to TxtPlnMan in parameter 46.
                                TrfPrp.TxtPlnManPT = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnMan"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnMan")))
                                TrfPrp.TxtPlnManRO = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManRO"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManRO")))
                                TrfPrp.TxtPlnManRU = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManRU"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManRU")))
                                TrfPrp.TxtPlnManSA = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManSA"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManSA")))
                                TrfPrp.TxtPlnManSR = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManSR"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManSR")))
                                TrfPrp.TxtPlnManTH = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManTH"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManTH")))
                                TrfPrp.TxtPlnManVN = CStr(If(DataRowsEqpOTPrvBiblio(0).IsNull("TxtPlnManVN"), "", DataRowsEqpOTPrvBiblio(0)("TxtPlnManVN")))

                                TrfPrp.ObsPlnMan = ""

                                ' Param(56) declares 57 elements, indices 0 to 56, and every one
                                ' is filled below. Adding a column means raising this bound as
                                ' well.
                                Dim Param(56) As Functions.Param

                                Param(0).Campo = "UltAptTrf" : Param(0).Tipo = DbType.Double : Param(0).Valor = TrfPrp.CodIntPrep

                                Param(1).Campo = "UltAptFic" : Param(1).Tipo = DbType.Double : Param(1).Valor = ""
                                Param(2).Campo = "CodOrdClb" : Param(2).Tipo = DbType.String : Param(2).Valor = CodOT.Tag
                                Param(3).Campo = "CodTipTrf" : Param(3).Tipo = DbType.String : Param(3).Valor = TipoTarefa

                                ' CodTipPrp "B" matches the filter of the query before the loop,
                                ' so later calls will treat this task as an existing library task.
                                Param(4).Campo = "CodTipPrp" : Param(4).Tipo = DbType.String : Param(4).Valor = "B"
                                ' The duplicate check compares this CodPlnMan with the dialog
                                ' item's Text. Null becomes an empty string.
                                Param(5).Campo = "CodPlnMan" : Param(5).Tipo = DbType.String : Param(5).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("CodPlnMan"), "", DataRowsEqpOTPrvBiblio(0)("CodPlnMan"))

                                ' Copies each description variant, turning nulls into empty
                                ' strings. Parameter 20 carries the unsuffixed DscPlnMan.
                                Param(6).Campo = "DscPlnManBA" : Param(6).Tipo = DbType.String : Param(6).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManBA"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManBA"))
                                Param(7).Campo = "DscPlnManBR" : Param(7).Tipo = DbType.String : Param(7).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManBR"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManBR"))
                                Param(8).Campo = "DscPlnManCN" : Param(8).Tipo = DbType.String : Param(8).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManCN"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManCN"))
                                Param(9).Campo = "DscPlnManCZ" : Param(9).Tipo = DbType.String : Param(9).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManCZ"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManCZ"))
                                Param(10).Campo = "DscPlnManDE" : Param(10).Tipo = DbType.String : Param(10).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManDE"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManDE"))
                                Param(11).Campo = "DscPlnManEN" : Param(11).Tipo = DbType.String : Param(11).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManEN"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManEN"))
                                Param(12).Campo = "DscPlnManES" : Param(12).Tipo = DbType.String : Param(12).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManES"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManES"))
                                Param(13).Campo = "DscPlnManFR" : Param(13).Tipo = DbType.String : Param(13).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManFR"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManFR"))
                                Param(14).Campo = "DscPlnManHR" : Param(14).Tipo = DbType.String : Param(14).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManHR"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManHR"))
                                Param(15).Campo = "DscPlnManHU" : Param(15).Tipo = DbType.String : Param(15).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManHU"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManHU"))
                                Param(16).Campo = "DscPlnManIT" : Param(16).Tipo = DbType.String : Param(16).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManIT"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManIT"))
                                Param(17).Campo = "DscPlnManNL" : Param(17).Tipo = DbType.String : Param(17).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManNL"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManNL"))
                                Param(18).Campo = "DscPlnManNO" : Param(18).Tipo = DbType.String : Param(18).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManNO"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManNO"))
                                Param(19).Campo = "DscPlnManPL" : Param(19).Tipo = DbType.String : Param(19).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManPL"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManPL"))
                                Param(20).Campo = "DscPlnMan" : Param(20).Tipo = DbType.String : Param(20).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnMan"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnMan"))
                                Param(21).Campo = "DscPlnManRO" : Param(21).Tipo = DbType.String : Param(21).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManRO"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManRO"))
                                Param(22).Campo = "DscPlnManRU" : Param(22).Tipo = DbType.String : Param(22).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManRU"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManRU"))
                                Param(23).Campo = "DscPlnManSA" : Param(23).Tipo = DbType.String : Param(23).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManSA"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManSA"))
                                Param(24).Campo = "DscPlnManSR" : Param(24).Tipo = DbType.String : Param(24).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManSR"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManSR"))
                                Param(25).Campo = "DscPlnManTH" : Param(25).Tipo = DbType.String : Param(25).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManTH"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManTH"))
                                Param(26).Campo = "DscPlnManVN" : Param(26).Tipo = DbType.String : Param(26).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("DscPlnManVN"), "", DataRowsEqpOTPrvBiblio(0)("DscPlnManVN"))

                                ' The new task is stored as active. It is not flagged as a plan
                                ' and has no preparation plan code or description.
                                Param(27).Campo = "FlgPlnMan" : Param(27).Tipo = DbType.Boolean : Param(27).Valor = False
                                Param(28).Campo = "FlgActivo" : Param(28).Tipo = DbType.Boolean : Param(28).Valor = True
                                Param(29).Campo = "CodPlnPrp" : Param(29).Tipo = DbType.String : Param(29).Valor = ""
                                Param(30).Campo = "DscPlnPrp" : Param(30).Tipo = DbType.String : Param(30).Valor = ""

                                ' The template's TdmPlnMan becomes the task's TdmPlnPrp, or 0 when
                                ' it is null.
                                Param(31).Campo = "TdmPlnPrp" : Param(31).Tipo = DbType.Double : Param(31).Valor = If(DataRowsEqpOTPrvBiblio(0).IsNull("TdmPlnMan"), 0, DataRowsEqpOTPrvBiblio(0)("TdmPlnMan"))

                                Param(32).Campo = "TxtPlnManBA" : Param(32).Tipo = DbType.String : Param(32).Valor = TrfPrp.TxtPlnManBA
                                Param(33).Campo = "TxtPlnManBR" : Param(33).Tipo = DbType.String : Param(33).Valor = TrfPrp.TxtPlnManBR
                                Param(34).Campo = "TxtPlnManCN" : Param(34).Tipo = DbType.String : Param(34).Valor = TrfPrp.TxtPlnManCN
                                Param(35).Campo = "TxtPlnManCZ" : Param(35).Tipo = DbType.String : Param(35).Valor = TrfPrp.TxtPlnManCZ
                                Param(36).Campo = "TxtPlnManDE" : Param(36).Tipo = DbType.String : Param(36).Valor = TrfPrp.TxtPlnManDE
                                Param(37).Campo = "TxtPlnManEN" : Param(37).Tipo = DbType.String : Param(37).Valor = TrfPrp.TxtPlnManEN
                                Param(38).Campo = "TxtPlnManES" : Param(38).Tipo = DbType.String : Param(38).Valor = TrfPrp.TxtPlnManES
                                Param(39).Campo = "TxtPlnManFR" : Param(39).Tipo = DbType.String : Param(39).Valor = TrfPrp.TxtPlnManFR
                                Param(40).Campo = "TxtPlnManHR" : Param(40).Tipo = DbType.String : Param(40).Valor = TrfPrp.TxtPlnManHR
                                Param(41).Campo = "TxtPlnManHU" : Param(41).Tipo = DbType.String : Param(41).Valor = TrfPrp.TxtPlnManHU
                                Param(42).Campo = "TxtPlnManIT" : Param(42).Tipo = DbType.String : Param(42).Valor = TrfPrp.TxtPlnManIT
                                Param(43).Campo = "TxtPlnManNL" : Param(43).Tipo = DbType.String : Param(43).Valor = TrfPrp.TxtPlnManNL
                                Param(44).Campo = "TxtPlnManNO" : Param(44).Tipo = DbType.String : Param(44).Valor = TrfPrp.TxtPlnManNO
                                Param(45).Campo = "TxtPlnManPL" : Param(45).Tipo = DbType.String : Param(45).Valor = TrfPrp.TxtPlnManPL
                                Param(46).Campo = "TxtPlnMan" : Param(46).Tipo = DbType.String : Param(46).Valor = TrfPrp.TxtPlnManPT
                                Param(47).Campo = "TxtPlnManRO" : Param(47).Tipo = DbType.String : Param(47).Valor = TrfPrp.TxtPlnManRO
                                Param(48).Campo = "TxtPlnManRU" : Param(48).Tipo = DbType.String : Param(48).Valor = TrfPrp.TxtPlnManRU
                                Param(49).Campo = "TxtPlnManSA" : Param(49).Tipo = DbType.String : Param(49).Valor = TrfPrp.TxtPlnManSA
                                Param(50).Campo = "TxtPlnManSR" : Param(50).Tipo = DbType.String : Param(50).Valor = TrfPrp.TxtPlnManSR
                                Param(51).Campo = "TxtPlnManTH" : Param(51).Tipo = DbType.String : Param(51).Valor = TrfPrp.TxtPlnManTH
                                Param(52).Campo = "TxtPlnManVN" : Param(52).Tipo = DbType.String : Param(52).Valor = TrfPrp.TxtPlnManVN

                                ' Observations start empty, matching TrfPrp.ObsPlnMan.
                                Param(53).Campo = "ObsPlnMan" : Param(53).Tipo = DbType.String : Param(53).Valor = ""

                                ' NroPlnMan is the next position in the task's group. For example,
                                ' a group "2" with 3 items gives 4 for a type "B" task.
                                Param(54).Campo = "NroPlnMan" : Param(54).Tipo = DbType.Double

                                If TipoTarefa = "A" Then
                                    Param(54).Valor = LVPreparacoes.Groups.Item("1").Items.Count + 1
                                ElseIf TipoTarefa = "B" Then
                                    Param(54).Valor = LVPreparacoes.Groups.Item("2").Items.Count + 1
                                ElseIf TipoTarefa = "C" Then
                                    Param(54).Valor = LVPreparacoes.Groups.Item("3").Items.Count + 1
                                End If

                                ' The new task starts with both RlzPlnMan and ResPlnMan false.
                                Param(55).Campo = "RlzPlnMan" : Param(55).Tipo = DbType.Boolean : Param(55).Valor = False
                                Param(56).Campo = "ResPlnMan" : Param(56).Tipo = DbType.Boolean : Param(56).Valor = False

                                ' Child rows and list items are added only when the task insert
                                ' reports success. On failure, the pick ends here without a
                                ' message.
                                If BDInserir("TarefasOts", Param) Then

                                    ' Adds the task to the in-memory collection TrfPrep, keyed by
                                    ' CodIntPrep.
                                    TrfPrep.Add(TrfPrp)

                                    'Adicionar os Equipamentos da Planificação de Preparação à Ordem de Trabalho.
                                    If DsEqpOTPrv.Tables.Count = 0 Then
                                    Else

                                        ' Only this template's forecast lines are used, filtered
                                        ' by the same unquoted tag.
                                        Dim DataRowsEqpOTPrv As DataRow() = DsEqpOTPrv.Tables(0).Select("UltPlnMan = " & ltmPlnManutParam.Tag)

                                        For Each DrEqpOTPrv As DataRow In DataRowsEqpOTPrv
                                            If DrEqpOTPrv.IsNull("CodTipReg") = False Then
                                                ' Only lines of type H, M or O are copied, compared
                                                ' case-insensitively. Other types and null types are
                                                ' skipped.
                                                If DrEqpOTPrv("CodTipReg").ToString.ToUpper = "H" Or DrEqpOTPrv("CodTipReg").ToString.ToUpper = "M" Or DrEqpOTPrv("CodTipReg").ToString.ToUpper = "O" Then

                                                    ' Each forecast line gets its own code, which
                                                    ' becomes both the PrevisaoPlan key and the list
                                                    ' item's Tag.
                                                    Dim UltAptPrv As Integer = CalcularCódigoPrevisãoOT()

                                                    ' 16 elements, indices 0 to 15, one for each column
                                                    ' listed below.
                                                    Dim Param2((16 - 1)) As Functions.Param
                                                    Param2(0).Campo = "UltAptPrv" : Param2(0).Tipo = DbType.Double : Param2(0).Valor = UltAptPrv
                                                    Param2(1).Campo = "UltAptTrf" : Param2(1).Tipo = DbType.Double : Param2(1).Valor = TrfPrp.CodIntPrep
                                                    Param2(2).Campo = "UltAptFic" : Param2(2).Tipo = DbType.Double : Param2(2).Valor = ""
                                                    Param2(3).Campo = "CodOrdClb" : Param2(3).Tipo = DbType.String : Param2(3).Valor = CodOT.Tag
                                                    ' The type is stored in upper case, so a template
                                                    ' line of type "h" is saved as "H".
                                                    Param2(4).Campo = "CodTipReg" : Param2(4).Tipo = DbType.String : Param2(4).Valor = DrEqpOTPrv("CodTipReg").ToString.ToUpper
                                                    Param2(5).Campo = "CodEspCld" : Param2(5).Tipo = DbType.String : Param2(5).Valor = If(DrEqpOTPrv.IsNull("CodEspCld"), "", DrEqpOTPrv("CodEspCld"))
                                                    Param2(6).Campo = "NroHorPrv" : Param2(6).Tipo = DbType.Double : Param2(6).Valor = If(DrEqpOTPrv.IsNull("NroHorPrv"), "", DrEqpOTPrv("NroHorPrv"))
                                                    Param2(7).Campo = "CstEspCld" : Param2(7).Tipo = DbType.Double : Param2(7).Valor = If(DrEqpOTPrv.IsNull("CstEspCld"), "", DrEqpOTPrv("CstEspCld"))
                                                    Param2(8).Campo = "CodArtigo" : Param2(8).Tipo = DbType.String : Param2(8).Valor = If(DrEqpOTPrv.IsNull("CodArtigo"), "", DrEqpOTPrv("CodArtigo"))
                                                    Param2(9).Campo = "QtdArtigo" : Param2(9).Tipo = DbType.Double : Param2(9).Valor = If(DrEqpOTPrv.IsNull("QtdArtigo"), "", DrEqpOTPrv("QtdArtigo"))
                                                    Param2(10).Campo = "CstArtigo" : Param2(10).Tipo = DbType.Double : Param2(10).Valor = If(DrEqpOTPrv.IsNull("CstArtigo"), "", DrEqpOTPrv("CstArtigo"))
                                                    Param2(11).Campo = "CodSrvico" : Param2(11).Tipo = DbType.String : Param2(11).Valor = If(DrEqpOTPrv.IsNull("CodSrvico"), "", DrEqpOTPrv("CodSrvico"))
                                                    Param2(12).Campo = "DscSrvico" : Param2(12).Tipo = DbType.String : Param2(12).Valor = If(DrEqpOTPrv.IsNull("DscSrvico"), "", DrEqpOTPrv("DscSrvico"))
                                                    Param2(13).Campo = "CodForNcd" : Param2(13).Tipo = DbType.String : Param2(13).Valor = If(DrEqpOTPrv.IsNull("CodForNcd"), "", DrEqpOTPrv("CodForNcd"))
                                                    Param2(14).Campo = "ValAptPrv" : Param2(14).Tipo = DbType.Double : Param2(14).Valor = If(DrEqpOTPrv.IsNull("ValAptPrv"), "", DrEqpOTPrv("ValAptPrv"))
                                                    Param2(15).Campo = "CodConta_" : Param2(15).Tipo = DbType.String : Param2(15).Valor = If(DrEqpOTPrv.IsNull("CodConta_"), "", DrEqpOTPrv("CodConta_"))

                                                    ' A list row is added only when the PrevisaoPlan
                                                    ' insert succeeds. Its Tag is the new UltAptPrv and
                                                    ' its Text is the template code.
                                                    If BDInserir("PrevisaoPlan", Param2) Then

                                                        'Mao de Obra
                                                        Dim LvMOtm As New ListViewItem

                                                        LvMOtm.Tag = UltAptPrv
                                                        LvMOtm.Text = ltmPlnManutParam.Text

                                                        ' Sends the row to one list according to its type. H
                                                        ' goes to LVPMaoObra with specialty, hours, value
                                                        ' and account. M goes to LVPMateriais with article,
                                                        ' description, quantity, unit, value and account. O
                                                        ' goes to LVPOutros with service, supplier,
                                                        ' description, value and account.
                                                        If DrEqpOTPrv.IsNull("CodTipReg") = False Then
                                                            If DrEqpOTPrv("CodTipReg").ToString.ToUpper = "H" Then

                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodEspCld"), "", DrEqpOTPrv("CodEspCld")))
                                                                ' Null numeric columns are shown as 0, not as blank
                                                                ' cells.
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("NroHorPrv"), CDbl(0).ToDecimal, CDbl(DrEqpOTPrv("NroHorPrv")).ToDecimal))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("ValAptPrv"), CDbl(0).ToDecimal, CDbl(DrEqpOTPrv("ValAptPrv")).ToDecimal))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodConta_"), "", DrEqpOTPrv("CodConta_")))

                                                                LVPMaoObra.Items.Add(LvMOtm)

                                                            ElseIf DrEqpOTPrv("CodTipReg").ToString.ToUpper = "M" Then

                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodArtigo"), "", DrEqpOTPrv("CodArtigo")))
                                                                ' The article description comes from the joined
                                                                ' MestreArtigos columns of this forecast row.
                                                                LvMOtm.SubItems.Add(DscMestreArtigos(DrEqpOTPrv, Idioma, False))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("QtdArtigo"), CDbl(0).ToDecimal, CDbl(DrEqpOTPrv("QtdArtigo")).ToDecimal))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("UndArtigo"), "", DrEqpOTPrv("UndArtigo")))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("ValAptPrv"), CDbl(0).ToDecimal, CDbl(DrEqpOTPrv("ValAptPrv")).ToDecimal))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodConta_"), "", DrEqpOTPrv("CodConta_")))

                                                                LVPMateriais.Items.Add(LvMOtm)

                                                            ElseIf DrEqpOTPrv("CodTipReg").ToString.ToUpper = "O" Then

                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodSrvico"), "", DrEqpOTPrv("CodSrvico")))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodForNcd"), "", DrEqpOTPrv("CodForNcd")))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("DscSrvico"), "", DrEqpOTPrv("DscSrvico")))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("ValAptPrv"), CDbl(0).ToDecimal, CDbl(DrEqpOTPrv("ValAptPrv")).ToDecimal))
                                                                LvMOtm.SubItems.Add(If(DrEqpOTPrv.IsNull("CodConta_"), "", DrEqpOTPrv("CodConta_")))

                                                                LVPOutros.Items.Add(LvMOtm)

                                                            End If

                                                        End If

                                                    End If

                                                End If

                                            End If
                                        Next

                                    End If

                                    'Adicionar as Ferramentas da Planificação de Preparação à Ordem de Trabalho.
                                    If DsEqpOTPrvOTS.Tables.Count = 0 Then
                                    Else

                                        ' Only this template's tool lines are used.
                                        Dim DataRowsEqpOTPrvOTS As DataRow() = DsEqpOTPrvOTS.Tables(0).Select("UltPlnMan = " & ltmPlnManutParam.Tag)

                                        For Each Dr2EqpOTPrv As DataRow In DataRowsEqpOTPrvOTS
                                            ' A tool is copied only when it has a non-empty
                                            ' CodTipObj and a non-null quantity.
                                            If Dr2EqpOTPrv.IsNull("CodTipObj") = False Then
                                                If Dr2EqpOTPrv("CodTipObj") <> "" Then
                                                    If Dr2EqpOTPrv.IsNull("QtdFermta") = False Then

                                                        ' Each tool gets its own code, which becomes both
                                                        ' the FerrOT key and the list item's Tag.
                                                        Dim UltAptPrv As Integer = CalcularCódigoFerramentaOT()

                                                        Dim Param2((6 - 1)) As Functions.Param
                                                        Param2(0).Campo = "UltAptPrv" : Param2(0).Tipo = DbType.Double : Param2(0).Valor = UltAptPrv
                                                        Param2(1).Campo = "CodOrdClb" : Param2(1).Tipo = DbType.String : Param2(1).Valor = CodOT.Tag
                                                        Param2(2).Campo = "UltAptTrf" : Param2(2).Tipo = DbType.Double : Param2(2).Valor = TrfPrp.CodIntPrep
                                                        ' Tool rows added from a template are stored with
                                                        ' CodTipFer "P".
                                                        Param2(3).Campo = "CodTipFer" : Param2(3).Tipo = DbType.String : Param2(3).Valor = "P"
                                                        Param2(4).Campo = "CodTipObj" : Param2(4).Tipo = DbType.String : Param2(4).Valor = Dr2EqpOTPrv("CodTipObj")
                                                        Param2(5).Campo = "QtdFermta" : Param2(5).Tipo = DbType.Double : Param2(5).Valor = Dr2EqpOTPrv("QtdFermta")

                                                        If BDInserir("FerrOT", Param2) Then

                                                            'Ferramentas
                                                            Dim LvFerr As New ListViewItem

                                                            LvFerr.Tag = UltAptPrv
                                                            LvFerr.Text = ltmPlnManutParam.Text

                                                            ' The second column joins the object type code with
                                                            ' the text DscTipObjecto builds from this row.
                                                            LvFerr.SubItems.Add(Dr2EqpOTPrv("CodTipObj") & DscTipObjecto(Dr2EqpOTPrv, Idioma, True))
                                                            LvFerr.SubItems.Add(CDbl(Dr2EqpOTPrv("QtdFermta")).ToDecimal)

                                                            LVPFerramentas.Items.Add(LvFerr)

                                                        End If
                                                    End If

                                                End If
                                            End If
                                        Next

                                    End If

                                    'Adicionar Documentos à Preparação
                                    If DsEqpOTPrvSim.Tables.Count = 0 Then
                                    Else

                                        ' Only this template's document links are used.
                                        Dim DataRowsEqpOTPrvSim As DataRow() = DsEqpOTPrvSim.Tables(0).Select("UltPlnMan = " & ltmPlnManutParam.Tag)

                                        For Each Dr3EqpOTPrv As DataRow In DataRowsEqpOTPrvSim

                                            ' Links with a null or empty NomDocMto are skipped.
                                            If Dr3EqpOTPrv.IsNull("NomDocMto") = False Then
                                                If Dr3EqpOTPrv("NomDocMto") <> "" Then

                                                    ' The list item is filled while the parameters are
                                                    ' built, but it is added to LVPDocumentos only if
                                                    ' the insert succeeds.
                                                    Dim LvDoc As New ListViewItem

                                                    LvDoc.Text = ltmPlnManutParam.Text

                                                    Dim Param2((8 - 1)) As Functions.Param
                                                    Param2(0).Campo = "UltAptTrf" : Param2(0).Tipo = DbType.Double : Param2(0).Valor = TrfPrp.CodIntPrep
                                                    Param2(1).Campo = "UltAptFic" : Param2(1).Tipo = DbType.Double : Param2(1).Valor = ""
                                                    Param2(2).Campo = "CodOrdClb" : Param2(2).Tipo = DbType.String : Param2(2).Valor = CodOT.Tag

                                                    Param2(3).Campo = "CodDocMto" : Param2(3).Tipo = DbType.String : Param2(3).Valor = If(Dr3EqpOTPrv.IsNull("CodDocMto"), "", Dr3EqpOTPrv("CodDocMto"))

                                                    LvDoc.SubItems.Add(If(Dr3EqpOTPrv.IsNull("CodDocMto"), "", Dr3EqpOTPrv("CodDocMto")))

                                                    ' A null URLDocMto is stored as False, and
                                                    ' Documentos receives the same default.
                                                    Param2(4).Campo = "URLDocMto" : Param2(4).Tipo = DbType.Boolean : Param2(4).Valor = If(Dr3EqpOTPrv.IsNull("URLDocMto"), False, Dr3EqpOTPrv("URLDocMto"))

                                                    Param2(5).Campo = "NomDocMto" : Param2(5).Tipo = DbType.String : Param2(5).Valor = Dr3EqpOTPrv("NomDocMto")

                                                    LvDoc.SubItems.Add(Dr3EqpOTPrv("NomDocMto"))

                                                    ' Stored with FlgImpDef "N", and the list item is
                                                    ' left unchecked to match.
                                                    Param2(6).Campo = "FlgImpDef" : Param2(6).Tipo = DbType.String : Param2(6).Valor = "N"

                                                    LvDoc.Checked = False

                                                    LvDoc.SubItems.Add(LoadString("F0068"))

                                                    ' Document links added from a template are stored
                                                    ' with CodTipDoc "P".
                                                    Param2(7).Campo = "CodTipDoc" : Param2(7).Tipo = DbType.String : Param2(7).Valor = "P"

                                                    If BDInserir("LinksOts", Param2) Then

                                                        ' The document code is read only after the insert.
                                                        ' The same value becomes UltAptDoc in Documentos,
                                                        ' which ties the list row to its in-memory entry.
                                                        LvDoc.Tag = Funções.CalcularCódigoLinksDocumentos("LinksOts")

                                                        LVPDocumentos.Items.Add(LvDoc)

                                                        ' Documentos mirrors the stored link: the same task
                                                        ' code, document code, URL flag and name.
                                                        Documentos.Add(New URLDoc With {.UltAptDoc = LvDoc.Tag, _
                                                                                        .UltAptTrf = TrfPrp.CodIntPrep, _
                                                                                        .CodDocMto = If(Dr3EqpOTPrv.IsNull("CodDocMto"), "", Dr3EqpOTPrv("CodDocMto")), _
                                                                                        .URLDocMto = If(Dr3EqpOTPrv.IsNull("URLDocMto"), False, Dr3EqpOTPrv("URLDocMto")), _
                                                                                        .NomDocMto = Dr3EqpOTPrv("NomDocMto")})

                                                    End If

                                                End If
                                            End If

                                        Next

                                    End If

                                    'Tarefa Preparação
                                    Dim lvi As New ListViewItem
                                    ' The task row's Tag is CodIntPrep, the same key its child
                                    ' rows carry as UltAptTrf.
                                    lvi.Tag = TrfPrp.CodIntPrep

                                    '------------------------------------------------------
                                    'Inserir a tarefa nova na última posição dentro do grupo
                                    '------------------------------------------------------
                                    If TipoTarefa = "A" Then

                                        ' Assigning Group places the item in the group's Items
                                        ' before it is added to the list. The count read next
                                        ' therefore already includes it. For example, 3 existing
                                        ' items give "004", which matches NroPlnMan.
                                        lvi.Group = LVPreparacoes.Groups.Item("1")
                                        lvi.Text = (LVPreparacoes.Groups.Item("1").Items.Count).ToString("000")

                                    ElseIf TipoTarefa = "B" Then

                                        lvi.Group = LVPreparacoes.Groups.Item("2")
                                        lvi.Text = (LVPreparacoes.Groups.Item("2").Items.Count).ToString("000")

                                    ElseIf TipoTarefa = "C" Then

                                        lvi.Group = LVPreparacoes.Groups.Item("3")
                                        lvi.Text = (LVPreparacoes.Groups.Item("3").Items.Count).ToString("000")

                                    End If

                                    ' Columns in order: an empty column, "code - description" from
                                    ' the dialog row, the dialog row's fourth column, and a text
                                    ' loaded from LoadString.
                                    lvi.SubItems.Add("")
                                    lvi.SubItems.Add(ltmPlnManutParam.Text & " - " & ltmPlnManutParam.SubItems(1).Text)
                                    lvi.SubItems.Add(ltmPlnManutParam.SubItems(3).Text)
                                    lvi.Checked = False

                                    lvi.ImageIndex = 0

                                    lvi.SubItems.Add(LoadString("F2349"))
                                    ' Items.Add returns the item that was added. That item is then
                                    ' selected and scrolled into view, so the last task added ends
                                    ' up selected.
                                    lvi = LVPreparacoes.Items.Add(lvi)

                                    If lvi IsNot Nothing Then
                                        lvi.Selected = True
                                        lvi.Focused = True
                                        lvi.EnsureVisible()
                                    End If

                                    If Alterar = True Then
                                        Aplicar.Enabled = True
                                    End If

                                End If

                            Catch ex3 As Exception

                                ' An error while adding one pick shows its message in the Erro
                                ' dialog, and the loop continues with the next pick. Rows already
                                ' inserted for the failed pick are not removed here.
                                Dim Erro As New Erro
                                Erro.Produto = Principal.Produto
                                Erro.CodErro.Text = ex3.Message
                                Erro.ShowDialog()

                            End Try

                        End If
                    End If
                End If
            Next

            ' Clears the query results once every pick has been handled.
            DsOTPlnMan.Clear()

            DsEqpOTPrvBiblio.Clear()
            DsEqpOTPrv.Clear()

            DsEqpOTPrvOTS.Clear()
            DsEqpOTPrvSim.Clear()

            ' Refreshes the task count after the new tasks are in LVPreparacoes.
            ActualizarNroPreparacoes()

            ' The cast to ListViewMWW gives access to Sort. EndUpdate matches the BeginUpdate
            ' before the loop. When nothing is selected and the list has items, the first item is
            ' selected so the list always shows a current row.
            Dim LVPMaoObraSort As ListViewMWW = LVPMaoObra
            LVPMaoObraSort.Sort()
            LVPMaoObraSort.EndUpdate()
            If LVPMaoObraSort.SelectedItems.Count = 0 And LVPMaoObraSort.Items.Count <> 0 Then
                LVPMaoObraSort.Items(0).Selected = True
                LVPMaoObraSort.Items(0).Focused = True
                LVPMaoObraSort.Items(0).EnsureVisible()
            End If
            LVPMaoObraSort = Nothing
            RedimListView(LVPMaoObra)

            ' Same sort, release and first-row selection for the materials list.
            Dim LVPMateriaisSort As ListViewMWW = LVPMateriais
            LVPMateriaisSort.Sort()
            LVPMateriaisSort.EndUpdate()
            If LVPMateriaisSort.SelectedItems.Count = 0 And LVPMateriaisSort.Items.Count <> 0 Then
                LVPMateriaisSort.Items(0).Selected = True
                LVPMateriaisSort.Items(0).Focused = True
                LVPMateriaisSort.Items(0).EnsureVisible()
            End If
            LVPMateriaisSort = Nothing
            RedimListView(LVPMateriais)

            ' Same sort, release and first-row selection for the other-costs list.
            Dim LVPOutrosSort As ListViewMWW = LVPOutros
            LVPOutrosSort.Sort()
            LVPOutrosSort.EndUpdate()
            If LVPOutrosSort.SelectedItems.Count = 0 And LVPOutrosSort.Items.Count <> 0 Then
                LVPOutrosSort.Items(0).Selected = True
                LVPOutrosSort.Items(0).Focused = True
                LVPOutrosSort.Items(0).EnsureVisible()
            End If
            LVPOutrosSort = Nothing
            RedimListView(LVPOutros)

            ' Same sort, release and first-row selection for the tools list.
            Dim LVPFerramentasSort As ListViewMWW = LVPFerramentas
            LVPFerramentasSort.Sort()
            LVPFerramentasSort.EndUpdate()
            If LVPFerramentasSort.SelectedItems.Count = 0 And LVPFerramentasSort.Items.Count <> 0 Then
                LVPFerramentasSort.Items(0).Selected = True
                LVPFerramentasSort.Items(0).Focused = True
                LVPFerramentasSort.Items(0).EnsureVisible()
            End If
            LVPFerramentasSort = Nothing
            RedimListView(LVPFerramentas)

            ' Same sort, release and first-row selection for the documents list.
            Dim LVPDocumentosSort As ListViewMWW = LVPDocumentos
            LVPDocumentosSort.Sort()
            LVPDocumentosSort.EndUpdate()
            If LVPDocumentosSort.SelectedItems.Count = 0 And LVPDocumentosSort.Items.Count <> 0 Then
                LVPDocumentosSort.Items(0).Selected = True
                LVPDocumentosSort.Items(0).Focused = True
                LVPDocumentosSort.Items(0).EnsureVisible()
            End If
            LVPDocumentosSort = Nothing
            RedimListView(LVPDocumentos)

            ' LVPreparacoes is released but not sorted, so tasks keep their per-group insertion
            ' order. CBTarefas is shown only when the list has items, since CBool(0) is False.
            Dim LVPreparacoesSort As ListViewMWW = LVPreparacoes
            LVPreparacoesSort.EndUpdate()
            CBTarefas.Visible = CBool(If(LVPreparacoesSort.Items.Count = 0, 0, 1))
            LVPreparacoesSort = Nothing
            RedimListView(LVPreparacoes)

            ' The totals are recalculated only after every list is final, so they include all rows
            ' added in this call.
            CalcularTDM()
            CalcularCustoPrvMaoObra()
            CalcularCustoPrvMateriais()
            CalcularCustoPrvOutros()

            ' Marks the form as changed and enables Aplicar even when every pick was skipped.
            Alterar = True
            Aplicar.Enabled = True

            ' Restores the cursor set before the queries. It is reached only on the OK path.
            Cursor = Cursors.Default

        End If

        ' Clears only the local reference. Principal still holds the dialog instance.
        SelBiblioPlanManut = Nothing

        ' Focus returns to the task list whether the dialog was confirmed or cancelled.
        LVPreparacoes.Select()
        LVPreparacoes.Focus()

    End Sub

End Class
