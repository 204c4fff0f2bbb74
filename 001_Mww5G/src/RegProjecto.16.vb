' Loads one project, chosen by CodIntProjecto, into the form and lists its work orders with their
' costs. LerProjecto reads the project row, fills the header and, for CriarOT or GerirOT project
' types, the settings, date and note fields, then calls LerOTS. LerOTS runs two queries: one sums
' costs per work order and record type, the other lists the orders. From these it builds one list
' row per order, records whether the current login may change that order, and picks each row's
' icon and colour. It then fills and sorts LVOT and writes the cost totals. Alterar stays False
' for the whole load, and ProjBloqueado, OTSAcesso and EstadoProjecto.Tag are shared between the
' two methods.
Imports Mww5G
Imports System.Int32
Imports ObsaRen.Messages
Imports ObsaRen.Language
Imports Microsoft.VisualBasic.PowerPacks
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient
Imports GalteTra.Tables


Namespace Global.Mww5G
Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds LVOT, OTSAcesso, ProjBloqueado and the four cost boxes for the current project. It
    ''' reads EstadoProjecto.Tag, so when the project state should drive the icons, that tag must
    ''' already be set, as LerProjecto does.
    ''' </summary>
    Public Sub LerOTS()

        ' Set back to True for each order, then cleared by any access rule the order fails.
        Dim OTAcesso As Boolean = True
        ' Replaced by Propriedades.OTAlarmes only when the project has at least one order; it is
        ' used only for pre-registered orders in the per-order state branch.
        Dim OTAlarme As ObsaRen.OTAlarme = New ObsaRen.OTAlarme
        Dim DB As String = String.Empty
        Dim DS As DataSet = New DataSet
        ' Starts as green and is replaced by the project alarm colour only when orders exist; it
        ' is read only in the "PR" case of the project-state branch.
        Dim CorAlarme As System.Drawing.Color = Color.Green
        Dim CorAlarmeOT As System.Drawing.Color
        Dim Data As DateTime = DateTime.MinValue
        Dim DataFlag As ObsaRen.OTPeriodicidade
        Dim DR() As DataRow
        Dim IT As ListViewItem
        Dim Lista As List(Of ListViewItem) = New List(Of System.Windows.Forms.ListViewItem)
        Dim Texto As String = String.Empty
        Dim TotMaoObra As Double = 0
        Dim TotMateriais As Double = 0
        Dim TotOutros As Double = 0
        Dim TotalOT As Double = 0
        Dim ValorLinha As Double = 0

        '  inicializações
        LVOT.Items.Clear()
        ' Removing the sorter and calling BeginUpdate keeps the control from sorting and
        ' repainting while rows are built; CSOT is set back and EndUpdate called once after
        ' AddRange.
        LVOT.ListViewItemSorter = Nothing
        LVOT.BeginUpdate()
        OTS.Clear()
        OTSAcesso.Clear()
        ' Starts as False and becomes True when any listed order fails an access check.
        ProjBloqueado = False

        '  ler os custos para os tipos de registo
        DB = "SELECT Cadap.CodOrdClb, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U') AND Calibra.UltPrjeto = " & CodIntProjecto & " GROUP BY Cadap.CodOrdClb, Cadap.CodTipReg"
        ' Gives at most one row per order code and record type (H, M, O or U), with Total and
        ' TotalLoc summed, and only for orders whose Calibra.UltPrjeto is this project.
        DS = Funções.BDSelect(DB)

        '  ler as ots já defindia para o projecto
        '  faz-se separadamente, para o número de linhas não ser importante nesta consulta
        DB = "SELECT Calibra.NroOrdClb, Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodSistem, Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte, Calibra.StaOrdClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatLimExe FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE Calibra.UltPrjeto = " & CodIntProjecto & " ORDER BY Calibra.NroOrdClb"
        ' The order list comes in its own query, so the cost grouping above does not multiply its
        ' rows; Using disposes DSOT when the block ends.
        Using DSOT As DataSet = Funções.BDSelect(DB)

            ' With no table returned, no rows are built, but the totals below are still written,
            ' as zero.
            If DSOT.Tables.Count <> 0 Then

                Try
                    ' A nonzero row count converts to True, so alarm settings and the project
                    ' alarm colour are loaded only when there is at least one order.
                    If DSOT.Tables(0).Rows.Count Then

                        '  carregar alguns parametros relacionados com as ots
                        OTAlarme = Propriedades.OTAlarmes
                        ' The colour returned here is compared below with Green, Yellow, Orange
                        ' and Red; any other colour leaves the default image.
                        CorAlarme = VerificarAlarmeProjeto()
                    End If

                    For Each row As DataRow In DSOT.Tables(0).Rows

                        OTAcesso = True

                        ' Rows with a null number or a null or empty code are skipped entirely:
                        ' they get no list row, no access entry, and add nothing to the totals.
                        If row.IsNull("NroOrdClb") = False AndAlso row.IsNull("CodOrdClb") = False AndAlso row.Item("CodOrdClb") <> "" Then

                            '  ordem de trabalho
                            IT = New ListViewItem With {.Tag = row.Item("CodOrdClb")}
                            ' The order number is padded to three digits, so 7 shows as "007";
                            ' 1234 keeps all four digits.
                            IT.Text = CInt(row.Item("NroOrdClb")).ToString("000")

                            '  código e descrição da ordem de trabalho
                            Texto = row.Item("CodOrdClb")
                            If row.IsNull("DscOrdClb") = False AndAlso row.Item("DscOrdClb") <> "" Then
                                Texto &= " - " & row.Item("DscOrdClb")
                            End If
                            ' Gives "code - description", or the code alone when the description
                            ' is null or empty.
                            IT.SubItems.Add(Texto)

                            '  código e descrição do objeto
                            Texto = ""
                            If row.IsNull("CodObjeto") = False AndAlso row.Item("CodObjeto") <> "" Then

                                '  código e descrição do objeto
                                Texto = row.Item("CodObjeto")
                                If row.IsNull("DscObjeto") = False AndAlso row.Item("DscObjeto") <> "" Then
                                    Texto &= " - " & row.Item("DscObjeto")
                                End If
                            End If
                            ' An empty subitem is still added when there is no object code, so the
                            ' later columns stay in their places.
                            IT.SubItems.Add(Texto)

                            '  limitar acesso ao registo em relação aos centros de custo
                            If (row.IsNull("FlgTipEnt") = False AndAlso row.Item("FlgTipEnt").ToString.ToUpper = "I") Then
                                If (row.IsNull("CodCenCst") = False AndAlso row.Item("CodCenCst") <> "") Then
                                    ' A cost-centre login matches by prefix: CodeText "01" allows
                                    ' centre "0102" but not "0201".
                                    If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                                        ' apenas registos do centro de custo correspondente e abaixo
                                        If row.Item("CodCenCst").ToString.StartsWith(LoginEntidade.CodeText) = False Then OTAcesso = False
                                    Else
                                        '  limitar acesso ao utilizador, de acordo com as entidades atribuídas ao login
                                        If Utilizador.NroEntidades <> 0 Then
                                            '  início interno
                                            If Utilizador.TipoEntidade = "E" Then
                                                ' A user whose assigned entities are of type "E" may
                                                ' not change internal orders; a user with no
                                                ' assigned entities (NroEntidades 0) is not
                                                ' restricted here.
                                                OTAcesso = False

                                                ' centro de custo do registo esta entre os atribuidos ao utilizador
                                            ElseIf UtilizadorCentrosCusto.FirstOrDefault(Function(CC) row.Item("CodCenCst").ToString.StartsWith(CC) = True) Is Nothing Then
                                                ' FirstOrDefault returns Nothing when none of the
                                                ' user's cost centres is a prefix of the order's
                                                ' centre, so the order is locked.
                                                OTAcesso = False
                                            End If
                                        End If
                                    End If
                                End If

                                '  limitar acesso ao registo em relação aos clientes
                            ElseIf (row.IsNull("FlgTipEnt") = False AndAlso row.Item("FlgTipEnt").ToString.ToUpper = "E") Then
                                ' Same prefix rules as for cost centres, applied to the client
                                ' code: a client login, or else the clients assigned to the user.
                                If (row.IsNull("CodCliNte") = False AndAlso row.Item("CodCliNte") <> "") Then
                                    If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                                        ' apenas registos do cliente correspondente e abaixo
                                        If row.Item("CodCliNte").ToString.StartsWith(LoginEntidade.CodeText) = False Then OTAcesso = False
                                    Else
                                        '  limitar acesso ao utilizador, de acordo com as entidades atribuídas ao login
                                        If Utilizador.NroEntidades <> 0 Then
                                            '  início interno
                                            If Utilizador.TipoEntidade = "I" Then
                                                ' A user whose assigned entities are internal ("I")
                                                ' may not change client orders.
                                                OTAcesso = False

                                                ' judi+clie do registo esta entre os atribuidos ao utilizador
                                            ElseIf UtilizadorClientes.FirstOrDefault(Function(Cliente) row.Item("CodCliNte").ToString.StartsWith(Cliente) = True) Is Nothing Then
                                                ' Locked when none of the user's clients is a prefix
                                                ' of the order's client code.
                                                OTAcesso = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '  limitar acesso ao utilizador, de acordo com os sistemas atribuídos ao login
                            If row.IsNull("CodSistem") = False AndAlso row.Item("CodSistem") <> "" Then
                                ' NroSistemas 0 means no system restriction is applied.
                                If Utilizador.NroSistemas <> 0 Then
                                    ' The match here is a substring test, not a prefix: an
                                    ' assigned system "A" also matches an order system "BA".
                                    If UtilizadorSistemas.FirstOrDefault(Function(Sistema) row.Item("CodSistem").ToString.Contains(Sistema) = True) Is Nothing Then OTAcesso = False
                                End If
                            End If

                            '  estado da ordem de trabalho
                            If row.IsNull("StaOrdClb") = False Then
                                ' The state is compared in upper case and shown as a localized
                                ' text; a null or unknown state adds an empty cell, so the cost
                                ' columns stay in their places.
                                If row.Item("StaOrdClb").ToString.ToUpper = "PR" Then
                                    IT.SubItems.Add(Funções.LoadString("F0417"))

                                ElseIf row.Item("StaOrdClb").ToString.ToUpper = "EM" Then
                                    IT.SubItems.Add(Funções.LoadString("F0418"))

                                ElseIf row.Item("StaOrdClb").ToString.ToUpper = "TM" Then
                                    IT.SubItems.Add(Funções.LoadString("F0419"))

                                ElseIf row.Item("StaOrdClb").ToString.ToUpper = "HI" Then
                                    IT.SubItems.Add(Funções.LoadString("F2943"))

                                ElseIf row.Item("StaOrdClb").ToString.ToUpper = "NR" Then
                                    IT.SubItems.Add(Funções.LoadString("F2349"))

                                Else
                                    IT.SubItems.Add("")
                                End If
                            Else
                                IT.SubItems.Add("")
                            End If

                            '  custo
                            ValorLinha = 0

                            '  mão de obra
                            If DS.Tables.Count <> 0 Then
                                ' FixString is applied to the code before it goes into the filter
                                ' expression. Because of the grouping there is at most one "H" row
                                ' per order, so only DR(0) is read.
                                DR = DS.Tables(0).Select("CodOrdClb = '" & Funções.FixString(row.Item("CodOrdClb")) & "' AND CodTipReg = 'H'")
                                If DR.Length Then
                                    ' Local-currency sums are used only when a local currency is
                                    ' set and differs from the global one; otherwise the global
                                    ' sums are used.
                                    If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                        ' A null sum counts as 0.
                                        ValorLinha = If(Not DR(0).IsNull("TotalLoc"), DR(0).Item("TotalLoc"), 0)
                                    Else
                                        ValorLinha = If(Not DR(0).IsNull("Total"), DR(0).Item("Total"), 0)
                                    End If
                                End If
                            End If
                            ' TotalOT is assigned here, not added to, which starts the total for
                            ' this order; the two cost types below add to it.
                            TotMaoObra += ValorLinha
                            TotalOT = ValorLinha
                            IT.SubItems.Add(ValorLinha.ToDecimal)

                            '  materiais
                            ValorLinha = 0
                            If DS.Tables.Count <> 0 Then
                                DR = DS.Tables(0).Select("CodOrdClb = '" & Funções.FixString(row.Item("CodOrdClb")) & "' AND CodTipReg = 'M'")
                                ' As for labour, at most one "M" row exists per order.
                                If DR.Length Then
                                    If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                        ValorLinha = If(Not DR(0).IsNull("TotalLoc"), DR(0).Item("TotalLoc"), 0)
                                    Else
                                        ValorLinha = If(Not DR(0).IsNull("Total"), DR(0).Item("Total"), 0)
                                    End If
                                End If
                            End If
                            ' TotMateriais builds up over every listed order and is shown in
                            ' CustoMateriais at the end.
                            TotMateriais += ValorLinha
                            TotalOT += ValorLinha
                            IT.SubItems.Add(ValorLinha.ToDecimal)

                            '  outros custos
                            ValorLinha = 0
                            If DS.Tables.Count <> 0 Then
                                ' "O" and "U" rows are both counted as other costs, so there can
                                ' be two matches; with O = 30 and U = 20 the column shows 50.
                                DR = DS.Tables(0).Select("CodOrdClb = '" & Funções.FixString(row.Item("CodOrdClb")) & "' AND (CodTipReg = 'O' OR CodTipReg = 'U')")
                                If DR.Length Then
                                    For Each R As DataRow In DR
                                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                            ValorLinha += If(Not R.IsNull("TotalLoc"), R.Item("TotalLoc"), 0)
                                        Else
                                            ValorLinha += If(Not R.IsNull("Total"), R.Item("Total"), 0)
                                        End If
                                    Next
                                End If
                            End If
                            ' TotOutros builds up over every listed order.
                            TotOutros += ValorLinha
                            TotalOT += ValorLinha
                            ' TotalOT is now labour + materials + others; for example, 100 + 40 +
                            ' 50 shows 190 in the next column.
                            IT.SubItems.Add(ValorLinha.ToDecimal)

                            '  total
                            IT.SubItems.Add(TotalOT.ToDecimal)

                            '  carregar os dados da ordem de trabalho
                            Lista.Add(IT)

                            '  guardar o acesso a alteração de cada OT
                            OTSAcesso.Add(New OTSProj With {.CodOT = row.Item("CodOrdClb"), .Acesso = OTAcesso})

                            '  se uma OT não pode ser alterada, é bloqueado o projecto para o utilizador corrente
                            If Not (OTAcesso) Then ProjBloqueado = True

                            '  o estado da ot é o estado global do projeto
                            If RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.GerirOT Then
                                ' For these project types, every order's icon follows the project
                                ' state set by LerProjecto, not the order's own state. A tag
                                ' outside the five cases leaves the row's default image and
                                ' colour.
                                Select Case EstadoProjecto.Tag
                                    Case "PR"
                                        '  pré-registada
                                        '  definir texto da tarefa a cinza se o utilizador não tiver acesso à alteração da ot
                                        IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                        '  definir a imagem correcta consoante o estado de alarme do projeto
                                        If CorAlarme = Color.Green Then
                                            ' The project alarm colour picks the image; a colour
                                            ' outside the four tested leaves the default image.
                                            IT.ImageIndex = 0
                                        ElseIf CorAlarme = Color.Yellow Then
                                            IT.ImageIndex = 1
                                        ElseIf CorAlarme = Color.Orange Then
                                            IT.ImageIndex = 8
                                        ElseIf CorAlarme = Color.Red Then
                                            IT.ImageIndex = 2
                                        End If

                                    ' Rows the user may not change are drawn in grey in every
                                    ' state; "HI" rows are always grey.
                                    Case "EM"
                                        '  em execução
                                        IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                        IT.ImageIndex = 3

                                    Case "TM"
                                        IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                        IT.ImageIndex = 4 ' vermelho
                                    Case "HI"
                                        ' Historical rows are grey whatever the access result.
                                        IT.ForeColor = Color.Gray
                                        IT.ImageIndex = 7
                                    Case "NR"
                                        IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                        IT.ImageIndex = 6   ' não registada
                                End Select
                            Else
                                '  o estado a pré-registar é o estado da ot
                                If row.IsNull("StaOrdClb") = False AndAlso row.Item("StaOrdClb").ToString.ToUpper = "PR" Then
                                    '  pré-registada
                                    IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                    ' For the other project types the order's own state is used;
                                    ' pre-registered orders get an alarm colour from their own
                                    ' schedule data.
                                    Data = If(row.IsNull("DatProClb") = False, row.Item("DatProClb"), DateTime.MinValue)
                                    DataFlag = New ObsaRen.OTPeriodicidade With {.DataProgramada = Data}
                                    DataFlag.DataUltima = If(row.IsNull("DatUltClb") = False, row.Item("DatUltClb"), DateTime.MinValue)
                                    ' Systematic only when FlgPlando and FlgSistem are both
                                    ' non-null and true; AndAlso stops before a null value would
                                    ' be converted.
                                    DataFlag.Sistematica = (row.IsNull("FlgPlando") = False AndAlso row.Item("FlgPlando") AndAlso row.IsNull("FlgSistem") = False AndAlso row.Item("FlgSistem"))
                                    ' Null period fields count as 0, and a null date counts as
                                    ' DateTime.MinValue.
                                    DataFlag.UnidadeCalendario = If(row.IsNull("PrdOrdClb") = False, row.Item("PrdOrdClb"), 0)
                                    DataFlag.PeriodicidadeCalendario = If(row.IsNull("NroPrdClb") = False, row.Item("NroPrdClb"), 0)
                                    DataFlag.PeriodicidadeRegistos = If(row.IsNull("NroPrdReg") = False, row.Item("NroPrdReg"), 0)
                                    DataFlag.FMD = If(row.IsNull("ObjFunDia") = False, row.Item("ObjFunDia"), 0)
                                    ' VerificarOTAlarme turns the alarm settings and this schedule
                                    ' into a colour, which is mapped to an image just as the
                                    ' project colour is above.
                                    CorAlarmeOT = Trabalhos.VerificarOTAlarme(OTAlarme, DataFlag)
                                    If CorAlarmeOT = System.Drawing.Color.Green Then
                                        IT.ImageIndex = 0
                                    ElseIf CorAlarmeOT = System.Drawing.Color.Yellow Then
                                        IT.ImageIndex = 1
                                    ElseIf CorAlarmeOT = System.Drawing.Color.Orange Then
                                        IT.ImageIndex = 8
                                    ElseIf CorAlarmeOT = System.Drawing.Color.Red Then
                                        IT.ImageIndex = 2
                                    End If
                                    '  em execução
                                ElseIf row.IsNull("StaOrdClb") = False AndAlso row.Item("StaOrdClb").ToString.ToUpper = "EM" Then
                                    IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                    Data = If(row.IsNull("DatLimExe") = False, row.Item("DatLimExe"), DateTime.MinValue)
                                    ' An execution limit that is set and already reached gives
                                    ' image 5, and otherwise image 3. A limit of yesterday gives
                                    ' 5; a null limit becomes MinValue and gives 3.
                                    IT.ImageIndex = If(Data <> DateTime.MinValue And Data <= Now, 5, 3)
                                    ' termninado manualmente
                                ElseIf row.IsNull("StaOrdClb") = False AndAlso row.Item("StaOrdClb").ToString.ToUpper = "TM" Then
                                    IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                    IT.ImageIndex = 4 ' vermelho
                                ElseIf row.IsNull("StaOrdClb") = False AndAlso row.Item("StaOrdClb").ToString.ToUpper = "HI" Then
                                    IT.ForeColor = Color.Gray
                                    IT.ImageIndex = 7
                                    ' não registado
                                ElseIf row.IsNull("StaOrdClb") = False AndAlso row.Item("StaOrdClb").ToString.ToUpper = "NR" Then
                                    IT.ForeColor = If(OTAcesso, SystemColors.WindowText, Color.Gray)
                                    IT.ImageIndex = 6
                                End If

                            End If

                        End If

                    Next

                    '  carregar os dados da lista de ots já definidas
                Catch ex As Exception
                    ' Any error in the loop shows the message in an error dialog. Rows built
                    ' before the error stay in Lista, OTSAcesso and the totals, and are still
                    ' shown.
                    Dim f As ObsaRen.Erro = New ObsaRen.Erro With {.Produto = Produto}
                    f.CodErro.Text = ex.Message
                    f.ShowDialog()
                End Try

            End If

            '  libertar memória das tabelas
            DSOT.Clear()
        End Using

        '  libertar memória das tabelas
        DS.Clear()

        '  carregar na lista as ots existentes no projecto
        With LVOT
            ' All rows are added in a single call, then sorted with CSOT. EndUpdate balances the
            ' BeginUpdate made at the start.
            .Items.AddRange(Lista.ToArray)
            .ListViewItemSorter = CSOT
            .Sort()
            .EndUpdate()
        End With

        '  actualizar as linhas da listview
        Funções.RedimListView(LVOT)

        '  selecionar a primeira linha
        If LVOT.Items.Count Then
            ' The first row after sorting becomes the selected, focused and visible one.
            LVOT.Items.Item(0).Selected = True
            LVOT.Items.Item(0).Focused = True
            LVOT.Items.Item(0).EnsureVisible()
        End If

        '  colocar o check se estiverem todos selecionados
        If LVOT.SelectedItems.Count <> 0 And LVOT.SelectedItems.Count = LVOT.Items.Count Then
            ' This method selects only the first row, so the box ends Checked when there is
            ' exactly one order, Indeterminate when there are several, and Unchecked when the list
            ' is empty.
            CBOTSel.CheckState = CheckState.Checked
            CBOTSel.Text = Funções.LoadString("F2459")
        ElseIf LVOT.SelectedItems.Count Then
            CBOTSel.CheckState = CheckState.Indeterminate
            CBOTSel.Text = Funções.LoadString("F2459")
        ElseIf LVOT.SelectedItems.Count = 0 Then
            CBOTSel.CheckState = CheckState.Unchecked
            CBOTSel.Text = Funções.LoadString("F2536")
        End If

        '  mostrar os totais baseados nas ordems de trabalho
        CustoMaoObra.Text = TotMaoObra.ToDecimal
        CustoMateriais.Text = TotMateriais.ToDecimal
        CustoOutros.Text = TotOutros.ToDecimal
        ' The grand total is the sum of the three column totals, which equals the sum of the
        ' per-order totals shown in the list.
        CustoTotal.Text = (TotMaoObra + TotMateriais + TotOutros).ToDecimal
        ' Runs after the list, OTSAcesso and ProjBloqueado have been refreshed.
        VerificarEstadoProjecto()
    End Sub

    ''' <summary>
    ''' Fills the form from the Projectos row for CodIntProjecto, then always calls LerOTS, even
    ''' when no row is found.
    ''' </summary>
    Public Sub LerProjecto()
        Dim DB As String = String.Empty

        ' Alterar stays False for the whole load, including LerOTS, and is set back to True only
        ' at the very end.
        Alterar = False

        DB = "SELECT CodTipPrj, UltTipPrj, DscPrjeto, StaPrjeto, NroPrdPrj, PrdPrjeto, FlgDatFix, TdmPrjeto, DatUltPrj, DatProPrj, DatIniPrj, DatFimPrj, TxtPrjeto, ObsPrjeto FROM Projectos WHERE UltPrjeto = " & CodIntProjecto
        Using DS As DataSet = Funções.BDSelect(DB)

            ' When there is no row, the controls keep their current values.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count Then
                Try
                    ' Only the first row returned is used.
                    Dim DR As DataRow = DS.Tables(0).Rows(0)

                    '  cabeçalho
                    CodTipoProjecto.Tag = If(Not DR.IsNull("CodTipPrj"), DR.Item("CodTipPrj"), "")
                    ' Runs right after the type code is put in the tag and before
                    ' RegTipoProjecto.TipoProjecto is tested below.
                    CarregarTipoProjecto()
                    ' The project number is padded to six digits, so 42 shows as "000042".
                    CodProjecto.Text = If(Not DR.IsNull("UltTipPrj"), CInt(DR.Item("UltTipPrj")).ToString("000000"), "")
                    DscProjecto.Text = If(Not DR.IsNull("DscPrjeto"), DR.Item("DscPrjeto"), "")
                    ' Stored in upper case so that the "PR", "EM", "TM", "HI" and "NR" cases in
                    ' LerOTS match.
                    EstadoProjecto.Tag = If(Not DR.IsNull("StaPrjeto"), DR.Item("StaPrjeto").ToString.ToUpper, "")
                    VerificarEstadoProjecto()

                    ' For other project types, the settings, dates and notes are left as they
                    ' were.
                    If RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.GerirOT Then

                        '  configurações
                        Calendario.Text = If(Not DR.IsNull("NroPrdPrj"), DR.Item("NroPrdPrj"), "")
                        ' The selection is cleared first, so a null unit, or a value other than 0,
                        ' 1 or 2, leaves no unit selected; a stored 3 stays at -1.
                        UndCalendario.SelectedIndex = -1
                        If Not DR.IsNull("PrdPrjeto") Then
                            Dim Flag As Object = DR.Item("PrdPrjeto")
                            If Flag = 0 OrElse Flag = 1 OrElse Flag = 2 Then
                                UndCalendario.SelectedIndex = DR.Item("PrdPrjeto")
                            End If
                        End If

                        CBDataFixa.Checked = If(Not DR.IsNull("FlgDatFix"), DR.Item("FlgDatFix"), False)
                        ' A null value is shown as 0 in the same decimal format.
                        TDMPrevisto.Text = If(Not DR.IsNull("TdmPrjeto"), CDbl(DR.Item("TdmPrjeto")).ToDecimal, 0R.ToDecimal)

                        '  datas
                        DataUltimo.DateValue = If(Not DR.IsNull("DatUltPrj"), CDate(DR.Item("DatUltPrj")).ToString(Propriedades.DateFormat), "")
                        ' Each date is split into a date in Propriedades.DateFormat and a 24-hour
                        ' "HH:mm" time; a null date leaves both fields empty.
                        HoraUltimo.Text = If(Not DR.IsNull("DatUltPrj"), CDate(DR.Item("DatUltPrj")).ToString("HH:mm"), "")
                        DataProgramado.DateValue = If(Not DR.IsNull("DatProPrj"), CDate(DR.Item("DatProPrj")).ToString(Propriedades.DateFormat), "")
                        HoraProgramado.Text = If(Not DR.IsNull("DatProPrj"), CDate(DR.Item("DatProPrj")).ToString("HH:mm"), "")
                        DataInicio.DateValue = If(Not DR.IsNull("DatIniPrj"), CDate(DR.Item("DatIniPrj")).ToString(Propriedades.DateFormat), "")
                        HoraInicio.Text = If(Not DR.IsNull("DatIniPrj"), CDate(DR.Item("DatIniPrj")).ToString("HH:mm"), "")
                        DataFim.DateValue = If(Not DR.IsNull("DatFimPrj"), CDate(DR.Item("DatFimPrj")).ToString(Propriedades.DateFormat), "")
                        HoraFim.Text = If(Not DR.IsNull("DatFimPrj"), CDate(DR.Item("DatFimPrj")).ToString("HH:mm"), "")

                        '  notas
                        TarefasPlaneadas.Text = If(Not DR.IsNull("TxtPrjeto"), DR.Item("TxtPrjeto"), "")
                        ' A null text becomes an empty string in each notes box.
                        TarefasRealizadas.Text = If(Not DR.IsNull("ObsPrjeto"), DR.Item("ObsPrjeto"), "")

                    End If

                Catch ex As Exception
                    ' Any error while filling the controls is shown in an error dialog, and
                    ' loading carries on with LerOTS.
                    Dim f As ObsaRen.Erro = New ObsaRen.Erro With {.Produto = Produto}
                    f.CodErro.Text = ex.Message
                    f.ShowDialog()
                End Try

            End If

            '  libertar memória das tabelas
            DS.Clear()
        End Using

        '  ler OTs
        LerOTS()

        ' Set back only after the orders are loaded as well.
        Alterar = True
    End Sub


End Class
End Namespace
