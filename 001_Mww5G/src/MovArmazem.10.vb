' Fills the left-panel list view LVMovimentos with one of three record sets for the warehouse
' whose code sits in Armazem.Tag: rows from Inventario, and Movimentos rows with CodMovMto 'S'
' whose Cadap record has CodTipReg 'A' or 'M'. Each loader follows the same path: it clears the
' list and detaches its sorter, then builds a SELECT and runs it through Funções.BDSelect. Each
' row becomes a ListViewItem whose Tag holds the record key, and the items are added in one batch.
' The loader then reattaches CSListagem, sorts, selects the first item and fills the status bar.
' All three share the form fields NRegistos, spliced in straight after SELECT, and CondImprimir,
' to which they append the keys of the loaded rows whenever NRegistos is non-empty.
Imports ObsaRen
Imports WindowsControl

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region " Consultas de seleção do painel à esquerda "

    ''' <summary>
    ''' Loads the Inventario rows of the current warehouse and counts in Cont those not flagged
    ''' FlgCnsLid, so the second status label can report them. Condicao and CondRegistos are
    ''' concatenated as-is between the warehouse filter and ORDER BY, so each must be a complete SQL
    ''' fragment, such as extra AND terms, or empty.
    ''' </summary>
    Public Sub CarregarRegistosInventarios(ByVal Condicao As String)
        Dim Sql As String = String.Empty
        Dim Cont As Integer = 0
        Dim itemX As New List(Of ListViewItem)

        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        ' The sorter is detached so items are not re-sorted one by one while being added;
        ' CSListagem is set back and applied once at the end, so the shown order is the one
        ' CSListagem gives, not necessarily the query's ORDER BY.
        LVMovimentos.ListViewItemSorter = Nothing
        ' Drawing stays suspended until EndUpdate, after the sort, so the list repaints once.
        LVMovimentos.BeginUpdate()
        StatusMov.Text = ""

        ' The warehouse code from Armazem.Tag goes through Funções.FixString before being placed
        ' between quotes.
        Sql = "SELECT " & NRegistos &
         " UltInvTar, DatInvTar, CodInvTar, DscInvTar, PctRlzInv, FlgCnsLid " &
         "FROM Inventario " &
         "WHERE CodArmaze = '" & Funções.FixString(CStr(Armazem.Tag)) & "' " &
         Condicao & CondRegistos &
         "ORDER BY DatInvTar DESC"
        Using Dados As DataSet = Funções.BDSelect(Sql)
            If Dados.Tables.Count <> 0 Then
                If Dados.Tables(0).Rows.Count <> 0 Then
                    ' Snapshot of CondImprimir, so a failure part-way through the loop can put it
                    ' back rather than leave an unclosed 'AND (' group.
                    Dim CondImprimirInicial As String = CondImprimir
                    Try
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir += "AND ("
                        For Each Linha As DataRow In Dados.Tables(0).Rows
                            ' A null key is stored as -1 in the Tag, and that -1 is also what
                            ' enters the print condition.
                            Dim Item As New ListViewItem() With {.Tag = If(Linha.IsNull("UltInvTar"), -1, Linha("UltInvTar"))}
                            ' With NRegistos set and rows keyed 5 and 9, CondImprimir gains 'AND
                            ' ({Inventario.UltInvTar} = 5 OR {Inventario.UltInvTar} = 9) '. The
                            ' first key finds the string ending in 'AND (' and gets no OR, and the
                            ' step after the loop trims the trailing space and closes the bracket.
                            ' When the query returns no rows this whole block is skipped and
                            ' CondImprimir is unchanged.
                            If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Inventario.UltInvTar} = " & Item.Tag & " "
                            ' The date column uses the configured date format followed by 24-hour
                            ' hours and minutes; a null date gives an empty cell.
                            Item.Text = If(Linha.IsNull("DatInvTar"), "", CDate(Linha("DatInvTar")).ToString(Propriedades.DateFormat & " HH:mm"))
                            Item.SubItems.Add(If(Linha.IsNull("CodInvTar"), "", Linha("CodInvTar")))
                            Item.SubItems.Add(If(Linha.IsNull("DscInvTar"), "", Linha("DscInvTar")))
                            Item.SubItems.Add(CDbl(If(Linha.IsNull("PctRlzInv"), 0, Linha("PctRlzInv"))).ToDecimal())

                            ' A consolidated inventory (FlgCnsLid true) is greyed with image 1;
                            ' any other, including a null flag, keeps normal text and image 0 and
                            ' is counted in Cont.
                            If Not Linha.IsNull("FlgCnsLid") AndAlso CBool(Linha("FlgCnsLid")) Then
                                Item.ForeColor = Color.Gray
                                Item.ImageIndex = 1
                            Else
                                Cont += 1
                                Item.ForeColor = SystemColors.ControlText
                                Item.ImageIndex = 0
                            End If
                            itemX.Add(Item)
                        Next
                        ' Items reach the list only after the whole loop succeeds, so if any row
                        ' throws, none of this query's rows are shown.
                        LVMovimentos.Items.AddRange(itemX.ToArray)
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "
                    Catch ex As Exception
                        ' On any error in the loop the print condition is restored from the
                        ' snapshot and the message is shown in a modal Erro form; the method then
                        ' carries on with an empty list.
                        CondImprimir = CondImprimirInicial
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
            End If
            Dados.Clear()
        End Using

        With LVMovimentos
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' Each label holds the count followed by a localised text from Funções.LoadString, and
            ' is blanked when its count is zero. StatusMovPorConsolidar is written only by this
            ' loader.
            StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2040"), "")
            StatusMovPorConsolidar.Text = If(Cont <> 0, Cont & " " & Funções.LoadString("F2044"), "")

            .Select()
            .Focus()
        End With
        ' Called after EndUpdate so it works on the final, sorted contents.
        Funções.RedimListView(LVMovimentos)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads movements linked to Cadap records of type 'A', with article, object and cost data from
    ''' the joined tables. Because the WHERE clause tests Cadap.CodTipReg, movements without a
    ''' matching Cadap row are filtered out despite the LEFT JOIN.
    ''' </summary>
    Public Sub CarregarRegistosSaidasAbastecimento(ByVal Condicao As String)
        Dim Sql As String = String.Empty
        Dim itemX As New List(Of ListViewItem)
        Dim Quantidade As Double = 0

        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()
        StatusMov.Text = ""

        ' No ARQ03Func column is selected, so DISTINCT folds together the identical rows produced
        ' when several ARQ03Func entries match an article's class, family and subfamily. When the
        ' user's NroNormaMateriais is non-zero, only rows whose ARQ03Func.CodFunCnr equals the
        ' user's CodFuncionario are kept. Condicao follows the 'A' filter directly, so it must
        ' bring its own leading space and AND.
        Sql = "SELECT DISTINCT " & NRegistos &
                "Movimentos.UltMovMto, " &
                "Cadap.CodDocCst, " &
                "Movimentos.CodFunCnr, " &
                "Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", " &
                "Cadap.DatAptReg, " &
                "Cadap.ObjRegAtu, " &
                "Objectos.ObjRegUnd, " &
                "Cadap.QtdArtigo, " &
                "MestreArtigos.UndArtigo, " &
                "Movimentos.CstMovMto, " &
                "Movimentos.ValMovMto, " &
                "Cadap.CodObjeto, " &
                "Cadap.FlgTipEnt, " &
                "Cadap.CodCenCst, " &
                "Cadap.CodCliNte, " &
                "Cadap.CodConta_, " &
                "Movimentos.FlgCnsLid " &
              "FROM ((((Movimentos LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Movimentos.CodMovMto = 'S' AND Movimentos.CodArmaze = '" & Funções.FixString(CStr(Armazem.Tag)) & "' AND Cadap.CodTipReg = 'A'" & Condicao &
                    If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
              "ORDER BY Cadap.DatAptReg DESC"
        Using Dados As DataSet = Funções.BDSelect(Sql)
            If Dados.Tables.Count <> 0 Then
                If Dados.Tables(0).Rows.Count <> 0 Then
                    Dim CondImprimirInicial As String = CondImprimir
                    Try
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir += "AND ("
                        For Each Linha As DataRow In Dados.Tables(0).Rows
                            ' A null UltMovMto leaves an empty-string Tag, unlike the -1 used by
                            ' the inventory loader.
                            Dim Item As New ListViewItem() With {.Tag = If(Linha.IsNull("UltMovMto"), "", Linha("UltMovMto"))}
                            If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Movimentos.UltMovMto} = " & Item.Tag & " "
                            Item.Text = If(Linha.IsNull("CodDocCst"), "", Linha("CodDocCst"))
                            Item.SubItems.Add(If(Linha.IsNull("CodFunCnr"), "", Linha("CodFunCnr")))
                            Item.SubItems.Add(If(Linha.IsNull("CodArtigo"), "", Linha("CodArtigo")))
                            ' The description comes from DscParam.DscMestreArtigos for the
                            ' language in Idioma, matching the description column it added to the
                            ' SELECT.
                            Item.SubItems.Add(DscParam.DscMestreArtigos(Linha, Idioma, False))
                            Item.SubItems.Add(If(Linha.IsNull("DatAptReg"), "", CDate(Linha("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm")))
                            Item.SubItems.Add(Funções.FormatarNumero(CDbl(If(Linha.IsNull("ObjRegAtu"), 0, Linha("ObjRegAtu")))))
                            Item.SubItems.Add(If(Linha.IsNull("ObjRegUnd"), "", Linha("ObjRegUnd")))

                            ' Quantity is read once and reused. It fills its own column and is
                            ' multiplied by the unit cost CstMovMto for the value column: 3 units
                            ' at 2.5 give 7.5, and a null cost counts as 0.
                            Quantidade = CDbl(If(Linha.IsNull("QtdArtigo"), 0, Linha("QtdArtigo")))
                            Item.SubItems.Add(Quantidade.ToDecimal())
                            Item.SubItems.Add(If(Linha.IsNull("UndArtigo"), "", Linha("UndArtigo")))
                            Item.SubItems.Add(CDbl(Quantidade * If(Linha.IsNull("CstMovMto"), 0, Linha("CstMovMto"))).ToDecimal())
                            Item.SubItems.Add(If(Linha.IsNull("CodObjeto"), "", Linha("CodObjeto")))
                            ' FlgTipEnt, compared case-insensitively, picks the content of the
                            ' destination column: 'I' shows CodCenCst, 'E' shows CodCliNte, and
                            ' anything else or null gives an empty cell. A subitem is added in
                            ' every case so the later columns stay aligned.
                            If Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "I" Then
                                Item.SubItems.Add(If(Linha.IsNull("CodCenCst"), "", Linha("CodCenCst")))
                            ElseIf Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "E" Then
                                Item.SubItems.Add(If(Linha.IsNull("CodCliNte"), "", Linha("CodCliNte")))
                            Else
                                Item.SubItems.Add("")
                            End If
                            Item.SubItems.Add(If(Linha.IsNull("CodConta_"), "", Linha("CodConta_")))

                            ' Consolidated movements are greyed and use images 7 and 6, not the 1
                            ' and 0 used by the other two loaders.
                            Item.ForeColor = If(Not Linha.IsNull("FlgCnsLid") AndAlso CBool(Linha("FlgCnsLid")), Color.Gray, SystemColors.ControlText)
                            Item.ImageIndex = If(Not Linha.IsNull("FlgCnsLid") AndAlso CBool(Linha("FlgCnsLid")), 7, 6)

                            itemX.Add(Item)
                        Next
                        LVMovimentos.Items.AddRange(itemX.ToArray)
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "
                    Catch ex As Exception
                        CondImprimir = CondImprimirInicial
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
            End If
            Dados.Clear()
        End Using

        With LVMovimentos
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' No count of unconsolidated rows is kept here, and StatusMovPorConsolidar is left
            ' untouched.
            StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1985"), "")

            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVMovimentos)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads movements linked to Cadap records of type 'M', adding the requisition number and
    ''' CodOrdClb columns. The Artigos join and its CodArmaze test keep only rows whose article has
    ''' an Artigos entry for the current warehouse.
    ''' </summary>
    Public Sub CarregarRegistosSaidasArtigo(ByVal Condicao As String)
        Dim Sql As String = String.Empty
        Dim itemX As New List(Of ListViewItem)
        Dim Quantidade As Double = 0

        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()
        StatusMov.Text = ""

        ' DISTINCT and the optional per-user ARQ03Func filter behave as in the 'A' query; here
        ' Condicao follows the 'M' filter and a space.
        Sql = "SELECT DISTINCT " & NRegistos &
                "Movimentos.UltMovMto, " &
                "Cadap.CodDocCst, " &
                "Movimentos.CodFunCnr, " &
                "Cadap.UltReqInt, " &
                "Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", " &
                "Cadap.DatAptReg, " &
                "Cadap.QtdArtigo, " &
                "MestreArtigos.UndArtigo, " &
                "Movimentos.CstMovMto, " &
                "Movimentos.ValMovMto, " &
                "Cadap.FlgTipEnt, " &
                "Cadap.CodOrdClb, " &
                "Cadap.CodObjeto, " &
                "Cadap.CodCenCst, " &
                "Cadap.CodCliNte, " &
                "Cadap.CodConta_, " &
                "Movimentos.FlgCnsLid " &
              "FROM (((((Movimentos LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Artigos ON Cadap.CodArtigo = Artigos.CodArtigo) LEFT JOIN Req_Saida ON Cadap.UltReqInt = Req_Saida.UltReqInt) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Movimentos.CodMovMto = 'S' AND Movimentos.CodArmaze = '" & Funções.FixString(CStr(Armazem.Tag)) & "' AND Artigos.CodArmaze = '" & Funções.FixString(CStr(Armazem.Tag)) & "' AND Cadap.CodTipReg = 'M' " & Condicao &
                    If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
              "ORDER BY Cadap.DatAptReg DESC"
        Using Dados As DataSet = Funções.BDSelect(Sql)
            If Dados.Tables.Count <> 0 Then
                If Dados.Tables(0).Rows.Count <> 0 Then
                    ' The same restore-on-failure handling as in the other loaders.
                    Dim CondImprimirInicial As String = CondImprimir
                    Try
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir += "AND ("
                        For Each Linha As DataRow In Dados.Tables(0).Rows
                            Dim Item As New ListViewItem() With {.Tag = If(Linha.IsNull("UltMovMto"), "", Linha("UltMovMto"))}
                            ' Keys are gathered under {Movimentos.UltMovMto}, as in the 'A'
                            ' loader, so when NRegistos is set the print condition names exactly
                            ' the movements loaded here.
                            If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Movimentos.UltMovMto} = " & Item.Tag & " "
                            Item.Text = If(Linha.IsNull("CodDocCst"), "", Linha("CodDocCst"))
                            Item.SubItems.Add(If(Linha.IsNull("CodFunCnr"), "", Linha("CodFunCnr")))
                            ' A requisition number of -1 or 0, like a null one, gives an empty
                            ' cell; other numbers are zero-padded to seven digits, so 42 becomes
                            ' 0000042.
                            If Not Linha.IsNull("UltReqInt") AndAlso CInt(Linha("UltReqInt")) <> -1 AndAlso CInt(Linha("UltReqInt")) <> 0 Then
                                Item.SubItems.Add(CInt(Linha("UltReqInt")).ToString("0000000"))
                            Else
                                Item.SubItems.Add("")
                            End If
                            Item.SubItems.Add(If(Linha.IsNull("CodArtigo"), "", Linha("CodArtigo")))
                            Item.SubItems.Add(DscParam.DscMestreArtigos(Linha, Idioma, False))
                            Item.SubItems.Add(If(Linha.IsNull("DatAptReg"), "", CDate(Linha("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm")))

                            Quantidade = CDbl(If(Linha.IsNull("QtdArtigo"), 0, Linha("QtdArtigo")))
                            Item.SubItems.Add(Quantidade.ToDecimal())
                            Item.SubItems.Add(If(Linha.IsNull("UndArtigo"), "", Linha("UndArtigo")))
                            ' The value column is quantity times unit cost, as in the 'A' loader.
                            Item.SubItems.Add(CDbl(Quantidade * If(Linha.IsNull("CstMovMto"), 0, Linha("CstMovMto"))).ToDecimal())
                            Item.SubItems.Add(If(Linha.IsNull("CodOrdClb"), "", Linha("CodOrdClb")))
                            Item.SubItems.Add(If(Linha.IsNull("CodObjeto"), "", Linha("CodObjeto")))
                            ' The same FlgTipEnt choice between cost centre and CodCliNte as in
                            ' the 'A' loader.
                            If Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "I" Then
                                Item.SubItems.Add(If(Linha.IsNull("CodCenCst"), "", Linha("CodCenCst")))
                            ElseIf Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "E" Then
                                Item.SubItems.Add(If(Linha.IsNull("CodCliNte"), "", Linha("CodCliNte")))
                            Else
                                Item.SubItems.Add("")
                            End If
                            Item.SubItems.Add(If(Linha.IsNull("CodConta_"), "", Linha("CodConta_")))

                            Item.ForeColor = If(Not Linha.IsNull("FlgCnsLid") AndAlso CBool(Linha("FlgCnsLid")), Color.Gray, SystemColors.ControlText)
                            ' Images 1 and 0 mark consolidated and open movements, as in the
                            ' inventory list.
                            Item.ImageIndex = If(Not Linha.IsNull("FlgCnsLid") AndAlso CBool(Linha("FlgCnsLid")), 1, 0)

                            itemX.Add(Item)
                        Next
                        LVMovimentos.Items.AddRange(itemX.ToArray)
                        ' Closes the OR group opened before the loop.
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "
                    Catch ex As Exception
                        CondImprimir = CondImprimirInicial
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
            End If
            Dados.Clear()
        End Using

        ' The finishing steps mirror the other loaders: reattach CSListagem and sort, end the
        ' update, select the first row, set the status count and give the list focus.
        With LVMovimentos
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1985"), "")

            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVMovimentos)
        Cursor = Cursors.Default
    End Sub


#End Region

End Class
