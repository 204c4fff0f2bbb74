' Loads into the LVPedidos list view every PTs row linked through CalibraPTs to the code held in
' CodOT.Tag, and rebuilds ListaPTObs alongside it with each row's ObsPedTrb text.
' CarregarOTPedidos runs one query and turns each usable row into a ListViewItem whose columns
' join codes with their descriptions. It sets each item's icon and colours from the priority and
' status fields, then adds all the items in a single AddRange. Urgency labels and hour limits come
' from Propriedades.PedidosManParam, cost-centre text comes from the column chosen by Idioma, and
' the final order comes from the CSPedidos sorter. CodOT.Tag must hold the wanted code before the
' call, because the query filter reads it directly.
Imports ObsaRen
Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the list from scratch on every call, because both the list view and ListaPTObs are
    ''' emptied first, so repeated calls never duplicate rows. Items and observation entries are
    ''' created in the same loop and keyed by the same five-digit number, so an item's Text can be
    ''' matched to its ObsPedido.
    ''' </summary>
    Public Sub CarregarOTPedidos()
        Dim Cmd As String = String.Empty
        Dim Item As ListViewItem
        Dim linha As DataRow
        Dim DataSys As Date = Nothing
        ' Items are gathered here and handed to the control in one AddRange after the loop, so the
        ' list view takes them in one batch rather than one row at a time.
        Dim itemCollection As New List(Of ListViewItem)()
        Dim Urgencia As Integer = 0
        Dim FuncPar As New ObsaRen.PedidosManParam
        ' TmpUrg is declared outside the row loop and assigned only for priorities 0 to 2, so it
        ' carries over between rows. It is read only when Urgencia is not 3, which happens only on
        ' those same rows, so a stale value is never used.
        Dim TmpUrg As Double = 0.0
        ' TmpFlgTerminado holds two values for each row: first the urgency label, then, after
        ' being cleared, the status label.
        Dim TmpFlgTerminado As String = String.Empty

        LVPedidos.Items.Clear()
        ' The sorter is removed before filling so the control does not re-sort on each insertion.
        ' It is put back and applied once at the end.
        LVPedidos.ListViewItemSorter = Nothing
        ' Drawing stays suspended until the EndUpdate that follows the final sort.
        LVPedidos.BeginUpdate()

        ' Emptied together with LVPedidos so that both collections always describe the same query
        ' result.
        ListaPTObs.Clear()

        ' Cmd holds the SQL text here and is reused below as the buffer for each composed display
        ' column. Although CalibraPTs is joined with LEFT JOIN, the WHERE test on
        ' CalibraPTs.CodOrdClb keeps only PTs rows that have a matching CalibraPTs row. A row
        ' passes when FlgTipEnt is 'I', or when it is 'E' and the joined Forneced row has
        ' CodTipEnt 'C'. CodOT.Tag goes through Funcoes.FixString before it is spliced in.
        Cmd = "SELECT PTs.NroPedTrb, " & _
       "PTs.CodFunCnr, Funcionario.NomFunCnr, " & _
       "PTs.DscPedTrb, " & _
       "PTs.CodObjeto, Objectos.DscObjeto, " & _
       "PTs.FlgTipEnt, PTs.CodCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCZ, Cencusto.DscCenCstEN, " & _
       "Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, " & _
       "Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCst, " & _
       "Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, Cencusto.DscCenCstVN, " & _
       "PTs.CodCliNte, Forneced.NomFtsFcd, " & _
       "PTs.DatNcsPed, PTs.PriPedTrb, " & _
       "PTs.StaPedTrb, PTs.FlgBakMsg, PTs.ObsPedTrb " & _
       "FROM (((((PTs " & _
       "LEFT JOIN CalibraPTs ON PTs.NroPedTrb = CalibraPTs.NroPedTrb) " & _
       "LEFT JOIN Funcionario ON PTs.CodFunCnr = Funcionario.CodFunCnr) " & _
       "LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) " & _
       "LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) " & _
       "LEFT JOIN Forneced ON PTs.CodCliNte = Forneced.CodForNcd) " & _
       "WHERE CalibraPTs.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "'" & _
       " AND (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "

        ' Using disposes the DataSet when the block ends, including after the Try below has shown
        ' an error.
        Using Resultados As DataSet = Funcoes.BDSelect(Cmd)
            If Resultados.Tables.Count <> 0 Then
                Try
                    If Resultados.Tables(0).Rows.Count <> 0 Then
                        ' The parameter object is fetched only when at least one row came back.
                        ' With no rows, the freshly created PedidosManParam is kept, but it is
                        ' never read.
                        FuncPar = Propriedades.PedidosManParam
                    End If

                    ' Rows whose NroPedTrb is null or not numeric are skipped entirely and get
                    ' neither a list item nor an ObsPedido.
                    For Each linha In Resultados.Tables(0).Rows
                        If Not linha.IsNull("NroPedTrb") Then
                            If IsNumeric(linha("NroPedTrb")) Then
                                Item = New ListViewItem
                                ' The number is padded to five digits, so 42 becomes "00042",
                                ' while values above 99999 keep all their digits. This text forms
                                ' the first column.
                                Item.Text = CInt(linha("NroPedTrb")).ToString("00000")

                                ' Tecnico
                                Cmd = ""
                                ' Technician column: "code - name" when both are present, just the
                                ' code when the name is null or empty, and an empty cell when the
                                ' code is null or empty, even if a name exists.
                                If Not linha.IsNull("CodFunCnr") Then
                                    If linha("CodFunCnr") <> "" Then
                                        Cmd = CStr(linha("CodFunCnr"))
                                        If Not linha.IsNull("NomFunCnr") Then
                                            If linha("NomFunCnr") <> "" Then
                                                Cmd = Cmd & " - " & CStr(linha("NomFunCnr"))
                                            End If
                                        End If
                                    End If
                                End If
                                Item.SubItems.Add(Cmd)

                                ' Def.
                                If Not linha.IsNull("DscPedTrb") AndAlso linha("DscPedTrb") <> "" Then
                                    Item.SubItems.Add(linha("DscPedTrb"))
                                Else
                                    ' An empty subitem is still added so the later columns stay
                                    ' under their own headers.
                                    Item.SubItems.Add("")
                                End If

                                ' Ref. Objecto
                                Cmd = ""
                                ' The object column is built in stages: the object as "code -
                                ' description", then " / " and the cost centre or client, each
                                ' followed by " - " and its description. For example, CodObjeto
                                ' "M12" with DscObjeto "Press", on an internal row with CodCenCst
                                ' "C3" and description "Assembly", gives "M12 - Press / C3 -
                                ' Assembly". With no object the result is "C3 - Assembly".
                                If Not linha.IsNull("CodObjeto") Then
                                    If linha("CodObjeto") <> "" Then
                                        Cmd = CStr(linha("CodObjeto"))
                                        If Not linha.IsNull("DscObjeto") Then
                                            If linha("DscObjeto") <> "" Then
                                                Cmd = Cmd & " - " & CStr(linha("DscObjeto"))
                                            End If
                                        End If
                                    End If
                                End If

                                ' Se Interno Centro de Custo
                                If Not linha.IsNull("FlgTipEnt") Then
                                    ' FlgTipEnt is compared upper-cased, so 'i' and 'e' count as
                                    ' 'I' and 'E'. Any other value adds nothing after the object
                                    ' part.
                                    If linha("FlgTipEnt").ToString.ToUpper = "I" Then
                                        If Not linha.IsNull("CodCenCst") Then
                                            If linha("CodCenCst") <> "" Then
                                                If Cmd <> "" Then
                                                    Cmd = Cmd & " / " & CStr(linha("CodCenCst"))
                                                Else
                                                    ' With no object part, the cost centre code starts
                                                    ' the column without a leading separator.
                                                    Cmd = CStr(linha("CodCenCst"))
                                                End If
                                                ' Na Descrição
                                                If Idioma = 0 Then
                                                    ' AndAlso keeps the string comparison from running
                                                    ' on a null column, the same guard that the nested
                                                    ' Ifs give elsewhere in this loop.
                                                    If Not linha.IsNull("DscCenCstEN") AndAlso linha("DscCenCstEN") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstEN"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 1 Then
                                                    If Not linha.IsNull("DscCenCstES") AndAlso linha("DscCenCstES") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstES"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 2 Then
                                                    If Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 3 Then
                                                    If Not linha.IsNull("DscCenCstRO") AndAlso linha("DscCenCstRO") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstRO"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 4 Then
                                                    If Not linha.IsNull("DscCenCstFR") AndAlso linha("DscCenCstFR") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstFR"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 5 Then
                                                    If Not linha.IsNull("DscCenCstBR") AndAlso linha("DscCenCstBR") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstBR"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 6 Then
                                                    If Not linha.IsNull("DscCenCstRU") AndAlso linha("DscCenCstRU") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstRU"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 7 Then
                                                    If Not linha.IsNull("DscCenCstVN") AndAlso linha("DscCenCstVN") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstVN"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 8 Then
                                                    If Not linha.IsNull("DscCenCstIT") AndAlso linha("DscCenCstIT") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstIT"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 9 Then
                                                    If Not linha.IsNull("DscCenCstCZ") AndAlso linha("DscCenCstCZ") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstCZ"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 10 Then
                                                    If Not linha.IsNull("DscCenCstPL") AndAlso linha("DscCenCstPL") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstPL"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                ElseIf Idioma = 11 Then
                                                    If Not linha.IsNull("DscCenCstNO") AndAlso linha("DscCenCstNO") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("DscCenCstNO"))
                                                    ElseIf Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                Else
                                                    If Not linha.IsNull("DscCenCst") Then
                                                        If linha("DscCenCst") <> "" Then
                                                            Cmd = Cmd & " - " & CStr(linha("DscCenCst"))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Se Externo Cliente
                                    ElseIf linha("FlgTipEnt").ToString.ToUpper = "E" Then
                                        ' For external rows, the client code follows the object
                                        ' part with " / ", in the same pattern as the cost centre.
                                        If Not linha.IsNull("CodCliNte") Then
                                            If linha("CodCLiNte") <> "" Then
                                                If Cmd <> "" Then
                                                    Cmd = Cmd & " / " & CStr(linha("CodCliNte"))
                                                Else
                                                    Cmd = CStr(linha("CodCliNte"))
                                                End If

                                                ' The Forneced name is appended only when the client
                                                ' code itself is present and non-empty.
                                                If Not linha.IsNull("NomFtsFcd") Then
                                                    If linha("NomFtsFcd") <> "" Then
                                                        Cmd = Cmd & " - " & CStr(linha("NomFtsFcd"))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' The composed column is empty when the row has no object, cost
                                ' centre or client text.
                                Item.SubItems.Add(Cmd)

                                ' Data de Receção
                                DataSys = CDate(If(linha.IsNull("DatNcsPed"), System.DateTime.MinValue, linha("DatNcsPed")))
                                ' A null DatNcsPed was mapped to DateTime.MinValue, which leaves
                                ' the date cell empty. DataSys keeps that value and also serves as
                                ' the base time for the status "A" deadline checks below.
                                If DataSys <> System.DateTime.MinValue Then
                                    ' Shown in the configured Propriedades.DateFormat followed by
                                    ' hours and minutes in 24-hour form.
                                    Item.SubItems.Add(DataSys.ToString(Propriedades.DateFormat & " HH:mm"))
                                Else
                                    Item.SubItems.Add("")
                                End If

                                ' Começa por defeito à ultima cadencia
                                Urgencia = 3
                                ' The defaults match priority 3: Urgencia 3 and the GrauUrgencia04
                                ' label. They also apply when PriPedTrb is null or holds a value
                                ' outside 0 to 3.
                                TmpFlgTerminado = FuncPar.GrauUrgencia04
                                If Not linha.IsNull("PriPedTrb") Then
                                    ' Priorities 0, 1 and 2 each bring an hour limit
                                    ' (PedidosEmergentes, PedidosUrgentes, PedidosNormais), which
                                    ' is used below for status "A", and a label from
                                    ' GrauUrgencia01 to 03. Priority 3 has no hour limit.
                                    Select Case linha("PriPedTrb")
                                        Case 0
                                            Urgencia = 0
                                            TmpUrg = FuncPar.PedidosEmergentes
                                            TmpFlgTerminado = FuncPar.GrauUrgencia01
                                        Case 1
                                            Urgencia = 1
                                            TmpUrg = FuncPar.PedidosUrgentes
                                            TmpFlgTerminado = FuncPar.GrauUrgencia02
                                        Case 2
                                            Urgencia = 2
                                            TmpUrg = FuncPar.PedidosNormais
                                            TmpFlgTerminado = FuncPar.GrauUrgencia03
                                        Case 3
                                            Urgencia = 3
                                            TmpFlgTerminado = FuncPar.GrauUrgencia04
                                    End Select
                                End If
                                ' Urgency column, filled with the label chosen above.
                                Item.SubItems.Add(TmpFlgTerminado)

                                TmpFlgTerminado = String.Empty
                                If Not linha.IsNull("StaPedTrb") Then
                                    ' Each known status letter sets a label from
                                    ' Funcoes.LoadString, an ImageIndex and a Tag holding the
                                    ' upper-cased letter; N, T and H also grey the text. An
                                    ' unknown or null status leaves the label empty and sets
                                    ' neither a Tag nor an image.
                                    Select Case linha("StaPedTrb").ToString.ToUpper
                                        Case "P"
                                            TmpFlgTerminado = Funcoes.LoadString("F1668")
                                            Item.ImageIndex = 0
                                            Item.Tag = "P"
                                        Case "O"
                                            TmpFlgTerminado = Funcoes.LoadString("F2215")
                                            Item.ImageIndex = 8
                                            Item.Tag = "O"
                                        Case "A"
                                            TmpFlgTerminado = Funcoes.LoadString("F1669")
                                            ' For status "A", the icon compares the time elapsed
                                            ' since DatNcsPed with the priority's hour limit:
                                            ' index 1 up to 80% of the limit, 2 up to the full
                                            ' limit, and 3 beyond it, while priority 3 always gets
                                            ' 1. With a limit of 10 hours and a receipt at 08:00,
                                            ' the icon is 1 until 16:00, 2 until 18:00 and 3
                                            ' afterwards. A missing date leaves DataSys at
                                            ' MinValue, so priorities 0 to 2 show 3.
                                            If Urgencia = 3 Then
                                                Item.ImageIndex = 1
                                            ElseIf Now <= CDate(DataSys.AddHours(TmpUrg * 0.8)) Then
                                                Item.ImageIndex = 1
                                            ElseIf Now > CDate(DataSys.AddHours(TmpUrg * 0.8)) And Now <= CDate(DataSys.AddHours(TmpUrg)) Then
                                                Item.ImageIndex = 2
                                            Else
                                                Item.ImageIndex = 3
                                            End If
                                            Item.Tag = "A"
                                        Case "N"
                                            TmpFlgTerminado = Funcoes.LoadString("F1670")
                                            Item.ForeColor = System.Drawing.Color.Gray
                                            Item.Tag = "N"
                                            Item.ImageIndex = 4
                                        Case "E"
                                            TmpFlgTerminado = Funcoes.LoadString("F1671")
                                            Item.ImageIndex = 5
                                            Item.Tag = "E"
                                        Case "T"
                                            TmpFlgTerminado = Funcoes.LoadString("F1672")
                                            Item.ForeColor = System.Drawing.Color.Gray
                                            Item.ImageIndex = 6
                                            Item.Tag = "T"
                                        Case "H"
                                            TmpFlgTerminado = Funcoes.LoadString("F1673")
                                            Item.ForeColor = System.Drawing.Color.Gray
                                            Item.ImageIndex = 7
                                            Item.Tag = "H"
                                    End Select
                                End If

                                ' Chamada de Atenção
                                If Not linha.IsNull("FlgBakMsg") Then
                                    ' FlgBakMsg is read as a Boolean. When it is true, the whole
                                    ' row is drawn bold with a new font that takes the list view's
                                    ' own font name and size.
                                    If linha("FlgBakMsg") Then
                                        Item.Font = New System.Drawing.Font(LVPedidos.Font.Name, LVPedidos.Font.Size, System.Drawing.FontStyle.Bold)
                                    End If
                                End If

                                ' Status column, the last one.
                                Item.SubItems.Add(TmpFlgTerminado)
                                itemCollection.Add(Item)

                                ' Carrega Obs do Ped de Trabalho
                                Dim PTObs As New ObsPedido
                                ' The observation entry uses the same five-digit formatting as
                                ' Item.Text so the two can be paired.
                                PTObs.NroPedido = CInt(linha("NroPedTrb")).ToString("00000")
                                If Not linha.IsNull("ObsPedTrb") Then
                                    If linha("ObsPedTrb") <> "" Then
                                        ' enc is left unassigned when ObsPedTrb is null or empty.
                                        PTObs.enc = CStr(linha("ObsPedTrb"))
                                    End If
                                End If
                                ListaPTObs.Add(PTObs)
                            End If
                        End If
                    Next
                    ' Items reach the control only here, so an exception part-way through the loop
                    ' leaves the list view empty. ListaPTObs keeps whatever entries were added
                    ' before the failure.
                    LVPedidos.Items.AddRange(itemCollection.ToArray())
                Catch exc As Exception
                    ' Any exception raised while reading the rows is reported in an ObsaRen.Erro
                    ' dialog showing its message. The method then carries on, so sorting,
                    ' EndUpdate and resizing still run.
                    Dim TelaErro As New ObsaRen.Erro
                    TelaErro.Produto = Principal.Produto
                    TelaErro.CodErro.Text = exc.Message
                    TelaErro.ShowDialog()
                    TelaErro.Dispose()
                End Try
            End If
            ' The tables are cleared before the Using block disposes the DataSet.
            Resultados.Clear()
        End Using

        ' This block sits outside the Try, so EndUpdate still balances BeginUpdate after a
        ' reported error. The display order is decided by the CSPedidos comparer, not by the
        ' query.
        With LVPedidos
            .ListViewItemSorter = CSPedidos
            .Sort()
            .EndUpdate()
            ' On an empty result nothing is selected. Otherwise the first item after sorting is
            ' selected, focused and scrolled into view.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With

        ' Runs last, after EndUpdate, so it acts on the final, sorted set of items.
        Funcoes.RedimListView(LVPedidos)
    End Sub
End Class
