' Fills the LVAlteracoes list view with the field-level changes stored in LogAuditBibliotecaDet
' for the audit entry selected by CodRegisto. CarregarDetalhesBiblioteca reads the rows and gives
' each changed field a caption from Funcoes.LoadString. It formats the old and new values by the
' record type code in CodTipReg: T for text, D for date, N for number and B for flag. Rows are
' built into a temporary list and added in one batch between BeginUpdate and EndUpdate, and
' Funcoes.RedimListView is then applied to the list view. An exception raised while the rows are
' built is shown in the ObsaRen.Erro dialog and is not rethrown.
Partial Public Class RegAlteracoesLista
    Inherits System.Windows.Forms.Form

#Region "Variaveis"

#End Region


#Region "Listagem"

    ''' <summary>
    ''' Adds one item per changed field to LVAlteracoes. The item text holds the raw field code, the
    ''' first subitem its caption, and the next two the old and new values. The list view is not
    ''' cleared here, so each call appends to any items already present.
    ''' </summary>
    Public Sub CarregarDetalhesBiblioteca()
        Dim sSql As String = String.Empty
        Dim dtdata As Date = Nothing
        Dim i As ListViewItem
        ' Collects the finished items so they reach the control in a single AddRange; if anything
        ' throws midway, none of this call's items are added.
        Dim La As New List(Of ListViewItem)
        ' Holds each numeric value in turn, with NaN meaning no usable number was read.
        Dim dbl As Double = 0

        ' Suspends repainting until EndUpdate at the end of the method, so the items and any later
        ' column changes appear in one repaint.
        LVAlteracoes.BeginUpdate()

        ' Selects the detail rows whose UltAptLog equals CodRegisto; the value is concatenated
        ' unquoted into the statement text.
        sSql = "SELECT CodCampo, CodTipReg, ValorAnt, ValorNovo FROM LogAuditBibliotecaDet WHERE UltAptLog = " & CodRegisto

        ' The Using block disposes the DataSet returned by BDSelect once the rows have been read.
        Using RecSet = Funcoes.BDSelect(sSql)

            ' A result with no tables adds nothing, but the method still goes on to RedimListView
            ' and EndUpdate.
            If RecSet.Tables.Count = 0 Then
            Else
                Try
                    For Each oRow As DataRow In RecSet.Tables(0).Rows
                        ' Rows with a null or empty field code are skipped, so every item added
                        ' has non-empty text.
                        If oRow.IsNull("CodCampo") OrElse Not oRow("CodCampo") <> "" Then
                        Else
                            ' The raw field code stays as the item text, and the CriPlnMan checks
                            ' further down read it back from i.Text.
                            i = New ListViewItem With {.Text = oRow("CodCampo")}

                            ' Maps each known field code to a caption. Language variants join a
                            ' base caption and a language caption with " - ". For example,
                            ' DscPlnManFR gives F0137 - F5016 and TxtPlnManFR gives F3680 - F5016,
                            ' while the unsuffixed DscPlnMan and TxtPlnMan pair with F5011.
                            If oRow("CodCampo") = "NroPlnMan" Then
                                i.SubItems.Add(Funcoes.LoadString("F5139"))
                            ElseIf oRow("CodCampo") = "CodPlnMan" Then
                                i.SubItems.Add(Funcoes.LoadString("F0181"))
                            ElseIf oRow("CodCampo") = "DscPlnMan" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5011"))
                            ElseIf oRow("CodCampo") = "DscPlnManBA" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5320"))
                            ElseIf oRow("CodCampo") = "DscPlnManBR" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5012"))
                            ElseIf oRow("CodCampo") = "DscPlnManCN" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5213"))
                            ElseIf oRow("CodCampo") = "DscPlnManCZ" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5013"))
                            ElseIf oRow("CodCampo") = "DscPlnManDE" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5214"))
                            ElseIf oRow("CodCampo") = "DscPlnManEN" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5014"))
                            ElseIf oRow("CodCampo") = "DscPlnManES" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5015"))
                            ElseIf oRow("CodCampo") = "DscPlnManFR" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5016"))
                            ElseIf oRow("CodCampo") = "DscPlnManHR" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5321"))
                            ElseIf oRow("CodCampo") = "DscPlnManHU" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5322"))
                            ElseIf oRow("CodCampo") = "DscPlnManIT" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5017"))
                            ElseIf oRow("CodCampo") = "DscPlnManNL" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5215"))
                            ElseIf oRow("CodCampo") = "DscPlnManNO" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5018"))
                            ElseIf oRow("CodCampo") = "DscPlnManPL" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5019"))
                            ElseIf oRow("CodCampo") = "DscPlnManRO" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5020"))
                            ElseIf oRow("CodCampo") = "DscPlnManRU" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5021"))
                            ElseIf oRow("CodCampo") = "DscPlnManSA" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5216"))
                            ElseIf oRow("CodCampo") = "DscPlnManSR" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5323"))
                            ElseIf oRow("CodCampo") = "DscPlnManTH" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5022"))
                            ElseIf oRow("CodCampo") = "DscPlnManVN" Then
                                i.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5023"))
                            ElseIf oRow("CodCampo") = "CodTipObj" Then
                                i.SubItems.Add(Funcoes.LoadString("F1347"))
                            ElseIf oRow("CodCampo") = "TdmPlnMan" Then
                                i.SubItems.Add(Funcoes.LoadString("F0277"))
                            ElseIf oRow("CodCampo") = "TxtPlnMan" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5011"))
                            ElseIf oRow("CodCampo") = "TxtPlnManBA" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5320"))
                            ElseIf oRow("CodCampo") = "TxtPlnManBR" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5012"))
                            ElseIf oRow("CodCampo") = "TxtPlnManCN" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5213"))
                            ElseIf oRow("CodCampo") = "TxtPlnManCZ" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5013"))
                            ElseIf oRow("CodCampo") = "TxtPlnManDE" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5214"))
                            ElseIf oRow("CodCampo") = "TxtPlnManEN" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5014"))
                            ElseIf oRow("CodCampo") = "TxtPlnManES" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5015"))
                            ElseIf oRow("CodCampo") = "TxtPlnManFR" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5016"))
                            ElseIf oRow("CodCampo") = "TxtPlnManHR" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5321"))
                            ElseIf oRow("CodCampo") = "TxtPlnManHU" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5322"))
                            ElseIf oRow("CodCampo") = "TxtPlnManIT" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5017"))
                            ElseIf oRow("CodCampo") = "TxtPlnManNL" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5215"))
                            ElseIf oRow("CodCampo") = "TxtPlnManNO" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5018"))
                            ElseIf oRow("CodCampo") = "TxtPlnManPL" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5019"))
                            ElseIf oRow("CodCampo") = "TxtPlnManRO" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5020"))
                            ElseIf oRow("CodCampo") = "TxtPlnManRU" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5021"))
                            ElseIf oRow("CodCampo") = "TxtPlnManSA" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5216"))
                            ElseIf oRow("CodCampo") = "TxtPlnManSR" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5323"))
                            ElseIf oRow("CodCampo") = "TxtPlnManTH" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5022"))
                            ElseIf oRow("CodCampo") = "TxtPlnManVN" Then
                                i.SubItems.Add(Funcoes.LoadString("F3680") & " - " & Funcoes.LoadString("F5023"))
                            ElseIf oRow("CodCampo") = "CodTipPrd" Then
                                i.SubItems.Add(Funcoes.LoadString("F2508"))
                            ElseIf oRow("CodCampo") = "CriPlnMan" Then
                                i.SubItems.Add(Funcoes.LoadString("F2521"))
                            ElseIf oRow("CodCampo") = "FlgActivo" Then
                                i.SubItems.Add(Funcoes.LoadString("F0095"))
                            ElseIf oRow("CodCampo") = "TrfPrevia" Then
                                i.SubItems.Add(Funcoes.LoadString("F5083"))
                            ElseIf oRow("CodCampo") = "TrfFinal" Then
                                i.SubItems.Add(Funcoes.LoadString("F5084"))
                            Else
                                ' Unknown field codes still get an empty caption column, so the
                                ' value columns stay in the same positions for every item.
                                i.SubItems.Add("")
                            End If

                            ' CodTipReg decides how ValorAnt and ValorNovo are shown. A null code
                            ' or any code other than T, D, N or B adds no value columns, which
                            ' leaves the item with only the code and its caption.
                            If Not oRow.IsNull("CodTipReg") AndAlso oRow("CodTipReg") = "T" Then
                                ' Text values are shown as stored, and a null value becomes an
                                ' empty cell.
                                i.SubItems.Add(If(Not oRow.IsNull("ValorAnt"), oRow("ValorAnt"), ""))
                                i.SubItems.Add(If(Not oRow.IsNull("ValorNovo"), oRow("ValorNovo"), ""))

                            ElseIf Not oRow.IsNull("CodTipReg") AndAlso oRow("CodTipReg") = "D" Then
                                ' Reset to Nothing, which is Date.MinValue, before each parse so a
                                ' null or unparseable value cannot show the previous row's date.
                                dtdata = Nothing
                                If Not oRow.IsNull("ValorAnt") Then
                                    Try
                                        ' Parsed with the invariant culture, so the result does
                                        ' not depend on the user's regional settings; a failed
                                        ' conversion is swallowed and leaves Date.MinValue.
                                        dtdata = Convert.ToDateTime(oRow("ValorAnt"), Globalization.CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' Date.MinValue is treated as no date and renders empty; any other
                                ' value uses Propriedades.DateFormat followed by the 24-hour time
                                ' as HH:mm.
                                i.SubItems.Add(If(Date.Compare(dtdata, Nothing) <> 0, dtdata.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                                ' Reset again so the new value is parsed independently of the old
                                ' one.
                                dtdata = Nothing
                                If Not oRow.IsNull("ValorNovo") Then
                                    Try
                                        dtdata = Convert.ToDateTime(oRow("ValorNovo"), Globalization.CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                i.SubItems.Add(If(Date.Compare(dtdata, Nothing) <> 0, dtdata.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                            ElseIf Not oRow.IsNull("CodTipReg") AndAlso oRow("CodTipReg") = "N" Then
                                ' NaN stands for no value until a parse succeeds, and resetting
                                ' here keeps the previous row's number from leaking into this one.
                                dbl = Double.NaN
                                If Not oRow.IsNull("ValorAnt") Then
                                    Try
                                        ' With the invariant culture a dot is the decimal
                                        ' separator, so "2.5" parses to 2.5; text that fails to
                                        ' convert leaves NaN.
                                        dbl = Convert.ToDouble(oRow("ValorAnt"), Globalization.CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' For CriPlnMan the number is a code. The values 0, 1, 2 and 3
                                ' select captions F2522, F2523, F1653 and F2524, and any other
                                ' value, including NaN, reaches the final branch. For example, a
                                ' stored "3" shows the F2524 caption.
                                If i.Text = "CriPlnMan" Then
                                    If dbl <> Double.NaN AndAlso dbl = 0 Then
                                        i.SubItems.Add(Funcoes.LoadString("F2522"))
                                    ElseIf dbl <> Double.NaN AndAlso dbl = 1 Then
                                        i.SubItems.Add(Funcoes.LoadString("F2523"))
                                    ElseIf dbl <> Double.NaN AndAlso dbl = 2 Then
                                        i.SubItems.Add(Funcoes.LoadString("F1653"))
                                    ElseIf dbl <> Double.NaN AndAlso dbl = 3 Then
                                        i.SubItems.Add(Funcoes.LoadString("F2524"))
                                    Else
                                        ' Unmatched codes still add a column, using LoadString
                                        ' with an empty key, so the new value stays in the last
                                        ' column.
                                        i.SubItems.Add(Funcoes.LoadString(""))
                                    End If
                                Else
                                    ' Other numeric fields show the value converted by ToDecimal,
                                    ' or an empty cell when no number was read.
                                    i.SubItems.Add(If(Not Double.IsNaN(dbl), dbl.ToDecimal, ""))
                                End If

                                ' Same reset and parse as for the old value, applied to ValorNovo.
                                dbl = Double.NaN
                                If Not oRow.IsNull("ValorNovo") Then
                                    Try
                                        dbl = Convert.ToDouble(oRow("ValorNovo"), Globalization.CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' Same code-to-caption mapping as for the old value, so both
                                ' columns use the same captions for CriPlnMan.
                                If i.Text = "CriPlnMan" Then
                                    If dbl <> Double.NaN AndAlso dbl = 0 Then
                                        i.SubItems.Add(Funcoes.LoadString("F2522"))
                                    ElseIf dbl <> Double.NaN AndAlso dbl = 1 Then
                                        i.SubItems.Add(Funcoes.LoadString("F2523"))
                                    ElseIf dbl <> Double.NaN AndAlso dbl = 2 Then
                                        i.SubItems.Add(Funcoes.LoadString("F1653"))
                                    ElseIf dbl <> Double.NaN AndAlso dbl = 3 Then
                                        i.SubItems.Add(Funcoes.LoadString("F2524"))
                                    Else
                                        i.SubItems.Add(Funcoes.LoadString(""))
                                    End If
                                Else
                                    i.SubItems.Add(If(Not Double.IsNaN(dbl), dbl.ToDecimal, ""))
                                End If

                            ElseIf Not oRow.IsNull("CodTipReg") AndAlso oRow("CodTipReg") = "B" Then
                                ' Only the stored strings "1" and "0" are converted, and CBool
                                ' turns them into "True" and "False". A null value or any other
                                ' text is shown as "False", so a missing flag and a cleared flag
                                ' look the same.
                                i.SubItems.Add(If(Not oRow.IsNull("ValorAnt") AndAlso (oRow("ValorAnt") = "1" OrElse oRow("ValorAnt") = "0"), CBool(oRow("ValorAnt")).ToString, "False"))
                                i.SubItems.Add(If(Not oRow.IsNull("ValorNovo") AndAlso (oRow("ValorNovo") = "1" OrElse oRow("ValorNovo") = "0"), CBool(oRow("ValorNovo")).ToString, "False"))

                            End If

                            ' Each row that passed the field-code check is added, whether or not
                            ' its CodTipReg matched one of the four types.
                            La.Add(i)

                        End If

                    Next

                    ' Runs only if the whole loop finished without an exception, so the control
                    ' gets either all of this call's items or none of them.
                    LVAlteracoes.Items.AddRange(La.ToArray)
                Catch ex As Exception
                    ' A failure while reading or formatting rows shows the exception message in
                    ' the error dialog, tagged with Principal.Produto. Once the dialog closes, the
                    ' method continues to RedimListView and EndUpdate.
                    Dim frmerro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    frmerro.CodErro.Text = ex.Message
                    frmerro.ShowDialog()
                End Try
            End If

            ' Empties the DataSet's tables before the Using block disposes it.
            RecSet.Clear()
        End Using

        ' Funcoes.RedimListView is applied while redraw is still suspended, so its changes and the
        ' new items appear in a single repaint at EndUpdate.
        Funcoes.RedimListView(LVAlteracoes)
        LVAlteracoes.EndUpdate()
    End Sub

#End Region

End Class
