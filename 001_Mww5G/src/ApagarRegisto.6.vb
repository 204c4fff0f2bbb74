' Fills the shared list view LVErro from the first table of DS, in one of three layouts: work
' orders (CarregarOT), unit references (CarregarParametros) or work requests (CarregarPedidosCmp).
' Each loader follows the same sequence. It clears the list and detaches the sorter, then turns
' each DataRow into a ListViewItem with text, status icons and formatting. It then reattaches
' CSErro, sorts, sets the header sort icon, resizes the columns and writes a localized item count
' into LBRegistos. DS must already be filled before a loader is called. Any exception while
' reading rows is shown in an ObsaRen.Erro dialog with the exception message, and the loader then
' continues to the sort and count steps.
Imports ObsaRen

Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form

    ' Funções Públicas

    Public Sub CarregarOT()

        ' These defaults are replaced by the Propriedades alarm and parameter settings only when
        ' the table has rows; with no rows the loop never runs, so they are never read.
        Dim OTAlarme As New OTAlarme
        Dim DatProClb As Date
        Dim StaOrdClb As String
        Dim ListItem As ListViewItem
        Dim ListViewItems As New List(Of ListViewItem)
        Dim OTParam As New OTParam

        LVErro.Items.Clear()

        ' Removing the sorter before inserting keeps the ListView from re-sorting on every insert;
        ' CSErro is reattached after the fill.
        LVErro.ListViewItemSorter = Nothing

        ' Pairs with EndUpdate further down, which sits outside the Try, so redrawing resumes even
        ' after a caught exception or when DS has no tables.
        LVErro.BeginUpdate()

        Dim EstOrdClb As String

        ' Tables.Count is used as a Boolean: zero skips the fill, but the sort, resize and count
        ' label still run on the empty list.
        If DS.Tables.Count Then
            Try
                If DS.Tables(0).Rows.Count Then
                    OTAlarme = Propriedades.OTAlarmes
                    OTParam = Propriedades.OTParam
                End If

                For Each Reader As DataRow In DS.Tables(0).Rows
                    ' Cod Ordem Trabalho
                    ListItem = New ListViewItem With {.Text = If(Not Reader.IsNull("CodOrdClb"), CType(Reader("CodOrdClb"), String), "")}
                    ' Dsc Ordem Trabalho
                    ListItem.SubItems.Add(If(Not Reader.IsNull("DscOrdClb"), Reader("DscOrdClb"), ""))

                    ' The third column combines the object with either the cost centre or the
                    ' client, joined by " / ". For example, CodObjeto "M1" with DscObjeto "Press",
                    ' FlgTipEnt "E" and CodCliNte "C7" with NomeCliente "Alpha" gives "M1 - Press
                    ' / C7 - Alpha".
                    EstOrdClb = ""

                    ' Cod Objecto
                    If Not Reader.IsNull("CodObjeto") AndAlso Reader("CodObjeto") <> "" Then
                        EstOrdClb = Reader("CodObjeto") & If(Not Reader.IsNull("DscObjeto") AndAlso Reader("DscObjeto") <> "", " - " & Reader("DscObjeto"), "")
                    End If

                    ' Cod Centro Custo
                    If Not Reader.IsNull("FlgTipEnt") AndAlso Reader("FlgTipEnt").ToString.ToUpper = "I" Then

                        ' A cost centre is appended only for internal entities ("I") with a
                        ' non-empty code; the descriptive suffix comes from
                        ' DscParam.DscCentroCusto, which receives the row and the current Idioma.
                        If Not Reader.IsNull("CodCenCst") AndAlso Reader("CodCenCst") <> "" AndAlso Not Reader.IsNull("CodCenCst") AndAlso Reader("CodCenCst") <> "" Then

                            EstOrdClb = EstOrdClb & If(EstOrdClb <> "", " / ", "") & Reader("CodCenCst") & DscParam.DscCentroCusto(Reader, Idioma, True)
                        End If

                        ' Cod Cliente
                    ElseIf Not Reader.IsNull("FlgTipEnt") AndAlso Reader("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not Reader.IsNull("CodCliNte") AndAlso Reader("CodCliNte") <> "" Then

                        EstOrdClb = EstOrdClb & If(EstOrdClb <> "", " / ", "") & Reader("CodCliNte") & If(Not Reader.IsNull("NomeCliente") AndAlso Reader("NomeCliente") <> "", " - " & Reader("NomeCliente"), "")
                    End If
                    ListItem.SubItems.Add(EstOrdClb)
                    ' The variable is reset so it can be reused for the fourth column, which shows
                    ' who performs the order.
                    EstOrdClb = ""

                    ' FlgIntExt True selects the client employee, False selects the supplier, and
                    ' Null selects neither. In the Null case the column can still show the
                    ' connector employee appended below.
                    If Not Reader.IsNull("FlgIntExt") AndAlso Reader("FlgIntExt") Then
                        ' Cod Funcionario Cliente
                        If Not Reader.IsNull("CodEspCld") AndAlso Reader("CodEspCld") <> "" Then
                            EstOrdClb = Reader("CodEspCld") & If(Not Reader.IsNull("DscEspCld") AndAlso Reader("DscEspCld") <> "", " - " & Reader("DscEspCld"), "")
                        End If
                    ElseIf Not Reader.IsNull("FlgIntExt") AndAlso Not Reader("FlgIntExt") Then
                        ' Cod Fornecedor
                        If Not Reader.IsNull("CodForNcd") AndAlso Reader("CodForNcd") <> "" Then
                            EstOrdClb = Reader("CodForNcd") & If(Not Reader.IsNull("NomeFornecedor") AndAlso Reader("NomeFornecedor") <> "", " - " & Reader("NomeFornecedor"), "")
                        End If
                    End If

                    ' Cod Funcionario Conector
                    If Not Reader.IsNull("CodFunCnr") AndAlso Reader("CodFunCnr") <> "" Then
                        EstOrdClb = EstOrdClb & If(EstOrdClb <> "", " / ", "") & Reader("CodFunCnr") & If(Not Reader.IsNull("NomFunCnr") AndAlso Reader("NomFunCnr") <> "", " - " & Reader("NomFunCnr"), "")
                    End If

                    ListItem.SubItems.Add(EstOrdClb)
                    ' Keeps the status as a string, "" when null, for the date-column and alarm
                    ' decisions further down; the Select below switches on the raw field value.
                    StaOrdClb = If(Not Reader.IsNull("StaOrdClb"), CType(Reader("StaOrdClb"), String), "")
                    ' Estado Ordem Trabalho
                    EstOrdClb = ""
                    If Not Reader.IsNull("StaOrdClb") Then
                        ' Each status code maps to a localized label and an icon index. "PR" sets
                        ' only the label, because its icon comes from the alarm check below. An
                        ' unlisted code leaves both the status column and the icon empty.
                        Select Case Reader("StaOrdClb")
                            Case "PR"
                                EstOrdClb = Funções.LoadString("F0417")
                            Case "EM"
                                ' When either the execute or the approve state is enabled,
                                ' StaOrClEx refines "EM": empty or null means in execution, "R"
                                ' uses icon 40 and "A" uses icon 42. Any other StaOrClEx value
                                ' leaves the label empty and sets no icon.
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If Reader.IsNull("StaOrClEx") OrElse Reader("StaOrClEx") = "" Then
                                        EstOrdClb = Funções.LoadString("F0418")
                                        ' Icon 28 marks an execution deadline already reached and
                                        ' 15 one still ahead. For example, DatLimExe of yesterday
                                        ' gives 28 and tomorrow gives 15, while a null limit gives
                                        ' 15.
                                        ListItem.ImageIndex = If(Not Reader.IsNull("DatLimExe") AndAlso Reader("DatLimExe") <= Now, 28, 15)
                                    ElseIf Not Reader.IsNull("StaOrClEx") AndAlso Reader("StaOrClEx") = "R" Then
                                        EstOrdClb = Funções.LoadString("F4019")
                                        ListItem.ImageIndex = 40
                                    ElseIf Not Reader.IsNull("StaOrClEx") AndAlso Reader("StaOrClEx") = "A" Then
                                        EstOrdClb = Funções.LoadString("F4020")
                                        ListItem.ImageIndex = 42
                                    End If
                                Else
                                    EstOrdClb = Funções.LoadString("F0418")
                                    ListItem.ImageIndex = If(Not Reader.IsNull("DatLimExe") AndAlso Reader("DatLimExe") <= Now, 28, 15)
                                End If
                            Case "TM"
                                EstOrdClb = Funções.LoadString("F0419")
                                ListItem.ImageIndex = 16
                            Case "HI"
                                EstOrdClb = Funções.LoadString("F2943")
                                ListItem.ImageIndex = 38
                            Case "NR"
                                EstOrdClb = Funções.LoadString("F2349")
                                ListItem.ImageIndex = 48
                        End Select
                    End If

                    ListItem.SubItems.Add(EstOrdClb)

                    ' Data Programada
                    DatProClb = If(Not Reader.IsNull("DatProClb"), CType(Reader("DatProClb"), Date), Nothing)
                    ' Assigning Nothing to a Date gives Date.MinValue, so a null DatProClb shows
                    ' as an empty column; a stored value equal to MinValue would also show blank.
                    ListItem.SubItems.Add(If(DatProClb <> Nothing, DatProClb.ToString(Propriedades.DateFormat), ""))

                    ' Only planned orders get a colour-coded alarm icon. VerificarOTAlarme
                    ' receives the alarm settings together with a periodicity built from the row,
                    ' and Sistematica is True only when both FlgPlando and FlgSistem are True.
                    If StaOrdClb = "PR" Then

                        Dim Cor As System.Drawing.Color
                        Dim OTPeriodicidade As New OTPeriodicidade With {.DataProgramada = DatProClb, .DataUltima = If(Not Reader.IsNull("DatUltClb"), CType(Reader("DatUltClb"), Date), Nothing), .Sistematica = (Not Reader.IsNull("FlgPlando") AndAlso CType(Reader("FlgPlando"), Boolean)) AndAlso (Not Reader.IsNull("FlgSistem") AndAlso CType(Reader("FlgSistem"), Boolean)), .UnidadeCalendario = If(Not Reader.IsNull("PrdOrdClb"), CType(Reader("PrdOrdClb"), Integer), 0), .PeriodicidadeCalendario = If(Not Reader.IsNull("NroPrdClb"), CType(Reader("NroPrdClb"), Integer), 0), .PeriodicidadeRegistos = If(Not Reader.IsNull("NroPrdReg"), CType(Reader("NroPrdReg"), Double), 0), .FMD = If(Not Reader.IsNull("ObjFunDia"), CType(Reader("ObjFunDia"), Double), 0)}

                        Cor = Trabalhos.VerificarOTAlarme(OTAlarme, OTPeriodicidade)

                        ' Any colour other than these four leaves the icon unset.
                        If Cor = System.Drawing.Color.Green Then
                            ListItem.ImageIndex = 12
                        ElseIf Cor = System.Drawing.Color.Yellow Then
                            ListItem.ImageIndex = 13
                        ElseIf Cor = System.Drawing.Color.Orange Then
                            ListItem.ImageIndex = 46
                        ElseIf Cor = System.Drawing.Color.Red Then
                            ListItem.ImageIndex = 14
                        End If

                    End If

                    ' Data Inicial
                    If StaOrdClb <> "PR" And StaOrdClb <> "NR" Then
                        ' The start date is shown for every status except "PR" and "NR", including
                        ' an empty or unknown status.
                        ListItem.SubItems.Add(If(Not Reader.IsNull("DatIniClb"), CType(Reader("DatIniClb"), Date).ToString(Propriedades.DateFormat), ""))
                    Else
                        ListItem.SubItems.Add("")
                    End If

                    ' Data Final
                    If StaOrdClb = "TM" Or StaOrdClb = "HI" Then
                        ' The end date is shown only for "TM" and "HI" orders.
                        ListItem.SubItems.Add(If(Not Reader.IsNull("DatFimClb"), CType(Reader("DatFimClb"), Date).ToString(Propriedades.DateFormat), ""))
                    Else
                        ListItem.SubItems.Add("")
                    End If

                    ListViewItems.Add(ListItem)
                Next

                ' All items are added in one AddRange after the loop, so if any row throws, none
                ' of the rows appear in the list.
                LVErro.Items.AddRange(ListViewItems.ToArray)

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

        ' Items.Count is used as a Boolean. For example, 12 items give "12 " followed by resource
        ' text F0432, and zero items give an empty label.
        LBRegistos.Text = If(LVErro.Items.Count, LVErro.Items.Count & " " & Funções.LoadString("F0432"), "")

    End Sub

    ''' <summary>
    ''' Builds one item per unit reference. The item text describes the unit, resolved by looking up
    ''' its code in one of four lookup datasets, and the subitems hold the reference year and
    ''' reference code.
    ''' </summary>
    Public Sub CarregarParametros()

        Dim DRLink() As DataRow = Nothing
        Dim nLinha As Integer = 0
        Dim EstCltUni As String = ""

        LVErro.Items.Clear()

        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count Then

            Try

                ' All four lookup datasets are loaded before the loop and cleared after the Try,
                ' so the lookups are freed whether or not a row failed.
                CarregarDSCentrosCusto()
                CarregarDSClientes()
                CarregarDSObjectos()
                CarregarDSSistemas()

                For nLinha = 0 To DS.Tables(0).Rows.Count - 1

                    Dim DRWork As DataRow = DS.Tables(0).Rows(nLinha)

                    Dim ListItem As New ListViewItem

                    ' Rows with a null CodTipUnd produce no item at all.
                    If Not DRWork.IsNull("CodTipUnd") Then

                        EstCltUni = ""

                        ' CodTipUnd picks the source of the label: "P" gives fixed resource text,
                        ' while "S", "O", "C" and "E" look up a system, object, cost centre or
                        ' client. An empty code or a failed lookup leaves the label empty, and an
                        ' unlisted type gives an item with no text.
                        If DRWork("CodTipUnd").ToString.ToUpper = "P" Then

                            EstCltUni = Funções.LoadString("F0235")

                        End If

                        If DRWork("CodTipUnd").ToString.ToUpper = "S" AndAlso Not DRWork.IsNull("CodSistem") AndAlso DRWork("CodSistem") <> "" Then

                            If DSSistemas.Tables.Count Then

                                ' FixString is applied to the code before it is placed between
                                ' single quotes in the DataTable.Select filter expression. A
                                ' matching row gives "code - description", or the bare code when
                                ' the description is null.
                                DRLink = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(CType(DRWork("CodSistem"), String)) & "'")

                                If DRLink.Length Then

                                    EstCltUni = If(Not DRLink(0).IsNull("DscSistem"), DRWork("CodSistem") & " - " & DRLink(0)("DscSistem"), CType(DRWork("CodSistem"), String))

                                End If

                            End If

                        End If

                        If DRWork("CodTipUnd").ToString.ToUpper = "O" AndAlso Not DRWork.IsNull("CodObjeto") AndAlso DRWork("CodObjeto") <> "" Then

                            If DSObjectos.Tables.Count Then

                                DRLink = DSObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(CType(DRWork("CodObjeto"), String)) & "'")

                                If DRLink.Length Then

                                    EstCltUni = If(Not DRLink(0).IsNull("DscObjeto"), DRWork("CodObjeto") & " - " & DRLink(0)("DscObjeto"), CType(DRWork("CodObjeto"), String))

                                End If
                            End If

                        End If

                        If DRWork("CodTipUnd").ToString.ToUpper = "C" AndAlso Not DRWork.IsNull("CodCenCst") AndAlso DRWork("CodCenCst") <> "" Then

                            If DSCentrosCusto.Tables.Count Then

                                DRLink = DSCentrosCusto.Tables(0).Select("CodCenCst = '" & Funções.FixString(CType(DRWork("CodCenCst"), String)) & "'")

                                If DRLink.Length Then

                                    EstCltUni = If(Not DRLink(0).IsNull("DscCenCst"), DRWork("CodCenCst") & " - " & DRLink(0)("DscCenCst"), CType(DRWork("CodCenCst"), String))

                                End If

                            End If

                        End If

                        If DRWork("CodTipUnd").ToString.ToUpper = "E" AndAlso Not DRWork.IsNull("CodCliNte") AndAlso DRWork("CodCliNte") <> "" Then

                            If DSClientes.Tables.Count Then

                                ' Client codes are matched against the CodForNcd column of
                                ' DSClientes, and the name shown comes from NomFtsFcd.
                                DRLink = DSClientes.Tables(0).Select("CodForNcd = '" & Funções.FixString(CType(DRWork("CodCliNte"), String)) & "'")

                                If DRLink.Length Then

                                    EstCltUni = If(Not DRLink(0).IsNull("NomFtsFcd"), DRWork("CodCliNte") & " - " & DRLink(0)("NomFtsFcd"), CType(DRWork("CodCliNte"), String))

                                End If

                            End If

                        End If

                        ListItem.Text = EstCltUni

                        If Not DRWork.IsNull("AnoUndRef") Then
                            ' The "0000" format pads the year to four digits; for example, a year
                            ' of 5 becomes "0005".
                            ListItem.SubItems.Add(Format(DRWork("AnoUndRef"), "0000"))
                        Else
                            ListItem.SubItems.Add("")
                        End If

                        ListItem.SubItems.Add(If(Not DRWork.IsNull("CodUndRef"), DRWork("CodUndRef"), ""))

                        ' Items are added one at a time, so rows processed before an exception
                        ' stay in the list.
                        LVErro.Items.Add(ListItem)

                    End If

                    DRWork = Nothing
                Next

            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try

            DSCentrosCusto.Clear()
            DSClientes.Clear()
            DSObjectos.Clear()
            DSSistemas.Clear()

        End If

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)

        ' The count label uses resource text F1223 and stays empty when nothing was listed.
        If LVErro.Items.Count Then

            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1223")

        Else

            LBRegistos.Text = ""

        End If


    End Sub

    ''' <summary>
    ''' Lists work requests. It marks new ones in bold and counts them, and then appends that count
    ''' to the record-count label.
    ''' </summary>
    Public Sub CarregarPedidosCmp()

        Dim ListItem As ListViewItem
        Dim ListViewItems As New List(Of ListViewItem)
        Dim NroPedCmp As Integer = 0
        Dim EstPedTrb As String

        LVErro.Items.Clear()

        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count Then

            Try

                For Each Reader As DataRow In DS.Tables(0).Rows

                    ' Rows with a null UltReqCmp are skipped; for the rest, that value is kept in
                    ' the item's Tag.
                    If Not Reader.IsNull("UltReqCmp") Then

                        ' A numeric NroReqCmp is zero-padded to seven digits, so 42 becomes
                        ' "0000042"; a non-numeric or null value gives empty text.
                        ListItem = New ListViewItem With {.Tag = Reader("UltReqCmp"), .Text = If(Not Reader.IsNull("NroReqCmp") AndAlso IsNumeric(Reader("NroReqCmp")), CType(Reader("NroReqCmp"), Integer).ToString("0000000"), "")}

                        EstPedTrb = ""

                        If Not Reader.IsNull("CodFunCnr") AndAlso Reader("CodFunCnr") <> "" Then

                            EstPedTrb = Reader("CodFunCnr") & If(Not Reader.IsNull("NomFunCnr") AndAlso Reader("NomFunCnr") <> "", " - " & Reader("NomFunCnr"), "")

                        End If

                        ListItem.SubItems.Add(EstPedTrb)

                        ListItem.SubItems.Add(If(Not Reader.IsNull("DscPedTrb") AndAlso Reader("DscPedTrb") <> "", Reader("DscPedTrb"), ""))

                        ' Hours and minutes are appended to the configured date format.
                        ListItem.SubItems.Add(If(Not Reader.IsNull("DatNcsPed"), CType(Reader("DatNcsPed"), Date).ToString(Propriedades.DateFormat & " HH:mm"), ""))

                        EstPedTrb = ""

                        ' Estado Pedido de Trabalho
                        If Not Reader.IsNull("StaPedTrb") Then
                            ' The status is compared in upper case. "N", "T" and "H" requests are
                            ' also greyed out, and an unlisted status gives an empty label with no
                            ' icon.
                            Select Case Reader("StaPedTrb").ToString.ToUpper
                                Case "P"
                                    EstPedTrb = Funções.LoadString("F1668")
                                    ListItem.ImageIndex = 29
                                Case "A"
                                    EstPedTrb = Funções.LoadString("F1669")
                                    ListItem.ImageIndex = 12
                                Case "N"
                                    EstPedTrb = Funções.LoadString("F1670")
                                    ListItem.ForeColor = Color.Gray
                                    ListItem.ImageIndex = 11
                                Case "E"
                                    EstPedTrb = Funções.LoadString("F1671")
                                    ListItem.ImageIndex = 15
                                Case "T"
                                    EstPedTrb = Funções.LoadString("F1672")
                                    ListItem.ForeColor = Color.Gray
                                    ListItem.ImageIndex = 43
                                Case "H"
                                    EstPedTrb = Funções.LoadString("F1673")
                                    ListItem.ForeColor = Color.Gray
                                    ListItem.ImageIndex = 16
                            End Select
                        End If

                        ListItem.SubItems.Add(EstPedTrb)

                        ' A row flagged new, or failing that flagged by FlgBakMsg, is drawn in
                        ' bold and counted once. Because of the ElseIf, a row with both flags
                        ' still adds only one.
                        If Not Reader.IsNull("FlgNovoPt") AndAlso CType(Reader("FlgNovoPt"), Boolean) Then
                            NroPedCmp += 1
                            ListItem.Font = New Font(LVErro.Font, FontStyle.Bold)
                        ElseIf Not Reader.IsNull("FlgBakMsg") AndAlso CType(Reader("FlgBakMsg"), Boolean) Then
                            NroPedCmp += 1
                            ListItem.Font = New Font(LVErro.Font, FontStyle.Bold)
                        End If

                        ListViewItems.Add(ListItem)

                    End If

                Next

                ' A single AddRange after the loop means an exception in any row leaves the list
                ' empty.
                LVErro.Items.AddRange(ListViewItems.ToArray)

            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try

        End If
        ' DataSet.Clear removes every row from the tables, including after an error, so calling
        ' this loader a second time finds no rows to show.
        DS.Clear()

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)

        LBRegistos.Text = If(LVErro.Items.Count, LVErro.Items.Count & " " & Funções.LoadString("F3273"), "")

        ' NroPedCmp is used as a Boolean. For example, 10 listed requests with 3 in bold give "10
        ' " plus F3273 text, followed by " - 3 " plus F3276 text.
        If NroPedCmp Then

            LBRegistos.Text &= " - " & NroPedCmp & " " & Funções.LoadString("F3276")

        End If

    End Sub

End Class
