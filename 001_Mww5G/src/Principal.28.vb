' Loads cost records from a query into the main list view, one row per record, keyed by the record
' type code joined with its record number. When the list is not cleared first, records already
' shown are only selected, and new active records are added selected while their numbers are
' appended to the CondiçãoImpItemCusto filter text. Sorting is switched off while items are built
' and turned back on once at the end, so the list is sorted a single time.
Imports ObsaRen
Imports ObsaRen.MyExtensions
Partial Public Class Principal
    Inherits Form

#Region "Declarações"

#End Region

#Region "Carrega Os Itens De Custo"
    ''' <summary>
    ''' Command is the query text passed to Funções.BDSelect. With ApagarListagem True the list is
    ''' rebuilt from scratch; with False the existing items are kept and only the query's records
    ''' are selected or appended.
    ''' </summary>
    Public Sub CarregarItensCusto(Command As String, ApagarListagem As Boolean)

        Dim Idioma As Integer = Propriedades.Idioma
        Dim Selecionado As Boolean = False
        Dim IVProdutoList As New List(Of ListViewItem)
        Dim Diferenca As Double = 0
        Dim Activo As Boolean = True
        Dim Item As ListViewItem

        Dim Descrição As String = String.Empty


        Cursor = Cursors.WaitCursor

        ' When items are kept, only the selection is cleared, so afterwards the selection shows
        ' exactly the records this query matched.
        If ApagarListagem Then
            LVPrincipal.Items.Clear()
        Else
            LVPrincipal.SelectedItems.Clear()
        End If

        ' Removing the sorter stops the list from re-sorting on each insert; it is restored and
        ' applied once near the end.
        LVPrincipal.ListViewItemSorter = Nothing
        LVPrincipal.BeginUpdate()

        StatusItem.Text = ""

        ' Lets the cleared list and empty status text repaint before the query runs.
        Application.DoEvents()

        Using Ds As DataSet = Funções.BDSelect(Command)
            If Ds.Tables.Count <> 0 Then

                Try

                    For Each dds As DataRow In Ds.Tables(0).Rows

                        ' Both key columns make up the item Tag, so rows missing either one are
                        ' skipped.
                        If dds.IsNull("CodTipReg") Or dds.IsNull("UltAptReg") Then Continue For

                        Item = New ListViewItem

                        ' Activo and Selecionado are reset for each row, because they carry the
                        ' previous row's values otherwise.
                        Activo = True
                        Selecionado = False

                        If Not ApagarListagem Then
                            ' Looks for an item already on screen with the same Tag, for example
                            ' type "A" and number 15 giving "A15". If one is found it is selected
                            ' and the row is not built again.
                            Item = LVPrincipal.Items.OfType(Of ListViewItem)().FirstOrDefault(Function(f) f.Tag.ToString() = dds("CodTipReg") & dds("UltAptReg"))
                            If Item IsNot Nothing Then
                                Item.Selected = True
                                Item.Focused = True
                                Selecionado = True
                            End If
                        End If

                        If Not Selecionado Then

                            Item = New ListViewItem With {.Tag = dds("CodTipReg") & dds("UltAptReg")}

                            'Referencia
                            Descrição = If(Not dds.IsNull("CodDocCst"), dds("CodDocCst"), "")
                            ' The reference column uses CodDocCst first. Only when that is empty
                            ' does it join CodTipMov and CodRefere with "-", for example "X" and
                            ' "12" giving "X-12".
                            If Descrição = "" Then
                                Descrição = If(Not dds.IsNull("CodTipMov"), dds("CodTipMov"), "")
                                If Not dds.IsNull("CodRefere") AndAlso dds("CodRefere") <> "" Then
                                    Descrição &= If(Descrição <> "", "-", "") & dds("CodRefere")
                                End If
                            End If

                            Item.Text = Descrição

                            'Artigo
                            Descrição = ""
                            If Item.Tag.ToString.ToUpper.StartsWith("A") Then
                                Descrição = If(Not dds.IsNull("ObjRegAtu"), CDbl(dds("ObjRegAtu")).ToString("#,##0"), "")
                                If Not dds.IsNull("CodArtigo") AndAlso dds("CodArtigo") <> "" Then
                                    Descrição = Descrição & If(Descrição <> "", " - ", "") & dds("CodArtigo") & DscParam.DscMestreArtigos(dds, Idioma, True)
                                End If
                                If Not dds.IsNull("UndArtigo") AndAlso dds("UndArtigo") <> "" Then
                                    Descrição &= If(Descrição <> "", " - ", "") & dds("UndArtigo")
                                End If
                                ' This is the quantity minus the returned quantity, floored at
                                ' zero. For example 5 minus 7 gives -2, which becomes 0.
                                Diferenca = If(Not dds.IsNull("QtdArtigo"), dds("QtdArtigo"), 0) - If(Not dds.IsNull("QtdArtDev"), dds("QtdArtDev"), 0)
                                If Diferenca < 0 Then Diferenca = 0
                                Descrição &= If(Descrição <> "", " - ", "") & Diferenca.ToDecimal()


                                Dim Flg_Armaze As Boolean = If(Not dds.IsNull("FlgArmaze"), dds("FlgArmaze"), False)
                                'Determina o Icone do Item
                                If Flg_Armaze Then
                                    'Existem Armazens
                                    Item.ForeColor = Color.Gray
                                    Item.ImageIndex = 34
                                ElseIf dds.IsNull("FlgActivo") Or (Not dds.IsNull("FlgActivo") AndAlso dds("FlgActivo")) Then
                                    'Activo e Existem Quantidades
                                    Item.ForeColor = SystemColors.WindowText
                                    Item.ImageIndex = 33
                                Else
                                    Item.ForeColor = Color.Gray
                                    Item.ImageIndex = 33
                                End If

                                ' A row with FlgArmaze set and nothing left (Diferenca 0) becomes
                                ' inactive, so it is never added to the list.
                                If Flg_Armaze And Diferenca = 0 Then Activo = False

                                'Operação Administrativa
                            ElseIf Item.Tag.ToString.ToUpper.StartsWith("H") Then
                                ' The description is built from the CodFunCnr code, then
                                ' NomFunCnr, TotMaobra and CodFactor, each joined by " - " only
                                ' when something comes before it.
                                If Not dds.IsNull("CodFunCnr") AndAlso dds("CodFunCnr") <> "" Then
                                    Descrição = dds("CodFunCnr") & If((Not dds.IsNull("NomFunCnr") AndAlso dds("NomFunCnr") <> ""), " - " & dds("NomFunCnr"), "")
                                End If
                                If Not dds.IsNull("TotMaobra") Then Descrição &= If(Descrição <> "", " - ", "") & CDbl(dds("TotMaobra")).ToDecimal()
                                If Not dds.IsNull("CodFactor") Then Descrição = Descrição & If(Descrição <> "", " - ", "") & CDbl(dds("CodFactor")).ToString("##0")
                                'Determina o Icone do Item
                                Item.ImageIndex = 22
                                Item.ForeColor = If(dds.IsNull("FlgActivo") Or (Not dds.IsNull("FlgActivo") AndAlso dds("FlgActivo")), SystemColors.WindowText, Color.Gray)

                                'Movimento de Materias
                            ElseIf Item.Tag.ToString.ToUpper.StartsWith("M") Then
                                ' The same quantity and flag rules as the "A" branch apply here,
                                ' but without ObjRegAtu and with a different set of image indices.
                                Descrição = If(Not dds.IsNull("CodArtigo"), dds("CodArtigo"), "") & DscParam.DscMestreArtigos(dds, Idioma, True)
                                If Not dds.IsNull("UndArtigo") AndAlso dds("UndArtigo") <> "" Then
                                    Descrição &= If(Descrição <> "", " - ", "") & dds("UndArtigo")
                                End If
                                Diferenca = If(Not dds.IsNull("QtdArtigo"), dds("QtdArtigo"), 0) - If(Not dds.IsNull("QtdArtDev"), dds("QtdArtDev"), 0)
                                If Diferenca < 0 Then Diferenca = 0
                                Descrição &= If(Descrição <> "", " - ", "") & Diferenca.ToDecimal()

                                Dim Flg_Armaze As Boolean = If(Not dds.IsNull("FlgArmaze"), dds("FlgArmaze"), False)
                                'Determina o Icone do Item
                                If Flg_Armaze Then
                                    'Existem Armazens
                                    Item.ForeColor = Color.Gray
                                    Item.ImageIndex = 29
                                ElseIf dds.IsNull("FlgActivo") Or (Not dds.IsNull("FlgActivo") AndAlso dds("FlgActivo")) Then
                                    'Activo e Existem Quantidades
                                    Item.ForeColor = SystemColors.WindowText
                                    Item.ImageIndex = 23
                                Else
                                    Item.ForeColor = Color.Gray
                                    Item.ImageIndex = 23
                                End If

                                If Flg_Armaze And Diferenca = 0 Then Activo = False

                                'Registo Externo
                            ElseIf Item.Tag.ToString.ToUpper.StartsWith("O") Then

                                Descrição = If(Not dds.IsNull("CodAptReg"), dds("CodAptReg"), "")
                                ' Line breaks in DscAptReg are replaced with spaces so the
                                ' description stays on one line of the list.
                                If Not dds.IsNull("DscAptReg") AndAlso dds("DscAptReg") <> "" Then Descrição &= (If(Descrição <> "", " - ", "") & dds("DscAptReg").ToString.Replace(Environment.NewLine, " "))

                                'Determina o Icone do Item
                                Item.ImageIndex = 24
                                Item.ForeColor = If(dds.IsNull("FlgActivo") Or (Not dds.IsNull("FlgActivo") AndAlso dds("FlgActivo")), SystemColors.WindowText, Color.Gray)

                            End If
                            Item.SubItems.Add(Descrição)

                            'parte para a moeda caso exista
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                Item.SubItems.Add(CDbl(If(Not dds.IsNull("ValAptRegLoc"), dds("ValAptRegLoc"), 0)).ToDecimal())
                            Else
                                Item.SubItems.Add(CDbl(If(Not dds.IsNull("ValAptReg"), dds("ValAptReg"), 0)).ToDecimal())
                            End If
                            Item.SubItems.Add(If(Not dds.IsNull("DatAptReg"), CDate(dds("DatAptReg")).ToString(Propriedades.DateFormat), ""))
                            Item.SubItems.Add(If(Not dds.IsNull("CodOrdClb"), dds("CodOrdClb"), ""))
                            Item.SubItems.Add(If(Not dds.IsNull("CodObjeto"), dds("CodObjeto"), ""))

                            Descrição = ""
                            ' The entity column depends on FlgTipEnt: "I" shows CodCenCst, "E"
                            ' shows CodCliNte, and any other value or null leaves it empty.
                            If Not dds.IsNull("FlgTipEnt") AndAlso dds("FlgTipEnt").ToString.ToUpper = "I" Then
                                Descrição = If(Not dds.IsNull("CodCenCst"), dds("CodCenCst"), "")
                            ElseIf Not dds.IsNull("FlgTipEnt") AndAlso dds("FlgTipEnt").ToString.ToUpper = "E" Then
                                Descrição = If(Not dds.IsNull("CodCliNte"), dds("CodCliNte"), "")
                            End If
                            Item.SubItems.Add(Descrição)

                            Item.SubItems.Add(If(Not dds.IsNull("CodConta_"), dds("CodConta_"), ""))


                            ' In rebuild mode active items are simply collected. In append mode
                            ' they are also selected and their numbers are added to the condition
                            ' text.
                            If Activo And ApagarListagem Then
                                IVProdutoList.Add(Item)

                            ElseIf Activo Then
                                Item.Selected = True
                                Item.Focused = True
                                IVProdutoList.Add(Item)
                                ' The first term starts with "AND " and later terms with "OR ".
                                ' Starting from empty, numbers 10 and 11 give "AND
                                ' {Cadap.UltAptReg} = 10 OR {Cadap.UltAptReg} = 11 ". This method
                                ' never resets the text, so terms keep adding up across calls.
                                CondiçãoImpItemCusto &= (If(CondiçãoImpItemCusto = "", "AND ", "OR ") & "{Cadap.UltAptReg} = " & dds("UltAptReg") & " ")
                            Else
                                ' An inactive row is not shown, and in either mode it adds an
                                ' exclusion term such as "AND {Cadap.UltAptReg} <> 12 ".
                                CondiçãoImpItemCusto &= ("AND {Cadap.UltAptReg} <> " & dds("UltAptReg") & " ")
                            End If

                        End If
                    Next

                    ' New items are added in one batch after the loop. If any row throws, none of
                    ' this call's new items are added, although selections already made on
                    ' existing items stay.
                    If IVProdutoList.Count <> 0 Then LVPrincipal.Items.AddRange(IVProdutoList.ToArray)

                Catch ex As Exception

                    ' Any error while processing rows ends the loop and shows its message in the
                    ' Erro dialog instead of being passed up.
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try

            End If

            Ds.Clear()

        End Using

        SaveListView()

        ' The CSItemCusto comparer is reattached and the whole list is sorted once, covering both
        ' the old and the new items.
        LVPrincipal.ListViewItemSorter = CSItemCusto
        LVPrincipal.Sort()

        Funções.RedimListView(LVPrincipal)

        LVPrincipal.EndUpdate()

        ' The status shows the item count followed by the "F0101" text. When the list ends up
        ' empty, the status is blank, the clear link is disabled and the "F1090" message is shown.
        StatusItem.Text = If(LVPrincipal.Items.Count <> 0, LVPrincipal.Items.Count & " " & Funções.LoadString("F0101"), "")
        LBLVLimpar.Enabled = LVPrincipal.Items.Count <> 0

        If LVPrincipal.Items.Count = 0 Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
        ' The wait cursor set at the start is put back only here, after the message box has
        ' closed.
        Cursor = Cursors.Default

    End Sub

#End Region

End Class
