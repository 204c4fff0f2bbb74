' Loads work orders from the Calibra table, joined to their lookup tables, into the form's object
' list view. It either replaces the list or merges the results into it and marks them as selected.
' CarregarOT builds one SELECT and appends the caller's condition. It turns each row into a
' PrincipalOTObjListView held in LVOTS, with code-plus-description labels, a status, an icon and a
' count in NroOTS, then rebinds, sorts and selects in LVPrincipalOT. DescontarEstadoOT reverses
' one status count, so that an order reloaded during a merge is counted only once. Both methods
' share LVOTS and NroOTS, and merging also extends the CondAbrirOT and CondiçãoImpOT filter
' strings.
Imports BrightIdeasSoftware
Imports GalteTra
Imports ObsaRen
Imports WindowsControl
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "OT"

    ''' <summary>
    ''' Condicao is concatenated as-is after the fixed WHERE clause, so it must be empty or start
    ''' with a connective such as "AND ...". When ApagarListagem is True, the list and its counters
    ''' are rebuilt from scratch. When it is False, the query results are merged into LVOTS, and
    ''' only the rows returned this time end up selected.
    ''' </summary>
    Public Sub CarregarOT(ByVal Condicao As String, ByVal ApagarListagem As Boolean)
        ' The grouping mode is read once here, so a change to Propriedades.OTModoAgrupar during
        ' the load takes effect only on the next call.
        Dim Agrupamento As Integer = Propriedades.OTModoAgrupar
        Dim SQL As String = String.Empty
        Dim Idioma As Integer = Propriedades.Idioma
        ' This empty instance is replaced by Propriedades.OTAlarmes only when the query returns
        ' rows, and it is consumed by VerificarOTAlarme for programmed orders.
        Dim AL As New OTAlarme

        ' The wait cursor is put back to Cursors.Default as the last step of the method.
        Me.Cursor = Cursors.WaitCursor

        ' In replace mode, the view is bound to the emptied list straight away and the counters
        ' are recreated and pushed to the display, so both show zero while the query runs.
        If ApagarListagem Then
            LVOTS.Clear()
            LVPrincipalOT.SetObjects(LVOTS)

            NroOTS = New OTNumero()
            ActualizarNumeroOT()
        Else

            ' In merge mode nothing is removed. The previous selection and every Selecionado flag
            ' are cleared, so that the flags set later in the loop mark only the rows returned by
            ' this query.
            LVPrincipalOT.SelectedObjects.Clear()

            For Each OTS As PrincipalOTObjListView In LVOTS.Where(Function(X) X.Selecionado)
                OTS.Selecionado = False
            Next
        End If

        StatusItem.Text = ""

        ' Alterar stays False for the whole rebuild and is set back to True only after the list,
        ' the selection and the status text are final.
        Alterar = False
        ' DoEvents lets the cleared list, the blank status text and the wait cursor repaint before
        ' the blocking query starts.
        System.Windows.Forms.Application.DoEvents()

        ' The DscParam calls insert description columns chosen by Idioma. Forneced and LocaisObj
        ' are each joined twice under different aliases, so the client name and the supplier name,
        ' and the object's location and the order's own location, come back as separate columns.
        SQL = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodSistem, " & DscParam.DscSistema(Idioma) & ", Calibra.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd As NomeCliente, Calibra.UltTrbPnd, " & DscParam.DscTrabPendente(Idioma) & ", Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd, Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, Funcionario.NomFunCnr, Calibra.StaOrdClb, WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.RegProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, Calibra.CodTipTrb, " & DscParam.DscTipTrabalho(Idioma) & ", TipTrabalho.CodTipMan, Objectos.CodLocObj AS CodLocalObjeto, LocaisObjeto.DscLocObj AS DscLocalObjeto, Calibra.CodLocObj AS CodLocalCalibra, LocaisCalibra.DscLocObj AS DscLocalCalibra "
        ' Every join is a LEFT JOIN, so an order whose object, system, cost centre or other lookup
        ' is missing still returns, with nulls in those columns.
        SQL = SQL & "FROM ((((((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN LocaisObj AS LocaisObjeto ON Objectos.CodLocObj = LocaisObjeto.CodLocObj) LEFT JOIN LocaisObj AS LocaisCalibra ON Calibra.CodLocObj = LocaisCalibra.CodLocObj) LEFT JOIN Sistemas ON Calibra.CodSistem = Sistemas.CodSistem) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN TrabPendente ON Calibra.UltTrbPnd = TrabPendente.UltTrbPnd) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) "
        ' Client and supplier codes share the Forneced table. A row passes only if its client code
        ' is empty or points to an entity of type 'C', and its supplier code is empty or points to
        ' one of type 'F'.
        SQL = SQL & "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " & Condicao

        Using DS As DataSet = Funções.BDSelect(SQL)

            ' When the query yields no table, the row loop is skipped, but the rebinding, the
            ' count and the empty-list message below still run.
            If DS.Tables.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows.Count <> 0 Then

                        AL = Propriedades.OTAlarmes

                        ' Agrupamento selects the grouping. Nenhum shows no groups, and the others
                        ' group and sort ascending on the column with the given AspectName. Any
                        ' other value keeps the previous grouping settings. FirstOrDefault yields
                        ' Nothing when no column has that AspectName.
                        If Agrupamento = Enumeradores.OTAgrupamento.Nenhum Then

                            LVPrincipalOT.ShowGroups = False

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Objeto Then

                            LVPrincipalOT.ShowGroups = True

                            ' Each branch uses the same column for grouping and for the primary
                            ' ascending sort, so the groups appear in code order. A null column
                            ' here leaves the view ungrouped by that key.
                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodObjeto")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodObjeto")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Sistema Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodSistema")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodSistema")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.CenCusto Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCentroCusto")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCentroCusto")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Cliente Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCliente")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCliente")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.TipTrab Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTipoTrabalho")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTipoTrabalho")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Especialidade Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodEspecialidade")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodEspecialidade")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Fornecedor Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodFornecedor")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodFornecedor")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Responsavel Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodResponsavel")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodResponsavel")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.TrabPendente Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTrabPendente")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTrabPendente")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Localizacao Then

                            LVPrincipalOT.ShowGroups = True

                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodLocalizacao")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodLocalizacao")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Estado Then

                            LVPrincipalOT.ShowGroups = True

                            ' Status groups by EstadoOT, the translated status text, rather than
                            ' by the short Estado code.
                            LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoOT")
                            LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoOT")

                            LVPrincipalOT.PrimarySortOrder = Windows.Forms.SortOrder.Ascending

                        End If

                        For Each DR As DataRow In DS.Tables(0).Rows

                            Dim TPOTSAux As PrincipalOTObjListView

                            If ApagarListagem Then
                                ' In replace mode every row gets a new object, even if the same
                                ' CodOrdClb appears in more than one row.
                                TPOTSAux = New PrincipalOTObjListView With {.Codigo = CType(DR("CodOrdClb"), String)}
                            Else
                                'Adiciona a OT se ela não existir nas ots carregadas
                                TPOTSAux = LVOTS.FirstOrDefault(Function(X) X.Codigo = DR("CodOrdClb"))
                                ' A reused object keeps the values it already had in any field
                                ' that is assigned below only when its column is non-empty, such
                                ' as CodCentroCusto or CodLocalizacao.
                                If TPOTSAux Is Nothing Then
                                    TPOTSAux = New PrincipalOTObjListView With {.Codigo = CType(DR("CodOrdClb"), String)}
                                Else
                                    ' The old status is subtracted before the new one is added
                                    ' further down. For example, an order listed as "EM" that
                                    ' comes back as "TM" gives Curso -1 and Terminados +1, so the
                                    ' total stays the same.
                                    DescontarEstadoOT(TPOTSAux.Estado)
                                End If
                            End If

                            ' For an internal entity (FlgTipEnt "I"), the cost centre label is the
                            ' code followed by whatever DscCentroCusto returns for this row in the
                            ' current language.
                            If Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "I" AndAlso Not DR.IsNull("CodCenCst") AndAlso DR("CodCenCst") <> "" Then
                                TPOTSAux.CodCentroCusto = DR("CodCenCst") & DscParam.DscCentroCusto(DR, Idioma, True)
                            End If

                            ' For an external entity (FlgTipEnt "E"), the client label is built
                            ' the same way as the labels below. Code "C01" with name "Alfa" gives
                            ' "C01 - Alfa", and a missing name leaves just "C01".
                            If Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not DR.IsNull("CodCliNte") AndAlso DR("CodCliNte") <> "" Then
                                TPOTSAux.CodCliente = DR("CodCliNte") & If(Not DR.IsNull("NomeCliente") AndAlso DR("NomeCliente") <> "", " - " & DR("NomeCliente"), "")
                            End If

                            If Not DR.IsNull("CodEspCld") AndAlso DR("CodEspCld") <> "" Then TPOTSAux.CodEspecialidade = DR("CodEspCld") & If(Not DR.IsNull("DscEspCld") AndAlso DR("DscEspCld") <> "", " - " & DR("DscEspCld"), "")
                            If Not DR.IsNull("CodForNcd") AndAlso DR("CodForNcd") <> "" Then TPOTSAux.CodFornecedor = DR("CodForNcd") & If(Not DR.IsNull("NomeFornecedor") AndAlso DR("NomeFornecedor") <> "", " - " & DR("NomeFornecedor"), "")
                            If Not DR.IsNull("CodObjeto") AndAlso DR("CodObjeto") <> "" Then TPOTSAux.CodObjeto = DR("CodObjeto") & If(Not DR.IsNull("DscObjeto") AndAlso DR("DscObjeto") <> "", " - " & DR("DscObjeto"), "")
                            If Not DR.IsNull("CodFunCnr") AndAlso DR("CodFunCnr") <> "" Then TPOTSAux.CodResponsavel = DR("CodFunCnr") & If(Not DR.IsNull("NomFunCnr") AndAlso DR("NomFunCnr") <> "", " - " & DR("NomFunCnr"), "")
                            If Not DR.IsNull("CodSistem") AndAlso DR("CodSistem") <> "" Then TPOTSAux.CodSistema = DR("CodSistem") & DscParam.DscSistema(DR, Idioma, True)
                            If Not DR.IsNull("CodTipTrb") AndAlso DR("CodTipTrb") <> "" Then TPOTSAux.CodTipoTrabalho = DR("CodTipTrb") & DscParam.DscTipTrabalho(DR, Idioma, True)
                            ' The pending-work label comes entirely from DscTrabPendente, called
                            ' with False, so no raw code is concatenated in front of it.
                            If Not DR.IsNull("UltTrbPnd") Then TPOTSAux.CodTrabPendente = DscParam.DscTrabPendente(DR, Idioma, False)
                            ' The order's own location takes precedence, and the object's location
                            ' is used only when the order has none.
                            If Not DR.IsNull("CodLocalCalibra") AndAlso DR("CodLocalCalibra") <> "" Then
                                TPOTSAux.CodLocalizacao = DR("CodLocalCalibra") & If(Not DR.IsNull("DscLocalCalibra") AndAlso DR("DscLocalCalibra") <> "", " - " & DR("DscLocalCalibra"), "")
                            ElseIf Not DR.IsNull("CodLocalObjeto") AndAlso DR("CodLocalObjeto") <> "" Then
                                TPOTSAux.CodLocalizacao = DR("CodLocalObjeto") & If(Not DR.IsNull("DscLocalObjeto") AndAlso DR("DscLocalObjeto") <> "", " - " & DR("DscLocalObjeto"), "")
                            End If
                            TPOTSAux.CodTipMan = If(Not DR.IsNull("CodTipMan"), DR("CodTipMan"), "")
                            TPOTSAux.CodTipTrb = If(Not DR.IsNull("CodTipTrb"), DR("CodTipTrb"), "")
                            TPOTSAux.Descricao = If(Not DR.IsNull("DscOrdClb"), DR("DscOrdClb"), "")
                            ' Entidade starts from the object label and then appends the cost
                            ' centre or the client according to FlgTipEnt. "OB1 - Pump" with
                            ' client "C01 - Alfa" becomes "OB1 - Pump / C01 - Alfa", and an empty
                            ' object label drops the separator.
                            TPOTSAux.Entidade = TPOTSAux.CodObjeto
                            If Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "I" Then
                                TPOTSAux.Entidade &= If(Not String.IsNullOrEmpty(TPOTSAux.Entidade), " / ", "") & TPOTSAux.CodCentroCusto
                            ElseIf Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "E" Then
                                TPOTSAux.Entidade &= If(Not String.IsNullOrEmpty(TPOTSAux.Entidade), " / ", "") & TPOTSAux.CodCliente
                            End If
                            ' True shows the speciality and False the supplier. Null clears
                            ' Interventor, and the responsible person is then appended
                            ' after " / ".
                            If Not DR.IsNull("FlgIntExt") AndAlso DR("FlgIntExt") Then
                                TPOTSAux.Interventor = TPOTSAux.CodEspecialidade
                            ElseIf Not DR.IsNull("FlgIntExt") AndAlso Not DR("FlgIntExt") Then
                                TPOTSAux.Interventor = TPOTSAux.CodFornecedor
                            Else
                                TPOTSAux.Interventor = ""
                            End If
                            If Not DR.IsNull("CodFunCnr") AndAlso DR("CodFunCnr") <> "" Then TPOTSAux.Interventor &= If(Not String.IsNullOrEmpty(TPOTSAux.Interventor), " / ", "") & TPOTSAux.CodResponsavel

                            ' Each recognised status adds one to its counter in NroOTS. In merge
                            ' mode the counters are not recreated, so the counts accumulate on top
                            ' of the previous load, after an order already listed has had its
                            ' previous status discounted.
                            If Not DR.IsNull("StaOrdClb") AndAlso DR("StaOrdClb").ToString.ToUpper = "PR" Then
                                NroOTS.Programados += 1
                                TPOTSAux.Estado = "PR"
                                TPOTSAux.EstadoOT = LoadString("F0417")
                                TPOTSAux.Cor = SystemColors.WindowText
                            ElseIf Not DR.IsNull("StaOrdClb") AndAlso DR("StaOrdClb").ToString.ToUpper = "EM" Then

                                ' When either checkbox is visible, an "EM" order is split further
                                ' by its WebOt status. A missing or empty value counts as in
                                ' progress, "R" as executed and "A" as approved. Any other value
                                ' changes no counter and leaves Estado, EstadoOT and Imagem as
                                ' they were.
                                If CBOTExecutada.Visible Or CBOTAprovada.Visible Then

                                    ' A null DatLimExe fails the deadline test in the icon choice,
                                    ' so an order with no execution limit always gets the
                                    ' not-exceeded icon.
                                    If DR.IsNull("StaOrClEx") OrElse DR("StaOrClEx") = "" Then
                                        NroOTS.Curso += 1
                                        TPOTSAux.Estado = "EM"
                                        TPOTSAux.EstadoOT = LoadString("F0418")
                                        TPOTSAux.Imagem = If(Not DR.IsNull("DatLimExe") AndAlso DR("DatLimExe") <= Now, 28, 15) 'Verifica se a data limite de execução encontra-se excedida.
                                    ElseIf Not DR.IsNull("StaOrClEx") AndAlso DR("StaOrClEx") = "R" Then
                                        NroOTS.Executadas += 1
                                        TPOTSAux.Estado = "R"
                                        TPOTSAux.EstadoOT = LoadString("F4019")
                                        TPOTSAux.Imagem = 40
                                    ElseIf Not DR.IsNull("StaOrClEx") AndAlso DR("StaOrClEx") = "A" Then
                                        NroOTS.Aprovadas += 1
                                        TPOTSAux.Estado = "A"
                                        TPOTSAux.EstadoOT = LoadString("F4020")
                                        TPOTSAux.Imagem = 42
                                    End If
                                Else
                                    ' With both checkboxes hidden, every "EM" order counts as in
                                    ' progress, whatever its WebOt status.
                                    NroOTS.Curso += 1
                                    TPOTSAux.Estado = "EM"
                                    TPOTSAux.EstadoOT = LoadString("F0418")
                                    TPOTSAux.Imagem = If(Not DR.IsNull("DatLimExe") AndAlso DR("DatLimExe") <= Now, 28, 15) 'Verifica se a data limite de execução encontra-se excedida.
                                End If

                                TPOTSAux.Cor = SystemColors.WindowText


                            ElseIf Not DR.IsNull("StaOrdClb") AndAlso DR("StaOrdClb").ToString.ToUpper = "TM" Then
                                NroOTS.Terminados += 1
                                TPOTSAux.Estado = "TM"
                                TPOTSAux.EstadoOT = LoadString("F0419")
                                TPOTSAux.Cor = SystemColors.WindowText
                                TPOTSAux.Imagem = 16
                            ElseIf Not DR.IsNull("StaOrdClb") AndAlso DR("StaOrdClb").ToString.ToUpper = "HI" Then
                                NroOTS.Encerrados += 1
                                TPOTSAux.Estado = "HI"
                                TPOTSAux.EstadoOT = LoadString("F2943")
                                TPOTSAux.Cor = Color.Gray
                                TPOTSAux.Imagem = 38
                            ElseIf Not DR.IsNull("StaOrdClb") AndAlso DR("StaOrdClb").ToString.ToUpper = "NR" Then
                                NroOTS.NaoRealizado += 1
                                TPOTSAux.Estado = "NR"
                                TPOTSAux.EstadoOT = LoadString("F2349")
                                TPOTSAux.Cor = SystemColors.WindowText
                                TPOTSAux.Imagem = 48
                            Else
                                TPOTSAux.Cor = SystemColors.WindowText
                                TPOTSAux.Imagem = -1
                            End If

                            TPOTSAux.DataProgramado = If(Not DR.IsNull("DatProClb"), DR("DatProClb"), Nothing)

                            ' Only programmed orders get an alarm icon, and it overwrites the icon
                            ' set above.
                            If TPOTSAux.Estado = "PR" Then

                                ' Sistematica is True only when FlgPlando and FlgSistem are both
                                ' non-null and true. Missing numeric periodicity values default to
                                ' 0.
                                Dim Periodicidade As New OTPeriodicidade With {.DataProgramada = TPOTSAux.DataProgramado, .DataUltima = If(Not DR.IsNull("DatUltClb"), DR("DatUltClb"), Nothing),
                                                                                    .Sistematica = If(Not DR.IsNull("FlgPlando") AndAlso DR("FlgPlando") AndAlso Not DR.IsNull("FlgSistem") AndAlso DR("FlgSistem"), True, False),
                                                                                    .UnidadeCalendario = If(Not DR.IsNull("PrdOrdClb"), DR("PrdOrdClb"), 0),
                                                                                    .PeriodicidadeCalendario = If(Not DR.IsNull("NroPrdClb"), DR("NroPrdClb"), 0),
                                                                                    .PeriodicidadeRegistos = If(Not DR.IsNull("NroPrdReg"), DR("NroPrdReg"), 0),
                                                                                    .FMD = If(Not DR.IsNull("ObjFunDia"), DR("ObjFunDia"), 0)}

                                ' Green, yellow, orange and red each map to one icon. Any other
                                ' colour returned leaves Imagem unchanged.
                                Dim CorAux As Color = Trabalhos.VerificarOTAlarme(AL, Periodicidade)

                                If CorAux = Color.Green Then

                                    TPOTSAux.Imagem = 12

                                ElseIf CorAux = Color.Yellow Then

                                    TPOTSAux.Imagem = 13

                                ElseIf CorAux = Color.Orange Then

                                    TPOTSAux.Imagem = 46

                                ElseIf CorAux = Color.Red Then

                                    TPOTSAux.Imagem = 14

                                End If

                            End If

                            ' A programmed reading of 0 is stored as Nothing, just like a null
                            ' one. A value that cannot convert to Double throws and ends the loop
                            ' through the Catch below.
                            TPOTSAux.RegProgramado = If(Not DR.IsNull("RegProClb") AndAlso CType(DR("RegProClb"), Double) <> 0, DR("RegProClb"), Nothing)
                            TPOTSAux.DataInicio = If(Not DR.IsNull("DatIniClb"), DR("DatIniClb"), Nothing)
                            TPOTSAux.DataFim = If(Not DR.IsNull("DatFimClb"), DR("DatFimClb"), Nothing)

                            If ApagarListagem Then
                                LVOTS.Add(TPOTSAux)
                            Else

                                ' The lookup also finds the object reused above, so an order
                                ' already listed is flagged rather than added a second time.
                                If LVOTS.FirstOrDefault(Function(X) X.Codigo = TPOTSAux.Codigo) IsNot Nothing Then

                                    LVOTS.FirstOrDefault(Function(X) X.Codigo = TPOTSAux.Codigo).Selecionado = True

                                Else

                                    TPOTSAux.Selecionado = True
                                    LVOTS.Add(TPOTSAux)

                                End If

                                ' The first entry starts with "AND" and later ones with "OR".
                                ' Codes 1 then 2 give "AND (Calibra.CodOrdClb = '1' ) OR
                                ' (Calibra.CodOrdClb = '2' ) ". External orders add the
                                ' client-type test inside their parenthesis. The string is not
                                ' reset here, so it keeps growing across merge calls.
                                CondAbrirOT &= If(CondAbrirOT = "", "AND ", "OR ") & "(Calibra.CodOrdClb = '" & FixString(TPOTSAux.Codigo) & "' " & If(Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "E", "AND Forneced.CodTipEnt = 'C') ", ") ")
                                ' This builds the same list of codes as CondAbrirOT, but with
                                ' braced field names and without the client-type test.
                                CondiçãoImpOT &= If(CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(TPOTSAux.Codigo) & "' "

                            End If

                        Next

                    End If

                Catch ex As Exception

                    ' The exception message is shown in the Erro dialog. Rows after the failing
                    ' one are not loaded, but the rebinding, the sorting and the status update
                    ' below still run with whatever LVOTS holds.
                    Dim E As New Erro

                    E.Produto = Produto
                    E.CodErro.Text = ex.Message
                    E.ShowDialog()
                End Try
            End If

            DS.Clear()
        End Using

        ' The full list is rebound and then sorted, so the primary sort column chosen by the
        ' grouping branch takes effect.
        LVPrincipalOT.SetObjects(LVOTS)

        LVPrincipalOT.Sort()

        Funções.RedimListView(LVPrincipalOT)

        ' The sort glyph follows the column and order stored in CSOT, not the grouping column set
        ' above.
        LVPrincipalOT.SetSortIcon(CSOT.SortColumn, CSOT.Order)

        If LVOTS.Where(Function(X) X.Selecionado) IsNot Nothing Then

            ' Every model flagged Selecionado is selected, and the view scrolls to the first of
            ' them.
            LVPrincipalOT.SelectedObjects = LVOTS.Where(Function(X) X.Selecionado).ToList
            LVPrincipalOT.EnsureModelVisible(LVOTS.FirstOrDefault(Function(X) X.Selecionado))

        End If

        ' Orders are counted by distinct Codigo, so rows with codes A, A and B report 2. With
        ' none, the clear link is disabled and an information message is shown instead.
        If LVOTS.GroupBy(Function(X) X.Codigo).Count <> 0 Then
            StatusItem.Text = LVOTS.GroupBy(Function(X) X.Codigo).Count & " " & LoadString("F0432")
            LBLVLimpar.Enabled = True
        Else

            StatusItem.Text = ""
            LBLVLimpar.Enabled = False
            MsgBox(LoadString("F1090"), MsgBoxStyle.Information, LoadString("F0020"))

        End If

        Alterar = True

        ' The counters are shown only after the whole load, so the display reflects the final
        ' totals, including the subtractions made in merge mode.
        ActualizarNumeroOT()

        SeleccionarTipoTrabalho()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Undoes exactly one increment made by CarregarOT for the given status code. Any other code,
    ''' including an empty one, changes nothing.
    ''' </summary>
    Private Sub DescontarEstadoOT(ByVal Estado As String)
        Select Case Estado
            Case "PR" : NroOTS.Programados -= 1
            Case "EM" : NroOTS.Curso -= 1
            Case "R" : NroOTS.Executadas -= 1
            Case "A" : NroOTS.Aprovadas -= 1
            Case "TM" : NroOTS.Terminados -= 1
            Case "HI" : NroOTS.Encerrados -= 1
            Case "NR" : NroOTS.NaoRealizado -= 1
        End Select
    End Sub

#End Region

End Class
