' Builds the main form's dashboard. It first blanks the counter labels when asked and shows, hides
' and sizes the table and chart panels from the user's dashboard flags. It then clears every list
' view and chart and builds a set of SQL restriction fragments from the user's warehouse access,
' the view mode, the logged-in entity and the user's assigned entities and systems. Those
' fragments are appended to a series of counting and grouping queries run through
' Funções.BDSelect, and the results fill labels, two top-15 list views and several pie and column
' charts. Each query picks JET or SQL syntax from Propriedades.MotorBD. The counters are
' recomputed only when ActualizarNumeros is True, while the tables and charts reload whenever
' their user flag is set.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ObsaRen
Imports ObsaRen.Mensagens
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Principal
    Inherits Form

    ''' <summary>
    ''' ActualizarNumeros controls only the label counters for objects, jobs, articles, purchase
    ''' orders and costs. The panel layout, restriction fragments, tables and charts are rebuilt on
    ''' every call, each subject to its own Utilizador.Dashboard flag. The method runs everything on
    ''' the UI thread and calls Application.DoEvents between queries so the form repaints while it
    ''' works.
    ''' </summary>
    Public Sub CarregarDashboard(ByVal ActualizarNumeros As Boolean)
        ' This instance is replaced by Propriedades.OTAlarmes before it is used, inside the block
        ' for the planned-jobs chart.
        Dim VerificarTrabalho As New OTAlarme
        ' Reused by two charts. In the maintenance-type charts it holds the sum of finished jobs
        ' over the plotted months and is the denominator of each slice. In the in-progress chart
        ' it holds the count of overdue jobs.
        Dim TotalTrabalhosPorEstado As Double = 0
        Dim idioma As Integer = Propriedades.Idioma
        ' Both top-15 tables share this item variable and item list; the list is cleared before
        ' each table is filled and is added to its list view in one AddRange call.
        Dim MyListItem As New ListViewItem
        Dim MylLstLVItem As New List(Of ListViewItem)


        ' Running total for the footer row of each top-15 table; it is reset to 0 before each
        ' table so the two totals never mix.
        Dim ValTotalTrab As Double = 0

        ' Job counts per status code from the status query. A status with no row in the result
        ' keeps its 0, so its label still shows "0".
        Dim OPTM As Integer = 0
        Dim OPHI As Integer = 0
        Dim OPPR As Integer = 0
        Dim OPEM As Integer = 0
        Dim OPNR As Integer = 0

        ' Active and inactive object counts, taken from the object count grouped by FlgActivo.
        Dim TotObjectos As Integer = 0
        Dim TotObjectosInactivo As Integer = 0

        ' Purchase order counts per status, plus TotalANL for cancelled orders. They stay 0 when
        ' the ENC007 access is not granted, and the labels then show zeros.
        Dim TotalEMI As Integer = 0
        Dim TotalENC As Integer = 0
        Dim TotalDRF As Integer = 0
        Dim TotalPAR As Integer = 0
        Dim TotalREC As Integer = 0
        Dim TotalANL As Integer = 0

        ' Rows returned by DataTable.Select when a maintenance type's count is looked up for one
        ' year and month.
        Dim RowArray As DataRow()
        Dim Query As String = String.Empty

        ' ObjRestricao starts with WHERE because it is the whole filter of queries that read
        ' Objectos alone. The other fragments start with AND and are appended after an existing
        ' WHERE.
        Dim ObjRestricao As String = String.Empty
        ' TraRestricao and EncRestricao open a parenthesis with "AND (" when they are first set.
        ' The steps just before the counter queries close it, and only when the fragment is
        ' non-empty.
        Dim TraRestricao As String = String.Empty
        Dim EncRestricao As String = String.Empty
        ' MPRestricao filters Calibra rows, DPRestricao filters Cadap rows and ArmRestricao
        ' filters ReqEncItem rows. The entity and system blocks assign to or append to each of
        ' them.
        Dim MPRestricao As String = String.Empty
        Dim DPRestricao As String = String.Empty
        Dim ArmRestricao As String = String.Empty

        ' Access codes that gate the purchase order counters (ENC007) and the cost counters
        ' (CST010). Their ResAcesso flags start False and are read after Funções.VerificarAcessos.
        ' Both blocks also require DRResult.
        Dim TodosAcessosSubPatch As New List(Of Functions.Acesso)
        TodosAcessosSubPatch.Add(New Functions.Acesso With {.CodAcesso = "ENC007", .ResAcesso = False})
        TodosAcessosSubPatch.Add(New Functions.Acesso With {.CodAcesso = "CST010", .ResAcesso = False})
        ' Checked together with each code's ResAcesso before the access-gated queries run. A False
        ' value skips both the purchase order block and the cost block.
        Dim DRResult As Boolean = False

        ' Blanks the counters before the slow queries start. Because of the DoEvents calls, old
        ' numbers never sit beside new ones while the refresh is in progress.
        If ActualizarNumeros Then
            LBDashboardParqueObj.Text = "" : LBDashboardParqueObjInactiv.Text = ""
            LBDashboardTrabalhosPR.Text = "" : LBDashboardTrabalhosEM.Text = "" : LBDashboardTrabalhosTM.Text = "" : LBDashboardTrabalhosHI.Text = "" : LBDashboardTrabalhosNR.Text = ""
            LBDashboardMateriaisArt.Text = ""
            LBDashboardEncomendasDRF.Text = "" : LBDashboardEncomendasENC.Text = "" : LBDashboardEncomendasEMI.Text = "" : LBDashboardEncomendasPAR.Text = "" : LBDashboardEncomendasREC.Text = "" : LBDashboardEncomendasANL.Text = ""
            ' The cost labels are reset to a formatted zero rather than blank, because the sums
            ' below overwrite them only when the query returns a non-null total.
            LBDashboardCustosMes.Text = 0.ToDecimal : LBDashboardCustosAno.Text = 0.ToDecimal
        End If

        ' The top panel is shown when any of its two tables or its chart is on. Each table column
        ' is collapsed to width 0 when its table is off and gets 50 otherwise. The first row gets
        ' height 0 when neither table is shown.
        If Utilizador.DashboardTabela01 Or Utilizador.DashboardTabela02 Or Utilizador.DashboardGrafico01 Then
            TBLLVDashboardParque.Visible = True
            LBLVDashboardParqueTrabalhos.Visible = Utilizador.DashboardTabela01 : LVDashboardParqueTrabalhos.Visible = Utilizador.DashboardTabela01
            TBLLVDashboardParque.ColumnStyles(0).Width = If(Utilizador.DashboardTabela01 = False, 0, 50) : LBLVDashboardParqueCustos.Visible = Utilizador.DashboardTabela02 : LVDashboardParqueCustos.Visible = Utilizador.DashboardTabela02
            TBLLVDashboardParque.ColumnStyles(1).Width = If(Utilizador.DashboardTabela02 = False, 0, 50) : TBLLVDashboardParque.RowStyles(0).Height = If((Utilizador.DashboardTabela01 Or Utilizador.DashboardTabela02) = False, 0, 32)
            ChartParque.Visible = Utilizador.DashboardGrafico01
        Else : TBLLVDashboardParque.Visible = False
        End If
        ' The three chart columns split the width evenly among the charts that are on. With two of
        ' them on, each visible column gets 1 / 2 * 100 = 50; with all three, each gets about
        ' 33.33. ChartTrabalhos01 is not counted here.
        If Utilizador.DashboardGrafico02 Or Utilizador.DashboardGrafico03 Or Utilizador.DashboardGrafico04 Or Utilizador.DashboardGrafico05 Then
            TBLLVDashboardTrabalhos.Visible = True
            Dim TotGrafTrab As Double = 0
            If Utilizador.DashboardGrafico03 Then TotGrafTrab += 1
            If Utilizador.DashboardGrafico04 Then TotGrafTrab += 1
            If Utilizador.DashboardGrafico05 Then TotGrafTrab += 1
            ' VB's If operator evaluates only the chosen branch. So when only ChartTrabalhos01 is
            ' on and TotGrafTrab is 0, the 1 / TotGrafTrab expression is never evaluated for a
            ' hidden column.
            ChartTrabalhos01.Visible = Utilizador.DashboardGrafico02 : ChartTrabalhos02.Visible = Utilizador.DashboardGrafico03 : TBLLVDashboardTrabalhos.ColumnStyles(0).Width = If(Utilizador.DashboardGrafico03 = False, 0, 1 / TotGrafTrab * 100)
            ChartTrabalhos03.Visible = Utilizador.DashboardGrafico04 : TBLLVDashboardTrabalhos.ColumnStyles(1).Width = If(Utilizador.DashboardGrafico04 = False, 0, 1 / TotGrafTrab * 100)
            ChartTrabalhos04.Visible = Utilizador.DashboardGrafico05 : TBLLVDashboardTrabalhos.ColumnStyles(2).Width = If(Utilizador.DashboardGrafico05 = False, 0, 1 / TotGrafTrab * 100)
        Else : TBLLVDashboardTrabalhos.Visible = False
        End If

        ' Every table and chart is emptied before refilling, so repeated calls do not stack rows
        ' or points. The named series ("Estado", "TipManut", "EM", "PR", "Classe") must already
        ' exist on their charts, or these indexers throw.
        LVDashboardParqueTrabalhos.Items.Clear() : LVDashboardParqueCustos.Items.Clear()
        With ChartParque
            ' The parque chart's title string is chosen from Produto; every other chart uses a
            ' fixed resource key loaded through Funções.LoadString in the user's language.
            .Titles.Clear() : .Titles.Add(Funções.LoadString(If(Not Produto = "AWW" And Not Produto = "AWWE", "F4166", "F4167"))) : .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .Series("Estado").Points.Clear()
        End With
        With ChartTrabalhos01
            .Titles.Clear() : .Titles.Add(Funções.LoadString("F4172")) : .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)
            ' ChartTrabalhos01 drops its series entirely rather than just their points, because
            ' one series per maintenance type is recreated further down and the set of types can
            ' change between calls.
            .Series.Clear()
        End With
        With ChartTrabalhos02
            .Titles.Clear() : .Titles.Add(Funções.LoadString("F4172")) : .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .Series("TipManut").Points.Clear()
        End With
        With ChartTrabalhos03
            .Titles.Clear() : .Titles.Add(Funções.LoadString("F4174")) : .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .Series("EM").Points.Clear()
        End With
        With ChartTrabalhos04
            .Titles.Clear() : .Titles.Add(Funções.LoadString("F4175")) : .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .Series("PR").Points.Clear()
        End With
        LVDashboardMateriaisValStock.Items.Clear()
        With ChartMateriais
            .Titles.Clear() : .Titles.Add(Funções.LoadString("F4176")) : .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .Series("Classe").Points.Clear()
        End With

        ' The wait cursor is set and DoEvents lets it appear before the first query. The cursor is
        ' restored to the default at the very end of the method.
        Cursor = Cursors.WaitCursor : Application.DoEvents()

        ' Fills DRResult and the ResAcesso flags of the two access entries used by the purchase
        ' order and cost blocks.
        Funções.VerificarAcessos(Utilizador, TodosAcessosSubPatch, DRResult)

        ' For CYBEREN the warehouse clause is never built, so purchase orders are not limited by
        ' warehouse. Entity and system filters further down still append to ArmRestricao.
        If Utilizador.CodFuncionario <> "CYBEREN" Then
            ' Collects the user's warehouse codes from AcessosArz. Each non-null, non-empty
            ' CodRotAcs is passed through Funções.Desencriptar and quoted into a comma list, so
            ' two rows giving X and Y produce 'X', 'Y'. Funções.FixString is applied to the user
            ' code before it goes into the SQL text.
            Using myDS As DataSet = Funções.BDSelect("SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Utilizador.CodFuncionario) & "'")
                If myDS.Tables.Count <> 0 Then
                    ' Any error while reading these rows is caught and ignored, so the list keeps
                    ' whatever codes were collected before the failure.
                    Try
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            If DRow.IsNull("CodRotAcs") = False AndAlso DRow("CodRotAcs") <> "" Then
                                ArmRestricao &= If(ArmRestricao <> "", ", '", "'") & Funções.Desencriptar(DRow("CodRotAcs")) & "'"
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Empties the DataSet before the Using block disposes it.
                myDS.Clear()
            End Using
            ' With a warehouse list, item rows flagged as warehouse items must use one of the
            ' listed warehouses, while unflagged items always pass. Without a list, only unflagged
            ' items pass. JET gets True/False literals and SQL gets 1/0.
            If ArmRestricao <> "" Then
                If Propriedades.MotorBD = "JET" Then ArmRestricao = "AND (ReqEncItem.FlgArmaze = True AND ReqEncItem.CodArmaze IN (" & ArmRestricao & ") OR (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = False)) "
                If Propriedades.MotorBD = "SQL" Then ArmRestricao = "AND (ReqEncItem.FlgArmaze = 1 AND ReqEncItem.CodArmaze IN (" & ArmRestricao & ") OR (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = 0)) "
            Else
                If Propriedades.MotorBD = "JET" Then ArmRestricao = "AND (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = False) "
                If Propriedades.MotorBD = "SQL" Then ArmRestricao = "AND (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = 0) "
            End If
        End If

        ' The view mode adds an object-type flag to the object, job and cost filters. "DMM"
        ' filters on ObjEime__ and "Viatura" on ObjFrota_. Any other mode, such as "Parque", adds
        ' nothing here, so the later blocks start their fragments from empty.
        If ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                ObjRestricao = "WHERE Objectos.ObjEime__ = True "
                TraRestricao = "AND (Objectos.ObjEime__ = True "
                EncRestricao = "AND (Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                ObjRestricao = "WHERE Objectos.ObjEime__ = 1 "
                TraRestricao = "AND (Objectos.ObjEime__ = 1 "
                EncRestricao = "AND (Objectos.ObjEime__ = 1 "
            End If
        ElseIf ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                ObjRestricao = "WHERE Objectos.ObjFrota_ = True "
                TraRestricao = "AND (Objectos.ObjFrota_ = True "
                EncRestricao = "AND (Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                ObjRestricao = "WHERE Objectos.ObjFrota_ = 1 "
                TraRestricao = "AND (Objectos.ObjFrota_ = 1 "
                EncRestricao = "AND (Objectos.ObjFrota_ = 1 "
            End If

        End If

        ' A cost-centre login matches objects whose centre equals the code or lies under it. The
        ' LIKE pattern is built by ToChildTree from the code plus ".". Each fragment either starts
        ' fresh with WHERE or "AND (" or is appended to the view-mode filter, depending on whether
        ' the view mode already set it.
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            If ObjRestricao = "" Then
                ObjRestricao = "WHERE Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            Else
                ObjRestricao &= "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            End If
            ' MPRestricao and DPRestricao are assigned, not appended, because no earlier step sets
            ' them. The later system filter appends to them.
            MPRestricao = "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Calibra.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            If TraRestricao = "" Then
                TraRestricao = "AND (Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            Else
                TraRestricao &= "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            End If
            ' Purchase order items also pass when they carry no cost centre at all, so orders not
            ' tied to a centre stay visible to a cost-centre login.
            ArmRestricao &= "AND ReqEncItem.FlgTipEnt = 'I' AND (ReqEncItem.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR ReqEncItem.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "' OR ReqEncItem.CodCenCst IS NULL OR ReqEncItem.CodCenCst = '') "
            DPRestricao = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            If EncRestricao = "" Then
                EncRestricao = "AND (Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            Else
                EncRestricao &= "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & CStr(Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
            End If
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            If ObjRestricao = "" Then
                ObjRestricao = "WHERE Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            Else
                ObjRestricao &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            End If
            MPRestricao = "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            If TraRestricao = "" Then
                TraRestricao = "AND (Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            Else
                TraRestricao &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            End If
            ArmRestricao &= "AND ReqEncItem.FlgTipEnt = 'E' AND (ReqEncItem.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '') "
            DPRestricao = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            If EncRestricao = "" Then
                EncRestricao = "AND (Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            Else
                EncRestricao &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            End If
        Else
            ' Without a login entity, the user's assigned entities apply, but only when
            ' NroEntidades is non-zero. 'I' restricts to the user's cost centres in CencustoFunc,
            ' 'E' restricts to the user's clients in ClienteFunc, and 'A' accepts either list. Any
            ' other TipoEntidade adds no entity filter.
            If Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    If ObjRestricao = "" Then
                        ObjRestricao = "WHERE Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    Else
                        ObjRestricao &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                    MPRestricao = "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    If TraRestricao = "" Then
                        TraRestricao = "AND (Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    Else
                        TraRestricao &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                    ArmRestricao &= "AND ReqEncItem.FlgTipEnt = 'I' AND (ReqEncItem.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCenCst IS NULL OR ReqEncItem.CodCenCst = '') "
                    DPRestricao = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    If EncRestricao = "" Then
                        EncRestricao = "AND (Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    Else
                        EncRestricao &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                ElseIf Utilizador.TipoEntidade = "E" Then
                    If ObjRestricao = "" Then
                        ObjRestricao = "WHERE Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    Else
                        ObjRestricao &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                    MPRestricao = "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    If TraRestricao = "" Then
                        TraRestricao = "AND (Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    Else
                        TraRestricao &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                    ArmRestricao &= "AND ReqEncItem.FlgTipEnt = 'E' AND (ReqEncItem.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '') "
                    DPRestricao = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    If EncRestricao = "" Then
                        EncRestricao = "AND (Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    Else
                        EncRestricao &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                ElseIf Utilizador.TipoEntidade = "A" Then
                    If ObjRestricao = "" Then
                        ObjRestricao = "WHERE (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    Else
                        ObjRestricao &= "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    End If
                    MPRestricao = "AND (Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    If TraRestricao = "" Then
                        TraRestricao = "AND ((Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    Else
                        TraRestricao &= "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    End If
                    ArmRestricao &= "AND (ReqEncItem.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCenCst IS NULL OR ReqEncItem.CodCenCst = '' OR ReqEncItem.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '') "
                    DPRestricao = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    If EncRestricao = "" Then
                        EncRestricao = "AND ((Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    Else
                        EncRestricao &= "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    End If
                End If
            End If
        End If

        ' The system filter applies when the user has assigned systems, and is appended after any
        ' view-mode and entity filters. For Calibra, ReqEncItem and Cadap rows a null or empty
        ' CodSistem also passes; for objects it does not.
        If Utilizador.NroSistemas <> 0 Then
            If ObjRestricao = "" Then
                ObjRestricao = "WHERE Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            Else
                ObjRestricao &= "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
            MPRestricao &= "AND (Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "
            If TraRestricao = "" Then
                TraRestricao = "AND (Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            Else
                TraRestricao &= "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
            ArmRestricao &= "AND (ReqEncItem.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR ReqEncItem.CodSistem IS NULL OR ReqEncItem.CodSistem = '') "
            DPRestricao &= "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
            If EncRestricao = "" Then
                EncRestricao = "AND (Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            Else
                EncRestricao &= "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
        End If

        ' Closes the parenthesis opened by TraRestricao and adds an OR, so jobs with no object
        ' still pass the object filters. For example, "DMM" on JET with no other filter gives "AND
        ' (Objectos.ObjEime__ = True OR Calibra.CodObjeto IS NULL OR Calibra.CodObjeto = '') ". An
        ' empty fragment stays empty, so no stray parenthesis is added.
        TraRestricao = TraRestricao & If(TraRestricao = "", "", "OR Calibra.CodObjeto IS NULL OR Calibra.CodObjeto = '') ")
        ' Does the same for EncRestricao so cost records without an object are kept. The cost
        ' queries pair it with DPRestricao, which filters Cadap directly.
        EncRestricao = EncRestricao & If(EncRestricao = "", "", "OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') ")

        If ActualizarNumeros Then
            ' Counts objects grouped by FlgActivo, with a null flag reported as 0 in Estado.
            ' ObjRestricao supplies the WHERE clause, or nothing when no filter was built.
            If Propriedades.MotorBD = "JET" Then : Query = "SELECT IIF(NOT Objectos.FlgActivo IS NULL, Objectos.FlgActivo, 0) AS Estado, COUNT(Objectos.CodObjeto) AS Total FROM Objectos " & ObjRestricao & "GROUP BY Objectos.FlgActivo"
            ElseIf Propriedades.MotorBD = "SQL" Then : Query = "SELECT ISNULL(Objectos.FlgActivo, 0) AS Estado, COUNT(Objectos.CodObjeto) AS Total FROM Objectos " & ObjRestricao & "GROUP BY Objectos.FlgActivo"
            End If
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            ' A true Estado sets the active total and any other row sets the
                            ' inactive total. These are plain assignments, so each count comes
                            ' from a single grouped row.
                            If CBool(DRow("Estado")) Then TotObjectos = CInt(DRow("Total")) Else TotObjectosInactivo = CInt(DRow("Total"))
                        Next
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
            ' The suffix word depends on the view mode. A mode other than the three listed leaves
            ' both labels blank from the reset above.
            If ModoVisualizacao = "DMM" Then
                LBDashboardParqueObj.Text = TotObjectos & " " & Funções.LoadString("F0618") : LBDashboardParqueObjInactiv.Text = TotObjectosInactivo & " " & Funções.LoadString("F4160")
            ElseIf ModoVisualizacao = "Parque" Then
                LBDashboardParqueObj.Text = TotObjectos & " " & Funções.LoadString("F0196") : LBDashboardParqueObjInactiv.Text = TotObjectosInactivo & " " & Funções.LoadString("F4161")
            ElseIf ModoVisualizacao = "Viatura" Then
                LBDashboardParqueObj.Text = TotObjectos & " " & Funções.LoadString("F1520") : LBDashboardParqueObjInactiv.Text = TotObjectosInactivo & " " & Funções.LoadString("F4162")
            End If
            ' Lets the form repaint the object labels before the next query runs.
            Application.DoEvents()
            ' Counts jobs per status. 'PR' and 'EM' jobs count whatever their date. 'TM' and 'HI'
            ' count only if finished between twelve months ago and the end of today, which
            ' Funções.DiaCompleto supplies, and 'NR' uses DatNaoRel for the same window. The inner
            ' DISTINCT keeps each order code and status pair once, so duplicate Calibra rows from
            ' the join are not counted twice.
            Query = "SELECT T.StaOrdClb, COUNT(T.StaOrdClb) AS Total FROM (SELECT DISTINCT Calibra.CodOrdClb, Calibra.StaOrdClb FROM (Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) WHERE (Calibra.StaOrdClb IN ('PR', 'EM') OR (Calibra.StaOrdClb IN ('TM', 'HI') AND DatFimClb >= " & Funções.FData(Now.Date.AddMonths(-12)) & "AND DatFimClb <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & ") OR (Calibra.StaOrdClb = 'NR' AND DatNaoRel >= " & Funções.FData(Now.Date.AddMonths(-12)) & "AND DatNaoRel <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & ")) " & MPRestricao & TraRestricao & ") AS T GROUP BY T.StaOrdClb"
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            ' Status values are compared in upper case; a null status or any code
                            ' not listed here is ignored.
                            If DRow.IsNull("StaOrdClb") = False AndAlso DRow("StaOrdClb").ToString.ToUpper = "PR" Then
                                OPPR = CInt(DRow("Total"))
                            ElseIf DRow.IsNull("StaOrdClb") = False AndAlso DRow("StaOrdClb").ToString.ToUpper = "EM" Then
                                OPEM = CInt(DRow("Total"))
                            ElseIf DRow.IsNull("StaOrdClb") = False AndAlso DRow("StaOrdClb").ToString.ToUpper = "TM" Then
                                OPTM = CInt(DRow("Total"))
                            ElseIf DRow.IsNull("StaOrdClb") = False AndAlso DRow("StaOrdClb").ToString.ToUpper = "HI" Then
                                OPHI = CInt(DRow("Total"))
                            ElseIf DRow.IsNull("StaOrdClb") = False AndAlso DRow("StaOrdClb").ToString.ToUpper = "NR" Then
                                OPNR = CInt(DRow("Total"))
                            End If
                        Next
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
            ' Each label shows the count followed by a localized word loaded by resource key.
            LBDashboardTrabalhosPR.Text = OPPR & " " & Funções.LoadString("F0760")
            LBDashboardTrabalhosEM.Text = OPEM & " " & Funções.LoadString("F0761")
            LBDashboardTrabalhosTM.Text = OPTM & " " & Funções.LoadString("F0762")
            LBDashboardTrabalhosHI.Text = OPHI & " " & Funções.LoadString("F2942")
            LBDashboardTrabalhosNR.Text = OPNR & " " & Funções.LoadString("F2345")
            Application.DoEvents()
            ' The article count has no user, entity or system restriction, so every user sees the
            ' same total.
            Query = "SELECT COUNT(CodArtigo) AS Total FROM MestreArtigos "
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    If myDS.Tables(0).Rows.Count <> 0 Then
                        Try
                            If myDS.Tables(0).Rows(0).IsNull("Total") = False Then
                                ' The label is left blank from the reset when the count is null.
                                LBDashboardMateriaisArt.Text = myDS.Tables(0).Rows(0)("Total") & " " & Funções.LoadString("F0431")
                            End If
                        Catch ex As Exception
                            Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                        End Try
                    End If
                End If
                myDS.Clear()
            End Using
            Application.DoEvents()
            ' Both DRResult and the ENC007 entry's ResAcesso must be true, or the purchase order
            ' labels below show zeros.
            If DRResult Then
                If TodosAcessosSubPatch.FirstOrDefault(Function(x) x.CodAcesso = "ENC007").ResAcesso Then
                    If Propriedades.MotorBD = "JET" Then
                        ' Counts purchase orders grouped by cancel flag and status. Open statuses
                        ' count regardless of date, 'REC' counts only when DatNcdEnc is within the
                        ' last twelve months, and cancelled orders count as well. The inner
                        ' DISTINCT on order code, status and flag collapses the rows multiplied by
                        ' the item, employee, cost-centre and client joins, so each order counts
                        ' once. ArmRestricao is appended to filter by the item columns.
                        Query = "SELECT T.FlgAnulda, T.StaRqcEnc, COUNT(T.CodRqcEnc) AS Total FROM ( SELECT DISTINCT ReqEnc.CodRqcEnc, ReqEnc.StaRqcEnc, ReqEnc.FlgAnulda FROM ((((((ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ReqEncItem ON ReqEnc.UltRqcEnc = ReqEncItem.UltRqcEnc) LEFT JOIN CencustoFunc ON Funcionario.CodFunCnr = CencustoFunc.CodFunCnr) LEFT JOIN CencustoFunc AS CencustoFunc_1 ON CencustoFunc.CodCenCst = CencustoFunc_1.CodCenCst) LEFT JOIN ClienteFunc ON Funcionario.CodFunCnr = ClienteFunc.CodFunCnr) LEFT JOIN ClienteFunc AS ClienteFunc_1 ON ClienteFunc.CodForNcd = ClienteFunc_1.CodForNcd) WHERE ((ReqEnc.StaRqcEnc IN ('DRF', 'ENC', 'EMI', 'PAR') AND ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) OR (ReqEnc.StaRqcEnc = 'REC' AND DatNcdEnc >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND DatNcdEnc <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & " AND ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) OR ReqEnc.FlgAnulda = True) " & ArmRestricao & ") AS T GROUP BY T.FlgAnulda, T.StaRqcEnc ORDER BY T.FlgAnulda"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Query = "SELECT T.FlgAnulda, T.StaRqcEnc, COUNT(T.CodRqcEnc) AS Total FROM (SELECT DISTINCT ReqEnc.CodRqcEnc, ReqEnc.StaRqcEnc, ReqEnc.FlgAnulda FROM ((((((ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ReqEncItem ON ReqEnc.UltRqcEnc = ReqEncItem.UltRqcEnc) LEFT JOIN CencustoFunc ON Funcionario.CodFunCnr = CencustoFunc.CodFunCnr) LEFT JOIN CencustoFunc AS CencustoFunc_1 ON CencustoFunc.CodCenCst = CencustoFunc_1.CodCenCst) LEFT JOIN ClienteFunc ON Funcionario.CodFunCnr = ClienteFunc.CodFunCnr) LEFT JOIN ClienteFunc AS ClienteFunc_1 ON ClienteFunc.CodForNcd = ClienteFunc_1.CodForNcd) WHERE ((ReqEnc.StaRqcEnc IN ('DRF', 'ENC', 'EMI', 'PAR') AND ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) OR (ReqEnc.StaRqcEnc = 'REC' AND DatNcdEnc >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND DatNcdEnc <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & " AND ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) OR ReqEnc.FlgAnulda = 1) " & ArmRestricao & ") AS T GROUP BY T.FlgAnulda, T.StaRqcEnc ORDER BY T.FlgAnulda"
                    End If
                    Using myDS As DataSet = Funções.BDSelect(Query)
                        If myDS.Tables.Count <> 0 Then
                            Try
                                For Each DRow As DataRow In myDS.Tables(0).Rows
                                    ' A cancelled row goes to TotalANL whatever its status. The
                                    ' totals use += because one status can come back in two
                                    ' groups, once with a null cancel flag and once with False,
                                    ' and both groups belong to the same counter.
                                    If DRow.IsNull("FlgAnulda") = False AndAlso CBool(DRow("FlgAnulda")) Then
                                        TotalANL += CInt(DRow("Total"))
                                    ElseIf DRow.IsNull("StaRqcEnc") = False AndAlso DRow("StaRqcEnc").ToString.ToUpper = "DRF" Then
                                        TotalDRF += CInt(DRow("Total"))
                                    ElseIf DRow.IsNull("StaRqcEnc") = False AndAlso DRow("StaRqcEnc").ToString.ToUpper = "ENC" Then
                                        TotalENC += CInt(DRow("Total"))
                                    ElseIf DRow.IsNull("StaRqcEnc") = False AndAlso DRow("StaRqcEnc").ToString.ToUpper = "EMI" Then
                                        TotalEMI += CInt(DRow("Total"))
                                    ElseIf DRow.IsNull("StaRqcEnc") = False AndAlso DRow("StaRqcEnc").ToString.ToUpper = "PAR" Then
                                        TotalPAR += CInt(DRow("Total"))
                                    ElseIf DRow.IsNull("StaRqcEnc") = False AndAlso DRow("StaRqcEnc").ToString.ToUpper = "REC" Then
                                        TotalREC += CInt(DRow("Total"))
                                    End If
                                Next
                            Catch ex As Exception
                                Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                            End Try
                        End If
                        myDS.Clear()
                    End Using
                End If
            End If
            ' These labels are written even when the purchase order query was skipped, so a user
            ' without access sees zeros.
            LBDashboardEncomendasDRF.Text = TotalDRF & " " & Funções.LoadString("F5125")
            LBDashboardEncomendasENC.Text = TotalENC & " " & Funções.LoadString("F2689")
            LBDashboardEncomendasEMI.Text = TotalEMI & " " & Funções.LoadString("F2690")
            LBDashboardEncomendasPAR.Text = TotalPAR & " " & Funções.LoadString("F2691")
            LBDashboardEncomendasREC.Text = TotalREC & " " & Funções.LoadString("F2692")
            LBDashboardEncomendasANL.Text = TotalANL & " " & Funções.LoadString("F4163")
            Application.DoEvents()
            If DRResult Then
                ' Cost totals require both DRResult and the CST010 entry's ResAcesso; otherwise
                ' the labels keep the formatted zero from the reset.
                If TodosAcessosSubPatch.FirstOrDefault(Function(x) x.CodAcesso = "CST010").ResAcesso Then
                    ' Sums ValAptReg for records of types 'A', 'H', 'M' and 'O' dated from one
                    ' month ago through the end of today. DPRestricao filters on Cadap, and
                    ' EncRestricao filters on the joined object or keeps records with no object.
                    Query = "SELECT SUM(Cadap.ValAptReg) AS Total FROM (Cadap LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) WHERE Cadap.CodTipReg IN ('A', 'H', 'M', 'O') AND Cadap.DatAptReg >= " & Funções.FData(Now.Date.AddMonths(-1)) & " AND Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & " " & DPRestricao & EncRestricao
                    Using myDS As DataSet = Funções.BDSelect(Query)
                        If myDS.Tables.Count <> 0 Then
                            If myDS.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If myDS.Tables(0).Rows(0).IsNull("Total") = False Then
                                        ' A null sum, meaning no matching records, leaves the
                                        ' label at the zero set during the reset.
                                        LBDashboardCustosMes.Text = CDbl(myDS.Tables(0).Rows(0)("Total")).ToDecimal
                                    End If
                                Catch ex As Exception
                                    Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                                End Try
                            End If
                        End If
                        myDS.Clear()
                    End Using
                    Application.DoEvents()
                    ' Runs the same cost sum over the last twelve months instead of one month.
                    Query = "SELECT SUM(Cadap.ValAptReg) AS Total FROM (Cadap LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) WHERE Cadap.CodTipReg IN ('A', 'H', 'M', 'O') AND Cadap.DatAptReg >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & " " & DPRestricao & EncRestricao
                    Using myDS As DataSet = Funções.BDSelect(Query)
                        If myDS.Tables.Count <> 0 Then
                            If myDS.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If myDS.Tables(0).Rows(0).IsNull("Total") = False Then
                                        LBDashboardCustosAno.Text = CDbl(myDS.Tables(0).Rows(0)("Total")).ToDecimal
                                    End If
                                Catch ex As Exception
                                    Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                                End Try
                            End If
                        End If
                        myDS.Clear()
                    End Using
                    Application.DoEvents()
                End If
            End If
        End If

        ' Lists the 15 objects with the most finished ('TM' or 'HI') jobs in the last twelve
        ' months. Jobs whose work type has FlgPlando or FlgSistem set are excluded, and so are
        ' jobs without an object. The DISTINCT on order, object and description counts each order
        ' once. JET sorts by the COUNT expression, while SQL sorts by the Total alias.
        If Utilizador.DashboardTabela01 Then
            MylLstLVItem.Clear() : LVDashboardParqueTrabalhos.BeginUpdate()
            ValTotalTrab = 0
            If Propriedades.MotorBD = "JET" Then
                Query = "SELECT TOP 15 T.CodObjeto, T.DscObjeto, COUNT(T.CodOrdClb) AS Total FROM (SELECT DISTINCT Calibra.CodOrdClb, Calibra.CodObjeto, Objectos.DscObjeto FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE (Calibra.StaOrdClb IN ('TM', 'HI') AND Calibra.DatFimClb >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND Calibra.DatFimClb <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & ") AND TipTrabalho.FlgPlando = False AND TipTrabalho.FlgSistem = False AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' " & MPRestricao & TraRestricao & ") AS T GROUP BY T.CodObjeto, T.DscObjeto ORDER BY COUNT(T.CodOrdClb) DESC"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Query = "SELECT TOP 15 T.CodObjeto, T.DscObjeto, COUNT(T.CodOrdClb) AS Total FROM (SELECT DISTINCT Calibra.CodOrdClb, Calibra.CodObjeto, Objectos.DscObjeto FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE (Calibra.StaOrdClb IN ('TM', 'HI') AND Calibra.DatFimClb >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND Calibra.DatFimClb <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & ") AND TipTrabalho.FlgPlando = 0 AND TipTrabalho.FlgSistem = 0 AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' " & MPRestricao & TraRestricao & ") AS T GROUP BY T.CodObjeto, T.DscObjeto ORDER BY Total DESC"
            End If
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            ' CodObjeto is never null here, because the query excludes null and
                            ' empty object codes.
                            MyListItem = New ListViewItem With {.Text = DRow("CodObjeto")}
                            ' The count is shown through ToDecimal formatting, and a null
                            ' description becomes an empty cell.
                            MyListItem.SubItems.Add(If(DRow.IsNull("DscObjeto"), "", DRow("DscObjeto"))) : MyListItem.SubItems.Add(CDbl(If(DRow.IsNull("Total"), 0, DRow("Total"))).ToDecimal)
                            ' Accumulates the footer total from the same values shown in the rows,
                            ' so the footer equals the sum of the visible top 15, not the sum over
                            ' all objects.
                            ValTotalTrab += If(DRow.IsNull("Total"), 0, DRow("Total"))
                            MylLstLVItem.Add(MyListItem)
                        Next
                        ' The blank spacer row and the localized total row are added only when
                        ' there is at least one data row, so an empty result leaves the table
                        ' empty.
                        If MylLstLVItem.Count <> 0 Then
                            MyListItem = New ListViewItem With {.Text = ""} : MyListItem.SubItems.Add("") : MyListItem.SubItems.Add("") : MylLstLVItem.Add(MyListItem)
                            MyListItem = New ListViewItem With {.Text = Funções.LoadString("F0100")} : MyListItem.SubItems.Add("") : MyListItem.SubItems.Add(ValTotalTrab.ToDecimal) : MylLstLVItem.Add(MyListItem)
                        End If
                        LVDashboardParqueTrabalhos.Items.AddRange(MylLstLVItem.ToArray)
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
            ' EndUpdate comes before RedimListView so the column sizing sees the final rows.
            LVDashboardParqueTrabalhos.EndUpdate()
            Funções.RedimListView(LVDashboardParqueTrabalhos)
        End If
        ' Lists the 15 objects with the highest cost over the last twelve months, using the same
        ' record types and restrictions as the cost counters. The inner GROUP BY on record id,
        ' object, description and value collapses duplicate rows from the join, so each record's
        ' value is summed once per object.
        If Utilizador.DashboardTabela02 Then
            MylLstLVItem.Clear() : LVDashboardParqueCustos.BeginUpdate()
            ValTotalTrab = 0
            Query = "SELECT TOP 15 T.CodObjeto, T.DscObjeto, SUM(T.ValAptReg) AS Total FROM (SELECT Cadap.UltAptReg, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.ValAptReg FROM (Cadap LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) WHERE Cadap.CodTipReg IN ('A', 'H', 'M', 'O') AND Cadap.DatAptReg >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & " AND NOT Cadap.CodObjeto IS NULL AND Cadap.CodObjeto <> '' " & DPRestricao & EncRestricao & "GROUP BY Cadap.UltAptReg, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.ValAptReg) AS T GROUP BY T.CodObjeto, T.DscObjeto ORDER BY SUM(T.ValAptReg) DESC"
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            MyListItem = New ListViewItem With {.Text = DRow("CodObjeto")}
                            MyListItem.SubItems.Add(If(DRow.IsNull("DscObjeto"), "", DRow("DscObjeto"))) : MyListItem.SubItems.Add(CDbl(If(DRow.IsNull("Total"), 0, DRow("Total"))).ToDecimal)
                            ' The footer total is the sum of the 15 listed costs, formatted with
                            ' ToDecimal like each row.
                            ValTotalTrab += If(DRow.IsNull("Total"), 0, DRow("Total"))
                            MylLstLVItem.Add(MyListItem)
                        Next
                        If MylLstLVItem.Count <> 0 Then
                            MyListItem = New ListViewItem With {.Text = ""} : MyListItem.SubItems.Add("") : MyListItem.SubItems.Add("") : MylLstLVItem.Add(MyListItem)
                            MyListItem = New ListViewItem With {.Text = Funções.LoadString("F0100")} : MyListItem.SubItems.Add("") : MyListItem.SubItems.Add(ValTotalTrab.ToDecimal) : MylLstLVItem.Add(MyListItem)
                        End If
                        LVDashboardParqueCustos.Items.AddRange(MylLstLVItem.ToArray)
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
            LVDashboardParqueCustos.EndUpdate()
            Funções.RedimListView(LVDashboardParqueCustos)
        End If
        ' Pie chart of objects by state. The first pass adds every group's count into Total so
        ' each slice can be labelled as a share. For example, groups of 80, 15 and 5 give Total
        ' 100 and labels "80.00 %", "15.00 %" and "5.00 %", since the percent format multiplies by
        ' 100. Null availability and maintenance flags are read as 0 in the query.
        If Utilizador.DashboardGrafico01 Then
            Dim Total As Double = 0
            If Propriedades.MotorBD = "JET" Then
                Query = "SELECT T.FlgActivo, T.Indisponivel, T.Manut, COUNT(CodObjeto) AS Total FROM (SELECT Objectos.CodObjeto, Objectos.FlgActivo, IIF(Objectos.IndObjeto IS NULL, 0, Objectos.IndObjeto) AS Indisponivel, IIF(Objectos.FlgManute IS NULL, 0, Objectos.FlgManute) AS Manut FROM Objectos " & ObjRestricao & ") AS T GROUP BY T.FlgActivo, T.Indisponivel, T.Manut ORDER BY T.FlgActivo DESC, T.Indisponivel, T.Manut"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Query = "SELECT T.FlgActivo, T.Indisponivel, T.Manut, COUNT(CodObjeto) AS Total FROM (SELECT Objectos.CodObjeto, Objectos.FlgActivo, ISNULL(Objectos.IndObjeto ,0) AS Indisponivel, ISNULL(Objectos.FlgManute, 0) AS Manut FROM Objectos " & ObjRestricao & ") AS T GROUP BY T.FlgActivo, T.Indisponivel, T.Manut ORDER BY T.FlgActivo DESC, T.Indisponivel, T.Manut"
            End If
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            Total = Total + CInt(DRow("Total"))
                        Next
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            ' Active objects are split by the availability flag and then by the
                            ' maintenance flag into four possible slices. Each slice gets a
                            ' localized legend with its count in brackets.
                            If DRow.IsNull("FlgActivo") = False AndAlso CBool(DRow("FlgActivo")) Then
                                If CBool(DRow("Indisponivel")) = False Then
                                    If CBool(DRow("Manut")) = False Then
                                        If DRow.IsNull("Total") = False AndAlso DRow("Total") <> 0 Then
                                            ' Passing the current point count to Points.Add only
                                            ' creates a new point at the end. SetValueY then sets
                                            ' its real value, and the point is reached again by
                                            ' its index, Count - 1.
                                            ChartParque.Series("Estado").Points.Add(ChartParque.Series("Estado").Points.Count)
                                            With ChartParque.Series("Estado").Points(ChartParque.Series("Estado").Points.Count - 1)
                                                .SetValueY(DRow("Total")) : .Label = (CInt(DRow("Total")) / Total).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1293") & " (" & DRow("Total") & ")"
                                            End With
                                        End If
                                    Else
                                        If DRow.IsNull("Total") = False AndAlso DRow("Total") <> 0 Then
                                            ChartParque.Series("Estado").Points.Add(ChartParque.Series("Estado").Points.Count)
                                            With ChartParque.Series("Estado").Points(ChartParque.Series("Estado").Points.Count - 1)
                                                .SetValueY(DRow("Total")) : .Label = (CInt(DRow("Total")) / Total).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1293") & " - " & Funções.LoadString("F4111") & " (" & DRow("Total") & ")"
                                            End With
                                        End If
                                    End If
                                Else
                                    If CBool(DRow("Manut")) = False Then
                                        If DRow.IsNull("Total") = False AndAlso DRow("Total") <> 0 Then
                                            ChartParque.Series("Estado").Points.Add(ChartParque.Series("Estado").Points.Count)
                                            With ChartParque.Series("Estado").Points(ChartParque.Series("Estado").Points.Count - 1)
                                                .SetValueY(DRow("Total")) : .Label = (CInt(DRow("Total")) / Total).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1256") & " (" & DRow("Total") & ")"
                                            End With
                                        End If
                                    Else
                                        If DRow.IsNull("Total") = False AndAlso DRow("Total") <> 0 Then
                                            ChartParque.Series("Estado").Points.Add(ChartParque.Series("Estado").Points.Count)
                                            With ChartParque.Series("Estado").Points(ChartParque.Series("Estado").Points.Count - 1)
                                                .SetValueY(DRow("Total")) : .Label = (CInt(DRow("Total")) / Total).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1256") & " - " & Funções.LoadString("F4111") & " (" & DRow("Total") & ")"
                                            End With
                                        End If
                                    End If
                                End If
                            Else
                                ' Only rows with a non-null, false FlgActivo become the inactive
                                ' slice. A group with a null flag adds no slice but is still
                                ' included in Total, so the visible shares can sum to less than
                                ' 100 %.
                                If DRow.IsNull("FlgActivo") = False AndAlso CBool(DRow("FlgActivo")) = False AndAlso DRow.IsNull("Total") = False AndAlso DRow("Total") <> 0 Then
                                    ChartParque.Series("Estado").Points.Add(ChartParque.Series("Estado").Points.Count)
                                    With ChartParque.Series("Estado").Points(ChartParque.Series("Estado").Points.Count - 1)
                                        .SetValueY(DRow("Total")) : .Label = (CInt(DRow("Total")) / Total).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F0703") & " (" & DRow("Total") & ")"
                                    End With
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
        End If
        ' One query feeds both the monthly column chart and the maintenance-type pie. It counts
        ' finished jobs per maintenance type, year and month over the last twelve months. The
        ' description columns from DscParam.DscTipManut are written with their "TipManut." prefix
        ' replaced by "T." so the outer query can read them from the derived table.
        If Utilizador.DashboardGrafico02 Or Utilizador.DashboardGrafico03 Then
            Query = "SELECT T.CodTipMan, " & Replace(DscParam.DscTipManut(idioma), "TipManut.", "T.") & ", YEAR(T.DatFimClb) AS Ano, MONTH(T.DatFimClb) AS Mes, COUNT(T.CodOrdClb) AS Total FROM (SELECT Calibra.CodOrdClb, TipManut.CodTipMan, " & DscParam.DscTipManut(idioma) & ", Calibra.DatFimClb FROM (((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN TipManut ON TipTrabalho.CodTipMan = TipManut.CodTipMan) WHERE Calibra.StaOrdClb IN ('TM', 'HI') AND Calibra.DatFimClb >= " & Funções.FData(Now.Date.AddMonths(-12)) & " AND Calibra.DatFimClb <= " & Funções.FData(Funções.DiaCompleto(Now.Date)) & " " & MPRestricao & TraRestricao & ") AS T GROUP BY T.CodTipMan, " & Replace(DscParam.DscTipManut(idioma), "TipManut.", "T.") & ", YEAR(T.DatFimClb), MONTH(T.DatFimClb) ORDER BY T.CodTipMan, YEAR(T.DatFimClb), MONTH(T.DatFimClb)"
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        ' Builds the distinct maintenance types in result order, which is sorted
                        ' by CodTipMan. The first row seen for a code supplies its description and
                        ' legend text.
                        Dim ListaTM As New List(Of DashBoardTipManut)
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            ' Rows with a null or empty maintenance type are skipped. They add no
                            ' series and do not contribute to any total.
                            If DRow.IsNull("CodTipMan") = False AndAlso DRow("CodTipMan") <> "" AndAlso ListaTM.Where(Function(x) x.CodTipoManut = DRow("CodTipMan")).Count = 0 Then
                                Dim TipoRow As New DashBoardTipManut With {.CodTipoManut = DRow("CodTipMan"), .DscTipoManut = DscParam.DscTipManut(DRow, idioma, False)}
                                TipoRow.Texto = DRow("CodTipMan") & DscParam.DscTipManut(DRow, idioma, True)
                                ListaTM.Add(TipoRow)
                            End If
                        Next
                        ' Reset here so the pie's denominator counts only the months plotted
                        ' below.
                        TotalTrabalhosPorEstado = 0
                        For Each TipoManutencao As DashBoardTipManut In ListaTM
                            Dim DataSearch As Date = Nothing
                            ' Each maintenance type gets its own column series, named by its code.
                            ' This is why the chart's series were cleared rather than just their
                            ' points.
                            ChartTrabalhos01.Series.Add(TipoManutencao.CodTipoManut)

                            With ChartTrabalhos01.Series(TipoManutencao.CodTipoManut)
                                .ChartType = SeriesChartType.Column
                                ' Twelve months are plotted, from eleven months back to the
                                ' current month, each looked up in the DataSet by type, year and
                                ' month. A month with no row is plotted as 0. If the current month
                                ' is 3, the first point is month 4 of the previous year, labelled
                                ' "04-" followed by that year.
                                DataSearch = Now.Date.AddMonths(-11)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    ' Only the plotted months feed TipoManutencao.Total and the
                                    ' grand total, so the pie below agrees with the columns.
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-10)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-9)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-8)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-7)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-6)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-5)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-4)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-3)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-2)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date.AddMonths(-1)
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                DataSearch = Now.Date
                                RowArray = myDS.Tables(0).Select("CodTipMan = '" & Funções.FixString(TipoManutencao.CodTipoManut) & "' AND Ano = " & DataSearch.Year & " AND Mes = " & DataSearch.Month)
                                If RowArray.Length <> 0 Then
                                    TipoManutencao.Total += CInt(RowArray(0)("Total"))
                                    TotalTrabalhosPorEstado += CInt(RowArray(0)("Total"))
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, CInt(RowArray(0)("Total")))
                                Else
                                    .Points.AddXY(DataSearch.Month.ToString("00") & "-" & DataSearch.Year.ToString, 0)
                                End If
                                ' The legend shows the type code followed by its description.
                                .LegendText = TipoManutencao.Texto
                            End With
                        Next
                        Dim Cont As Integer = 0
                        For Each TipoManutencao As DashBoardTipManut In ListaTM
                            ' Adds one pie slice per maintenance type. Its value is the type's
                            ' plotted total and its label is that total's share of the grand
                            ' total; for example, 30 of 120 jobs is labelled "25.00 %".
                            Dim DP As DataPoint = ChartTrabalhos02.Series("TipManut").Points.Add(ListaTM.IndexOf(TipoManutencao))
                            DP.SetValueY(TipoManutencao.Total)
                            DP.Label = (TipoManutencao.Total / TotalTrabalhosPorEstado).ToString("#,##0.00 %")
                            DP.LegendText = TipoManutencao.Texto & " (" & TipoManutencao.Total & ")"
                            Cont += TipoManutencao.Total
                        Next
                        ' The list is emptied once both charts have read it.
                        ListaTM.Clear()
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
        End If
        ' Splits in-progress ('EM') jobs into those still within their deadline and those past it.
        ' A job counts as overdue when DatLimExe is on or before the current time, and a null
        ' deadline counts as not overdue. With 10 jobs and 3 overdue, the slices show 7 at "70.00
        ' %" and 3 at "30.00 %".
        If Utilizador.DashboardGrafico04 Then
            Query = "SELECT Calibra.CodOrdClb, Calibra.DatLimExe FROM (Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) WHERE Calibra.StaOrdClb = 'EM' " & MPRestricao & TraRestricao
            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        TotalTrabalhosPorEstado = 0
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            If DRow.IsNull("DatLimExe") = False AndAlso CDate(DRow("DatLimExe")) <= Now Then TotalTrabalhosPorEstado += 1
                        Next
                        Dim TS As Series = ChartTrabalhos03.Series("EM")
                        ' No points are added when there are no jobs, which avoids dividing by a
                        ' zero row count in the labels.
                        If myDS.Tables(0).Rows.Count <> 0 Then
                            TS.Points.Add(0) : TS.Points.Add(1)

                            With TS.Points(0)
                                ' Each slice has a fixed ARGB colour, and its legend shows a
                                ' localized word followed by the count.
                                .Color = Color.FromArgb(255, 52, 73, 94) : .SetValueY(myDS.Tables(0).Rows.Count - TotalTrabalhosPorEstado) : .Label = ((myDS.Tables(0).Rows.Count - TotalTrabalhosPorEstado) / myDS.Tables(0).Rows.Count).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1707") & " (" & myDS.Tables(0).Rows.Count - TotalTrabalhosPorEstado & ")"
                            End With
                            With TS.Points(1)
                                .Color = Color.FromArgb(255, 231, 76, 60) : .SetValueY(TotalTrabalhosPorEstado) : .Label = (TotalTrabalhosPorEstado / myDS.Tables(0).Rows.Count).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1709") & " (" & TotalTrabalhosPorEstado & ")"
                            End With
                        End If
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
        End If
        ' Classifies planned ('PR') jobs into four alarm colours. Each row is turned into an
        ' OTPeriodicidade and passed with Propriedades.OTAlarmes to Trabalhos.VerificarOTAlarme. A
        ' returned colour other than the four counted ones adds to no bucket but stays in the row
        ' count used for the percentages.
        If Utilizador.DashboardGrafico05 Then
            Query = "SELECT Calibra.CodOrdClb, Calibra.DatProClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE Calibra.StaOrdClb = 'PR' " & MPRestricao & TraRestricao

            Dim DadosPeriodicidade As OTPeriodicidade
            Dim CorAlarme As Color
            Dim OTsGREEN As Integer = 0
            Dim OTsYELLOW As Integer = 0
            Dim OTsORANGE As Integer = 0
            Dim OTsRED As Integer = 0

            Using myDS As DataSet = Funções.BDSelect(Query)
                If myDS.Tables.Count <> 0 Then
                    Try
                        OTsGREEN = 0 : OTsYELLOW = 0 : OTsORANGE = 0 : OTsRED = 0
                        ' The alarm settings are read once and reused for every row.
                        VerificarTrabalho = Propriedades.OTAlarmes
                        For Each DRow As DataRow In myDS.Tables(0).Rows
                            ' Null dates stay Nothing and null periods become 0. Sistematica is
                            ' true only when FlgPlando is true and FlgSistem is non-null and true;
                            ' every other combination gives False.
                            DadosPeriodicidade = New OTPeriodicidade With {.DataProgramada = If(DRow.IsNull("DatProClb"), Nothing, DRow("DatProClb")), .DataUltima = If(DRow.IsNull("DatUltClb"), Nothing, DRow("DatUltClb")), .Sistematica = If(Not DRow.IsNull("FlgPlando") AndAlso CBool(DRow("FlgPlando")) AndAlso Not DRow.IsNull("FlgSistem"), CBool(DRow("FlgSistem")), False), .UnidadeCalendario = If(DRow.IsNull("PrdOrdClb"), 0, DRow("PrdOrdClb")), .PeriodicidadeCalendario = If(DRow.IsNull("NroPrdClb"), 0, DRow("NroPrdClb")), .PeriodicidadeRegistos = If(DRow.IsNull("NroPrdReg"), 0, DRow("NroPrdReg")), .FMD = If(DRow.IsNull("ObjFunDia"), 0, DRow("ObjFunDia"))}
                            CorAlarme = Trabalhos.VerificarOTAlarme(VerificarTrabalho, DadosPeriodicidade)
                            If CorAlarme = Color.Green Then
                                OTsGREEN += 1
                            ElseIf CorAlarme = Color.Yellow Then
                                OTsYELLOW += 1
                            ElseIf CorAlarme = Color.Orange Then
                                OTsORANGE += 1
                            ElseIf CorAlarme = Color.Red Then
                                OTsRED += 1
                            End If
                        Next

                        Dim TS As Series = ChartTrabalhos04.Series("PR")
                        ' Four slices are always added when there are rows, including buckets with
                        ' a count of 0. Each label divides by the full row count, so 5 green jobs
                        ' out of 20 reads "25.00 %".
                        If myDS.Tables(0).Rows.Count <> 0 Then
                            TS.Points.Add(0) : TS.Points.Add(1) : TS.Points.Add(2) : TS.Points.Add(3)
                            With TS.Points(0)
                                .Color = Color.FromArgb(255, 46, 204, 113) : .SetValueY(OTsGREEN) : .Label = (OTsGREEN / myDS.Tables(0).Rows.Count).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1707") & " (" & OTsGREEN & ")"
                            End With
                            With TS.Points(1)
                                .Color = Color.FromArgb(255, 241, 196, 15) : .SetValueY(OTsYELLOW) : .Label = (OTsYELLOW / myDS.Tables(0).Rows.Count).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1708") & " (" & OTsYELLOW & ")"
                            End With
                            With TS.Points(2)
                                .Color = Color.FromArgb(255, 230, 126, 34) : .SetValueY(OTsORANGE) : .Label = (OTsORANGE / myDS.Tables(0).Rows.Count).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F5088") & " (" & OTsORANGE & ")"
                            End With
                            With TS.Points(3)
                                .Color = Color.FromArgb(255, 231, 76, 60) : .SetValueY(OTsRED) : .Label = (OTsRED / myDS.Tables(0).Rows.Count).ToString("#,##0.00 %") : .LegendText = Funções.LoadString("F1709") & " (" & OTsRED & ")"
                            End With
                        End If
                    Catch ex As Exception
                        Dim myErro As New Erro : myErro.Produto = Produto : myErro.CodErro.Text = ex.Message : myErro.ShowDialog()
                    End Try
                End If
                myDS.Clear()
            End Using
        End If
        ' The materials dashboard loads only for the listed products, while the parameters
        ' dashboard loads for every product. Both run after the charts above are filled.
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then CarregarDashboardMateriais()
        CarregarDashboardParametros()
        ' The cursor goes back to the default only when the method reaches this line.
        Cursor = Cursors.Default
    End Sub

End Class
