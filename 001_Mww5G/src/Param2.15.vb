' Loads lookup tables from the database into the shared LVParam list view and reapplies filters
' chosen in dialogs. The loaders build their rows through Funções.BDSelect, with localized
' descriptions from DscParam where it is used. They detach the sorter, collect ListViewItems, add
' them in one AddRange and report row-level exceptions in the Erro dialog. Then they reattach
' CSParam, sort, set the sort icon, write a localized count to StatusLabel, focus the list and
' call Funções.RedimListView. The filter methods open a dialog, reload the list with its condition
' and reset the selection.
Imports ObsaRen
Imports WindowsControl


Partial Public Class Param2
    Inherits System.Windows.Forms.Form

#Region "Controlos"

#End Region

#Region "Colecções"

#End Region

#Region "Objectos Publicos"

#End Region

#Region "Objectos Privados"

#End Region

#Region "Leitura dos Parametros"

    ''' <summary>
    ''' Lists the symptoms linked to the current TipoObjecto. The caller's Condicao is appended
    ''' verbatim after the WHERE clause, so it must be empty or start with a continuation such as an
    ''' AND term.
    ''' </summary>
    Public Sub CarregarSintomasTipoObjecto(Condicao As String)

        Dim strSQL As String = String.Empty

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.Items.Clear()
        ' Removing the sorter before filling means items are not re-sorted on each insert; CSParam
        ' is reattached once all rows are in.
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        ' Lets the cleared list and blank status label repaint before the query blocks the UI
        ' thread.
        Application.DoEvents()

        ' TipoObjecto goes through Funções.FixString before being quoted, while Condicao is
        ' concatenated as given. The LEFT JOIN keeps a linked code even when Sintomas has no
        ' matching row, so the description column may be null.
        strSQL = "SELECT TipObjetoSintomas.CodSintom, " & DscParam.DscSintoma(Idioma) & " FROM (TipObjetoSintomas LEFT JOIN Sintomas ON TipObjetoSintomas.CodSintom = Sintomas.CodSintom) WHERE TipObjetoSintomas.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' " & Condicao

        ' The Using block disposes this local DataSet; when BDSelect returns no tables, the list
        ' stays empty and only the sort and status steps run.
        Using DS As DataSet = Funções.BDSelect(strSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        ' CStr on a null CodSintom throws, and the Catch below then drops the
                        ' whole batch, because AddRange is never reached.
                        Dim lvi As New ListViewItem With {.Text = CStr(Row("CodSintom"))}
                        lvi.SubItems.Add(DscParam.DscSintoma(Row, Idioma, False))
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            ' Clears the DataSet's rows before the Using block disposes it.
            DS.Clear()
        End Using

        With LVParam
            ' Reattaching the comparer and calling Sort orders the new rows by CSParam's current
            ' SortColumn and Order, and SetSortIcon shows the same column and direction in the
            ' header.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            ' The count and a space precede the localized text: 12 rows give "12 " followed by the
            ' F1630 string; an empty list clears the label.
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F1630"), "")
            .Select()
            .Focus()
        End With
        ' Resizes the columns after the final content and order are in place.
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists the document types with localized descriptions. No Clear is done here, so rows added
    ''' by AddRange join whatever LVParam already holds.
    ''' </summary>
    Public Sub CarregarTiposDocumentos()

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.ListViewItemSorter = Nothing

        LVParam.BeginUpdate()

        Using DS As DataSet = Funções.BDSelect("SELECT CodTipMov, " & DscParam.DscTipDocumento(Idioma) & " FROM TipMovimento")
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        Dim lvi As New ListViewItem With {.Text = CStr(Row("CodTipMov"))}
                        lvi.SubItems.Add(DscParam.DscTipDocumento(Row, Idioma, False))
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F0244"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists order types ordered by code. Unlike the loaders with a Using block, this one assigns
    ''' the form-level DS, which CarregarTiposOT also reuses, and it neither clears the list nor
    ''' calls BeginUpdate.
    ''' </summary>
    Public Sub CarregarTiposEncomendas()

        Dim strSQL As String = String.Empty

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.ListViewItemSorter = Nothing

        strSQL = "SELECT CodTipRqc, DscTipRqc FROM TiposReq ORDER BY CodTipRqc"

        DS = Funções.BDSelect(strSQL)
        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    Dim lvi As New ListViewItem
                    ' Null code or description becomes an empty string instead of throwing in
                    ' CStr.
                    lvi.Text = If(Not Row.IsNull("CodTipRqc"), CStr(Row("CodTipRqc")), "")
                    lvi.SubItems.Add(If(Not Row.IsNull("DscTipRqc"), CStr(Row("DscTipRqc")), ""))
                    ListViewItems.Add(lvi)
                Next
                LVParam.Items.AddRange(ListViewItems.ToArray)
            Catch ex As Exception
                Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try
        End If
        DS.Clear()

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            If .Items.Count <> 0 Then
                ' Same count-plus-text status as the other loaders, with key F2659, written with
                ' an If block.
                StatusLabel.Text = (.Items.Count & " "c) + Funções.LoadString("F2659")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists object types. Condicao is appended right after the table name, so it must be empty or
    ''' begin with a full clause such as WHERE or ORDER BY.
    ''' </summary>
    Public Sub CarregarTiposObjectos(Condicao As String)

        Dim strSQL As String = String.Empty

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.ListViewItemSorter = Nothing
        LVParam.Items.Clear()
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        strSQL = "SELECT CodTipObj, " & DscParam.DscTipObjecto(Idioma) & " FROM TipObjeto " & Condicao

        Using DS As DataSet = Funções.BDSelect(strSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        Dim lvi As New ListViewItem With {.Text = CStr(Row("CodTipObj"))}
                        lvi.SubItems.Add(DscParam.DscTipObjecto(Row, Idioma, False))
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F0247"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists work-order types and greys out the ones the current user cannot access. Every row is
    ''' shown either way; only its ForeColor differs.
    ''' </summary>
    Public Sub CarregarTiposOT()

        Dim strSQL As String = String.Empty

        Dim ListViewItems As New List(Of ListViewItem)

        Dim Acesso As Boolean = False

        LVParam.ListViewItemSorter = Nothing

        Dim Acessos As New List(Of String)
        ' The user code compared here skips the access lookup entirely; every type is then treated
        ' as accessible in the loop below.
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            strSQL = "SELECT CodTipClb FROM AcessosTiposOT WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            DS = Funções.BDSelect(strSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        If Not Row.IsNull("CodTipClb") Then
                            ' Each stored CodTipClb is decrypted with Funções.Desencriptar before
                            ' it is compared. Null entries are skipped, and any exception ends the
                            ' read silently, leaving only the entries gathered so far.
                            Acessos.Add(Funções.Desencriptar(CStr(Row("CodTipClb"))))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            ' Clears the shared DS before it is reassigned to the types query.
            DS.Clear()
        End If

        strSQL = "SELECT CodTipClb, DscTipClb FROM TiposOT ORDER BY CodTipClb"

        DS = Funções.BDSelect(strSQL)
        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    Dim lvi As New ListViewItem
                    lvi.Text = If(Not Row.IsNull("CodTipClb"), CStr(Row("CodTipClb")), "")
                    lvi.SubItems.Add(If(Not Row.IsNull("DscTipClb"), CStr(Row("DscTipClb")), ""))
                    If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                        Acesso = False
                        For Each Perm As String In Acessos
                            ' An entry grants access when it equals the user code followed by the
                            ' type code; for user "U1" and type "A", the entry must be "U1A". The
                            ' loop does not stop at the first match, but the result is the same.
                            If Principal.Utilizador.CodFuncionario & lvi.Text = Perm Then
                                Acesso = True
                            End If
                        Next
                    Else
                        Acesso = True
                    End If
                    If Acesso = True Then
                        ' Accessible types use the normal system text colour; all others are drawn
                        ' in Gray.
                        lvi.ForeColor = System.Drawing.SystemColors.ControlText
                    Else
                        lvi.ForeColor = System.Drawing.Color.Gray
                    End If
                    ListViewItems.Add(lvi)
                Next
                LVParam.Items.AddRange(ListViewItems.ToArray)
            Catch ex As Exception
                Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try
        End If
        DS.Clear()

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            If .Items.Count <> 0 Then
                StatusLabel.Text = (.Items.Count & " "c) + Funções.LoadString("F3053")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists preparation types ordered by code, with localized descriptions from DscParam.
    ''' </summary>
    Public Sub CarregarTiposPreparacao()

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.ListViewItemSorter = Nothing

        LVParam.BeginUpdate()

        Using DS As DataSet = Funções.BDSelect("SELECT CodTipPrd, " & DscParam.DscTipPreparacao(Idioma) & " FROM TiposTrbPdr ORDER BY CodTipPrd")
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        Dim lvi As New ListViewItem With {.Text = CStr(Row("CodTipPrd"))}
                        lvi.SubItems.Add(DscParam.DscTipPreparacao(Row, Idioma, False))
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F2506"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists project types with four columns: code, description, a localized order-kind label and
    ''' the linked work type. The LEFT JOIN keeps projects without a work type.
    ''' </summary>
    Public Sub CarregarTiposProjecto()

        Dim strSQL As String = String.Empty

        Dim ListViewItems As New List(Of ListViewItem)
        Dim Valor As String = String.Empty

        LVParam.ListViewItemSorter = Nothing

        strSQL = "SELECT TiposProj.CodTipPrj, TiposProj.DscTipPrj, TiposProj.FlgSistem, TiposProj.FlgOrdClb, TiposProj.CodTipTrb, " & DscParam.DscTipTrabalho(Idioma) & " FROM (TiposProj LEFT JOIN TipTrabalho ON TiposProj.CodTipTrb = TipTrabalho.CodTipTrb) ORDER BY TiposProj.CodTipPrj"

        Using DS As DataSet = Funções.BDSelect(strSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        Dim lvi As New ListViewItem
                        lvi.Text = If(Not Row.IsNull("CodTipPrj"), CStr(Row("CodTipPrj")), "")
                        lvi.SubItems.Add(If(Not Row.IsNull("DscTipPrj"), CStr(Row("DscTipPrj")), ""))
                        Valor = ""
                        ' FlgSistem true with FlgOrdClb true gives string F3998, and FlgSistem
                        ' true alone gives F3999. A null or false FlgSistem gives F4000 whatever
                        ' FlgOrdClb holds.
                        If Not Row.IsNull("FlgSistem") AndAlso CBool(Row("FlgSistem")) = True Then
                            Valor = If(Not Row.IsNull("FlgOrdClb") AndAlso CBool(Row("FlgOrdClb")) = True, Funções.LoadString("F3998"), Funções.LoadString("F3999"))
                        Else
                            Valor = Funções.LoadString("F4000")
                        End If
                        'Tipo Ordem
                        lvi.SubItems.Add(Valor)
                        Valor = ""
                        ' The work-type column stays empty when CodTipTrb is null or empty;
                        ' otherwise it joins the code and the result of DscTipTrabalho called with
                        ' its last argument True.
                        If Not Row.IsNull("CodTipTrb") AndAlso Row("CodTipTrb") <> "" Then
                            Valor = CStr(Row("CodTipTrb") & DscParam.DscTipTrabalho(Row, Idioma, True))
                        End If
                        lvi.SubItems.Add(Valor)
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            ' This loader has no BeginUpdate, so there is no EndUpdate before the status text is
            ' set.
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F3697"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists pending-work entries as a single column: the text is the localized description, and
    ''' the UltTrbPnd value rides in Tag, where later code can read it without a visible column.
    ''' </summary>
    Public Sub CarregarTrabalhosPendentes()

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.ListViewItemSorter = Nothing

        Using DS As DataSet = Funções.BDSelect("SELECT UltTrbPnd, " & DscParam.DscTrabPendente(Idioma) & " FROM TrabPendente")
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        Dim lvi As New ListViewItem With {.Tag = Row("UltTrbPnd"), .Text = DscParam.DscTrabPendente(Row, Idioma, False)}
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F2330"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists reference units with three columns, code, description and unit, mapping each null
    ''' field to an empty string.
    ''' </summary>
    Public Sub CarregarUnidadesReferência()

        Dim strSQL As String = String.Empty

        Dim ListViewItems As New List(Of ListViewItem)

        LVParam.ListViewItemSorter = Nothing

        strSQL = "SELECT CodUndRef, DscUndRef, UndUndRef FROM UnidadeRef ORDER BY CodUndRef"

        Using DS As DataSet = Funções.BDSelect(strSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        Dim lvi As New ListViewItem With {.Text = If(Not Row.IsNull("CodUndRef"), CStr(Row("CodUndRef")), "")}
                        lvi.SubItems.Add(If(Not Row.IsNull("DscUndRef"), CStr(Row("DscUndRef")), ""))
                        lvi.SubItems.Add(If(Not Row.IsNull("UndUndRef"), CStr(Row("UndUndRef")), ""))
                        ListViewItems.Add(lvi)
                    Next
                    LVParam.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro() With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            StatusLabel.Text = If(.Items.Count <> 0, (.Items.Count & " "c) + Funções.LoadString("F1285"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

#End Region

#Region "Preparações Parametros Filtros"

    ''' <summary>
    ''' Hands the current object, system, cost-centre and client codes to the FConjuntoPedidos
    ''' dialog and reloads the orders with its condition only when the user confirms with OK.
    ''' </summary>
    Public Sub ConjuntoPedidos()
        With FConjuntoPedidos
            ' String.IsNullOrEmpty maps Nothing to an empty string, so the dialog never receives a
            ' null code.
            .PTCodObjecto = If(String.IsNullOrEmpty(CodObjecto) = False, CodObjecto, "")
            .PTCodSistema = If(String.IsNullOrEmpty(CodSistema) = False, CodSistema, "")
            .PTCodCentroCusto = If(String.IsNullOrEmpty(CodCentroCusto) = False, CodCentroCusto, "")
            .PTCodCliente = If(String.IsNullOrEmpty(CodCliente) = False, CodCliente, "")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' After reloading, Item is cleared before SeleccionarItem runs, and both clear
                ' controls are enabled so the filter can be removed.
                CarregarPedidos(.Condicao, False)
                Item = ""
                SeleccionarItem()
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the maintenance-plan filter from Principal with the current object type and its flag.
    ''' On OK it stores the print condition and the filter before reloading, so later printing uses
    ''' the same selection as the list.
    ''' </summary>
    Public Sub ConjuntoPlanosManutencao()
        With Principal.FiltroPlanManut
            .TipoObecto = TipoObjecto
            .TipoObjectoFlg = TipoObjectoFlg
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CondImprimir = .CondImprimir
                FiltroPlanoManut = .FiltroPlanManut
                CarregarPlanosManutencao(.Condição)
                Item = ""
                SeleccionarItem()
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True
            End If
        End With
    End Sub

#End Region

End Class
