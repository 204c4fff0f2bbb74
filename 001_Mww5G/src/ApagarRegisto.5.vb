' Fills the form's list view LVErro from the first table of DS in one of three layouts: an
' article's stock movements, objects, or budgets. Each loader clears the list and detaches its
' sorter, builds one item per row, then reattaches CSErro, sorts, sets the sort icon, resizes the
' columns and writes the item count to LBRegistos. DS must already hold a first table with the
' columns each loader reads. An exception inside a loader is shown in an ObsaRen.Erro dialog and
' is not rethrown, so the sort and label steps still run afterwards.
Imports WindowsControl
Imports ObsaRen

Partial Public Class ApagarRegisto
    Inherits Form

#Region "Carregar"
    Public Sub CarregarMovimentosArtigo()
        Dim X As Integer = 0
        Dim NomeFornecedor As String = String.Empty
        Dim NomeFornecedorSimples As String = String.Empty
        Dim código As String = String.Empty

        LVErro.Items.Clear()
        ' With no sorter attached, each Items.Add below appends without re-sorting. The list is
        ' sorted once, at the end.
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then
        Try
            ' The supplier-name column is qualified with a table alias under JET but is plain
            ' under SQL. The two variables let the same row lookups work on either engine. Only
            ' "JET" and "SQL" assign them.
            If Propriedades.MotorBD = "JET" Then
                NomeFornecedor = "Forneced_1.NomFtsFcd"
                NomeFornecedorSimples = "Forneced.NomFtsFcd"
            ElseIf Propriedades.MotorBD = "SQL" Then
                NomeFornecedor = "NomFtsFcd"
                NomeFornecedorSimples = "NomFtsFcd"
            End If

            For X = 0 To DS.Tables(0).Rows.Count - 1
                With DS.Tables(0).Rows(X)
                    Dim LI As New ListViewItem
                    ' The Tag keeps UltMovMto for later use by the form, or -1 when that column is
                    ' null.
                    LI.Tag = If(.IsNull("UltMovMto"), -1, .Item("UltMovMto"))

                    If Not .IsNull("DatMovMto") Then
                        LI.Text = CDate(.Item("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm")
                    Else
                        LI.Text = ""
                    End If

                    ' Reset for every row so a row whose movement type adds no reference does not
                    ' inherit the previous row's text.
                    código = ""

                    ' A row is listed only when CodMovMto is not null, because the Items.Add at
                    ' the end sits inside this If. The type checks that follow are separate Ifs,
                    ' but they compare against distinct letters, so at most one matches. A letter
                    ' outside A, E, F, I, S and T gets no icon and no type column.
                    If Not .IsNull("CodMovMto") Then
                        If .Item("CodMovMto").ToString.ToUpper = "A" Then
                            LI.ImageIndex = Icones.Movimentos
                            LI.SubItems.Add(Funções.LoadString("F2134"))

                            ' The reference is built as "code - description" pairs joined by " /
                            ' ", and a part is skipped when its code is empty. Example: CodOrdClb
                            ' "O1", DscOrdClb "Rep", CodObjeto "X9" with no description, FlgTipEnt
                            ' "I" and CodCenCst "C2"/"Adm" give "O1 - Rep / X9 / C2 - Adm".
                            If Not .IsNull("CodOrdClb") AndAlso .Item("CodOrdClb") <> "" Then
                                código = .Item("CodOrdClb")

                                If Not .IsNull("DscOrdClb") AndAlso .Item("DscOrdClb") <> "" Then _
                                    código &= " - " & .Item("DscOrdClb")
                            End If

                            If Not .IsNull("CodObjeto") AndAlso .Item("CodObjeto") <> "" Then
                                If código <> "" Then
                                    código &= " / " & .Item("CodObjeto")
                                Else
                                    código = .Item("CodObjeto")
                                End If

                                If Not .IsNull("DscObjeto") AndAlso .Item("DscObjeto") <> "" Then _
                                    código &= " - " & .Item("DscObjeto")
                            End If

                            ' FlgTipEnt chooses the last part: "I" appends the cost centre, and
                            ' "E" appends the client with the engine-dependent supplier-name
                            ' column. Any other value adds nothing here.
                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt") <> "" Then
                                If .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                        If código <> "" Then
                                            código &= " / " & .Item("CodCenCst")
                                        Else
                                            código = .Item("CodCenCst")
                                        End If

                                        If Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then _
                                            código &= " - " & .Item("DscCenCst")
                                    End If
                                End If

                                If .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" Then
                                        If código <> "" Then
                                            código &= " / " & .Item("CodCliNte")
                                        Else
                                            código = .Item("CodCliNte")
                                        End If

                                        If Not .IsNull(NomeFornecedor) AndAlso .Item(NomeFornecedor) <> "" Then _
                                    código &= " - " & .Item(NomeFornecedor)
                                    End If
                                End If
                            End If
                        End If

                        If .Item("CodMovMto").ToString.ToUpper = "E" Then
                            LI.ImageIndex = Icones.Entrada
                            LI.SubItems.Add(Funções.LoadString("F1979"))

                            ' For "E" the supplier part is nested inside the CodEntrda check, so a
                            ' supplier is shown only when an entry code is present.
                            If Not .IsNull("CodEntrda") AndAlso .Item("CodEntrda") <> "" Then
                                código = .Item("CodEntrda")

                                If Not .IsNull("DscEntrda") AndAlso .Item("DscEntrda") <> "" Then _
                                    código &= " - " & .Item("DscEntrda")

                                If Not .IsNull("CodForNcd") AndAlso .Item("CodForNcd") <> "" Then
                                    If código <> "" Then
                                        código &= " / " & .Item("CodForNcd")
                                    Else
                                        código = .Item("CodForNcd")
                                    End If

                                    If Not .IsNull(NomeFornecedorSimples) AndAlso .Item(NomeFornecedorSimples) <> "" Then _
                                        código &= " - " & .Item(NomeFornecedorSimples)
                                End If
                            End If
                        End If

                        ' Builds the same layout as "E" but with a different icon and label.
                        If .Item("CodMovMto").ToString.ToUpper = "F" Then
                            LI.ImageIndex = Icones.Movimentos
                            LI.SubItems.Add(Funções.LoadString("F2135"))

                            If Not .IsNull("CodEntrda") AndAlso .Item("CodEntrda") <> "" Then
                                código = .Item("CodEntrda")

                                If Not .IsNull("DscEntrda") AndAlso .Item("DscEntrda") <> "" Then _
                                    código &= " - " & .Item("DscEntrda")

                                If Not .IsNull("CodForNcd") AndAlso .Item("CodForNcd") <> "" Then
                                    If código <> "" Then
                                        código &= " / " & .Item("CodForNcd")
                                    Else
                                        código = .Item("CodForNcd")
                                    End If

                                    If Not .IsNull(NomeFornecedorSimples) AndAlso .Item(NomeFornecedorSimples) <> "" Then _
                                    código &= " - " & .Item(NomeFornecedorSimples)
                                End If
                            End If
                        End If

                        If .Item("CodMovMto").ToString.ToUpper = "I" Then
                            LI.ImageIndex = Icones.Inventário
                            LI.SubItems.Add(Funções.LoadString("F2045"))

                            ' For inventory rows the reference is only the inventory code plus its
                            ' description.
                            If Not .IsNull("CodInvTar") AndAlso .Item("CodInvTar") <> "" Then
                                código = .Item("CodInvTar")

                                If Not .IsNull("DscInvTar") AndAlso .Item("DscInvTar") <> "" Then _
                                    código &= " - " & .Item("DscInvTar")
                            End If
                        End If

                        ' Builds the same reference as "A" with a different icon and label.
                        If .Item("CodMovMto").ToString.ToUpper = "S" Then
                            LI.ImageIndex = Icones.Saída
                            LI.SubItems.Add(Funções.LoadString("F1983"))

                            If Not .IsNull("CodOrdClb") AndAlso .Item("CodOrdClb") <> "" Then
                                código = .Item("CodOrdClb")

                                If Not .IsNull("DscOrdClb") AndAlso .Item("DscOrdClb") <> "" Then _
                                    código &= " - " & .Item("DscOrdClb")
                            End If

                            If Not .IsNull("CodObjeto") AndAlso .Item("CodObjeto") <> "" Then
                                If código <> "" Then
                                    código &= " / " & .Item("CodObjeto")
                                Else
                                    código = .Item("CodObjeto")
                                End If

                                If Not .IsNull("DscObjeto") AndAlso .Item("DscObjeto") <> "" Then _
                                    código &= " - " & .Item("DscObjeto")
                            End If

                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt") <> "" Then
                                If .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                        If código <> "" Then
                                            código &= " / " & .Item("CodCenCst")
                                        Else
                                            código = .Item("CodCenCst")
                                        End If

                                        If Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then _
                                            código &= " - " & .Item("DscCenCst")
                                    End If
                                End If

                                If .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" Then
                                        If código <> "" Then
                                            código &= " / " & .Item("CodCliNte")
                                        Else
                                            código = .Item("CodCliNte")
                                        End If

                                        If Not .IsNull(NomeFornecedor) AndAlso .Item(NomeFornecedor) <> "" Then _
                                        código &= " - " & .Item(NomeFornecedor)
                                    End If
                                End If
                            End If
                        End If

                        If .Item("CodMovMto").ToString.ToUpper = "T" Then
                            LI.ImageIndex = Icones.Transferências
                            LI.SubItems.Add(Funções.LoadString("F2090"))

                            ' The second store part is likewise nested and appears only when the
                            ' transfer code is non-empty.
                            If Not .IsNull("CodTrfcia") AndAlso .Item("CodTrfcia") <> "" Then
                                código = .Item("CodTrfcia")

                                If Not .IsNull("DscTrfcia") AndAlso .Item("DscTrfcia") <> "" Then _
                                    código &= " - " & .Item("DscTrfcia")

                                If Not .IsNull("CodArz02_") AndAlso .Item("CodArz02_") <> "" Then
                                    If código <> "" Then
                                        código &= " / " & .Item("CodArz02_")
                                    Else
                                        código = .Item("CodArz02_")
                                    End If

                                    If Not .IsNull("DscArmaze") AndAlso .Item("DscArmaze") <> "" Then _
                                    código &= " - " & .Item("DscArmaze")
                                End If
                            End If
                        End If

                        ' The reference column is always added, possibly empty, to keep quantity
                        ' and unit in their columns for the recognised types.
                        LI.SubItems.Add(código)

                        ' A null quantity is shown as zero. "#,##0.00" follows the current
                        ' culture, so 1234.5 shows as "1,234.50" where comma groups and period
                        ' marks decimals.
                        If Not .IsNull("QtdMovMto") Then LI.SubItems.Add(CDbl(.Item("QtdMovMto")).ToString("#,##0.00")) Else LI.SubItems.Add(0R.ToString("#,##0.00"))
                        If Not .IsNull("UndArtigo") Then LI.SubItems.Add(.Item("UndArtigo").ToString.ToUpper) Else LI.SubItems.Add("")

                        LVErro.Items.Add(LI)
                    End If
                End With
            Next X
        Catch ex As Exception
            ' Each row is added as soon as it is built, so rows before the failing one stay in the
            ' list.
            Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        End Try
        End If

        ' Reattaching CSErro and calling Sort applies the comparer's current column and order.
        ' That same column and order are then shown as the header icon.
        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()

        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)

        ' The label is cleared rather than showing "0" when nothing was loaded.
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1972")
        Else
            LBRegistos.Text = ""
        End If
    End Sub

    Public Sub CarregarObjectos()
        Dim LV As New List(Of System.Windows.Forms.ListViewItem)

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing

        ' BeginUpdate suspends repainting until the EndUpdate at the end. That EndUpdate still
        ' runs after an exception, because the Catch does not rethrow.
        LVErro.BeginUpdate()

        If DS.Tables.Count <> 0 Then
        Try
            ' Items are collected in LV and added in one AddRange after the loop. A failure on any
            ' row therefore leaves the list empty, not partly filled.
            For Each DR As DataRow In DS.Tables(0).Rows
                Dim LI As New ListViewItem With {.Text = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")}

                LI.SubItems.Add(If(Not DR.IsNull("DscObjeto"), DR.Item("DscObjeto"), ""))

                Dim Aux As String = ""
                ' Responsible column: CodFunCnr, followed by " - " and NomFunCnr only when the
                ' name is present.
                If Not DR.IsNull("CodFunCnr") AndAlso DR.Item("CodFunCnr") <> "" Then _
                Aux = DR.Item("CodFunCnr") & If(Not DR.IsNull("NomFunCnr") AndAlso DR.Item("NomFunCnr") <> "", " - " & DR.Item("NomFunCnr"), "")
                LI.SubItems.Add(Aux)

                Aux = ""
                ' Entity column: for "I", the cost-centre code followed directly by whatever
                ' DscParam.DscCentroCusto returns. For "E", the client code with " - " and
                ' NomFtsFcd, which here uses the plain column name on either engine. Otherwise the
                ' column stays empty.
                If Not DR.IsNull("FlgTipEnt") AndAlso DR.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                    If Not DR.IsNull("CodCenCst") AndAlso DR.Item("CodCenCst") <> "" Then Aux = DR.Item("CodCenCst") & DscParam.DscCentroCusto(DR, Idioma, True)
                Else
                    If Not DR.IsNull("FlgTipEnt") AndAlso DR.Item("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not DR.IsNull("CodCliNte") AndAlso DR.Item("CodCliNte") <> "" Then _
                    Aux = DR.Item("CodCliNte") & If(Not DR.IsNull("NomFtsFcd") AndAlso DR.Item("NomFtsFcd") <> "", " - " & DR.Item("NomFtsFcd"), "")
                End If
                LI.SubItems.Add(Aux)

                ' Null flags count as False. Active rows use the normal text colour, and their
                ' icon follows IndObjeto and FlgManute in four combinations. Inactive rows are
                ' grey with the Designação icon whatever the other flags say.
                If If(Not DR.IsNull("FlgActivo"), DR("FlgActivo"), False) Then
                    LI.ForeColor = System.Drawing.SystemColors.WindowText
                    If If(Not DR.IsNull("IndObjeto"), DR("IndObjeto"), False) Then
                        If If(Not DR.IsNull("FlgManute"), DR("FlgManute"), False) Then
                            LI.ImageIndex = Icones.Manutenção_Objecto
                        Else
                            LI.ImageIndex = Icones.Objecto
                        End If
                    Else
                        If If(Not DR.IsNull("FlgManute"), DR("FlgManute"), False) Then
                            LI.ImageIndex = Icones.Manutenção_Chave
                        Else
                            LI.ImageIndex = Icones.Chave
                        End If
                    End If
                Else
                    LI.ForeColor = System.Drawing.Color.Gray
                    LI.ImageIndex = Icones.Designação
                End If

                LV.Add(LI)
            Next

            LVErro.Items.AddRange(LV.ToArray())
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        End Try
        End If

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()

        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)
        LVErro.EndUpdate()

        ' Principal.Produto "AWW" or "AWWE" chooses the F1520 resource text for the count, and any
        ' other product uses F0196.
        LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")), "")
    End Sub
    Public Sub CarregarOrcamentos()
        Dim X As Integer = 0

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then
        Try
            ' Items are added row by row, so an exception keeps the budgets already listed, as in
            ' the movements loader.
            For X = 0 To DS.Tables(0).Rows.Count - 1
                With DS.Tables(0).Rows(X)
                    Dim LI As New ListViewItem

                    If Not .IsNull("CodOrcMto") AndAlso .Item("CodOrcMto") <> "" Then LI.Text = .Item("CodOrcMto") Else LI.Text = ""
                    If Not .IsNull("DscOrcMto") AndAlso .Item("DscOrcMto") <> "" Then LI.SubItems.Add(.Item("DscOrcMto")) Else LI.SubItems.Add("")

                    ' The total is formatted like the movement quantity, and null shows as zero.
                    If Not .IsNull("TotOrcMto") Then LI.SubItems.Add(CDbl(.Item("TotOrcMto")).ToString("#,##0.00")) Else LI.SubItems.Add(0R.ToString("#,##0.00"))

                    ' A budget with FlgOrcEnc true is greyed. AndAlso keeps a null flag from being
                    ' evaluated.
                    If Not .IsNull("FlgOrcEnc") AndAlso .Item("FlgOrcEnc") Then LI.ForeColor = System.Drawing.Color.Gray

                    LVErro.Items.Add(LI)
                End With
            Next X
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        End Try
        End If

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()

        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)

        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F2297")
        Else
            LBRegistos.Text = ""
        End If
    End Sub
#End Region
End Class
