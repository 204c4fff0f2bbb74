' Fills the LVAlteracoes list view with one row per changed field of an audit record, read from
' the LogAuditObjectos table for the record identified by CodRegisto. Each row gets up to four
' columns: the raw field code, a caption loaded through Funcoes.LoadString, then the old and new
' values. The old and new values are formatted according to the row's CodTipReg value. The list
' view is held in an update block for the whole load, and rows are collected first and added in
' one call at the end. Any failure inside the loop is shown in an Erro dialog.
Imports System.Globalization
Imports GalteTra
Imports ObsaRen
Imports WinCtrl

Partial Public Class RegAlteracoesLista
    Inherits Form

    ''' <summary>
    ''' Runs a single query, maps each returned row to a ListViewItem, and appends all of them to
    ''' LVAlteracoes at once. It does not clear the list first, so calling it twice adds the rows
    ''' again. Callers must set CodRegisto before calling, because it is the only filter on the
    ''' query.
    ''' </summary>
    Public Sub CarregarDetalhesObjecto()
        Dim ComandoSQL As String = String.Empty
        ' Assigning Nothing to a DateTime gives DateTime.MinValue. The method later compares
        ' against Nothing to mean "no usable date".
        Dim Data As DateTime = Nothing
        ' Buffers the items so the list view receives them in one AddRange call after the loop has
        ' finished.
        Dim Lista As New List(Of ListViewItem)
        ' Later set to Double.NaN as the "no usable number" marker, because 0 is a legitimate
        ' stored value.
        Dim Numero As Double = 0

        ' Paired with EndUpdate at the end of the method, so the control is not redrawn for each
        ' insertion or for the column work done by RedimListView.
        LVAlteracoes.BeginUpdate()

        ' CodRegisto is concatenated as text into the WHERE clause. The filter therefore matches
        ' whatever string form VB produces for that member.
        ComandoSQL = "SELECT CodCampo, CodTipReg, ValorAnt, ValorNovo " _
                   & "FROM LogAuditObjectos " _
                   & "WHERE UltAptLog = " & CodRegisto

        ' The Using block disposes the DataSet when it exits, including when the Catch below has
        ' already handled an error.
        Using DsDados As DataSet = Funcoes.BDSelect(ComandoSQL)

            ' Only Tables(0) is read. If the query returned no table, the list is left as it was,
            ' but RedimListView and EndUpdate still run.
            If DsDados.Tables.Count <> 0 Then

                ' The Try covers the whole loop and the AddRange call. If any row throws, AddRange
                ' is skipped, so none of the rows built so far reach the list view. Only the error
                ' dialog appears.
                Try

                    For Each DrDetail As DataRow In DsDados.Tables(0).Rows

                        ' AndAlso checks IsNull first, so the late-bound comparison with "" is
                        ' never made against DBNull. Rows with a null or empty CodCampo are
                        ' skipped completely and produce no list item.
                        If Not DrDetail.IsNull("CodCampo") AndAlso DrDetail("CodCampo") <> "" Then


                            ' The first column always shows the stored field code exactly as it
                            ' is. The caption in the next column is derived from it.
                            Dim Item As New ListViewItem With {.Text = CStr(DrDetail("CodCampo"))}

                            ' Each branch of this chain adds exactly one subitem, the caption, so
                            ' the old and new values that follow always land in the third and
                            ' fourth columns. The comparison is an exact, case-sensitive string
                            ' match against the stored code.
                            If DrDetail("CodCampo") = "CodObjeto" Then
                                ' For CodObjeto, the caption key depends on Principal.Produto. The
                                ' value "AWW" or "AWWE" selects one key, and any other product
                                ' selects the other.
                                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                    Item.SubItems.Add(Funcoes.LoadString("F1532"))
                                Else
                                    Item.SubItems.Add(Funcoes.LoadString("F1346"))
                                End If
                            ElseIf DrDetail("CodCampo") = "DscObjeto" Then
                                ' DscObjeto follows the same product-dependent choice of caption
                                ' key as CodObjeto.
                                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                    Item.SubItems.Add(Funcoes.LoadString("F1533"))
                                Else
                                    Item.SubItems.Add(Funcoes.LoadString("F0596"))
                                End If
                            ElseIf DrDetail("CodCampo") = "DatObjeto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5135"))
                            ElseIf DrDetail("CodCampo") = "RegObjeto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5140"))
                            ElseIf DrDetail("CodCampo") = "InvmtoObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5141"))
                            ElseIf DrDetail("CodCampo") = "CodSistem" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1344"))
                            ElseIf DrDetail("CodCampo") = "FlgTipEnt" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5142"))
                            ElseIf DrDetail("CodCampo") = "CodCenCst" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1349"))
                            ElseIf DrDetail("CodCampo") = "CodCliNte" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1351"))
                            ElseIf DrDetail("CodCampo") = "CodEime__" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0710"))
                            ElseIf DrDetail("CodCampo") = "CodUsr01_" Then
                                ' CodUsr01_ and CodUsr02_ share one caption key and differ only by
                                ' the suffix. CodUsr02_ shows that caption followed by " 2".
                                Item.SubItems.Add(Funcoes.LoadString("F0711") & " 1")
                            ElseIf DrDetail("CodCampo") = "CodUsr02_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0711") & " 2")
                            ElseIf DrDetail("CodCampo") = "CodEstObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5143"))
                            ElseIf DrDetail("CodCampo") = "NroCodSel" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5144"))
                            ElseIf DrDetail("CodCampo") = "CodPaiObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5145"))
                            ElseIf DrDetail("CodCampo") = "CodObjLng" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5146"))
                            ElseIf DrDetail("CodCampo") = "CodConObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5147"))
                            ElseIf DrDetail("CodCampo") = "CodLocObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5148"))
                            ElseIf DrDetail("CodCampo") = "CodQualde" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0622"))
                            ElseIf DrDetail("CodCampo") = "CodCriade" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5149"))
                            ElseIf DrDetail("CodCampo") = "CarObj01_" Then
                                ' CarObj01_ through CarObj40_ all use the same caption key with a
                                ' two-digit suffix taken from the code. For example, CarObj07_ is
                                ' shown as the caption followed by " 07".
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 01")
                            ElseIf DrDetail("CodCampo") = "CarObj02_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 02")
                            ElseIf DrDetail("CodCampo") = "CarObj03_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 03")
                            ElseIf DrDetail("CodCampo") = "CarObj04_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 04")
                            ElseIf DrDetail("CodCampo") = "CarObj05_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 05")
                            ElseIf DrDetail("CodCampo") = "CarObj06_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 06")
                            ElseIf DrDetail("CodCampo") = "CarObj07_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 07")
                            ElseIf DrDetail("CodCampo") = "CarObj08_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 08")
                            ElseIf DrDetail("CodCampo") = "CarObj09_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 09")
                            ElseIf DrDetail("CodCampo") = "CarObj10_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 10")
                            ElseIf DrDetail("CodCampo") = "CarObj11_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 11")
                            ElseIf DrDetail("CodCampo") = "CarObj12_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 12")
                            ElseIf DrDetail("CodCampo") = "CarObj13_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 13")
                            ElseIf DrDetail("CodCampo") = "CarObj14_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 14")
                            ElseIf DrDetail("CodCampo") = "CarObj15_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 15")
                            ElseIf DrDetail("CodCampo") = "CarObj16_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 16")
                            ElseIf DrDetail("CodCampo") = "CarObj17_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 17")
                            ElseIf DrDetail("CodCampo") = "CarObj18_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 18")
                            ElseIf DrDetail("CodCampo") = "CarObj19_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 19")
                            ElseIf DrDetail("CodCampo") = "CarObj20_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 20")
                            ElseIf DrDetail("CodCampo") = "CarObj21_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 21")
                            ElseIf DrDetail("CodCampo") = "CarObj22_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 22")
                            ElseIf DrDetail("CodCampo") = "CarObj23_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 23")
                            ElseIf DrDetail("CodCampo") = "CarObj24_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 24")
                            ElseIf DrDetail("CodCampo") = "CarObj25_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 25")
                            ElseIf DrDetail("CodCampo") = "CarObj26_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 26")
                            ElseIf DrDetail("CodCampo") = "CarObj27_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 27")
                            ElseIf DrDetail("CodCampo") = "CarObj28_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 28")
                            ElseIf DrDetail("CodCampo") = "CarObj29_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 29")
                            ElseIf DrDetail("CodCampo") = "CarObj30_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 30")
                            ElseIf DrDetail("CodCampo") = "CarObj31_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 31")
                            ElseIf DrDetail("CodCampo") = "CarObj32_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 32")
                            ElseIf DrDetail("CodCampo") = "CarObj33_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 33")
                            ElseIf DrDetail("CodCampo") = "CarObj34_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 34")
                            ElseIf DrDetail("CodCampo") = "CarObj35_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 35")
                            ElseIf DrDetail("CodCampo") = "CarObj36_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 36")
                            ElseIf DrDetail("CodCampo") = "CarObj37_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 37")
                            ElseIf DrDetail("CodCampo") = "CarObj38_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 38")
                            ElseIf DrDetail("CodCampo") = "CarObj39_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 39")
                            ElseIf DrDetail("CodCampo") = "CarObj40_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0636") & " 40")
                            ElseIf DrDetail("CodCampo") = "CodTipObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1347"))
                            ElseIf DrDetail("CodCampo") = "NroSeqObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5150"))
                            ElseIf DrDetail("CodCampo") = "ObsObjeto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0134"))
                            ElseIf DrDetail("CodCampo") = "ObjEime__" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0618"))
                            ElseIf DrDetail("CodCampo") = "ObjFermta" Then
                                Item.SubItems.Add(Funcoes.LoadString("F4212"))
                            ElseIf DrDetail("CodCampo") = "CodFmlObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1357"))
                            ElseIf DrDetail("CodCampo") = "ObjFunDia" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5153"))
                            ElseIf DrDetail("CodCampo") = "ObjRegAtu" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5151"))
                            ElseIf DrDetail("CodCampo") = "FlgCalcul" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0861"))
                            ElseIf DrDetail("CodCampo") = "ObjRegUnd" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5152"))
                            ElseIf DrDetail("CodCampo") = "NomDeseno" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5154"))
                            ElseIf DrDetail("CodCampo") = "NomDocmto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0256"))
                            ElseIf DrDetail("CodCampo") = "MatricObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0709"))
                            ElseIf DrDetail("CodCampo") = "CodForNcd" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1355"))
                            ElseIf DrDetail("CodCampo") = "CodFunCnr" Then
                                Item.SubItems.Add(Funcoes.LoadString("F1353"))
                            ElseIf DrDetail("CodCampo") = "DatFunCnr" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5155"))
                            ElseIf DrDetail("CodCampo") = "CodCrtFro" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5156"))
                            ElseIf DrDetail("CodCampo") = "CodViaVrd" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5157"))
                            ElseIf DrDetail("CodCampo") = "CodCombus" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5158"))
                            ElseIf DrDetail("CodCampo") = "CnsMed100" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5159"))
                            ElseIf DrDetail("CodCampo") = "ObjFrota_" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0617"))
                            ElseIf DrDetail("CodCampo") = "FlgActivo" Then
                                Item.SubItems.Add(Funcoes.LoadString("F4048"))
                            ElseIf DrDetail("CodCampo") = "FlgManute" Then
                                Item.SubItems.Add(Funcoes.LoadString("F4111"))
                            ElseIf DrDetail("CodCampo") = "DatActivo" Then
                                Item.SubItems.Add(Funcoes.LoadString("F4050"))
                            ElseIf DrDetail("CodCampo") = "FlgGartia" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0621"))
                            ElseIf DrDetail("CodCampo") = "DatGartia" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5160"))
                            ElseIf DrDetail("CodCampo") = "RegGartia" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5161"))
                            ElseIf DrDetail("CodCampo") = "CodGartia" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5162"))
                            ElseIf DrDetail("CodCampo") = "ObsGartia" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5163"))
                            ElseIf DrDetail("CodCampo") = "FlgContto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0704"))
                            ElseIf DrDetail("CodCampo") = "DatIniCon" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5164"))
                            ElseIf DrDetail("CodCampo") = "DatContto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5165"))
                            ElseIf DrDetail("CodCampo") = "CodContto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5166"))
                            ElseIf DrDetail("CodCampo") = "ObsContto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5167"))
                            ElseIf DrDetail("CodCampo") = "AnoVdaObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F3683"))
                            ElseIf DrDetail("CodCampo") = "HorTepReq" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5168"))
                            ElseIf DrDetail("CodCampo") = "DiaTepReq" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5169"))
                            ElseIf DrDetail("CodCampo") = "SemTepReq" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5170"))
                            ElseIf DrDetail("CodCampo") = "IndObjeto" Then
                                Item.SubItems.Add(Funcoes.LoadString("F0990"))
                            ElseIf DrDetail("CodCampo") = "FlgIndTrq" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5171"))
                            ElseIf DrDetail("CodCampo") = "FlgIndTfc" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5172"))
                            ElseIf DrDetail("CodCampo") = "ObjRegPar" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5173"))
                            ElseIf DrDetail("CodCampo") = "DatRegIni" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5174"))
                            ElseIf DrDetail("CodCampo") = "ObjRegIni" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5175"))
                            ElseIf DrDetail("CodCampo") = "ObjRegCon" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5176"))
                            ElseIf DrDetail("CodCampo") = "FlgMovObj" Then
                                Item.SubItems.Add(Funcoes.LoadString("F5177"))
                            Else
                                Item.SubItems.Add("")
                            End If

                            ' CodTipReg selects how the values are shown: "T" as text, "D" as
                            ' dates, "N" as numbers, "B" as booleans. If it is null or any other
                            ' code, no value subitems are added, and the row shows only the code
                            ' and caption.
                            If Not DrDetail.IsNull("CodTipReg") AndAlso DrDetail("CodTipReg") = "T" Then

                                ' Text values are shown as stored. A null becomes an empty cell.
                                Item.SubItems.Add(If(Not DrDetail.IsNull("ValorAnt"), DrDetail("ValorAnt"), ""))
                                Item.SubItems.Add(If(Not DrDetail.IsNull("ValorNovo"), DrDetail("ValorNovo"), ""))

                            ElseIf Not DrDetail.IsNull("CodTipReg") AndAlso DrDetail("CodTipReg") = "D" Then

                                ' The reset before each parse ensures that a null or unparsable
                                ' old value shows as empty rather than carrying over the previous
                                ' row's date.
                                Data = Nothing
                                If Not DrDetail.IsNull("ValorAnt") Then
                                    Try
                                        ' The parse uses the invariant culture, so the stored text
                                        ' is read the same way whatever the user's regional
                                        ' settings are. If the conversion throws, the Catch leaves
                                        ' Data at Nothing and the cell is left empty.
                                        Data = Convert.ToDateTime(DrDetail("ValorAnt"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception

                                    End Try
                                End If

                                ' The check Data <> Nothing compares against DateTime.MinValue, so
                                ' a stored value equal to that minimum is also shown empty. Dates
                                ' are displayed with the application's Propriedades.DateFormat
                                ' followed by a 24-hour hour and minute.
                                Item.SubItems.Add(If((Data <> Nothing), Data.ToString(Propriedades.DateFormat & " HH:mm"), ""))
                                ' This is reset again so that the new value never inherits the old
                                ' value's date when its own parse fails or it is null.
                                Data = Nothing
                                If Not DrDetail.IsNull("ValorNovo") Then
                                    Try
                                        Data = Convert.ToDateTime(DrDetail("ValorNovo"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception

                                    End Try
                                End If
                                ' Uses the same display rule as the old value. Both date cells are
                                ' formatted identically, so they can be compared side by side.
                                Item.SubItems.Add(If((Data <> Nothing), Data.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                            ElseIf Not DrDetail.IsNull("CodTipReg") AndAlso DrDetail("CodTipReg") = "N" Then

                                ' NaN marks "nothing to show", because 0 or any other double could
                                ' be a real stored value.
                                Numero = Double.NaN
                                If Not DrDetail.IsNull("ValorAnt") Then
                                    Try
                                        ' Invariant culture means a stored "1234.5" is read as
                                        ' 1234.5 on every machine. A conversion failure leaves
                                        ' Numero as NaN and produces an empty cell.
                                        Numero = Convert.ToDouble(DrDetail("ValorAnt"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception

                                    End Try
                                End If
                                ' A parsed number is passed through the ToDecimal extension for
                                ' display. NaN, from a null or unparsable value, gives an empty
                                ' string instead.
                                Item.SubItems.Add(If(Not Double.IsNaN(Numero), Numero.ToDecimal, ""))
                                ' This is reset before the new value so that a failed parse cannot
                                ' show the old number twice.
                                Numero = Double.NaN
                                If Not DrDetail.IsNull("ValorNovo") Then
                                    Try
                                        Numero = Convert.ToDouble(DrDetail("ValorNovo"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception

                                    End Try
                                End If
                                ' Uses the same display rule as the old value, applied to
                                ' ValorNovo.
                                Item.SubItems.Add(If(Not Double.IsNaN(Numero), Numero.ToDecimal, ""))

                            ElseIf Not DrDetail.IsNull("CodTipReg") AndAlso DrDetail("CodTipReg") = "B" Then

                                ' Only the stored strings "1" and "0" are converted, and CBool
                                ' turns them into "True" and "False". A null or any other content,
                                ' for example "T", is shown as "False", so "False" in this column
                                ' does not prove the stored value was "0".
                                Item.SubItems.Add(If(Not DrDetail.IsNull("ValorAnt") AndAlso (DrDetail("ValorAnt") = "1" OrElse DrDetail("ValorAnt") = "0"), CBool(DrDetail("ValorAnt")).ToString(), "False"))
                                ' Applies the same rule to the new value. Both columns show only
                                ' "True" or "False" text and never an empty cell.
                                Item.SubItems.Add(If(Not DrDetail.IsNull("ValorNovo") AndAlso (DrDetail("ValorNovo") = "1" OrElse DrDetail("ValorNovo") = "0"), CBool(DrDetail("ValorNovo")).ToString(), "False"))

                            End If

                            ' Every item that passes the CodCampo check is added, including ones
                            ' whose CodTipReg added no value columns.
                            Lista.Add(Item)

                        End If

                    Next

                    ' A single AddRange after the loop inserts all rows together. It is reached
                    ' only if every row was processed without an exception.
                    LVAlteracoes.Items.AddRange(Lista.ToArray)

                Catch EX As Exception
                    ' The dialog receives the current product so it can present itself for that
                    ' product. The exception message goes into its CodErro control, and ShowDialog
                    ' blocks until the user closes it.
                    Dim FormErro As New Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = EX.Message
                    FormErro.ShowDialog()
                End Try

            End If

            ' Clear empties the DataSet's tables before the Using block disposes of it.
            DsDados.Clear()
        End Using
        ' This runs after the items are in place and while updates are still suspended, so any
        ' changes it makes to the list view are redrawn together at EndUpdate.
        Funcoes.RedimListView(LVAlteracoes)
        ' Ends the update block opened at the start and lets the list view repaint with the new
        ' rows.
        LVAlteracoes.EndUpdate()

    End Sub

End Class
