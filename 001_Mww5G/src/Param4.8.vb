' Fills the form's shared tree view (TVParam) and list view (LVParam) for several modes by turning
' the selected tree node into SQL condition text and handing it to loader routines.
' CarregarDadosObjectos, CarregarDadosOT and CarregarDadosOTProjecto only build conditions, clear
' any active filter first, and delegate to CarregarObjectos, CarregarOT or CarregarOTProjecto.
' CarregarDocumentosCusto and CarregarDocumentosEntrada run the query themselves and follow one
' fill sequence: detach the sorter, suspend painting, build all items, add them in one batch, then
' reattach CSParam, sort and resume painting. Both report the item count in StatusLabel and toggle
' the Limpar commands.
Imports ObsaRen
Imports WindowsControl.ListViewExtensions

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts from the login-based condition and adds a clause for the selected node in the current
    ''' view mode; a level 0 node adds no node clause, so every row the login filter allows is
    ''' loaded. With no node selected, only a message is shown and nothing loads.
    ''' </summary>
    Public Sub CarregarDadosObjectos()
        Dim Condicao As String = FiltroLogin.FiltroLoginObjectos(False)

        If ModoVisualizacaoObjectosTV = "Sistemas" Then
            If TVParam.SelectedNode IsNot Nothing Then
                If Filtro Then LimparFiltro()
                ' The node's own code matches by equality, and the LIKE pattern built by
                ' ToChildTree from the tag plus a trailing dot targets codes under it. For tag
                ' "A1" the pattern comes from "A1.".
                If TVParam.SelectedNode.Level <> 0 Then Condicao &= "AND (Objectos.CodSistem = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "' OR Objectos.CodSistem LIKE '" & (Funções.FixString(TVParam.SelectedNode.Tag & ".")).ToChildTree & "') "
                CarregarObjectos(Condicao)
            Else
                MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
            If TVParam.SelectedNode IsNot Nothing Then
                If Filtro Then LimparFiltro()
                If TVParam.SelectedNode.Level <> 0 Then Condicao &= "AND (Objectos.CodCenCst = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "' OR Objectos.CodCenCst LIKE '" & (Funções.FixString(TVParam.SelectedNode.Tag & ".")).ToChildTree & "') "
                ' Unlike the node clause, this restriction applies at every level, root included,
                ' so this mode only ever lists rows with FlgTipEnt 'I'.
                Condicao &= "AND Objectos.FlgTipEnt = 'I' "
                CarregarObjectos(Condicao)
            Else
                MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
            If TVParam.SelectedNode IsNot Nothing Then
                If Filtro Then LimparFiltro()
                ' This mode matches the client code exactly, with no child pattern, and the next
                ' line limits rows to FlgTipEnt 'E'.
                If TVParam.SelectedNode.Level <> 0 Then Condicao &= "AND Objectos.CodCliNte = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "' "
                Condicao &= "AND Objectos.FlgTipEnt = 'E' "
                CarregarObjectos(Condicao)
            Else
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
            If TVParam.SelectedNode IsNot Nothing Then
                If Filtro Then LimparFiltro()
                If TVParam.SelectedNode.Level <> 0 Then Condicao &= "AND (Objectos.CodLocObj = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "' OR Objectos.CodLocObj LIKE '" & (Funções.FixString(TVParam.SelectedNode.Tag & ".")).ToChildTree & "') "
                CarregarObjectos(Condicao)
            Else
                MsgBox(Funções.LoadString("F4090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' VerificarEstadoOT must return True before anything loads. A level 1 node filters on
    ''' TipTrabalho.CodTipMan, a level 2 node on Calibra.CodTipTrb, and any other level adds
    ''' nothing.
    ''' </summary>
    Public Sub CarregarDadosOT()
        Dim CondOTEstado As String = String.Empty

        If TVParam.SelectedNode IsNot Nothing Then
            If Filtro Then LimparFiltro()

            If VerificarEstadoOT() Then
                If TVParam.SelectedNode.Level = 1 Then
                    CondOTEstado = "AND TipTrabalho.CodTipMan ='" & Funções.FixString(TVParam.SelectedNode.Tag) & "' "
                ElseIf TVParam.SelectedNode.Level = 2 Then
                    CondOTEstado = "AND Calibra.CodTipTrb = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "' "
                End If
                ' The node clause is appended to the shared CondOT condition, so CondOT must
                ' already hold valid text when this runs.
                CarregarOT(CondOT & CondOTEstado)
            End If

        Else
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Same node-to-condition mapping as CarregarDadosOT, but only the node clause reaches
    ''' CarregarOTProjecto; CondOT is not included.
    ''' </summary>
    Public Sub CarregarDadosOTProjecto()
        Dim CondOTEstado As String = String.Empty

        If TVParam.SelectedNode IsNot Nothing Then
            If Filtro Then LimparFiltro()

            If VerificarEstadoOT() Then
                If TVParam.SelectedNode.Level = 1 Then
                    CondOTEstado = "AND TipTrabalho.CodTipMan ='" & Funções.FixString(TVParam.SelectedNode.Tag) & "' "
                ElseIf TVParam.SelectedNode.Level = 2 Then
                    CondOTEstado = "AND Calibra.CodTipTrb = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "' "
                End If
                CarregarOTProjecto(CondOTEstado)
            End If
        Else
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Condicao is the complete SELECT text passed straight to BDSelect. The result set must
    ''' contain every column read below.
    ''' </summary>
    Public Sub CarregarDocumentosCusto(ByVal Condicao As String)
        Dim LVDados As New List(Of ListViewItem)

        Dim CodDocCst As String = String.Empty

        Cursor = Cursors.WaitCursor

        LVParam.Items.Clear()
        ' Removing the sorter before filling means items are not sorted while the list is built;
        ' CSParam is put back and applied once at the end.
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()

        StatusLabel.Text = ""
        ' Lets the cleared list and empty status label repaint before the query blocks the UI
        ' thread.
        Application.DoEvents()

        Using Resultado As DataSet = Funções.BDSelect(Condicao)
            If Resultado.Tables.Count <> 0 Then
                Dim Linha As ListViewItem

                Try

                    For Each row As DataRow In Resultado.Tables(0).Rows
                        ' CodGastos is kept in the item's Tag, or an empty string if it is null.
                        Linha = New ListViewItem With {.Tag = If(Not row.IsNull("CodGastos"), row!CodGastos, "")}
                        CodDocCst = ""

                        If Not (row.IsNull("CodDocCst")) AndAlso row.Item("CodDocCst") <> "" Then CodDocCst = row.Item("CodDocCst")

                        ' Without a CodDocCst value, the label is CodTipMov and CodRefere joined
                        ' by a dash. For example, "FT" and "12" give "FT-12", and a null CodTipMov
                        ' with "12" gives just "12".
                        If CodDocCst = "" Then
                            CodDocCst = If(Not row.IsNull("CodTipMov"), row!CodTipMov, "")
                            If Not (row.IsNull("CodRefere")) AndAlso row.Item("CodRefere") <> "" Then
                                CodDocCst &= (If(CodDocCst <> "", "-", "")) & row.Item("CodRefere")
                            End If
                        End If
                        Linha.Text = CodDocCst

                        Linha.SubItems.Add(If(Not row.IsNull("DatGastos"), CDate(row!DatGastos).ToString(Propriedades.DateFormat), ""))
                        Linha.SubItems.Add(If(Not row.IsNull("CodForNcd"), row!CodForNcd, ""))
                        Linha.SubItems.Add(If(Not row.IsNull("DscGastos"), row!DscGastos, ""))

                        ' Local-currency columns are shown only when MoedaLocal is set and differs
                        ' from MoedaGlobal; otherwise the global-currency columns are used. The
                        ' same test picks each of the three amount columns, and null amounts show
                        ' as 0.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("VlrGastosLoc"), row!VlrGastosLoc, 0)).ToDecimal)
                        Else
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("VlrGastos"), row!VlrGastos, 0)).ToDecimal)
                        End If

                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("IvaGastosLoc"), row!IvaGastosLoc, 0)).ToDecimal)
                        Else
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("IvaGastos"), row!IvaGastos, 0)).ToDecimal)
                        End If

                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("ImpGastosLoc"), row!ImpGastosLoc, 0)).ToDecimal)
                        Else
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("ImpGastos"), row!ImpGastos, 0)).ToDecimal)
                        End If

                        Linha.ImageIndex = -1

                        ' Status letters I, P, N and S choose an icon, case-insensitively. Any
                        ' other letter or a null leaves ImageIndex at -1.
                        If Not row.IsNull("StaDocCst") Then
                            Select Case row!StaDocCst.ToString.ToUpper
                                Case "I"
                                    Linha.ImageIndex = 18
                                Case "P"
                                    Linha.ImageIndex = 19
                                Case "N"
                                    Linha.ImageIndex = 17
                                Case "S"
                                    Linha.ImageIndex = 20
                            End Select
                        End If

                        ' A null FlgActivo counts as active. Inactive rows are grayed, and icon 41
                        ' replaces any status icon chosen above.
                        If row.IsNull("FlgActivo") Or (Not row.IsNull("FlgActivo") AndAlso CBool(row!FlgActivo)) Then
                            Linha.ForeColor = SystemColors.WindowText
                        Else
                            Linha.ForeColor = Color.Gray
                            Linha.ImageIndex = 41
                        End If
                        LVDados.Add(Linha)
                    Next

                    ' Items are added in one batch. If any row throws, this line is skipped and
                    ' the list stays empty, so the error dialog is followed by the no-results
                    ' message.
                    LVParam.Items.AddRange(LVDados.ToArray)
                Catch ex As Exception
                    Dim _Erro As New Erro With {.Produto = Principal.Produto}
                    _Erro.CodErro.Text = ex.Message
                    _Erro.ShowDialog()
                End Try
            End If

            ' Clears the tables before the Using block disposes the DataSet.
            Resultado.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            ' Shows the sort arrow on the column CSParam sorts by; EndUpdate then resumes painting
            ' after the sort.
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
        End With

        ' The item count goes in the status bar. The Limpar commands are enabled only when there
        ' is something to clear, and an empty result also shows a message.
        If LVParam.Items.Count <> 0 Then
            StatusLabel.Text = LVParam.Items.Count & " " & Funções.LoadString("F0421")
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        Else
            StatusLabel.Text = ""
            Limpar.Enabled = False
            LimparMenuItem.Enabled = False
            MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' Resizes the columns after the final content is in place.
        Funções.RedimListView(LVParam)

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Here Condicao is only an extra WHERE fragment appended to a fixed query. This differs from
    ''' CarregarDocumentosCusto, where it is the whole query.
    ''' </summary>
    Public Sub CarregarDocumentosEntrada(ByVal Condicao As String)
        Dim CondEstado As String = String.Empty
        Dim LVDados As New List(Of ListViewItem)
        Dim CodDocEnt As String = String.Empty

        Cursor = Cursors.WaitCursor

        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()

        StatusLabel.Text = ""
        Application.DoEvents()

        ' Excludes rows whose FlgCnsLid is set. Jet compares with False and SQL Server with 0; any
        ' other MotorBD value adds no such filter.
        If Propriedades.MotorBD = "JET" Then
            CondEstado = "AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = False) " & CondEstado
        ElseIf Propriedades.MotorBD = "SQL" Then
            CondEstado = "AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = 0) " & CondEstado
        End If

        ' Restricts rows to the store in CodObjecto.Tag. The LEFT JOIN keeps entries with no
        ' supplier, while entries that have one must reference a Forneced row with CodTipEnt 'F'.
        Condicao = "SELECT Entradas.UltEntrda, Entradas.CodEntrda, Entradas.CodTipMov, Entradas.DocEntrda, Entradas.DatEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Entradas.DscEntrda, Entradas.VlrEntrda, Entradas.FlgCnsLid " &
                   "FROM (Entradas LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " &
                   "WHERE (Entradas.CodArmaze = '" & Funções.FixString(CodObjecto.Tag) & "') AND ((Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '') OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " & CondEstado & Condicao

        Using Resultado As DataSet = Funções.BDSelect(Condicao)
            If Resultado.Tables.Count <> 0 Then

                Dim Linha As ListViewItem

                Try

                    For Each row As DataRow In Resultado.Tables(0).Rows
                        ' The item's Tag holds UltEntrda, or -1 when it is null.
                        Linha = New ListViewItem With {.Tag = If(Not row.IsNull("UltEntrda"), row!UltEntrda, -1)}
                        CodDocEnt = If(Not row.IsNull("CodEntrda"), row!CodEntrda, "")

                        ' Without CodEntrda, the label is CodTipMov then " - " and DocEntrda, for
                        ' example "GR - 5". DocEntrda is dropped when CodTipMov is empty.
                        If String.IsNullOrEmpty(CodDocEnt) Then
                            CodDocEnt = If(Not row.IsNull("CodTipMov"), row!CodTipMov, "")
                            If CodDocEnt <> "" Then
                                If Not row.IsNull("DocEntrda") Then CodDocEnt &= " - " & row!DocEntrda
                            End If
                        End If
                        Linha.Text = CodDocEnt

                        Linha.SubItems.Add(If(Not row.IsNull("DatEntrda"), (CDate(row!DatEntrda).ToString(Propriedades.DateFormat & " HH:mm")), ""))
                        ' Shows the supplier as code and name joined by " - "; either part is
                        ' omitted when null.
                        Linha.SubItems.Add(If(Not row.IsNull("CodForNcd"), row!CodForNcd, "") & If(Not row.IsNull("NomFtsFcd"), " - " & row!NomFtsFcd, ""))
                        Linha.SubItems.Add(If(Not row.IsNull("DscEntrda"), row!DscEntrda, ""))
                        Linha.SubItems.Add(CDbl(If(Not row.IsNull("VlrEntrda"), row!VlrEntrda, 0)).ToDecimal)

                        ' Rows with FlgCnsLid set are grayed with icon 41; the rest get icon 23.
                        Linha.ForeColor = If(Not row.IsNull("FlgCnsLid") AndAlso CBool(row!FlgCnsLid), Color.Gray, SystemColors.ControlText)
                        Linha.ImageIndex = If(Not row.IsNull("FlgCnsLid") AndAlso CBool(row!FlgCnsLid), 41, 23)
                        LVDados.Add(Linha)

                    Next

                    LVParam.Items.AddRange(LVDados.ToArray)
                Catch ex As Exception
                    Dim _Erro As New Erro With {.Produto = Principal.Produto}
                    _Erro.CodErro.Text = ex.Message
                    _Erro.ShowDialog()
                End Try
            End If

            Resultado.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()

            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3869"), "")
            ' CBool of the count is True for any nonzero count, so both Limpar commands follow
            ' whether the list has items.
            Limpar.Enabled = CBool(.Items.Count)
            LimparMenuItem.Enabled = CBool(.Items.Count)

            If .Items.Count = 0 Then
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End With

        Funções.RedimListView(LVParam)

        Cursor = Cursors.Default
    End Sub
End Class
