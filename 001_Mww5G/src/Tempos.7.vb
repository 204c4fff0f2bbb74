' Loads time and unavailability records for objects and systems into LVTempos, and deletes
' unavailability records. CarregarTempos picks a query from the form's Tag and the entity code in
' CodEntidade.Tag. It also sets the print condition CondImprimir and the caption FiltroTempo, then
' hands the SQL to the loader for that view. The two loaders shown fill the list from the
' form-level dataset DS, re-sort it with CSTempos and write the row count to StatusLabel.
' ExcluirIndisponibilidade clears DatUltTfc on the owning record, may queue an indicator
' recalculation, then deletes the row and moves the selection.
Imports System.Data.SqlClient
Imports WindowsControl
Imports ObsaRen

Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"
#End Region

#Region "Variáveis Publicas"
#End Region

#Region "Tempos Objectos Requisitados"
    ''' <summary>
    ''' Builds one ListViewItem per row of the first result table: the text is code plus
    ''' description, then a date subitem and a ValTmpSem subitem. Tag holds UltAptTmp, or -1 when it
    ''' is null.
    ''' </summary>
    Public Sub CarregarTempoReqObjecto(ByVal Command As String)
        Dim aItem As ListViewItem
        Dim DR As System.Data.DataRow
        Dim aListItem As New List(Of ListViewItem)
        Dim Texto As String = String.Empty
        Dim Tempo As Double
        Dim Data As Date

        ' The sorter is removed before the list is refilled and set again only after AddRange, so
        ' sorting happens once on the full set rather than during loading; DoEvents lets the wait
        ' cursor and empty list paint before the query runs.
        Cursor = Cursors.WaitCursor
        LVTempos.Items.Clear()
        LVTempos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        Application.DoEvents()

        ' DS is shared with the form's other methods, so it is overwritten here and cleared at the
        ' end of this method.
        DS = Funções.BDSelect(Command)

        ' When the query returns no table the list stays empty, and the block after the Try still
        ' clears the status text.
        If DS.Tables.Count <> 0 Then

            Try

                For Each DR In DS.Tables(0).Rows

                    aItem = New ListViewItem

                    aItem.Tag = IIf(Not DR.IsNull("UltAptTmp"), DR("UltAptTmp"), -1)

                    Texto = IIf(Not DR.IsNull("CodObjeto"), DR("CodObjeto"), "")
                    ' Both columns must be non-empty for the joined form: CodObjeto "B12" with
                    ' DscObjeto "Pump" gives "B12 - Pump", while a null or empty description
                    ' leaves "B12". The AndAlso keeps the empty-string comparison from running on
                    ' a null description.
                    If Texto <> "" And (Not DR.IsNull("DscObjeto") AndAlso DR("DscObjeto") <> "") Then
                        Texto += " - " & DR("DscObjeto")
                    End If
                    aItem.Text = Texto

                    ' An empty subitem is still added when the date is null so that every item has
                    ' the same column count for the sorter and the column layout.
                    If Not DR.IsNull("DatAptTmp") Then
                        Data = CDate(DR("DatAptTmp"))
                        aItem.SubItems.Add(Data.ToString(Propriedades.DateFormat))
                    Else
                        aItem.SubItems.Add("")
                    End If

                    ' Formatted with group separators and two decimals, so 1234.5 shows as
                    ' "1,234.50" in an invariant-style culture; a null value shows as 0.00 rather
                    ' than blank.
                    If Not DR.IsNull("ValTmpSem") Then
                        Tempo = DR("ValTmpSem")
                        aItem.SubItems.Add(Tempo.ToString("#,##0.00"))
                    Else
                        aItem.SubItems.Add(0.ToString("#,##0.00"))
                    End If

                    aListItem.Add(aItem)

                Next

                ' Items are added in one batch; because this call sits inside the Try, an
                ' exception on any row leaves the list empty rather than partly filled.
                LVTempos.Items.AddRange(aListItem.ToArray)

            Catch ex As Exception
                Dim frmErro As New Erro
                frmErro.Produto = Principal.Produto
                With frmErro
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try

        End If

        ' After sorting, the first item is selected and focused so that keyboard actions apply to
        ' it at once, and the status bar shows the count followed by the F1451 text.
        With LVTempos
            .ListViewItemSorter = CSTempos
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Funções.RedimListView(LVTempos)

        ' Clear removes the rows but keeps the tables, so the next BDSelect assignment replaces DS
        ' without rows from this load remaining.
        DS.Clear()

        Cursor = Cursors.Default

    End Sub
#End Region

#Region "Tempos Sistemas Requisitados"
    ''' <summary>
    ''' Same flow as CarregarTempoReqObjecto, except for the label of each item, which depends on
    ''' whether a specific system is selected in CodEntidade.Tag.
    ''' </summary>
    Public Sub CarregarTempoReqSistema(ByVal Command As String)

        Dim aItem As ListViewItem
        Dim DR As System.Data.DataRow
        Dim aListItem As New List(Of ListViewItem)
        Dim Texto As String = String.Empty
        Dim Tempo As Double
        Dim Data As Date

        Cursor = Cursors.WaitCursor
        LVTempos.Items.Clear()
        LVTempos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        System.Windows.Forms.Application.DoEvents()

        DS = Funções.BDSelect(Command)

        If DS.Tables.Count <> 0 Then

            Try

                For Each DR In DS.Tables(0).Rows

                    aItem = New ListViewItem
                    aItem.Tag = IIf(Not DR.IsNull("UltAptTmp"), DR("UltAptTmp"), -1)

                    ' With no system selected, the query built in CarregarTempos reads the 'P'
                    ' rows and has no DscSistem column, so every item gets the fixed F1454 label.
                    ' Code and description are read only when a system code is present.
                    Texto = Funções.LoadString("F1454")
                    If CodEntidade.Tag <> "" Then
                        Texto = IIf(Not DR.IsNull("CodSistem"), DR("CodSistem"), "")
                        If Texto <> "" And (Not DR.IsNull("DscSistem") AndAlso DR("DscSistem") <> "") Then
                            Texto += " - " & DR("DscSistem")
                        End If
                    End If
                    aItem.Text = Texto

                    If Not DR.IsNull("DatAptTmp") Then
                        Data = CDate(DR("DatAptTmp"))
                        aItem.SubItems.Add(Data.ToString(Propriedades.DateFormat))
                    Else
                        aItem.SubItems.Add("")
                    End If

                    If Not DR.IsNull("ValTmpSem") Then
                        Tempo = DR("ValTmpSem")
                        aItem.SubItems.Add(Tempo.ToString("#,##0.00"))
                    Else
                        aItem.SubItems.Add(0.ToString("#,##0.00"))
                    End If

                    aListItem.Add(aItem)

                Next

                LVTempos.Items.AddRange(aListItem.ToArray)

            Catch ex As Exception
                Dim frmErro As New Erro
                frmErro.Produto = Principal.Produto
                With frmErro
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try

        End If

        With LVTempos
            .ListViewItemSorter = CSTempos
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Funções.RedimListView(LVTempos)

        DS.Clear()

        Cursor = Cursors.Default

    End Sub
#End Region

#Region "Listar Tempos Objectos e Sistemas"
    ''' <summary>
    ''' Dispatches on the form's Tag. Each matching branch sets Command (SQL for the loader),
    ''' CondImprimir (the same filter in {Table.Field} syntax for printing) and FiltroTempo (caption
    ''' text). The blocks are independent Ifs, so a Tag that matches none leaves the list untouched.
    ''' </summary>
    Public Sub CarregarTempos()
        Dim Command As String = String.Empty

        If Tag = "ObjectosFunc" Then
            ' CodTipReg is tested in both cases ('O' or 'o') so records stored in either case are
            ' listed; the entity code passes through FixString before being placed inside the
            ' quotes.
            Command = "SELECT TempoFunc.UltAptTmp, TempoFunc.CodObjeto, Objectos.DscObjeto, TempoFunc.DatAptTmp, TempoFunc.OptAptTmp, TempoFunc.CodObjRef, TempoFunc.FctAptTmp " & _
            "FROM (TempoFunc LEFT JOIN Objectos ON TempoFunc.CodObjeto = Objectos.CodObjeto) " & _
            "WHERE (TempoFunc.CodTipReg = 'O' OR TempoFunc.CodTipReg = 'o') AND " & _
            "TempoFunc.CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'"
            ' CondImprimir repeats the SQL WHERE clause in the {Table.Field} form, so the printed
            ' report filters the same records the list shows.
            CondImprimir = "({TempoFunc.CodTipReg} = 'O' OR {TempoFunc.CodTipReg} = 'o') AND " & _
                "{TempoFunc.CodObjeto} = '" & Funções.FixString(CodEntidade.Tag) & "' "
            ' The two product codes AWW and AWWE get a different caption string from every other
            ' product; the entity text is appended in both cases.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                FiltroTempo = Funções.LoadString("F1548") & " " & CodEntidade.Text
            Else
                FiltroTempo = Funções.LoadString("F1483") & " " & CodEntidade.Text
            End If
            CarregarTempoFuncObjecto(Command)
        End If

        If Tag = "ObjectosReq" Then
            Command = "SELECT TempoReq.UltAptTmp, TempoReq.CodObjeto, Objectos.DscObjeto, TempoReq.DatAptTmp, TempoReq.ValTmpSem " & _
            "FROM (TempoReq LEFT JOIN Objectos ON TempoReq.CodObjeto = Objectos.CodObjeto) " & _
            "WHERE (TempoReq.CodTipReg = 'O' OR TempoReq.CodTipReg = 'o') AND " & _
            "TempoReq.CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'"
            CondImprimir = "({TempoReq.CodTipReg} = 'O' OR {TempoReq.CodTipReg} = 'o') AND " & _
                "{TempoReq.CodObjeto} = '" & Funções.FixString(CodEntidade.Tag) & "' "
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                FiltroTempo = Funções.LoadString("F1549") & " " & CodEntidade.Text
            Else
                FiltroTempo = Funções.LoadString("F1480") & " " & CodEntidade.Text
            End If
            CarregarTempoReqObjecto(Command)
        End If

        ' ObjectosInd and RegObjectoInd share one query, joining Calibra for the order status and
        ' dates and Objectos for the description.
        If Tag = "ObjectosInd" Or Tag = "RegObjectoInd" Then
            Command = "SELECT Indisponibilidades.UltAptInd, Indisponibilidades.CodOrdClb, Calibra.StaOrdClb, Calibra.DatIniClb, Calibra.DatFimClb, " & _
                      "Indisponibilidades.FlgIndAct, " & _
                      "Indisponibilidades.CodObjeto, Objectos.DscObjeto, Indisponibilidades.CodTipInd, " & _
                      "Indisponibilidades.DatIniInd, Indisponibilidades.DatFimInd, Indisponibilidades.ValTmpInd " & _
                      "FROM ((Indisponibilidades LEFT JOIN Calibra ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " & _
                      "Objectos ON Indisponibilidades.CodObjeto = Objectos.CodObjeto) WHERE " & _
                      "(Indisponibilidades.CodTipReg = 'O' OR Indisponibilidades.CodTipReg = 'o') AND Indisponibilidades.CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'"
            CondImprimir = "({Indisponibilidades.CodTipReg} = 'O' OR {Indisponibilidades.CodTipReg} = 'o') AND " & _
                "{Indisponibilidades.CodObjeto} = '" & Funções.FixString(CodEntidade.Tag) & "' "
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                FiltroTempo = Funções.LoadString("F1550") & " " & CodEntidade.Text
            Else
                FiltroTempo = Funções.LoadString("F1486") & " " & CodEntidade.Text
            End If
            CarregarIndisponibilidadesObjecto(Command)
        End If

        If Tag = "SistemasFunc" Then
            ' An empty CodEntidade.Tag means no system is chosen, so the query selects the 'P'
            ' records without the Sistemas join and without a code condition; the caption then has
            ' no entity text.
            If CodEntidade.Tag = "" Then
                Command = "SELECT UltAptTmp, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp FROM TempoFunc WHERE (CodTipReg = 'P' OR CodTipReg = 'p') "
                CondImprimir = "({TempoFunc.CodTipReg} = 'P' OR {TempoFunc.CodTipReg} = 'p') "
                FiltroTempo = Funções.LoadString("F1481")
            Else
                Command = "SELECT TempoFunc.UltAptTmp, TempoFunc.CodSistem, Sistemas.DscSistem, TempoFunc.DatAptTmp, TempoFunc.OptAptTmp, TempoFunc.CodObjRef, TempoFunc.FctAptTmp " & _
                     "FROM (TempoFunc LEFT JOIN Sistemas ON TempoFunc.CodSistem = Sistemas.CodSistem) " & _
                     "WHERE (TempoFunc.CodTipReg = 'S' OR TempoFunc.CodTipReg = 's') AND TempoFunc.CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'"
                CondImprimir = "({TempoFunc.CodTipReg} = 'S' OR {TempoFunc.CodTipReg} = 's') AND {TempoFunc.CodSistem} = '" & Funções.FixString(CodEntidade.Tag) & "' "
                FiltroTempo = Funções.LoadString("F1482") & " " & CodEntidade.Text
            End If
            CarregarTempoFuncSistema(Command)
        End If
        If Tag = "SistemasReq" Then
            ' Same split as for SistemasFunc: the empty-code query omits DscSistem, which
            ' CarregarTempoReqSistema relies on by not reading that column when the code is empty.
            If CodEntidade.Tag = "" Then
                Command = "SELECT UltAptTmp, CodSistem, DatAptTmp, ValTmpSem FROM TempoReq WHERE (CodTipReg = 'P' OR CodTipReg = 'p') "
                CondImprimir = "({TempoReq.CodTipReg} = 'P' OR {TempoReq.CodTipReg} = 'p') "
                FiltroTempo = Funções.LoadString("F1478")
            Else
                Command = "SELECT TempoReq.UltAptTmp, TempoReq.CodSistem, Sistemas.DscSistem, TempoReq.DatAptTmp, TempoReq.ValTmpSem " & _
                     "FROM (TempoReq LEFT JOIN Sistemas ON TempoReq.CodSistem = Sistemas.CodSistem) " & _
                     "WHERE (TempoReq.CodTipReg = 'S' OR TempoReq.CodTipReg = 's') AND TempoReq.CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'"
                CondImprimir = "({TempoReq.CodTipReg} = 'S' OR {TempoReq.CodTipReg} = 's') AND {TempoReq.CodSistem} = '" & Funções.FixString(CodEntidade.Tag) & "' "
                FiltroTempo = Funções.LoadString("F1479") & " " & CodEntidade.Text
            End If
            CarregarTempoReqSistema(Command)
        End If
        If Tag = "SistemasInd" Then

            ' Both branches call the same loader; they differ in CodTipReg ('P' versus 'S'), in
            ' the Sistemas join and in the code filter.
            If CodEntidade.Tag = "" Then
                Command = "SELECT Indisponibilidades.UltAptInd, Indisponibilidades.UltPaiInd, Indisponibilidades.CodOrdClb, Calibra.StaOrdClb, Calibra.DatIniClb, Calibra.DatFimClb, " & _
                            "Indisponibilidades.FlgIndAct, " & _
                            "Indisponibilidades.CodSistem, Indisponibilidades.CodTipInd, " & _
                            "Indisponibilidades.DatIniInd, Indisponibilidades.DatFimInd, Indisponibilidades.ValTmpInd " & _
                            "FROM (Indisponibilidades LEFT JOIN Calibra ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) " & _
                            "WHERE (Indisponibilidades.CodTipReg = 'P' OR Indisponibilidades.CodTipReg = 'p') "
                CondImprimir = "({Indisponibilidades.CodTipReg} = 'P' OR {Indisponibilidades.CodTipReg} = 'p') "
                FiltroTempo = Funções.LoadString("F1484")
                CarregarIndisponibilidadesSistema(Command)
            Else
                Command = "SELECT Indisponibilidades.UltAptInd, Indisponibilidades.UltPaiInd, Indisponibilidades.CodOrdClb, Calibra.StaOrdClb, Calibra.DatIniClb, Calibra.DatFimClb, " & _
                            "Indisponibilidades.FlgIndAct, " & _
                            "Indisponibilidades.CodSistem, Sistemas.DscSistem, Indisponibilidades.CodTipInd, " & _
                            "Indisponibilidades.DatIniInd, Indisponibilidades.DatFimInd, Indisponibilidades.ValTmpInd " & _
                            "FROM ((Indisponibilidades LEFT JOIN Calibra ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " & _
                            "Sistemas ON Indisponibilidades.CodSistem = Sistemas.CodSistem) WHERE " & _
                            "(Indisponibilidades.CodTipReg = 'S' OR Indisponibilidades.CodTipReg = 's') AND Indisponibilidades.CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'"
                CondImprimir = "({Indisponibilidades.CodTipReg} = 'S' OR {Indisponibilidades.CodTipReg} = 's') AND " & _
                    "{Indisponibilidades.CodSistem} = '" & Funções.FixString(CodEntidade.Tag) & "' "
                FiltroTempo = Funções.LoadString("F1485") & " " & CodEntidade.Text
                CarregarIndisponibilidadesSistema(Command)
            End If
        End If

    End Sub
#End Region

#Region "Cria Objecto Tempos"
    ''' <summary>
    ''' Deletes the unavailability record behind the selected item, whose Tag holds UltAptInd. It
    ''' first reads the record to find its owner type (P, S or O), clears that owner's DatUltTfc,
    ''' and queues an indicator update when FlgIndAct is set. After a successful delete, the list
    ''' and the selection are updated.
    ''' </summary>
    Public Sub ExcluirIndisponibilidade()

        Dim Sql As String = String.Empty
        Dim Indice As Integer
        Dim Campos(0) As Functions.Param

        With LVTempos
            ' AndAlso ensures the confirmation box is shown only when an item is selected;
            ' DefaultButton2 makes No the default answer, and the prompt shows the item text and
            ' its first subitem.
            If .SelectedItems.Count <> 0 AndAlso MsgBox(Funções.LoadString("F1470") & " " & .SelectedItems(0).Text & " " & Funções.LoadString("F0362").ToLower & " " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then

                Me.Cursor = Cursors.WaitCursor

                ' The record is read before deletion because its owner type and codes are needed
                ' to know which table's DatUltTfc to clear.
                Sql = "SELECT CodTipReg, CodSistem, CodObjeto, FlgIndAct FROM Indisponibilidades WHERE UltAptInd = " & .SelectedItems(0).Tag
                DS = Funções.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try

                            ' Campos is a one-element array. DatUltTfc is written with an empty
                            ' value typed as DateTime: on Options with an empty condition for 'P',
                            ' or on the matching Sistemas or Objectos row for 'S' and 'O'.
                            Campos(0).Campo = "DatUltTfc"
                            Campos(0).Tipo = DbType.DateTime
                            Campos(0).Valor = ""
                            If Not DS.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso DS.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "P" Then
                                Funções.BDActualizar("Options", Campos, "")
                            ElseIf Not DS.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso DS.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "S" Then
                                If Not DS.Tables(0).Rows(0).IsNull("CodSistem") Then
                                    Funções.BDActualizar("Sistemas", Campos, "CodSistem = '" & Funções.FixString(DS.Tables(0).Rows(0)("CodSistem")) & "'")
                                End If
                            ElseIf Not DS.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso DS.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "O" Then
                                If Not DS.Tables(0).Rows(0).IsNull("CodObjeto") Then
                                    Funções.BDActualizar("Objectos", Campos, "CodObjeto = '" & Funções.FixString(DS.Tables(0).Rows(0)("CodObjeto")) & "'")
                                End If
                            End If

                            ' Only active unavailabilities (FlgIndAct true) trigger an indicator
                            ' update. The year comes from parsing the text of subitem 2; a parse
                            ' failure is shown in the error dialog below and the delete still
                            ' runs.
                            If Not DS.Tables(0).Rows(0).IsNull("FlgIndAct") AndAlso CBool(DS.Tables(0).Rows(0)("FlgIndAct")) Then
                                Dim IndInd As New InputIndicador
                                IndInd.Ano = CDate(.SelectedItems(0).SubItems(2).Text).Year
                                If Not DS.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso DS.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "S" Then
                                    IndInd.CodSistema = IIf(Not DS.Tables(0).Rows(0).IsNull("CodSistem"), DS.Tables(0).Rows(0)("CodSistem"), "")
                                ElseIf Not DS.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso DS.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "O" Then
                                    IndInd.CodObjeto = IIf(Not DS.Tables(0).Rows(0).IsNull("CodObjeto"), DS.Tables(0).Rows(0)("CodObjeto"), "")
                                End If
                                ' The request is added to the shared queue, and the background
                                ' worker is started only when it is idle; if it is already busy,
                                ' the request is only queued.
                                Principal.FAguardarIndicadores.InputIndIndisponibilidades.Add(IndInd)
                                If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then
                                    Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
                                End If
                            End If

                        Catch ex As Exception
                            Dim frmErro As New Erro
                            frmErro.Produto = Principal.Produto
                            With frmErro
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End If
                End If
                ' The delete runs whether or not the lookup found the record or the Try block
                ' failed; only the owner updates depend on them.
                DS.Clear()

                Sql = "DELETE FROM Indisponibilidades WHERE UltAptInd = " & .SelectedItems(0).Tag

                ' The item is removed only after BDDelete reports success. The selection then
                ' moves to the same index, or to the last item when the removed one was last: with
                ' 5 items, deleting index 4 leaves 4 items, so Indice becomes 3.
                If Funções.BDDelete(Sql) Then
                    VerificarIndisponibilidadeEntidade()
                    Indice = .SelectedItems(0).Index
                    .Items.RemoveAt(Indice)
                    If .Items.Count <> 0 Then
                        StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0951")
                        If .Items.Count <= Indice Then
                            Indice = .Items.Count - 1
                        End If
                        .Items(Indice).Selected = True
                        .Items(Indice).Focused = True
                    Else
                        StatusLabel.Text = ""
                    End If
                End If
                Me.Cursor = Cursors.Default
            End If
            ' Focus returns to the list even when the user answered No or nothing was selected.
            .Select()
            .Focus()
        End With

    End Sub
#End Region

End Class
