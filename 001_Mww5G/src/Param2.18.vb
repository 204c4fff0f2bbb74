' These routines delete the parameter record selected in LVParam, but first ask the database
' whether other records still point to it. When referencing rows turn up, they go to a modal
' ApagarRegisto dialog as a DataSet, with a Tag naming the referencing table, and nothing is
' deleted. Otherwise the user must confirm in a Yes/No box that defaults to No. The row is then
' deleted through Funções.BDDelete and the list item is removed. Selection then moves to the item
' that took the deleted one's place, and the status label shows the remaining count, so exactly
' one item must be selected before any routine is called.
Imports ObsaRen

Partial Public Class Param2
    Inherits Form

    ''' <summary>
    ''' A working-hours code cannot be deleted while any Funcionario row still holds it in
    ''' CodHorTrb; those employees are listed in the dialog instead of the HorarioTrab row being
    ''' deleted.
    ''' </summary>
    Sub ExcluirHorarioTrabalho()
        Dim SQL As String = String.Empty
        Dim ExistemRegistos As Boolean = False
        With LVParam
            ' The selected code goes through Funções.FixString before it is placed between quotes
            ' in the SQL text; every quoted code in these routines is handled the same way.
            SQL = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr FROM Funcionario WHERE CodHorTrb = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
            Using DS As DataSet = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Funcionario"
                    Apagar.LBErro.Text = Funções.LoadString("F4496") & Environment.NewLine & Environment.NewLine &
                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    ' The dialog is modal, so this flag is set only after it closes; it makes the
                    ' method skip the confirmation and delete below.
                    ExistemRegistos = True
                End If
                ' The tables are emptied here, and the Using block then disposes the set.
                DS.Clear()
            End Using
            If Not ExistemRegistos Then
                If MsgBox(Funções.LoadString("F4497") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " " & "?",
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Funções.BDDelete("DELETE FROM HorarioTrab WHERE CodHorTrb = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
                        ' The index is taken before RemoveAt shifts the later items down by one.
                        ' With 5 items, deleting index 2 leaves 4, and index 2 now holds the
                        ' former fourth item. Deleting index 4 leaves 4, and because 4 <= 4 the
                        ' index drops to 3, the new last item.
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= indice Then
                                indice = .Items.Count - 1
                            End If
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        ' When the last item was removed, the status text is cleared rather than
                        ' showing a zero count.
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F4486"), "")
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' A delivery location passes two checks in order: first orders that use it, then transport
    ''' guides. The guide query runs only when no orders were found, so at most one dialog appears.
    ''' </summary>
    Sub ExcluirLocalEntrega()
        Dim SQL As String = String.Empty
        Dim ExistemRegistos As Boolean = False
        With LVParam
            ' The text returned by Main.ApagarRegistoEncomendas is extended directly with an AND
            ' condition on ReqEnc.CodLclEnt.
            SQL = Main.ApagarRegistoEncomendas & "AND ReqEnc.CodLclEnt = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
            Using DS As DataSet = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Encomendas"
                    Apagar.LBErro.Text = Funções.LoadString("F2836") & Environment.NewLine & Environment.NewLine &
                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    ExistemRegistos = True
                End If
                DS.Clear()
            End Using
            If Not ExistemRegistos Then
                ' The left join matches suppliers on both CodForNcd and CodTipEnt, so a guide with
                ' no matching supplier is still listed, with a null supplier name.
                SQL = "SELECT GuiasTransporte.UltGuiTrm, GuiasTransporte.DatGuiTrm, GuiasTransporte.CodForNcd, Forneced.NomFtsFcd, GuiasTransporte.MatricObj " &
                        "FROM (GuiasTransporte LEFT JOIN Forneced ON GuiasTransporte.CodForNcd = Forneced.CodForNcd AND " &
                        "GuiasTransporte.CodTipEnt = Forneced.CodTipEnt) " &
                        "WHERE GuiasTransporte.CodLclEnt = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                Using DS As DataSet = Funções.BDSelect(SQL)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Dim Apagar As New ApagarRegisto
                        Apagar.Tag = "GuiasTransporte"
                        Apagar.LBErro.Text = Funções.LoadString("F4290") & Environment.NewLine & Environment.NewLine &
                       .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                        Apagar.DS = DS
                        Apagar.ShowDialog()
                        ExistemRegistos = True
                    End If
                    DS.Clear()
                End Using
            End If
            ' This is reached only when both the order check and the guide check found nothing.
            If Not ExistemRegistos Then
                If MsgBox(Funções.LoadString("F2675") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " " & "?",
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Funções.BDDelete("DELETE FROM LocaisEnt WHERE CodLclEnt = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= indice Then
                                indice = .Items.Count - 1
                            End If
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2660"), "")
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' A lot is looked up within the form's current CodArmazem and CodArtigo. Any movement rows in
    ''' MovLotes block deletion with a plain warning rather than a dialog listing them. The
    ''' form-level DS is reused here rather than a local Using block.
    ''' </summary>
    Sub ExcluirLote()
        Dim SQL As String = String.Empty
        Dim codigoMax As Integer = 0
        Dim ExistemMovimentos As Boolean = False
        With LVParam
            SQL = "SELECT COUNT(UltMovLot) AS Total FROM MovLotes WHERE CodArmaze = '" & Funções.FixString(CodArmazem) & "' AND " & "CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND CodLotArt = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
            DS = Funções.BDSelect(SQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        ' If Total is null, or if the conversion throws, the empty Catch leaves
                        ' ExistemMovimentos False, and deletion is still offered.
                        If Not .IsNull("Total") AndAlso CInt(.Item("Total")) <> 0 Then
                            ExistemMovimentos = True
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
            If Not ExistemMovimentos Then
                If MsgBox(Funções.LoadString("F3381") & " (" & .SelectedItems(0).Text & ") " & Funções.LoadString("F3382") & Environment.NewLine & Environment.NewLine & " - " & CodArtigo & " ?", MsgBoxStyle.Question +
                        MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The delete matches warehouse, article and lot code together, the same key
                    ' used in the movement count.
                    SQL = "DELETE FROM Lotes WHERE CodArmaze = '" & Funções.FixString(CodArmazem) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND CodLotArt = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                    If Funções.BDDelete(SQL) Then
                        ' codigoMax holds the position of the removed item, which then becomes the
                        ' index of the item to select.
                        codigoMax = .SelectedItems(0).Index
                        .Items.RemoveAt(codigoMax)
                        If .Items.Count <> 0 Then
                            StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3366")
                            ' If the last item was removed, the selection falls back one place.
                            ' For example, removing index 3 from 4 items leaves 3 items, so index
                            ' 2 is selected.
                            If .Items.Count <= codigoMax Then codigoMax = .Items.Count - 1
                            .Items(codigoMax).Selected = True
                            .Items(codigoMax).Focused = True
                            .Items(codigoMax).EnsureVisible()
                        Else
                            StatusLabel.Text = ""
                        End If
                        Funções.RedimListView(LVParam)
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F3383"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Whether the currency is flagged by FlgMoeda_ is read first and remembered. The routine then
    ''' checks, in order, movements, Cadap rows and orders, and each check runs only when the
    ''' earlier ones found nothing. Only after all three are clear does it ask for confirmation.
    ''' </summary>
    Sub ExcluirMoeda()
        Dim SQL As String = String.Empty
        Dim codigoMax As Integer = 0
        Dim ExistemMovimentos As Boolean = False
        Dim MoedaDoSistema As Boolean = False
        With LVParam
            SQL = "SELECT FlgMoeda_ FROM Moedas WHERE CodMoeda_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
            DS = Funções.BDSelect(SQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A null flag, or a value that fails CBool, leaves MoedaDoSistema False.
                    If Not DS.Tables(0).Rows(0).IsNull("FlgMoeda_") AndAlso CBool(DS.Tables(0).Rows(0).Item("FlgMoeda_")) Then
                        MoedaDoSistema = True
                    End If
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
            If Not ExistemMovimentos Then
                ' Movements using this currency are only counted. A nonzero count shows a warning,
                ' not a list of records.
                SQL = "SELECT COUNT(CodArmaze) As Total FROM Movimentos WHERE CodMoeda_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("Total") AndAlso CInt(DS.Tables(0).Rows(0).Item("Total")) <> 0 Then
                            MsgBox(Funções.LoadString("F4249"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            ExistemMovimentos = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End If
            If Not ExistemMovimentos Then
                ' Unlike the order query, the base text from Main.ApagarRegistoCadap() is followed
                ' by a WHERE clause, not an AND condition.
                SQL = Main.ApagarRegistoCadap() & "WHERE Cadap.CodMoeda_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Cadap"
                    Apagar.LBErro.Text = Funções.LoadString("F4250") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    ' Once the modal dialog has closed, pending window messages are processed
                    ' before the method continues.
                    Application.DoEvents()
                    ExistemMovimentos = True
                End If
                DS.Clear()
            End If
            If Not ExistemMovimentos Then
                ' Orders are checked only when no movements and no Cadap rows referenced the
                ' currency.
                DS = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.CodMoeda_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Encomendas"
                    Apagar.LBErro.Text = Funções.LoadString("F3454") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    ExistemMovimentos = True
                End If
                DS.Clear()
            End If
            If Not ExistemMovimentos Then
                If MsgBox(Funções.LoadString("F3444") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
                          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Funções.BDDelete("DELETE FROM Moedas WHERE CodMoeda_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
                        codigoMax = .SelectedItems(0).Index

                        .Items.RemoveAt(codigoMax)
                        If .Items.Count <> 0 Then
                            StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3434")
                            If .Items.Count <= codigoMax Then codigoMax = .Items.Count - 1
                            .Items(codigoMax).Selected = True
                            .Items(codigoMax).Focused = True
                            .Items(codigoMax).EnsureVisible()
                        Else
                            StatusLabel.Text = ""
                        End If
                        Funções.RedimListView(LVParam)
                        ' MoedaDoSistema was captured before the delete. Principal.RegAlterado is
                        ' set only when a flagged currency was actually deleted.
                        If MoedaDoSistema Then
                            Principal.RegAlterado = True
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' The reason code is not stored on Calibra directly: the SQL held here is only a subquery of
    ''' CodOrdClb values from AuxRepro, nested in the Calibra query through IN.
    ''' </summary>
    Sub ExcluirMotivoRepro()
        Dim SQL As String = String.Empty
        Dim ExistemRegistos As Boolean = False
        With LVParam
            SQL = "SELECT CodOrdClb FROM AuxRepro WHERE CodRepro_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & SQL & ")")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Calibra"
                    Apagar.LBErro.Text = Funções.LoadString("F2362") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    ' The list is refocused right after the dialog, and again at the end of the
                    ' method.
                    .Select()
                    .Focus()
                    DS.Clear()
                    ExistemRegistos = True
                End If
                DS.Clear()
            End Using
            If Not ExistemRegistos Then
                If MsgBox(Funções.LoadString("F2337") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text &
                    " " & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Funções.BDDelete("DELETE FROM Repro WHERE CodRepro_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= indice Then
                                indice = .Items.Count - 1
                            End If
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2329"), "")
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' An additional note is identified by the list item's Tag, which is appended to the SQL
    ''' unquoted and without FixString; the item Text is used only in messages. Orders are linked to
    ''' the note through ReqEncNotasAdc.
    ''' </summary>
    Sub ExcluirNotaAdicional()
        Dim SQL As String = String.Empty
        Dim ExistemRegistos As Boolean = False
        With LVParam
            SQL = "SELECT UltRqcEnc " &
                    "FROM ReqEncNotasAdc WHERE UltNotEnc = " & .SelectedItems(0).Tag
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas &
                                                   "AND ReqEnc.UltRqcEnc IN (" & SQL & ")")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Encomendas"
                    Apagar.LBErro.Text = Funções.LoadString("F4259") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    ExistemRegistos = True
                End If
                DS.Clear()
            End Using
            If Not ExistemRegistos Then
                If MsgBox(Funções.LoadString("F4260") & " " & .SelectedItems(0).Text & " " & "?",
                          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The delete uses the same Tag key as the reference check, not the displayed
                    ' text.
                    If Funções.BDDelete("DELETE FROM NotasEnc WHERE UltNotEnc = " & .SelectedItems(0).Tag) Then
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= indice Then
                                indice = .Items.Count - 1
                            End If
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F4251"), "")
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' A reading point cannot be deleted while objects reference it through PontosObj. The check
    ''' and the confirmation follow the same pattern as the routines above.
    ''' </summary>
    Sub ExcluirParamLeitura()
        Dim SQL As String = String.Empty
        Dim ExistemRegistos As Boolean = False
        With LVParam
            SQL = "SELECT CodObjeto FROM PontosObj WHERE CodPonto_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoObjectos & "AND Objectos.CodObjeto IN (" & SQL & ")")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim Apagar As New ApagarRegisto
                    Apagar.Tag = "Objectos"
                    ' The heading of the dialog depends on Principal.Produto: "AWW" or "AWWE"
                    ' selects one message key, and any other product selects the other.
                    Apagar.LBErro.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2457", "F2458")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    Apagar.DS = DS
                    Apagar.ShowDialog()
                    DS.Clear()
                    ExistemRegistos = True
                End If
                DS.Clear()
            End Using
            If Not ExistemRegistos Then
                If MsgBox(Funções.LoadString("F2404") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text &
                    " " & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Only this delete passes Principal.Utilizador to Funções.BDDelete as a second
                    ' argument.
                    If Funções.BDDelete("DELETE FROM ParamLeitura WHERE CodPonto_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'", Principal.Utilizador) Then
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= indice Then
                                indice = .Items.Count - 1
                            End If
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2395"), "")
                    End If
                End If
                ' Here Select and Focus sit inside the no-references branch, so after the dialog
                ' path this method does not refocus the list itself.
                .Select()
                .Focus()
            End If
        End With
    End Sub
End Class
