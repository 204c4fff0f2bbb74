' Fills three parts of the cost-document form from the database, each keyed by CodIntDocCusto: the
' order combo, the list of cost records and the list of VAT totals. LerEncomendas first makes sure
' the current CodIntEncomenda is linked in GastosEnc, then lists every linked order and locks the
' supplier fields when any exist. LerItemsCusto builds its filter in two passes, one over Objectos
' and one over Cadap's own columns, then turns each row into a list item whose text and icon
' depend on the record type. LerIVA groups the same Cadap rows by VAT rate. LerItemsCusto and
' LerIVA pick local-currency columns under the same MoedaLocal/MoedaGlobal rule, and all three
' report loop errors through the Erro dialog.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegDocCusto
    Inherits Form

    ''' <summary>
    ''' CodIntDocCusto must be set before calling. Repeated calls never duplicate the GastosEnc
    ''' link, because the pair is looked up before it is inserted.
    ''' </summary>
    Public Sub LerEncomendas()
        Dim SQL As String
        Dim AlteraBD As Boolean = False
        Dim Parametros As Param()

        ' The blank first entry puts the combo one position ahead of CodEncomenda: CodEncomenda(0)
        ' is shown as combo item 1, and combo item 0 means no order.
        CodEncomenda.Clear()
        CBEncomenda.Items.Clear()
        CBEncomenda.Items.Add("")
        ' Both -1 and 0 count as no order, so the link step is skipped and only the orders already
        ' linked are listed.
        If Not CodIntEncomenda = -1 And Not CodIntEncomenda = 0 Then
            ' AlteraBD becomes True when at least one row already links this document to this
            ' order.
            SQL = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' AND UltRqcEnc = " & CodIntEncomenda
            Using Rs = FUNÇÕES.BDSelect(sql)
                If Rs.Tables.Count <> 0 Then
                    If Rs.Tables(0).Rows.Count <> 0 Then AlteraBD = True
                End If
                Rs.Clear()
            End Using
            ' The link row gets two parameters: the document code as a string and the order number
            ' typed as Double.
            If Not AlteraBD Then
                Parametros = New Param(1) {}
                Parametros(0).Campo = "CodGastos"
                Parametros(0).Tipo = DbType.String
                Parametros(0).Valor = CodIntDocCusto
                Parametros(1).Campo = "UltRqcEnc"
                Parametros(1).Tipo = DbType.Double
                Parametros(1).Valor = CodIntEncomenda
                FUNÇÕES.BDInserir("GastosEnc", Parametros)
            End If
        End If

        ' With the LEFT JOIN, a link whose order is missing from ReqEnc still returns a row, but
        ' with a null CodRqcEnc, which the loop below skips.
        SQL = "SELECT ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc" &
              " FROM (GastosEnc LEFT JOIN ReqEnc ON GastosEnc.UltRqcEnc = ReqEnc.UltRqcEnc)" &
              " WHERE GastosEnc.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'" &
              " ORDER BY ReqEnc.CodRqcEnc"

        Using Rs = FUNÇÕES.BDSelect(sql)
            If Rs.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In Rs.Tables(0).Rows
                        ' Rows with a null or empty code are dropped, so CodEncomenda and the
                        ' combo stay aligned. Text is upper-cased and the description is appended
                        ' only when present: code "e12" with description "tubos" shows as "E12 -
                        ' TUBOS".
                        If Not row.IsNull("CodRqcEnc") AndAlso row("CodRqcEnc") <> "" Then
                            CodEncomenda.Add(row("CodRqcEnc").ToString().ToUpper())
                            CBEncomenda.Items.Add(row("CodRqcEnc").ToString().ToUpper() &
                                                  If(Not row.IsNull("DscRqcEnc") AndAlso row("DscRqcEnc") <> "", " - " & row("DscRqcEnc").ToString().ToUpper, ""))
                        End If
                    Next
                Catch ex As Exception
                    ' Rows read before the error stay in CodEncomenda and the combo, and the
                    ' method still goes on to set the enabled state below.
                    Dim frm = New Erro With {
                        .Produto = Principal.Produto
                    }
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog()
                End Try
            End If
            Rs.Clear()
        End Using

        ' Any linked order locks both supplier fields, selects combo item 1 (the first order) and
        ' limits the combo to its list. With none, nothing is selected and free text is allowed.
        Fornecedor.Enabled = CodEncomenda.Count = 0
        CodFornecedor.Enabled = CodEncomenda.Count = 0
        CBEncomenda.SelectedIndex = If(CodEncomenda.Count = 0, -1, 1)
        CBEncomenda.DropDownStyle = If(CodEncomenda.Count = 0, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
    End Sub
    Public Sub LerItemsCusto()
        Dim SQL = String.Empty
        Dim Item As ListViewItem
        Dim LstItem As New List(Of ListViewItem)
        Dim QtdArtigo = 0.0
        Dim DscArtigo = True
        Dim FlgArmaze = False
        Dim TotalRegisto = 0D
        Dim DscStatus = String.Empty

        ' The sorter is detached and drawing is suspended while the list is refilled. Both are
        ' restored in the With block at the end.
        Me.LVDocCusto.Items.Clear()
        Me.LVDocCusto.ListViewItemSorter = Nothing
        Me.LVDocCusto.BeginUpdate()

        ' The view mode picks an Objectos flag. The boolean literal depends on the engine: True
        ' for JET, 1 for SQL. "Parque", or any other mode or engine, adds no condition.
        If Principal.ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                SQL = "WHERE ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "WHERE ObjEime__ = 1 "
            End If
        ElseIf Principal.ModoVisualizacao = "Parque" Then
            SQL = ""
        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                SQL = "WHERE ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "WHERE ObjFrota_ = 1 "
            End If
        End If

        ' Each condition starts with "WHERE " when the clause is still empty and with "AND "
        ' otherwise, so the clause has a single WHERE. A login entity takes precedence over the
        ' user's assigned entities. A cost centre matches its exact code or the pattern that
        ' ToChildTree builds from the code followed by a dot.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            SQL &= If(SQL = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            SQL &= If(SQL = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                SQL &= If(SQL = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                SQL &= If(SQL = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                SQL &= If(SQL = "", "WHERE ", "AND ") &
                       "(CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR " &
                       "CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If
        ' The system limit is added independently of the entity branch above.
        If Principal.Utilizador.NroSistemas <> 0 Then
            SQL &= If(SQL = "", "WHERE ", "AND ") & "CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
        End If

        ' Example: "Viatura" on JET with no other limits gives "AND (Cadap.CodObjeto IN (SELECT
        ' CodObjeto FROM Objectos WHERE ObjFrota_ = True) OR Cadap.CodObjeto IS NULL OR
        ' Cadap.CodObjeto = '') ". When the clause is empty the subquery has no WHERE, so records
        ' with any object pass.
        SQL = "AND (Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & SQL.Trim() & ") OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') "

        ' This repeats the entity limits against Cadap itself, so records with no object are still
        ' filtered by entity.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            SQL &= "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            SQL &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                SQL &= "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                SQL &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                SQL &= "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR " &
                       "Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If
        ' Unlike the entity limits, this one also lets through records whose CodSistem is null or
        ' empty.
        If Principal.Utilizador.NroSistemas <> 0 Then
            SQL &= "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
        End If

        ' DISTINCT collapses repeated rows when several ARQ03Func rows match an article's class,
        ' family and subfamily, since none of that table's columns are selected. The LEFT JOINs
        ' keep records with no employee or article. When NroNormaMateriais is nonzero, "A" and "M"
        ' records must have their article group linked to the current employee, while "H" and "O"
        ' records always pass.
        SQL = "SELECT DISTINCT Cadap.UltAptReg, Cadap.CodTipReg, Cadap.DatAptReg, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.CodArtigo, " &
               DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CodFunCnr, Funcionario.NomFunCnr, Cadap.TotMaobra, Cadap.CodFactor, " &
              "Cadap.ObjRegAtu, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, " &
              "Cadap.FlgArmaze, Cadap.CodMoeda_" &
              " FROM (((Cadap LEFT JOIN Funcionario ON Cadap.CodFunCnr = Funcionario.CodFunCnr)" &
              " LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo)" &
              " LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND" &
              " MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml)" &
              " WHERE Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' " &
              SQL &
              If(Principal.Utilizador.NroNormaMateriais <> 0, "AND (((Cadap.CodTipReg = 'A' OR Cadap.CodTipReg = 'M') AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'O'))", "")

        Using Rs = FUNÇÕES.BDSelect(sql)
            If Rs.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In Rs.Tables(0).Rows
                        ' The tag joins the type letter and the record number, for example "A" and
                        ' 123 give "A123". Its first letter, compared in upper case, picks the
                        ' branch below.
                        If Not row.IsNull("CodTipReg") And Not row.IsNull("UltAptReg") Then
                            DscArtigo = True
                            Item = New ListViewItem With {
                                .Tag = row("CodTipReg") & row("UltAptReg")
                            }
                            DscStatus = ""
                            ' Text for "A" records is ObjRegAtu formatted "#,##0", then article
                            ' code, description and unit, then the net quantity, joined by " - ".
                            If Item.Tag.ToString.ToUpper.StartsWith("A") Then
                                DscStatus = If(row.IsNull("ObjRegAtu"), "", CDbl(row("ObjRegAtu")).ToString("#,##0"))
                                If Not row.IsNull("CodArtigo") AndAlso row("CodArtigo") <> "" Then
                                    DscStatus &= If(DscStatus = "", "", " - ") & row("CodArtigo") &
                                                 DscParam.DscMestreArtigos(row, Idioma, True) &
                                                 If(Not row.IsNull("UndArtigo") AndAlso row("UndArtigo") <> "", " - " & row("UndArtigo"), "")
                                End If
                                ' The net quantity is QtdArtigo minus QtdArtDev, with nulls read
                                ' as 0, and it is floored at 0: 5 issued and 7 returned gives 0.
                                QtdArtigo = If(Not row.IsNull("QtdArtigo"), row("QtdArtigo"), 0) - If(Not row.IsNull("QtdArtDev"), row("QtdArtDev"), 0)
                                If QtdArtigo < 0 Then QtdArtigo = 0
                                DscStatus &= If(DscStatus = "", "", " - ") & QtdArtigo.ToDecimal()

                                ' FlgArmaze records are greyed and use image 6 instead of 5. When
                                ' such a record also has a net quantity of 0, it is left out of
                                ' the list.
                                FlgArmaze = If(Not row.IsNull("FlgArmaze"), row("FlgArmaze"), False)
                                Item.ForeColor = If(FlgArmaze, Color.Gray, SystemColors.ControlText)
                                Item.ImageIndex = If(FlgArmaze, 6, 5)
                                If FlgArmaze And QtdArtigo = 0 Then DscArtigo = False
                            ElseIf Item.Tag.ToString.ToUpper.StartsWith("H") Then
                                If Not row.IsNull("CodFunCnr") AndAlso row("CodFunCnr") <> "" Then
                                    DscStatus = row("CodFunCnr") & If(Not row.IsNull("NomFunCnr") AndAlso row("NomFunCnr") <> "", " - " & row("NomFunCnr"), "")
                                End If
                                If Not row.IsNull("TotMaobra") Then DscStatus &= If(DscStatus = "", "", " - ") & CDbl(row("TotMaobra")).ToDecimal()
                                If Not row.IsNull("CodFactor") Then DscStatus &= If(DscStatus = "", "", " - ") & CDbl(row("CodFactor")).ToString("##0")
                                Item.ImageIndex = 3
                            ElseIf Item.Tag.ToString.ToUpper.StartsWith("M") Then
                                If Not row.IsNull("CodArtigo") AndAlso row("CodArtigo") <> "" Then
                                    DscStatus = row("CodArtigo") & DscParam.DscMestreArtigos(row, Idioma, True)
                                    DscStatus &= If(Not row.IsNull("UndArtigo") AndAlso row("UndArtigo") <> "", " - " & row("UndArtigo"), "")
                                End If

                                ' Same net-quantity rule as the "A" branch. For "M" records,
                                ' FlgArmaze switches the image from 1 to 2.
                                QtdArtigo = If(Not row.IsNull("QtdArtigo"), row("QtdArtigo"), 0) - If(Not row.IsNull("QtdArtDev"), row("QtdArtDev"), 0)
                                If QtdArtigo < 0 Then QtdArtigo = 0
                                DscStatus &= If(DscStatus = "", "", " - ") & QtdArtigo.ToDecimal()

                                FlgArmaze = If(Not row.IsNull("FlgArmaze"), row("FlgArmaze"), False)
                                Item.ForeColor = If(FlgArmaze, Color.Gray, SystemColors.ControlText)
                                Item.ImageIndex = If(FlgArmaze, 2, 1)
                                If FlgArmaze And QtdArtigo = 0 Then DscArtigo = False
                            ElseIf Item.Tag.ToString.ToUpper.StartsWith("O") Then
                                If Not row.IsNull("CodAptReg") AndAlso row("CodAptReg") <> "" Then
                                    DscStatus = row("CodAptReg") & If(Not row.IsNull("DscAptReg") AndAlso row("DscAptReg") <> "", " - " & row("DscAptReg"), "")
                                End If
                                Item.ImageIndex = 4
                            End If
                            item.Text = DscStatus
                            ' Local-currency values are used only when MoedaLocal is set and
                            ' differs from MoedaGlobal. Subitem 1's Tag keeps the raw value, null
                            ' read as 0, next to the formatted text.
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                Item.SubItems.Add(CDbl(If(Not row.IsNull("ValAptRegLoc"), row("ValAptRegLoc"), 0)).ToDecimal())
                                Item.SubItems(1).Tag = If(Not row.IsNull("ValAptRegLoc"), row("ValAptRegLoc"), 0)
                                TotalRegisto += Convert.ToDecimal(If(Not row.IsNull("ValAptRegLoc"), row("ValAptRegLoc"), 0))
                            Else
                                Item.SubItems.Add(CDbl(If(Not row.IsNull("ValAptReg"), row("ValAptReg"), 0)).ToDecimal())
                                Item.SubItems(1).Tag = If(Not row.IsNull("ValAptReg"), row("ValAptReg"), 0)
                                TotalRegisto += Convert.ToDecimal(If(Not row.IsNull("ValAptReg"), row("ValAptReg"), 0))
                            End If
                            ' Subitems then follow in this order: date, CodOrdClb, object, entity,
                            ' account.
                            Item.SubItems.Add(If(row.IsNull("DatAptReg"), "", CDate(row("DatAptReg")).ToString(Propriedades.DateFormat)))
                            Item.SubItems.Add(If(Not row.IsNull("CodOrdClb"), row("CodOrdClb"), ""))
                            Item.SubItems.Add(If(Not row.IsNull("CodObjeto"), row("CodObjeto"), ""))
                            DscStatus = ""
                            ' The entity column holds the cost centre for "I", the client for "E",
                            ' and stays empty for any other or null FlgTipEnt.
                            If Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "I" Then
                                DscStatus = If(Not row.IsNull("CodCenCst"), row("CodCenCst"), "")
                            ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "E" Then
                                DscStatus = If(Not row.IsNull("CodCliNte"), row("CodCliNte"), "")
                            End If
                            Item.SubItems.Add(DscStatus)
                            Item.SubItems.Add(If(Not row.IsNull("CodConta_"), row("CodConta_"), ""))
                            ' This is overwritten on each row, so it ends with the currency of the
                            ' last row read, before sorting.
                            RegMoedaDocCusto.CodMoeda = If(Not row.IsNull("CodMoeda_"), row("CodMoeda_"), "")
                            ' Items are collected and added in one AddRange. If an error occurs
                            ' mid-loop, AddRange is skipped and the list stays empty.
                            If DscArtigo Then LstItem.Add(Item)
                        End If
                    Next
                    Me.LVDocCusto.Items.AddRange(LstItem.ToArray)
                Catch ex As Exception
                    Dim frm = New Erro With {
                        .Produto = Principal.Produto
                    }
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog()
                End Try
            End If
            Rs.Clear()
        End Using

        ' The sorter is reattached and the list sorted once. The first item is then selected,
        ' focused and scrolled into view, and the columns are resized after drawing resumes.
        With Me.LVDocCusto
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(Me.LVDocCusto)
    End Sub
    ''' <summary>
    ''' Fills LVIVA with one row per VAT rate, showing the rate and the summed ValVliReg, or
    ''' ValVliRegLoc under the same currency rule as LerItemsCusto.
    ''' </summary>
    Public Sub LerIVA()
        Dim Item As ListViewItem
        Dim LstItem As New List(Of ListViewItem)
        Dim sql As String

        Me.LVIVA.Items.Clear()
        Me.LVIVA.ListViewItemSorter = Nothing
        Me.LVIVA.BeginUpdate()

        ' SQL SUM returns NULL for a group whose values are all null. Such rates, and a null rate,
        ' are skipped below.
        sql = "SELECT CodTaxIva, SUM(ValVliReg) As Total, SUM(ValVliRegLoc) As TotalLoc FROM Cadap WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' GROUP BY CodTaxIva ORDER BY CodTaxIva"

        Using Rs = FUNÇÕES.BDSelect(sql)
            If Rs.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In Rs.Tables(0).Rows
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            If Not row.IsNull("CodTaxIva") And Not row.IsNull("TotalLoc") Then
                                Item = New ListViewItem With {
                                    .Text = CDbl(row("CodTaxIva")).ToDecimal()
                                }
                                Item.SubItems.Add(CDbl(row("TotalLoc")).ToDecimal())
                                LstItem.Add(Item)
                            End If
                        Else
                            If Not row.IsNull("CodTaxIva") And Not row.IsNull("Total") Then
                                Item = New ListViewItem With {
                                    .Text = CDbl(row("CodTaxIva")).ToDecimal()
                                }
                                Item.SubItems.Add(CDbl(row("Total")).ToDecimal())
                                LstItem.Add(Item)
                            End If
                        End If
                    Next
                    ' As in LerItemsCusto, an error inside the loop skips AddRange, so no VAT rows
                    ' are shown.
                    Me.LVIVA.Items.AddRange(LstItem.ToArray)
                Catch ex As Exception
                    Dim frm = New Erro With {
                        .Produto = Principal.Produto
                    }
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog()
                End Try
            End If
            Rs.Clear()
        End Using

        ' CSListagemIVA sorts the rows once, before drawing resumes and the columns are resized.
        With Me.LVIVA
            .ListViewItemSorter = CSListagemIVA
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(Me.LVIVA)
    End Sub
End Class
