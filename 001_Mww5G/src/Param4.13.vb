' Fills the form's LVParam list view with work orders read from the database, in two variants: a
' general list filtered by a caller-supplied SQL condition, and a project list limited to the
' current project's calendar and sheet codes. Both methods follow the same path: they clear and
' freeze the list, build a SELECT, read the rows through Funções.BDSelect, and turn each row into
' a ListViewItem with text columns, a Tag holding the upper-cased state code, and an icon and
' colour chosen from that state. Programmed ("PR") orders take their icon from
' Trabalhos.VerificarOTAlarme, using the alarm times read once from Propriedades.OTAlarmes. All
' items are added in one call, after which the CSParam sorter is reattached, the status label and
' the Limpar controls are updated, and the columns are resized.
Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    'OBJECTOS DE CLASSE
    'VARIÁVEIS DE CLASSE
    '********************************************************************************************************************************
    '* ROTINA PARA CARREGA A "listview" QUE MOSTRA AS ORDENS DE TRABALHO INCLUINDO AS ORDENS DO ROGRAMA                              *
    '********************************************************************************************************************************
    Sub CarregarOT(ByVal Condicao As String)

        ' Stays a default instance unless the query returns rows; then Propriedades.OTAlarmes is
        ' read once and reused for every "PR" row instead of once per row.
        Dim TPOTAlarme As New ObsaRen.OTAlarme          'Variável que guarda os tempos da OT para colocar o alarme
        Dim CmdSql As String = String.Empty             'Variável que guarda o comando SQL
        ' Reused for every date column; Nothing for a DateTime is its default value, and the "Cl
        ' <> Nothing" tests below treat that value as "no date", leaving the cell empty.
        Dim Cl As DateTime = Nothing                    'Variável que guarda a data limite
        Dim CodE As String = String.Empty               'Variável que guarda o estado da OT
        Dim ItensLista As New List(Of ListViewItem)     'Variavel que guarda os itens a inserir na listview
        Dim Descricao As String = String.Empty          'Variável que guarda a descrição dos parâmetros

        ' The wait cursor lasts until the default cursor is restored at the end of the routine.
        Cursor = Cursors.WaitCursor

        LVParam.Items.Clear()
        ' The sorter is detached while the items are added so the list is not re-sorted during the
        ' fill; it is reattached and sorted once at the end.
        LVParam.ListViewItemSorter = Nothing
        ' Redrawing is suspended until EndUpdate in the final With block.
        LVParam.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the form repaint the cleared list, the empty status label and the wait cursor
        ' before the query blocks the UI thread.
        Application.DoEvents()

        'OBTÉM OS DADOS DA(S) ORDEM(S) DE TRABALHO
        CmdSql = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, " &
                 "Calibra.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd, Calibra.StaOrdClb, " &
                 "WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, " &
                 "Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe " &
                 "FROM (((((Calibra LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                 "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                 "LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) " &
                 "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " & Condicao

        ' The WHERE keeps orders with no client code and orders whose client is of type 'C';
        ' Condicao is appended right after that clause, so it must be empty or start with a clause
        ' that can follow it, such as " AND ...". The column from DscParam.DscCentroCusto(Idioma)
        ' is read back per row for the cost-centre text.
        Using RSOT As DataSet = Funções.BDSelect(CmdSql)
            ' With no table, no rows are added, so the list stays empty and the "no orders"
            ' message below is shown.
            If RSOT.Tables.Count <> 0 Then

                Try
                    ' An empty result keeps the default alarm settings, which no row needs anyway.
                    If RSOT.Tables(0).Rows.Count <> 0 Then TPOTAlarme = Propriedades.OTAlarmes

                    For Each DtRw As DataRow In RSOT.Tables(0).Rows
                        'ESTE TRATAMENTO FOI COLOCADO DEVIDO À ALTERAÇÃO DE ESTRUTURAS E A ALGUNS ERROS
                        Dim Lvl As New ListViewItem With {.Text = If(DtRw.IsNull("CodOrdClb"), "", DtRw("CodOrdClb"))}
                        ' Null columns become "", so every item gets the same seven columns in the
                        ' same order: code, description, object/owner, state text, programmed
                        ' date, start date, end date.
                        Lvl.SubItems.Add(If(DtRw.IsNull("DscOrdClb"), "", DtRw("DscOrdClb")))

                        ' Descricao is reused: first for the object/owner column, then for the
                        ' state text.
                        Descricao = ""
                        'VERIFICA SE A ORDEM DE TRABALHO FOI ASSOCIADA A UM OBJECTO (CÓDIGO E DESCRIÇÃO)
                        If Not DtRw.IsNull("CodObjeto") AndAlso DtRw("CodObjeto") <> "" Then
                            ' Example: CodObjeto "X1" with DscObjeto "Pump" gives "X1 - Pump"; a
                            ' null or empty description gives just "X1".
                            Descricao = DtRw("CodObjeto") & If(Not DtRw.IsNull("DscObjeto") AndAlso DtRw("DscObjeto") <> "", " - " & DtRw("DscObjeto"), "")
                        End If

                        ' FlgTipEnt is compared upper-cased, so "i" and "e" also match; any other
                        ' value or null leaves only the object part in the column.
                        If Not DtRw.IsNull("FlgTipEnt") AndAlso DtRw("FlgTipEnt").ToString.ToUpper = "I" Then
                            'VERIFICA SE A ORDEM DE TRABALHO FOI ASSOCIADA A UM CENTRO DE CUSTO (CÓDIGO E DESCRIÇÃO)
                            If Not DtRw.IsNull("CodCenCst") AndAlso DtRw("CodCenCst") <> "" Then
                                ' " / " is inserted only when an object part already exists,
                                ' giving e.g. "X1 - Pump / " followed by the cost-centre code and
                                ' the text DscCentroCusto builds from the row for the current
                                ' language.
                                Descricao &= (If(Descricao <> "", " / ", "")) & DtRw("CodCenCst") & DscParam.DscCentroCusto(DtRw, Idioma, True)
                            End If
                        ElseIf Not DtRw.IsNull("FlgTipEnt") AndAlso DtRw("FlgTipEnt").ToString.ToUpper = "E" Then
                            'VERIFICA SE A ORDEM DE TRABALHO FOI ASSOCIADA AO RESPONSÁVEL DA ORDEM DE TRABALHO INTERNA (CÓDIGO E DESCRIÇÃO)
                            If Not DtRw.IsNull("CodCliNte") AndAlso DtRw("CodCliNte") <> "" Then
                                ' Example: object "X1 - Pump" and client "F10" named "Name" gives
                                ' "X1 - Pump / F10 - Name"; with no object it is just "F10 -
                                ' Name".
                                Descricao &= (If(Descricao <> "", " / ", "")) & DtRw("CodCliNte") & If(Not DtRw.IsNull("NomFtsFcd") AndAlso DtRw("NomFtsFcd") <> "", " - " & DtRw("NomFtsFcd"), "")
                            End If
                        End If
                        Lvl.SubItems.Add(Descricao)

                        ' The upper-cased state code drives the state text, which date columns are
                        ' filled, and the icon and colour; a null state becomes "".
                        CodE = If(Not DtRw.IsNull("StaOrdClb"), DtRw("StaOrdClb").ToString.ToUpper, "")
                        Descricao = ""
                        ' A code not listed here leaves the state column blank.
                        Select Case CodE
                            Case "PR"
                                Descricao = Funções.LoadString("F0417")        'PARAMETRO ID: F0417 "Programado"

                            Case "EM"
                                ' When either option is on, the external state StaOrClEx from
                                ' WebOt refines "EM": null or empty means still to execute, "R"
                                ' refused, "A" in approval, and any other value leaves the column
                                ' blank.
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If DtRw.IsNull("StaOrClEx") OrElse DtRw("StaOrClEx") = "" Then
                                        Descricao = Funções.LoadString("F0418")  'PARAMETRO ID: F0418 "por executar"
                                    ElseIf Not DtRw.IsNull("StaOrClEx") AndAlso DtRw("StaOrClEx") = "R" Then
                                        Descricao = Funções.LoadString("F4019")  'PARAMETRO ID: F4019 "Recusado"
                                    ElseIf Not DtRw.IsNull("StaOrClEx") AndAlso DtRw("StaOrClEx") = "A" Then
                                        Descricao = Funções.LoadString("F4020")  'PARAMETRO ID: F4020 "Em Aprovação"
                                    End If
                                Else
                                    ' With both options off, every "EM" order shows as still to
                                    ' execute, whatever its WebOt state.
                                    Descricao = Funções.LoadString("F0418")      'PARAMETRO ID: F0418 "por executar"
                                End If

                            Case "HI"
                                Descricao = Funções.LoadString("F2943")          'PARAMETRO ID: F2943 "Histórico"

                            Case "TM"
                                Descricao = Funções.LoadString("F0419")          'PARAMETRO ID: F0419 "Terminada"

                            Case "NR"
                                Descricao = Funções.LoadString("F2349")          'PARAMETRO ID: F2349 "Não Relevante"
                        End Select
                        ' The Tag carries the same code used here, "" when the state was null.
                        Lvl.Tag = CodE
                        Lvl.SubItems.Add(Descricao)

                        ' The programmed date is shown for every state, not only "PR".
                        Cl = If(DtRw.IsNull("DatProClb"), Nothing, DtRw("DatProClb"))
                        Lvl.SubItems.Add(If(Cl <> Nothing, Cl.ToString(Propriedades.DateFormat), ""))

                        ' Only programmed orders get an alarm icon; the state Select further down
                        ' has no "PR" case, so this icon is the final one.
                        If CodE = "PR" Then
                            Dim TPOT As New ObsaRen.OTPeriodicidade With {
                                .DataProgramada = Cl,
                                .DataUltima = If(DtRw.IsNull("DatUltClb"), Nothing, DtRw("DatUltClb"))
                            }
                            With TPOT
                                ' True only when FlgPlando and FlgSistem are both non-null and
                                ' true; e.g. FlgPlando true with FlgSistem null gives False.
                                .Sistematica = If(DtRw.IsNull("FlgPlando") OrElse Not CBool(DtRw("FlgPlando")), False, If(DtRw.IsNull("FlgSistem") OrElse Not CBool(DtRw("FlgSistem")), False, True))
                                ' The null columns in this block become 0 before they are passed
                                ' to the periodicity check.
                                .UnidadeCalendario = If(DtRw.IsNull("PrdOrdClb"), 0, DtRw("PrdOrdClb"))
                                .PeriodicidadeCalendario = If(DtRw.IsNull("NroPrdClb"), 0, DtRw("NroPrdClb"))
                                .PeriodicidadeRegistos = If(DtRw.IsNull("NroPrdReg"), 0, DtRw("NroPrdReg"))
                                .FMD = If(DtRw.IsNull("ObjFunDia"), 0, DtRw("ObjFunDia"))
                            End With
                            ' The returned colour is matched against four named colours; any other
                            ' colour leaves the icon at its default.
                            Select Case Trabalhos.VerificarOTAlarme(TPOTAlarme, TPOT)
                                Case Drawing.Color.Green
                                    Lvl.ImageIndex = 12

                                Case Drawing.Color.Yellow
                                    Lvl.ImageIndex = 13

                                Case Drawing.Color.Orange
                                    Lvl.ImageIndex = 46

                                Case Drawing.Color.Red
                                    Lvl.ImageIndex = 14
                            End Select
                        End If

                        Cl = Nothing
                        ' The start date is shown for every state except "PR" and "NR", so "EM",
                        ' "TM", "HI" and unknown codes show it.
                        If CodE <> "PR" And CodE <> "NR" Then Cl = If(DtRw.IsNull("DatIniClb"), Nothing, DtRw("DatIniClb"))
                        Lvl.SubItems.Add(If(Cl <> Nothing, Cl.ToString(Propriedades.DateFormat), ""))

                        Cl = Nothing
                        ' The end date is shown only for finished ("TM") and historical ("HI")
                        ' orders.
                        If CodE = "TM" Or CodE = "HI" Then Cl = If(DtRw.IsNull("DatFimClb"), Nothing, DtRw("DatFimClb"))
                        Lvl.SubItems.Add(If(Cl <> Nothing, Cl.ToString(Propriedades.DateFormat), ""))

                        ' Sets icon and text colour per state; "HI" rows are grayed, "" rows get
                        ' no icon, and "PR" or unknown codes keep whatever icon they already have.
                        Select Case CodE
                            Case "EM"
                                Lvl.ForeColor = SystemColors.WindowText
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If DtRw.IsNull("StaOrClEx") OrElse DtRw("StaOrClEx") = "" Then
                                        Cl = If(DtRw.IsNull("DatLimExe"), Nothing, DtRw("DatLimExe"))
                                        ' Overdue check: a limit date not later than now gives
                                        ' icon 28, otherwise 15. E.g. a limit of yesterday gives
                                        ' 28, and a null limit (Cl = Nothing) gives 15.
                                        Lvl.ImageIndex = If(Cl <> Nothing And Cl <= Now, 28, 15)
                                    ElseIf Not DtRw.IsNull("StaOrClEx") AndAlso DtRw("StaOrClEx") = "R" Then
                                        ' Refused and in-approval orders get their own icons, 40
                                        ' and 42; any other WebOt state keeps the default icon.
                                        Lvl.ImageIndex = 40
                                    ElseIf Not DtRw.IsNull("StaOrClEx") AndAlso DtRw("StaOrClEx") = "A" Then
                                        Lvl.ImageIndex = 42
                                    End If
                                Else 'AS ORDENS QUE NÃO TÊM COMO FAZER QUALQUER OUTRO TIPO DE ESTADO FICAM A POR EXECUTAR
                                    Cl = If(DtRw.IsNull("DatLimExe"), Nothing, DtRw("DatLimExe"))
                                    Lvl.ImageIndex = If(Cl <> Nothing And Cl <= Now, 28, 15)
                                End If

                            Case "TM"
                                Lvl.ForeColor = SystemColors.WindowText
                                Lvl.ImageIndex = 16

                            Case "HI"
                                Lvl.ForeColor = Color.Gray
                                Lvl.ImageIndex = 38

                            Case "NR"
                                Lvl.ForeColor = SystemColors.WindowText
                                Lvl.ImageIndex = 48

                            Case ""
                                Lvl.ForeColor = SystemColors.WindowText
                                Lvl.ImageIndex = -1
                        End Select
                        ' Items are collected first and added in one AddRange, avoiding one
                        ' insertion per row.
                        ItensLista.Add(Lvl)
                    Next

                    LVParam.Items.AddRange(ItensLista.ToArray())

                Catch ex As Exception
                    ' Any exception in the loop skips the AddRange, so the list stays empty after
                    ' this dialog and the "no orders" message is shown too.
                    Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If

            ' Empties the DataSet before the Using block disposes it.
            RSOT.Clear()
        End Using

        With LVParam
            ' The sorter is reattached and applied once; SetSortIcon marks the current sort column
            ' and direction in the header before redrawing resumes.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()

            ' Example: 12 loaded rows give "12 " followed by the F0432 text; an empty list clears
            ' the label.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0432"), "") ' PARAMETRO ID: F0432 = "Ordens de Trabalho"

            ' The clear commands are enabled only when there is something to clear.
            Limpar.Enabled = (.Items.Count <> 0)
            LimparMenuItem.Enabled = (.Items.Count <> 0)

            If .Items.Count = 0 Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))  'PARAMETRO ID: F1090 Não foram encontradas ordens de trabalho.
        End With

        ' Called after EndUpdate, so it works on the final, sorted content.
        Funções.RedimListView(LVParam)

        Cursor = Cursors.Default

    End Sub
    '********************************************************************************************************************************
    '* ROTINA PARA CARREGA A "listview" QUE MOSTRA AS ORDENS DE TRABALHO DE PROJECTOS                                               *
    '********************************************************************************************************************************
    Sub CarregarOTProjecto(ByVal Condicao As String)

        ' Same local roles as in CarregarOT; the alarm settings are read only when the query
        ' returns rows.
        Dim TPOTAlarme As New ObsaRen.OTAlarme          'Variável que guarda os tempos da OT para colocar o alarme
        Dim CmdSql As String = String.Empty             'Variável que guarda o comando SQL
        Dim Cl As DateTime = Nothing                    'Variável que guarda a data limite
        Dim CodE As String = String.Empty               'Variável que guarda o estado da OT
        Dim ItensLista As New List(Of ListViewItem)     'Variavel que guarda os itens a inserir na listview
        Dim Descricao As String = String.Empty          'Variável que guarda a descrição dos parâmetros

        Cursor = Cursors.WaitCursor

        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        ' Sorting and redrawing are suspended during the fill, as in CarregarOT.
        LVParam.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the cleared list and the wait cursor show before the query runs.
        Application.DoEvents()

        'OBTÉM OS DADOS DA(S) ORDEM(S) DE TRABALHO
        CmdSql = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.CodObjeto, Objectos.DscObjeto, " &
                 "Calibra.Tempo_Clb, Calibra.NroPrdClb, Calibra.PrdOrdClb, " &
                 "Calibra.StaOrdClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, " &
                 "Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.CodFicha_, Calibra.CodFicPrx, Calibra.DatLimExe " &
                 "FROM ((((Calibra LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                 "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                 "WHERE ((Calibra.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C') OR Calibra.FlgTipEnt = 'I') " &
                 "AND Calibra.NroPrdClb = " & InfoProjecto.Calendario & " AND Calibra.PrdOrdClb = " & InfoProjecto.UndCalendario &
                 " AND (Calibra.CodFicha_ IS NOT NULL AND Calibra.CodFicha_ <> '' AND Calibra.CodFicPrx IS NOT NULL AND Calibra.CodFicPrx <> ''" &
                 " AND Calibra.CodFicha_ = Calibra.CodFicPrx) " &
                 "AND (Calibra.UltPrjeto IS NULL OR Calibra.UltPrjeto = -1 OR Calibra.UltPrjeto = 0 OR Calibra.UltPrjeto = " & InfoProjecto.CodIntProjecto & ") " & CondOT & Condicao

        ' The WHERE keeps external orders whose client is of type 'C' and all internal orders,
        ' with the project's calendar number and unit, non-empty and equal CodFicha_ and
        ' CodFicPrx, and UltPrjeto null, -1, 0 or this project's code; CondOT and then Condicao
        ' are appended after it.
        Using RSOT As DataSet = Funções.BDSelect(CmdSql)
            If RSOT.Tables.Count <> 0 Then

                Try
                    ' A non-empty result reads the alarm settings once for the whole loop.
                    If RSOT.Tables(0).Rows.Count <> 0 Then TPOTAlarme = Propriedades.OTAlarmes

                    For Each DtRw As DataRow In RSOT.Tables(0).Rows
                        'ESTE TRATAMENTO FOI COLOCADO DEVIDO À ALTERAÇÃO DE ESTRUTURAS E A ALGUNS ERROS
                        Dim Lvl As New ListViewItem With {.Text = If(DtRw.IsNull("CodOrdClb"), "", DtRw("CodOrdClb"))}
                        Lvl.SubItems.Add(If(DtRw.IsNull("DscOrdClb"), "", DtRw("DscOrdClb")))

                        Descricao = ""
                        'VERIFICA SE A ORDEM DE TRABALHO FOI ASSOCIADA A UM OBJECTO (CÓDIGO E DESCRIÇÃO)
                        If Not DtRw.IsNull("CodObjeto") AndAlso DtRw("CodObjeto") <> "" Then
                            ' Same "code - description" format as the general list, but with no
                            ' cost-centre or client part.
                            Descricao = DtRw("CodObjeto") & If(Not DtRw.IsNull("DscObjeto") AndAlso DtRw("DscObjeto") <> "", " - " & DtRw("DscObjeto"), "")
                        End If
                        Lvl.SubItems.Add(Descricao)

                        ' A null time becomes 0 and is formatted through the ToDecimal extension
                        ' on the Double.
                        Lvl.SubItems.Add(CDbl(If(DtRw.IsNull("Tempo_Clb"), 0, DtRw("Tempo_Clb"))).ToDecimal)

                        ' Builds the periodicity text: the count, then the unit word chosen by
                        ' PrdOrdClb. E.g. NroPrdClb 3 with PrdOrdClb 1 gives "3 " plus the F0687
                        ' text, and a null count gives "0".
                        Descricao = If(DtRw.IsNull("NroPrdClb"), 0, DtRw("NroPrdClb"))
                        If Not DtRw.IsNull("PrdOrdClb") Then
                            ' Units other than 0, 1 or 2, or a null unit, leave just the number.
                            Select Case CInt(DtRw("PrdOrdClb"))
                                Case 0
                                    Descricao &= " " & Funções.LoadString("F0686")    'PARAMETRO ID: F0686 "dia/s"
                                Case 1
                                    Descricao &= " " & Funções.LoadString("F0687")    'PARAMETRO ID: F0687 "semana/as"
                                Case 2
                                    Descricao &= " " & Funções.LoadString("F0688")    'PARAMETRO ID: F0688 "mês/meses"
                            End Select
                        End If
                        Lvl.SubItems.Add(Descricao)

                        ' The state code only sets the Tag, icon and colour here; no state text
                        ' column is shown.
                        CodE = If(Not DtRw.IsNull("StaOrdClb"), DtRw("StaOrdClb").ToString.ToUpper, "")
                        Lvl.Tag = CodE

                        Cl = If(DtRw.IsNull("DatProClb"), Nothing, DtRw("DatProClb"))
                        Lvl.SubItems.Add(If(Cl <> Nothing, Cl.ToString(Propriedades.DateFormat), ""))

                        ' Programmed orders get the same alarm icon logic as in CarregarOT.
                        If CodE = "PR" Then
                            Dim TPOT As New ObsaRen.OTPeriodicidade With {
                                .DataProgramada = Cl,
                                .DataUltima = If(DtRw.IsNull("DatUltClb"), Nothing, DtRw("DatUltClb"))
                            }
                            With TPOT
                                ' True only when FlgPlando and FlgSistem are both non-null and
                                ' true.
                                .Sistematica = If(DtRw.IsNull("FlgPlando") OrElse Not CBool(DtRw("FlgPlando")), False, If(DtRw.IsNull("FlgSistem") OrElse Not CBool(DtRw("FlgSistem")), False, True))
                                .UnidadeCalendario = If(DtRw.IsNull("PrdOrdClb"), 0, DtRw("PrdOrdClb"))
                                .PeriodicidadeCalendario = If(DtRw.IsNull("NroPrdClb"), 0, DtRw("NroPrdClb"))
                                .PeriodicidadeRegistos = If(DtRw.IsNull("NroPrdReg"), 0, DtRw("NroPrdReg"))
                                .FMD = If(DtRw.IsNull("ObjFunDia"), 0, DtRw("ObjFunDia"))
                            End With
                            ' Colours other than the four listed leave the icon at its default.
                            Select Case Trabalhos.VerificarOTAlarme(TPOTAlarme, TPOT)
                                Case Drawing.Color.Green
                                    Lvl.ImageIndex = 12

                                Case Drawing.Color.Yellow
                                    Lvl.ImageIndex = 13

                                Case Drawing.Color.Orange
                                    Lvl.ImageIndex = 46

                                Case Drawing.Color.Red
                                    Lvl.ImageIndex = 14
                            End Select
                        End If

                        ' Unlike CarregarOT, "EM" always uses the deadline icon, because this
                        ' query has no WebOt join and no external state.
                        Select Case CodE
                            Case "EM"
                                Lvl.ForeColor = SystemColors.WindowText
                                Cl = If(DtRw.IsNull("DatLimExe"), Nothing, DtRw("DatLimExe"))
                                ' A limit not later than now gives 28, otherwise 15; a null limit
                                ' gives 15.
                                Lvl.ImageIndex = If(Cl <> Nothing And Cl <= Now, 28, 15)

                            Case "TM"
                                Lvl.ForeColor = SystemColors.WindowText
                                Lvl.ImageIndex = 16

                            Case "HI"
                                Lvl.ForeColor = Color.Gray
                                Lvl.ImageIndex = 38

                            Case "NR"
                                Lvl.ForeColor = SystemColors.WindowText
                                Lvl.ImageIndex = 48

                            Case ""
                                Lvl.ForeColor = SystemColors.WindowText
                                Lvl.ImageIndex = -1
                        End Select

                        ' Collected for a single AddRange after the loop.
                        ItensLista.Add(Lvl)
                    Next

                    LVParam.Items.AddRange(ItensLista.ToArray())

                Catch ex As Exception
                    ' As in CarregarOT, an exception skips the AddRange, so the list ends empty
                    ' and the "no orders" message follows this dialog.
                    Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If

            RSOT.Clear()  'ESTA INSTRUÇÃO LIMPA DA MEMÓRIA OS DADOS DO DATASET E LIBERTA-LA
        End Using

        With LVParam
            ' The sorter is reattached and applied once, then the header icon is set before
            ' redrawing resumes.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            'PARAMETRO ID: F0432 = "Ordens de Trabalho"
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0432"), "")

            ' The clear commands are enabled only when the list has items.
            Limpar.Enabled = (.Items.Count <> 0)
            LimparMenuItem.Enabled = (.Items.Count <> 0)

            If .Items.Count = 0 Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))    'PARAMETRO ID: F1090 Não foram encontradas ordens de trabalho.
        End With

        ' Runs on the final, sorted content, just before the default cursor is restored.
        Funções.RedimListView(LVParam)

        Cursor = Cursors.Default

    End Sub
End Class
