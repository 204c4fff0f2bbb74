' Loads the planned forecasts of a maintenance plan into three list views (labour, articles, other
' services) with cost totals, copies a plan's forecasts, tools and document links onto a newly
' created plan, and opens pickers for object type and preparation type. LerPrevisoes reads either
' work-order plan rows or library rows, depending on the form's Tag, and shares the HH hour total
' and the PrevAlterado flag with the rest of the class. RepetirPlanManut depends on call order. It
' saves CodPlan, calls IncluirPlanManut, then reads rows under the saved code and writes the
' copies under whatever CodPlan holds after that call. The two picker methods keep the chosen code
' in a control's Tag and reload that control's data from it.
Imports Mww5G.ObsaRen
Imports Mww5G.ObsaRen.Functions
Imports WindowsControl

Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the three forecast lists. Rows are sorted into local lists by record type and added
    ''' in one batch per view, and labour, article and other costs are summed as they are read. The
    ''' sums fill the three cost labels.
    ''' </summary>
    Public Sub LerPrevisoes()
        Dim CmdSQL As String = String.Empty
        Dim MO As Double = 0
        Dim ArtigoPrec As Double = 0
        Dim OutrosPrec As Double = 0
        Dim ItensMaoObra As New List(Of ListViewItem)
        Dim ItensArtigos As New List(Of ListViewItem)
        Dim ItensOutros As New List(Of ListViewItem)
        ' HH is a class field and is reset here, so a reload replaces the previous hour total
        ' instead of adding to it.
        HH = 0

        ' Each list's sorter is removed before items are added and BeginUpdate suspends redrawing.
        ' Both are undone in the nested With blocks at the end, where every BeginUpdate here meets
        ' its EndUpdate.
        LVMaoObra.Items.Clear()
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()
        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()
        ' Clears the changed-forecasts flag, because the lists now match the database again.
        PrevAlterado = False

        ' Tag "AbrirOT" reads forecasts from PrevisaoPlan for the work order CodOT under plan
        ' CodOTPlan. Any other Tag reads library forecasts of CodPlan from PrevisaoBiblio. Both
        ' queries give the same column names, so one loop serves both. The article description
        ' column comes from DscParametros.DscMestreArtigos and depends on Idioma. CodOT goes
        ' through FixString before it is quoted, while the numeric codes are joined in as they
        ' are.
        If Me.Tag = "AbrirOT" Then
            CmdSQL = "SELECT PrevisaoPlan.UltAptPrv, " &
                     "PrevisaoPlan.CodTipReg, " &
                     "PrevisaoPlan.CodEspCld, " &
                     "Especialidade.DscEspCld, " &
                     "PrevisaoPlan.NroHorPrv, " &
                     "PrevisaoPlan.ValAptPrv, " &
                     "PrevisaoPlan.CodConta_, " &
                     "PrevisaoPlan.CodArtigo, " &
                     "MestreArtigos.CodClasse, " &
                     "MestreArtigos.CodFamLia, " &
                     "MestreArtigos.CodSubFml, " &
                     DscParametros.DscMestreArtigos(Idioma) & ", " &
                     "PrevisaoPlan.QtdArtigo, " &
                     "MestreArtigos.UndArtigo, " &
                     "PrevisaoPlan.CodSrvico, " &
                     "PrevisaoPlan.CodForNcd, " &
                     "PrevisaoPlan.DscSrvico " &
                     "FROM ((PrevisaoPlan " &
                     "LEFT JOIN Especialidade ON PrevisaoPlan.CodEspCld = Especialidade.CodEspCld) " &
                     "LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo) " &
                     "WHERE PrevisaoPlan.UltAptTrf = " & CodOTPlan & " AND PrevisaoPlan.CodOrdClb = '" & Funções.FixString(CodOT) & "'"
        Else
            CmdSQL = "SELECT PrevisaoBiblio.UltAptPrv, " &
                     "PrevisaoBiblio.CodTipReg, " &
                     "PrevisaoBiblio.CodEspCld, " &
                     "Especialidade.DscEspCld, " &
                     "PrevisaoBiblio.NroHorPrv, " &
                     "PrevisaoBiblio.ValAptPrv, " &
                     "PrevisaoBiblio.CodConta_, " &
                     "PrevisaoBiblio.CodArtigo, " &
                     "MestreArtigos.CodClasse, " &
                     "MestreArtigos.CodFamLia, " &
                     "MestreArtigos.CodSubFml, " &
                     DscParametros.DscMestreArtigos(Idioma) & ", " &
                     "PrevisaoBiblio.QtdArtigo, " &
                     "MestreArtigos.UndArtigo, " &
                     "PrevisaoBiblio.CodSrvico, " &
                     "PrevisaoBiblio.CodForNcd, " &
                     "PrevisaoBiblio.DscSrvico " &
                     "FROM ((PrevisaoBiblio " &
                     "LEFT JOIN Especialidade ON PrevisaoBiblio.CodEspCld = Especialidade.CodEspCld) " &
                     "LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) " &
                     "WHERE PrevisaoBiblio.UltPlnMan = " & CodPlan
        End If
        ' Tables.Count is used as a Boolean here, so a result with no tables skips the loop and
        ' leaves all three lists empty.
        Using BD As DataSet = Funções.BDSelect(CmdSQL)
            If BD.Tables.Count Then
                Try
                    ' CodTipReg is compared in upper case: "H" is labour, "M" is an article, "O"
                    ' is another service. Rows with a null code or any other code are dropped
                    ' without notice.
                    For Each cbb As DataRow In BD.Tables(0).Rows
                        ' The item's Tag keeps the forecast key UltAptPrv, or "" when it is null.
                        Dim iti As New ListViewItem With {
                            .Tag = If(cbb.IsNull("UltAptPrv"), "", cbb("UltAptPrv"))
                        }
                        ' The label is "code - description" only when both parts are present. A
                        ' code E1 with description Elec gives "E1 - Elec". With no code the text
                        ' stays empty, even when a description exists.
                        If Not cbb.IsNull("CodTipReg") AndAlso cbb("CodTipReg").ToString.ToUpper = "H" Then
                            iti.Text = If(cbb.IsNull("CodEspCld"), "", cbb("CodEspCld"))
                            If iti.Text <> "" AndAlso Not cbb.IsNull("DscEspCld") AndAlso cbb("DscEspCld") <> "" Then
                                iti.Text &= " - " & cbb("DscEspCld")
                            End If
                            ' Null hours and values count as 0 both in the totals and in the
                            ' columns, which are hours, value and account, in that order.
                            HH += If(cbb.IsNull("NroHorPrv"), 0, cbb("NroHorPrv"))
                            iti.SubItems.Add(CDbl(If(cbb.IsNull("NroHorPrv"), 0, cbb("NroHorPrv"))).ToDecimal)
                            MO += If(cbb.IsNull("ValAptPrv"), 0, cbb("ValAptPrv"))
                            iti.SubItems.Add(CDbl(If(cbb.IsNull("ValAptPrv"), 0, cbb("ValAptPrv"))).ToDecimal)
                            iti.SubItems.Add(If(cbb.IsNull("CodConta_"), "", cbb("CodConta_")))
                            ItensMaoObra.Add(iti)
                        ElseIf Not cbb.IsNull("CodTipReg") AndAlso cbb("CodTipReg").ToString.ToUpper = "M" Then
                            ' Article columns: description, quantity, unit, value, account. Only
                            ' the value goes into the articles total, and quantity does not scale
                            ' it.
                            iti.Text = If(cbb.IsNull("CodArtigo"), "", cbb("CodArtigo"))
                            iti.SubItems.Add(DscParametros.DscMestreArtigos(cbb, Idioma, False))
                            iti.SubItems.Add(CDbl(If(cbb.IsNull("QtdArtigo"), 0, cbb("QtdArtigo"))).ToDecimal)
                            iti.SubItems.Add(If(cbb.IsNull("UndArtigo"), "", cbb("UndArtigo")))
                            ArtigoPrec += If(cbb.IsNull("ValAptPrv"), 0, cbb("ValAptPrv"))
                            iti.SubItems.Add(CDbl(If(cbb.IsNull("ValAptPrv"), 0, cbb("ValAptPrv"))).ToDecimal)
                            iti.SubItems.Add(If(cbb.IsNull("CodConta_"), "", cbb("CodConta_")))
                            ' Greyed only when the article has class, family and subfamily, the
                            ' user has a material standard, and the article is not in
                            ' UtilizadorNormaMateriais (by class, family and subfamily). AndAlso only reads the list when the
                            ' earlier tests pass, so the list must be filled whenever
                            ' NroNormaMateriais is set. Articles missing any of the three codes
                            ' are never greyed.
                            If Not cbb.IsNull("CodClasse") AndAlso cbb("CodClasse") <> "" AndAlso
                               Not cbb.IsNull("CodFamLia") AndAlso cbb("CodFamLia") <> "" AndAlso
                               Not cbb.IsNull("CodSubFml") AndAlso cbb("CodSubFml") <> "" AndAlso
                               Principal.Utilizador.NroNormaMateriais AndAlso
                               UtilizadorNormaMateriais.FirstOrDefault(Function(nm As Functions.MestreArtigos) nm.CodClasse = cbb("CodClasse") AndAlso nm.CodFamilia = cbb("CodFamLia") AndAlso nm.CodSubFamilia = cbb("CodSubFml")) Is Nothing Then
                                iti.ForeColor = Color.Gray
                            End If
                            ItensArtigos.Add(iti)
                        ElseIf Not cbb.IsNull("CodTipReg") AndAlso cbb("CodTipReg").ToString.ToUpper = "O" Then
                            ' Service columns: supplier, description, value, account.
                            iti.Text = If(cbb.IsNull("CodSrvico"), "", cbb("CodSrvico"))
                            iti.SubItems.Add(If(cbb.IsNull("CodForNcd"), "", cbb("CodForNcd")))
                            iti.SubItems.Add(If(cbb.IsNull("DscSrvico"), "", cbb("DscSrvico")))
                            OutrosPrec += If(cbb.IsNull("ValAptPrv"), 0, cbb("ValAptPrv"))
                            iti.SubItems.Add(CDbl(If(cbb.IsNull("ValAptPrv"), 0, cbb("ValAptPrv"))).ToDecimal)
                            iti.SubItems.Add(If(cbb.IsNull("CodConta_"), "", cbb("CodConta_")))
                            ItensOutros.Add(iti)
                        End If
                    Next
                    ' Items reach the views only after every row has been read. If a row throws,
                    ' none of the three views gets items, while the cost labels below still show
                    ' the sums reached before the error.
                    LVMaoObra.Items.AddRange(ItensMaoObra.ToArray)
                    LVArtigos.Items.AddRange(ItensArtigos.ToArray)
                    LVOutros.Items.AddRange(ItensOutros.ToArray)
                Catch ex As Exception
                    Dim frm As New Erro With {.Produto = Principal.Produto}
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog()
                End Try
            End If
            ' Empties the DataSet before the Using block disposes it.
            BD.Clear()
        End Using
        ItensMaoObra.Clear()
        ItensArtigos.Clear()
        ItensOutros.Clear()

        ' The first item is selected before sorting, so after Sort the selection follows that item
        ' and may no longer sit at the top. The sorter is set back, EndUpdate matches the earlier
        ' BeginUpdate, and the columns are resized only after the final contents are in place.
        With LVMaoObra
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSMaoObra
            .Sort()
            .EndUpdate()
            Call Funções.RedimListView(LVMaoObra)

            With LVArtigos
                If .Items.Count Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                .ListViewItemSorter = CSArtigos
                .Sort()
                .EndUpdate()
                Call Funções.RedimListView(LVArtigos)

                With LVOutros
                    If .Items.Count Then
                        .Items(0).Selected = True
                        .Items(0).Focused = True
                        .Items(0).EnsureVisible()
                    End If
                    .ListViewItemSorter = CSOutros
                    .Sort()
                    .EndUpdate()
                    Call Funções.RedimListView(LVOutros)

                    ' Totals are shown through ToDecimal and are 0 when no rows of that type were
                    ' read.
                    CustoMaoObra.Text = CDbl(MO).ToDecimal
                    CustoArtigos.Text = CDbl(ArtigoPrec).ToDecimal
                    CustoOutros.Text = CDbl(OutrosPrec).ToDecimal
                End With
            End With
        End With
    End Sub

    ''' <summary>
    ''' Creates a new plan through IncluirPlanManut, then copies the library forecasts, tools and
    ''' links of the current plan onto it. Each of the three copies has its own Try, so an error in
    ''' one still lets the next ones run.
    ''' </summary>
    Public Sub RepetirPlanManut()
        ' Keeps the source plan code, because all the reads below use it while the inserts use
        ' CodPlan as IncluirPlanManut leaves it.
        Dim CodigoPlano As Integer = CodPlan

        ' Nothing is copied when IncluirPlanManut returns False.
        If IncluirPlanManut() Then
            Dim sql As String = "SELECT CodTipReg, CodEspCld, NroHorPrv, CstEspCld, CodArtigo, " &
                                "QtdArtigo, CstArtigo, CodSrvico, DscSrvico, CodForNcd, ValAptPrv, CodConta_ " &
                                "FROM PrevisaoBiblio WHERE UltPlnMan = " & CodigoPlano
            Using BD As DataSet = Funções.BDSelect(sql)
                If BD.Tables.Count Then
                    Try
                        With BD.Tables(0)
                            ' An error ends the copy and is shown to the user. Rows inserted
                            ' before it stay in the table.
                            For Each row As DataRow In .Rows
                                ' Parametros(13) holds 14 elements, indexes 0 to 13, one per
                                ' column written to PrevisaoBiblio.
                                Dim Parametros(13) As Functions.Param
                                Parametros(0).Campo = "UltAptPrv"
                                Parametros(0).Tipo = DbType.Double
                                ' Each copied row gets a fresh key from
                                ' CalcularCódigoPrevisãoBiblioteca for the target plan, and
                                ' UltPlnMan ties it to that plan. In the remaining fields null
                                ' source values are stored as "" or 0, not as null.
                                Parametros(0).Valor = Funções.CalcularCódigoPrevisãoBiblioteca(CodPlan)
                                Parametros(1).Campo = "UltPlnMan"
                                Parametros(1).Tipo = DbType.Double
                                Parametros(1).Valor = CodPlan
                                Parametros(2).Campo = "CodTipReg"
                                Parametros(2).Tipo = DbType.String
                                Parametros(2).Valor = If(row.IsNull("CodTipReg"), "", row("CodTipReg"))
                                Parametros(3).Campo = "CodEspCld"
                                Parametros(3).Tipo = DbType.String
                                Parametros(3).Valor = If(row.IsNull("CodEspCld"), "", row("CodEspCld"))
                                Parametros(4).Campo = "NroHorPrv"
                                Parametros(4).Tipo = DbType.Double
                                Parametros(4).Valor = If(row.IsNull("NroHorPrv"), 0, row("NroHorPrv"))
                                Parametros(5).Campo = "CstEspCld"
                                Parametros(5).Tipo = DbType.Double
                                Parametros(5).Valor = If(row.IsNull("CstEspCld"), 0, row("CstEspCld"))
                                Parametros(6).Campo = "CodArtigo"
                                Parametros(6).Tipo = DbType.String
                                Parametros(6).Valor = If(row.IsNull("CodArtigo"), "", row("CodArtigo"))
                                Parametros(7).Campo = "QtdArtigo"
                                Parametros(7).Tipo = DbType.Double
                                Parametros(7).Valor = If(row.IsNull("QtdArtigo"), 0, row("QtdArtigo"))
                                Parametros(8).Campo = "CstArtigo"
                                Parametros(8).Tipo = DbType.Double
                                Parametros(8).Valor = If(row.IsNull("CstArtigo"), 0, row("CstArtigo"))
                                Parametros(9).Campo = "CodSrvico"
                                Parametros(9).Tipo = DbType.String
                                Parametros(9).Valor = If(row.IsNull("CodSrvico"), "", row("CodSrvico"))
                                Parametros(10).Campo = "DscSrvico"
                                Parametros(10).Tipo = DbType.String
                                Parametros(10).Valor = If(row.IsNull("DscSrvico"), "", row("DscSrvico"))
                                Parametros(11).Campo = "CodForNcd"
                                Parametros(11).Tipo = DbType.String
                                Parametros(11).Valor = If(row.IsNull("CodForNcd"), "", row("CodForNcd"))
                                Parametros(12).Campo = "ValAptPrv"
                                Parametros(12).Tipo = DbType.Double
                                Parametros(12).Valor = If(row.IsNull("ValAptPrv"), 0, row("ValAptPrv"))
                                Parametros(13).Campo = "CodConta_"
                                Parametros(13).Tipo = DbType.String
                                Parametros(13).Valor = If(row.IsNull("CodConta_"), "", row("CodConta_"))
                                Call Funções.BDInserir("PrevisaoBiblio", Parametros)
                            Next
                        End With
                    Catch ex As Exception
                        Dim frm As New Erro With {.Produto = Principal.Produto}
                        frm.CodErro.Text = ex.Message
                        frm.ShowDialog()
                    End Try
                End If
                BD.Clear()
            End Using

            ' Tool rows are copied the same way. Their new key comes from
            ' CalcularCódigoFerramentaBiblioteca with no plan argument and is still written to a
            ' column named UltAptPrv.
            sql = "SELECT CodTipObj, QtdFermta FROM FerrBiblio WHERE UltPlnMan = " & CodigoPlano
            Using BD As DataSet = Funções.BDSelect(sql)
                If BD.Tables.Count Then
                    Try
                        With BD.Tables(0)
                            For Each row As DataRow In .Rows
                                ' Four elements, indexes 0 to 3: key, plan, object type and
                                ' quantity.
                                Dim Parametros(3) As Functions.Param
                                Parametros(0).Campo = "UltAptPrv"
                                Parametros(0).Tipo = DbType.Double
                                Parametros(0).Valor = Funções.CalcularCódigoFerramentaBiblioteca()
                                Parametros(1).Campo = "UltPlnMan"
                                Parametros(1).Tipo = DbType.Double
                                Parametros(1).Valor = CodPlan
                                Parametros(2).Campo = "CodTipObj"
                                Parametros(2).Tipo = DbType.String
                                Parametros(2).Valor = If(row.IsNull("CodTipObj"), "", row("CodTipObj"))
                                Parametros(3).Campo = "QtdFermta"
                                Parametros(3).Tipo = DbType.Double
                                Parametros(3).Valor = If(row.IsNull("QtdFermta"), 0, row("QtdFermta"))
                                Call Funções.BDInserir("FerrBiblio", Parametros)
                            Next
                        End With
                    Catch ex As Exception
                        Dim frm As New Erro With {.Produto = Principal.Produto}
                        frm.CodErro.Text = ex.Message
                        frm.ShowDialog()
                    End Try
                End If
                BD.Clear()
            End Using

            ' Link rows with a null NomDocMto are skipped. The rest are copied without a generated
            ' key, and a null URLDocMto becomes False.
            sql = "SELECT CodDocMto, URLDocMto, NomDocMto FROM LinksBiblio WHERE UltPlnMan = " & CodigoPlano
            Using BD As DataSet = Funções.BDSelect(sql)
                If BD.Tables.Count Then
                    Try
                        With BD.Tables(0)
                            For Each row As DataRow In .Rows
                                If Not row.IsNull("NomDocMto") Then
                                    Dim Parametros(3) As Functions.Param
                                    Parametros(0).Campo = "UltPlnMan"
                                    Parametros(0).Tipo = DbType.Double
                                    Parametros(0).Valor = CodPlan
                                    Parametros(1).Campo = "CodDocMto"
                                    Parametros(1).Tipo = DbType.String
                                    Parametros(1).Valor = If(row.IsNull("CodDocMto"), "", row("CodDocMto"))
                                    Parametros(2).Campo = "URLDocMto"
                                    Parametros(2).Tipo = DbType.Boolean
                                    Parametros(2).Valor = If(row.IsNull("URLDocMto"), False, row("URLDocMto"))
                                    Parametros(3).Campo = "NomDocMto"
                                    Parametros(3).Tipo = DbType.String
                                    Parametros(3).Valor = row("NomDocMto")
                                    Call Funções.BDInserir("LinksBiblio", Parametros)
                                End If
                            Next
                        End With
                    Catch ex As Exception
                        Dim frm As New Erro With {.Produto = Principal.Produto}
                        frm.CodErro.Text = ex.Message
                        frm.ShowDialog()
                    End Try
                End If
                BD.Clear()
            End Using

        End If
    End Sub


#Region "  Tipos Objecto & Tipos Preparação"
    ''' <summary>
    ''' Opens the object-type picker with the current code preselected, taken from
    ''' CodTipoObjecto.Tag. On OK the text of the first selected item becomes the new code and
    ''' CarregarTipoObjecto reloads from it. Cancel leaves the Tag unchanged.
    ''' </summary>
    Public Sub SeleccionarTipoObjecto()
        With Principal.SelTiposObjectos
            .Parametrização = False
            If CodTipoObjecto.Tag <> "" Then .Item = CodTipoObjecto.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' This assumes the picker returns OK only with at least one item selected.
                ' SelectedItems(0) throws when nothing is selected.
                CodTipoObjecto.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarTipoObjecto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same pattern for preparation types. The code lives in CodTipoPrep.Tag and
    ''' CarregarTipoPreparacao reloads from it after OK.
    ''' </summary>
    Public Sub SeleccionarTipoPreparacao()
        With Principal.SelTiposPreparacao
            .Parametrização = False
            If CodTipoPrep.Tag <> "" Then .Item = CodTipoPrep.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodTipoPrep.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarTipoPreparacao()
            End If
        End With
    End Sub

#End Region

End Class
