' Lets the current employee choose which dashboard tables and charts appear. It also builds an
' ordered list of automatic indicator parameters, and each parameter can be limited to an ordered
' list of systems or cost centres. CarregarDashboard fills nine check boxes from
' Principal.Utilizador and reads the FuncParam and FuncParamItems rows into two in-memory lists,
' which the two list views mirror. Every add, delete and move edits those lists and the list view
' labels together. The two-digit text of each row is its 1-based sequence number and is the key
' used to find the matching object, so numbers must stay contiguous. GravarDashboard replaces all
' stored rows for the employee, and Procurar closes the form with OK only when that succeeds.
Imports System.Data.SqlClient
Imports ObsaRen
Public Class ConjuntoDashboard

    ''' <summary>
    ''' Helper instances. Funcoes, Indicadores and Propriedades receive Produto in the Load handler
    ''' before any use. DscParam supplies the description column expressions and values for the
    ''' entity query.
    ''' </summary>
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funcoes As New Functions
    Private ReadOnly Indicadores As New Indicadores
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Member order matters: values 0 to 2 match the order of the CBAplica entries, and
    ''' SelectedIndex is assigned straight into CodTipEnt. In the tables the three values are stored
    ''' as the letters P, S and C.
    ''' </summary>
    Public Enum TipoEntidade
        Parque
        Sistemas
        CentrosCusto
    End Enum

    ''' <summary>
    ''' One entry per parameter row. NroTipInd is its 1-based sequence and matches the two-digit
    ''' text in LVParametros. It also holds the indicator code, the entity type and the view mode
    ''' index.
    ''' </summary>
    Private ReadOnly FuncParams As New List(Of FuncParam)
    ''' <summary>
    ''' Entity rows for all parameters together. They are matched to a parameter by NroTipInd and
    ''' CodTipInd and ordered within it by NroTipEnt, which is 1-based and matches the LVEntidades
    ''' text. Parque parameters keep no entries here.
    ''' </summary>
    Private ReadOnly FuncParamsItems As New List(Of FuncParam)
    ''' <summary>
    ''' Language index passed to the description helpers; the default is replaced by
    ''' Propriedades.Idioma during Load.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Numeric sorters on column 0, so relabelling rows and calling Sort reorders them by number,
    ''' for example "10" after "09".
    ''' </summary>
    Private ReadOnly CSParametros As New ListViewSorter()
    Private ReadOnly CSEntidades As New ListViewSorter()

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown modally closes it, so Escape leaves without saving
    ''' anything.
    ''' </summary>
    Private Sub ConjuntoDashboard_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' Localizes the captions and builds the list view columns, sorters and combo entries. Only
    ''' then does it call CarregarDashboard, whose resets of those controls need them to exist.
    ''' </summary>
    Private Sub ConjuntoDashboard_Load(sender As Object, e As EventArgs) Handles Me.Load

        Funcoes.Produto = Principal.Produto
        Indicadores.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Read after Propriedades has received its product.
        Idioma = Propriedades.Idioma

        With Funcoes

            ' The Using block disposes the bitmap once IconDoBitmap has returned.
            Using Bmp As Bitmap = My.Resources.Filtro
                Icon = ObsaRen.Win32.IconDoBitmap(Bmp)
            End Using
            Text = .LoadString("F5069")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            TBMostrar.Text = .LoadString("F5070")
            ' Captions are composed from three localized strings joined by " - ".
            CBParqueTrabalhos.Text = .LoadString("F4178") & " - " & .LoadString("F4165") & " - " & .LoadString("F1903")
            CBParqueCustos.Text = .LoadString("F4178") & " - " & .LoadString("F3834") & " - " & .LoadString("F1903")
            ' The caption depends on the product: one text for the two product codes tested here
            ' and another for all others.
            CBEstadoParque.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4167", "F4166"))
            CBTrabalhosRealizados01.Text = .LoadString("F4172")
            CBTrabalhosRealizados02.Text = .LoadString("F4172")
            CBTrabalhosCurso.Text = .LoadString("F4174")
            CBTrabalhosProgramados.Text = .LoadString("F4175")
            CBMateriais01.Text = .LoadString("F4178") & " - " & .LoadString("F2176")
            CBMateriais02.Text = .LoadString("F4176")
            TBParametros.Text = .LoadString("F1399")
            LBModoVisualizacao.Text = .LoadString("F1839") & ":"
            LBAplica.Text = .LoadString("F1313") & ":"
            CMParametrosIncluir.Text = .LoadString("F0047")
            CMParametrosExcluir.Text = .LoadString("F0089")
            CMParametrosCima.Text = .LoadString("F2525")
            CMParametrosBaixo.Text = .LoadString("F2526")

        End With

        ' Clear also removes columns. Column 0 then holds the two-digit sequence number and column
        ' 1 the indicator description.
        With LVParametros

            .Clear()
            .Columns.Add(Funcoes.LoadString("F0926"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F1375"), 376, HorizontalAlignment.Left)

            ' Ascending numeric sort on column 0 keeps rows in sequence order. The move methods
            ' rely on this when they relabel two rows and call Sort.
            CSParametros.Data = False
            CSParametros.Numeric = True
            CSParametros.SortColumn = 0
            CSParametros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSParametros
            .Sort()

        End With

        ' Stays disabled until a parameter is selected. The indexes 0 to 2 of these three entries
        ' are stored as a parameter's NroTblGrp.
        With CBModoVisualizacao

            .Enabled = False
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F5071") & " / " & Funcoes.LoadString("F1241"))
            .Items.Add(Funcoes.LoadString("F5071"))
            .Items.Add(Funcoes.LoadString("F1241"))
            ' This raises the change handler, but LVParametros has no selection yet, so no object
            ' is written.
            .SelectedIndex = 0

        End With

        With LVEntidades

            .Clear()
            .Columns.Add(Funcoes.LoadString("F0926"), 70, HorizontalAlignment.Left)
            ' The header is left empty here; CBAplica_SelectedIndexChanged sets it to the chosen
            ' entity type.
            .Columns.Add("", 376, HorizontalAlignment.Left)

            CSEntidades.Data = False
            CSEntidades.Numeric = True
            CSEntidades.SortColumn = 0
            CSEntidades.Order = SortOrder.Ascending
            .ListViewItemSorter = CSEntidades
            .Sort()

        End With

        ' Entry order must match TipoEntidade (Parque, Sistemas, CentrosCusto), because
        ' SelectedIndex is stored into CodTipEnt and read back from it.
        With CBAplica

            .Enabled = False
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F1454"))
            .Items.Add(Funcoes.LoadString("F0236"))
            .Items.Add(Funcoes.LoadString("F0220"))
            ' This raises CBAplica_SelectedIndexChanged, which writes the entity header and keeps
            ' the entity buttons disabled for index 0.
            .SelectedIndex = 0

        End With

        With ToolTip
            .SetToolTip(IncluirParametro, Funcoes.LoadString("F0047"))
            .SetToolTip(IncluirEntidade, Funcoes.LoadString("F0047"))
            .SetToolTip(ExcluirParametro, Funcoes.LoadString("F0089"))
            .SetToolTip(ExcluirEntidade, Funcoes.LoadString("F0089"))
            .SetToolTip(ParametroCima, Funcoes.LoadString("F2525"))
            .SetToolTip(EntidadeCima, Funcoes.LoadString("F2525"))
            .SetToolTip(ParametroBaixo, Funcoes.LoadString("F2526"))
            .SetToolTip(EntidadeBaixo, Funcoes.LoadString("F2526"))
        End With

        ' Runs last because it resets the lists and combos configured above.
        CarregarDashboard()

    End Sub

    ''' <summary>
    ''' Keeps the entity header, the entity buttons and the selected parameter's CodTipEnt in step
    ''' with the chosen type. Clearing LVEntidades here only empties the view and leaves
    ''' FuncParamsItems untouched. CBAplica is therefore enabled only while the entity list is
    ''' empty.
    ''' </summary>
    Private Sub CBAplica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBAplica.SelectedIndexChanged

        With LVEntidades

            .Columns(1).Text = CBAplica.Text
            .Items.Clear()

        End With

        ' Index 0 is Parque, which has no entity list, so add, delete and move are disabled for
        ' it.
        IncluirEntidade.Enabled = (CBAplica.SelectedIndex <> 0)
        ExcluirEntidade.Enabled = (CBAplica.SelectedIndex <> 0)
        EntidadeCima.Enabled = (CBAplica.SelectedIndex <> 0)
        EntidadeBaixo.Enabled = (CBAplica.SelectedIndex <> 0)

        If LVParametros.SelectedItems.Count <> 0 Then
            ' The parameter is found by comparing its NroTipInd with the selected row's two-digit
            ' text, which converts to the same number ("03" gives 3).
            Dim Obj As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = LVParametros.SelectedItems(0).Text)
            If Obj IsNot Nothing Then
                ' The combo index is stored as the enum value, relying on the combo order matching
                ' TipoEntidade.
                Obj.CodTipEnt = CBAplica.SelectedIndex
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by all nine check boxes. A checked box gets the window background and an unchecked
    ''' one the control background.
    ''' </summary>
    Private Sub CBEstadoParque_CheckedChanged(sender As Object, e As EventArgs) Handles CBEstadoParque.CheckedChanged, CBParqueTrabalhos.CheckedChanged, CBParqueCustos.CheckedChanged, CBTrabalhosRealizados02.CheckedChanged, CBTrabalhosRealizados01.CheckedChanged, CBTrabalhosProgramados.CheckedChanged, CBTrabalhosCurso.CheckedChanged, CBMateriais01.CheckedChanged, CBMateriais02.CheckedChanged

        With CType(sender, CheckBox)

            .BackColor = If(.Checked, SystemColors.Window, SystemColors.Control)

        End With

    End Sub

    ''' <summary>
    ''' Stores the chosen view mode, 0 to 2, into the selected parameter. With no parameter selected
    ''' the change only affects the combo.
    ''' </summary>
    Private Sub CBModoVisualizacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBModoVisualizacao.SelectedIndexChanged

        If LVParametros.SelectedItems.Count <> 0 Then
            Dim Obj As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text))
            If Obj IsNot Nothing Then
                Obj.NroTblGrp = CBModoVisualizacao.SelectedIndex
            End If
        End If

    End Sub

    ''' <summary>
    ''' Context-menu commands act on whichever list view has focus; when neither has focus nothing
    ''' happens.
    ''' </summary>
    Private Sub CMParametrosBaixo_Click(sender As Object, e As EventArgs) Handles CMParametrosBaixo.Click

        If LVParametros.Focused Then

            ParametroAutomaticoParaBaixo()

        ElseIf LVEntidades.Focused Then

            EntidadeParaBaixo()

        End If

    End Sub

    Private Sub CMParametrosCima_Click(sender As Object, e As EventArgs) Handles CMParametrosCima.Click

        If LVParametros.Focused Then

            ParametroAutomaticoParaCima()

        ElseIf LVEntidades.Focused Then

            EntidadeParaCima()

        End If

    End Sub

    ''' <summary>
    ''' Delete first checks which list has focus. For entities it then checks CBAplica: 1 removes a
    ''' system, 2 a cost centre, and 0 (Parque) does nothing.
    ''' </summary>
    Private Sub CMParametrosExcluir_Click(sender As Object, e As EventArgs) Handles CMParametrosExcluir.Click

        If LVParametros.Focused Then

            ExcluirParametroAutomatico()

        ElseIf LVEntidades.Focused Then

            If CBAplica.SelectedIndex = 1 Then

                ExcluirSistema()

            ElseIf CBAplica.SelectedIndex = 2 Then

                ExcluirCentroCusto()

            End If

        End If

    End Sub

    Private Sub CMParametrosIncluir_Click(sender As Object, e As EventArgs) Handles CMParametrosIncluir.Click

        If LVParametros.Focused Then

            IncluirParametroAutomatico()

        ElseIf LVEntidades.Focused Then

            If CBAplica.SelectedIndex = 1 Then

                IncluirSistema()

            ElseIf CBAplica.SelectedIndex = 2 Then

                IncluirCentroCusto()

            End If

        End If

    End Sub

    Private Sub EntidadeBaixo_Click(sender As Object, e As EventArgs) Handles EntidadeBaixo.Click

        EntidadeParaBaixo()

    End Sub

    Private Sub EntidadeCima_Click(sender As Object, e As EventArgs) Handles EntidadeCima.Click

        EntidadeParaCima()

    End Sub

    ''' <summary>
    ''' Same type dispatch as the context menu. This button is disabled whenever the type is Parque.
    ''' </summary>
    Private Sub ExcluirEntidade_Click(sender As Object, e As EventArgs) Handles ExcluirEntidade.Click

        If CBAplica.SelectedIndex = 1 Then

            ExcluirSistema()

        ElseIf CBAplica.SelectedIndex = 2 Then

            ExcluirCentroCusto()

        End If

    End Sub

    Private Sub ExcluirParametro_Click(sender As Object, e As EventArgs) Handles ExcluirParametro.Click

        ExcluirParametroAutomatico()

    End Sub

    ''' <summary>
    ''' Adds systems for type 1 and cost centres for type 2; Parque has no entities to add.
    ''' </summary>
    Private Sub IncluirEntidade_Click(sender As Object, e As EventArgs) Handles IncluirEntidade.Click

        If CBAplica.SelectedIndex = 1 Then

            IncluirSistema()

        ElseIf CBAplica.SelectedIndex = 2 Then

            IncluirCentroCusto()

        End If

    End Sub

    Private Sub IncluirParametro_Click(sender As Object, e As EventArgs) Handles IncluirParametro.Click

        IncluirParametroAutomatico()

    End Sub

    ''' <summary>
    ''' Resets the edits to every table and chart visible and no parameters, without touching the
    ''' database. Nothing is stored until Procurar saves.
    ''' </summary>
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click

        CBParqueTrabalhos.Checked = True
        CBParqueCustos.Checked = True
        CBEstadoParque.Checked = True
        CBTrabalhosRealizados01.Checked = True
        CBTrabalhosRealizados02.Checked = True
        CBTrabalhosCurso.Checked = True
        CBTrabalhosProgramados.Checked = True
        CBMateriais01.Checked = True
        CBMateriais02.Checked = True
        ' The parameter list is emptied before the combos are reset, so their change handlers find
        ' no selected row and write into no object.
        LVParametros.Items.Clear()
        CBModoVisualizacao.SelectedIndex = 0
        LVEntidades.Items.Clear()
        CBAplica.SelectedIndex = 0
        FuncParams.Clear()
        FuncParamsItems.Clear()

    End Sub

    ''' <summary>
    ''' Entity commands need a selected parameter and a type other than Parque, matching the rules
    ''' for the entity buttons.
    ''' </summary>
    Private Sub LVEntidades_GotFocus(sender As Object, e As EventArgs) Handles LVEntidades.GotFocus

        CMParametrosIncluir.Enabled = LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0
        CMParametrosExcluir.Enabled = LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0
        CMParametrosCima.Enabled = LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0
        CMParametrosBaixo.Enabled = LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0

    End Sub

    ''' <summary>
    ''' All commands are enabled here; the move and delete methods show a message themselves when no
    ''' row is selected.
    ''' </summary>
    Private Sub LVParametros_GotFocus(sender As Object, e As EventArgs) Handles LVParametros.GotFocus

        CMParametrosIncluir.Enabled = True
        CMParametrosExcluir.Enabled = True
        CMParametrosCima.Enabled = True
        CMParametrosBaixo.Enabled = True

    End Sub

    ''' <summary>
    ''' Rebuilds the right-hand panel for the selected parameter. View mode and entity type come
    ''' from its FuncParam, then its entity rows come from FuncParamsItems in NroTipEnt order.
    ''' </summary>
    Private Sub LVParametros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVParametros.SelectedIndexChanged

        CBModoVisualizacao.Enabled = LVParametros.SelectedItems.Count <> 0
        ' Cleared first so that deselecting leaves the entity list empty.
        LVEntidades.Items.Clear()

        If LVParametros.SelectedItems.Count <> 0 Then

            Dim Obj As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text))

            If Obj IsNot Nothing Then
                ' Both assignments raise the combos' change handlers, which write the same values
                ' back into this object. CBAplica's handler also clears LVEntidades and sets its
                ' header, so the entity rows must be added after this point.
                CBModoVisualizacao.SelectedIndex = Obj.NroTblGrp
                CBAplica.SelectedIndex = Obj.CodTipEnt
            End If

            ' Entities are matched on NroTipInd alone and ordered by position; positions 1, 2 and
            ' 3 show as "01", "02" and "03".
            For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text)).OrderBy(Function(X) X.NroTipEnt)

                Dim NewItem As New ListViewItem() With {
                        .Tag = Param.CodEntidade,
                        .Text = Param.NroTipEnt.ToString("00")
                    }
                NewItem.SubItems.Add(Param.DscEntidade)
                ' Items.Add returns the added row, which is then selected, focused and scrolled
                ' into view.
                NewItem = LVEntidades.Items.Add(NewItem)
                If NewItem IsNot Nothing Then
                    NewItem.Selected = True
                    NewItem.Focused = True
                    NewItem.EnsureVisible()
                End If

            Next

        End If

        Funcoes.RedimListView(LVEntidades)

        ' The type can change only while no entities are listed, so one parameter never holds both
        ' systems and cost centres. For a parameter that has no entity rows, the combo is open.
        CBAplica.Enabled = LVParametros.SelectedItems.Count <> 0 AndAlso LVEntidades.Items.Count = 0

        ' Entity buttons need both a selected parameter and a type other than Parque.
        IncluirEntidade.Enabled = (LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0)
        ExcluirEntidade.Enabled = (LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0)
        EntidadeCima.Enabled = (LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0)
        EntidadeBaixo.Enabled = (LVParametros.SelectedItems.Count <> 0 And CBAplica.SelectedIndex <> 0)

    End Sub

    Private Sub ParametroBaixo_Click(sender As Object, e As EventArgs) Handles ParametroBaixo.Click

        ParametroAutomaticoParaBaixo()

    End Sub

    Private Sub ParametroCima_Click(sender As Object, e As EventArgs) Handles ParametroCima.Click

        ParametroAutomaticoParaCima()

    End Sub

    ''' <summary>
    ''' Closes with OK only when the save succeeds; otherwise the form stays open with the edits
    ''' intact.
    ''' </summary>
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click

        If GravarDashboard() Then
            DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Discards any unsaved edits and reloads everything for the current employee. The nine
    ''' visibility flags come from Principal.Utilizador, the parameters from FuncParam and the
    ''' entity rows from FuncParamItems.
    ''' </summary>
    Public Sub CarregarDashboard()

        Dim LSTParametros As New List(Of ListViewItem)
        Dim Indicador As String

        ' The background is set next to each flag because CheckedChanged fires only when the value
        ' changes. A box already in that state would otherwise keep its old colour.
        CBParqueTrabalhos.Checked = Principal.Utilizador.DashboardTabela01
        CBParqueTrabalhos.BackColor = If(CBParqueTrabalhos.Checked, SystemColors.Window, SystemColors.Control)

        CBParqueCustos.Checked = Principal.Utilizador.DashboardTabela02
        CBParqueCustos.BackColor = If(CBParqueCustos.Checked, SystemColors.Window, SystemColors.Control)

        CBEstadoParque.Checked = Principal.Utilizador.DashboardGrafico01
        CBEstadoParque.BackColor = If(CBEstadoParque.Checked, SystemColors.Window, SystemColors.Control)

        CBTrabalhosRealizados01.Checked = Principal.Utilizador.DashboardGrafico02
        CBTrabalhosRealizados01.BackColor = If(CBTrabalhosRealizados01.Checked, SystemColors.Window, SystemColors.Control)

        CBTrabalhosRealizados02.Checked = Principal.Utilizador.DashboardGrafico03
        CBTrabalhosRealizados02.BackColor = If(CBTrabalhosRealizados02.Checked, SystemColors.Window, SystemColors.Control)

        CBTrabalhosCurso.Checked = Principal.Utilizador.DashboardGrafico04
        CBTrabalhosCurso.BackColor = If(CBTrabalhosCurso.Checked, SystemColors.Window, SystemColors.Control)

        CBTrabalhosProgramados.Checked = Principal.Utilizador.DashboardGrafico05
        CBTrabalhosProgramados.BackColor = If(CBTrabalhosProgramados.Checked, SystemColors.Window, SystemColors.Control)

        CBMateriais01.Checked = Principal.Utilizador.DashboardTabela03
        CBMateriais01.BackColor = If(CBMateriais01.Checked, SystemColors.Window, SystemColors.Control)

        CBMateriais02.Checked = Principal.Utilizador.DashboardGrafico06
        CBMateriais02.BackColor = If(CBMateriais02.Checked, SystemColors.Window, SystemColors.Control)

        ' The lists are cleared before the combos are reset, so the reset cannot write into an
        ' object. Both collections are then rebuilt from scratch.
        LVParametros.Items.Clear()
        CBModoVisualizacao.SelectedIndex = 0
        LVEntidades.Items.Clear()
        CBAplica.SelectedIndex = 0
        FuncParams.Clear()
        FuncParamsItems.Clear()

        ' Reads the parameters in sequence order. The employee code passes through
        ' Funcoes.FixString before it is embedded in the quoted literal.
        Dim SQL = "SELECT NroTipInd, " & "CodTipEnt, " & "CodTipInd, " & "NroTblGrp " & "FROM FuncParam " & "WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "' " & "ORDER BY NroTipInd"

        Using DT As DataSet = Funcoes.BDSelect(SQL)

            ' Count is an Integer used as a condition, so any table present counts as True.
            If DT.Tables().Count Then

                Try

                    For Each DR As DataRow In DT.Tables(0).Rows
                        ' The stored letters map to the enum: P to Parque, S to Sistemas, C to
                        ' CentrosCusto. A null or any other letter makes the innermost If yield
                        ' Nothing, which is 0 for an enum, so such a row is treated as Parque. A
                        ' null CodTipInd becomes an empty string and a null NroTblGrp becomes 0.
                        FuncParams.Add(New FuncParam With {
                            .NroTipInd = CInt(DR("NroTipInd")),
                            .CodTipEnt = If(Not DR.IsNull("CodTipEnt") AndAlso DR("CodTipEnt") = "P", TipoEntidade.Parque, If(Not DR.IsNull("CodTipEnt") AndAlso DR("CodTipEnt") = "S", TipoEntidade.Sistemas, If(Not DR.IsNull("CodTipEnt") AndAlso DR("CodTipEnt") = "C", TipoEntidade.CentrosCusto, Nothing))),
                            .CodTipInd = If(Not DR.IsNull("CodTipInd"), DR("CodTipInd"), ""),
                            .NroTblGrp = If(Not DR.IsNull("NroTblGrp"), DR("NroTblGrp"), 0)
                        })
                        ' Tag holds the indicator code and Text the two-digit sequence, so
                        ' NroTipInd 7 shows as "07". Both values are used later to match entity
                        ' rows.
                        LSTParametros.Add(New ListViewItem() With {
                                   .Tag = If(Not DR.IsNull("CodTipInd"), DR("CodTipInd"), ""),
                                   .Text = CInt(DR("NroTipInd")).ToString("00")
                                   })
                        ' The base description comes from the indicator code and the language. The
                        ' chain below appends a localized qualifier for known codes, and any other
                        ' code keeps the base text.
                        Indicador = Indicadores.ConverterParamAutoIndicador(LSTParametros.Last.Tag, Idioma)

                        ' Codes are compared whole, so related codes such as "NOT", "NOTP" and
                        ' "NOTR" each reach their own branch.
                        If LSTParametros.Last.Tag = "CM" Then

                            Indicador &= " - " & Funcoes.LoadString("F1281")

                        ElseIf LSTParametros.Last.Tag = "CMP" Then

                            Indicador &= " - " & Funcoes.LoadString("F1326")

                        ElseIf LSTParametros.Last.Tag = "CMCD" Then

                            Indicador &= " - " & Funcoes.LoadString("F2921")

                        ElseIf LSTParametros.Last.Tag = "CMC" Then

                            Indicador &= " - " & Funcoes.LoadString("F1324")

                        ElseIf LSTParametros.Last.Tag = "CPI" Then

                            Indicador &= " - " & Funcoes.LoadString("F1318")

                        ElseIf LSTParametros.Last.Tag = "CLM" Then

                            Indicador &= " - " & Funcoes.LoadString("F1320")

                        ElseIf LSTParametros.Last.Tag = "CSE" Then

                            Indicador &= " - " & Funcoes.LoadString("F1322")

                        ElseIf LSTParametros.Last.Tag = "NOT" Then

                            Indicador &= " - " & Funcoes.LoadString("F1443")

                        ElseIf LSTParametros.Last.Tag = "NOTP" Then

                            Indicador &= " - " & Funcoes.LoadString("F1445")

                        ElseIf LSTParametros.Last.Tag = "NOTCD" Then

                            Indicador &= " - " & Funcoes.LoadString("F2923")

                        ElseIf LSTParametros.Last.Tag = "NAV" Then

                            Indicador &= " - " & Funcoes.LoadString("F1342")

                        ElseIf LSTParametros.Last.Tag = "NOTR" Then

                            Indicador &= " - " & Funcoes.LoadString("F2367")

                        ElseIf LSTParametros.Last.Tag = "NOTRP" Then

                            Indicador &= " - " & Funcoes.LoadString("F2925")

                        ElseIf LSTParametros.Last.Tag = "NOTRN" Then

                            Indicador &= " - " & Funcoes.LoadString("F2927")

                        ElseIf LSTParametros.Last.Tag = "NOTRC" Then

                            Indicador &= " - " & Funcoes.LoadString("F2929")

                        ElseIf LSTParametros.Last.Tag = "NPT" Then

                            Indicador &= " - " & Funcoes.LoadString("F1447")

                        ElseIf LSTParametros.Last.Tag = "NPA" Then

                            Indicador &= " - " & Funcoes.LoadString("F2931")

                        ElseIf LSTParametros.Last.Tag = "NPR" Then

                            Indicador &= " - " & Funcoes.LoadString("F2933")

                        ElseIf LSTParametros.Last.Tag = "RF" Then

                            Indicador &= " - " & Funcoes.LoadString("F0582")

                        ElseIf LSTParametros.Last.Tag = "TRQ" Then

                            Indicador &= " - " & Funcoes.LoadString("F1457")

                        ElseIf LSTParametros.Last.Tag = "TF" Then

                            Indicador &= " - " & Funcoes.LoadString("F1336")

                        ElseIf LSTParametros.Last.Tag = "TIA" Then

                            Indicador &= " - " & Funcoes.LoadString("F1340")

                        ElseIf LSTParametros.Last.Tag = "TIM" Then

                            Indicador &= " - " & Funcoes.LoadString("F1338")

                        ElseIf LSTParametros.Last.Tag = "TDE" Then

                            Indicador &= " - " & Funcoes.LoadString("F2934")

                        ElseIf LSTParametros.Last.Tag = "PDI" Then

                            Indicador &= " - " & Funcoes.LoadString("F2935")

                        ElseIf LSTParametros.Last.Tag = "TDM" Then

                            Indicador &= " - " & Funcoes.LoadString("F2936")

                        ElseIf LSTParametros.Last.Tag = "TDM-T" Then

                            Indicador &= " - " & Funcoes.LoadString("F5262")

                        ElseIf LSTParametros.Last.Tag = "TDR" Then

                            Indicador &= " - " & Funcoes.LoadString("F2937")

                        ElseIf LSTParametros.Last.Tag = "TDR-T" Then

                            Indicador &= " - " & Funcoes.LoadString("F5263")

                        ElseIf LSTParametros.Last.Tag = "HHT" Then

                            Indicador &= " - " & Funcoes.LoadString("F1334")

                        ElseIf LSTParametros.Last.Tag = "HHMP" Then

                            Indicador &= " - " & Funcoes.LoadString("F1330")

                        ElseIf LSTParametros.Last.Tag = "HHMN" Then

                            Indicador &= " - " & Funcoes.LoadString("F1332")

                        ElseIf LSTParametros.Last.Tag = "HHMC" Then

                            Indicador &= " - " & Funcoes.LoadString("F1328")

                        End If

                        ' The composed description becomes column 1 of the row.
                        LSTParametros.Last.SubItems.Add(Indicador)

                    Next

                    ' Rows reach the list view in one AddRange after the loop. If any row throws,
                    ' the list view receives none of them, while FuncParams keeps the rows read
                    ' before the error.
                    LVParametros.Items.AddRange(LSTParametros.ToArray)

                Catch ex As Exception

                    ' The exception message is shown in the Erro dialog, and loading continues
                    ' with the entity query.
                    With New Erro With {
                        .Produto = Principal.Produto
                    }
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            ' Clear empties the data set, and the Using block then disposes it.
            DT.Clear()

        End Using

        Funcoes.RedimListView(LVParametros)

        LSTParametros.Clear()

        ' Reads the entity rows for all parameters. Two LEFT JOINs add the system and cost-centre
        ' descriptions, and a row without a matching master row is still returned. Type P rows are
        ' excluded, because those are the placeholder rows GravarDashboard writes for Parque
        ' parameters. Rows are ordered by parameter, then position.
        SQL = "SELECT FuncParamItems.NroTipInd, " & "FuncParamItems.CodTipEnt, " & "FuncParamItems.CodTipInd, " & "FuncParamItems.NroTipEnt, " & "FuncParamItems.CodSistem, " & DscParam.DscSistema(Idioma) & ", " & "FuncParamItems.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & " " & "FROM ((FuncParamItems LEFT JOIN Sistemas ON FuncParamItems.CodSistem = Sistemas.CodSistem) " & "LEFT JOIN Cencusto ON FuncParamItems.CodCenCst = Cencusto.CodCenCst) " & "WHERE FuncParamItems.CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "' AND FuncParamItems.CodTipEnt <> 'P' " & "ORDER BY FuncParamItems.NroTipInd, FuncParamItems.NroTipEnt"

        Using DT As DataSet = Funcoes.BDSelect(SQL)

            If DT.Tables().Count Then

                Try

                    For Each DR As DataRow In DT.Tables(0).Rows
                        ' Uses the same letter mapping as the parameter rows; a null NroTipEnt
                        ' becomes 0.
                        FuncParamsItems.Add(New FuncParam With {
                            .NroTipInd = CInt(DR("NroTipInd")),
                            .CodTipEnt = If(Not DR.IsNull("CodTipEnt") AndAlso DR("CodTipEnt") = "P", TipoEntidade.Parque, If(Not DR.IsNull("CodTipEnt") AndAlso DR("CodTipEnt") = "S", TipoEntidade.Sistemas, If(Not DR.IsNull("CodTipEnt") AndAlso DR("CodTipEnt") = "C", TipoEntidade.CentrosCusto, Nothing))),
                            .CodTipInd = If(Not DR.IsNull("CodTipInd"), DR("CodTipInd"), ""),
                            .NroTipEnt = If(Not DR.IsNull("NroTipEnt"), DR("NroTipEnt"), 0)
                        })
                        ' Only the code column that matches the entity type is read, and the
                        ' description is that code followed by DscParam's language text. A row of
                        ' any other type keeps CodEntidade and DscEntidade unset.
                        With FuncParamsItems.Last
                            If .CodTipEnt = TipoEntidade.Sistemas Then
                                .CodEntidade = If(Not DR.IsNull("CodSistem"), DR("CodSistem"), "")
                                .DscEntidade = If(Not DR.IsNull("CodSistem"), DR("CodSistem"), "") & DscParam.DscSistema(DR, Idioma, True)
                            ElseIf .CodTipEnt = TipoEntidade.CentrosCusto Then
                                .CodEntidade = If(Not DR.IsNull("CodCenCst"), DR("CodCenCst"), "")
                                .DscEntidade = If(Not DR.IsNull("CodCenCst"), DR("CodCenCst"), "") & DscParam.DscCentroCusto(DR, Idioma, True)
                            End If
                        End With

                    Next

                Catch ex As Exception

                    ' A failure here shows the message and leaves FuncParamsItems with the rows
                    ' read so far.
                    With New Erro With {
                        .Produto = Principal.Produto
                    }
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            DT.Clear()

        End Using

    End Sub

    ''' <summary>
    ''' Swaps the selected entity with the one numbered after it, in FuncParamsItems and in
    ''' LVEntidades. It reads LVParametros.SelectedItems(0), so a parameter must be selected, which
    ''' is the case whenever entity rows are listed.
    ''' </summary>
    Public Sub EntidadeParaBaixo()

        Dim NroTipEnt As Integer = 0

        If LVEntidades.SelectedItems.Count <> 0 Then

            ' The two-digit text converts implicitly, so "02" becomes 2.
            NroTipEnt = LVEntidades.SelectedItems(0).Text

            ' Numbers run from 1 to Count, so a number below Count has a row after it; the last
            ' row beeps instead.
            If NroTipEnt < LVEntidades.Items.Count Then

                ' Both objects are looked up before either is renumbered. Otherwise the lookup for
                ' NroTipEnt + 1 would return the object just moved. Matching uses the parameter
                ' number, the indicator code and the position.
                Dim Obj1 As FuncParam = FuncParamsItems.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt = NroTipEnt)
                Dim Obj2 As FuncParam = FuncParamsItems.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt = NroTipEnt + 1)

                If Obj1 IsNot Nothing Then
                    Obj1.NroTipEnt = NroTipEnt + 1
                End If

                If Obj2 IsNot Nothing Then
                    Obj2.NroTipEnt = NroTipEnt
                End If

                ' The neighbour row is found by its text before the selected row is relabelled,
                ' because afterwards both would carry the same number. For example, moving "02" of
                ' three rows: "03" becomes "02", the selected row becomes "03", and Sort reorders
                ' them.
                Dim Item As ListViewItem = LVEntidades.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = (NroTipEnt + 1).ToString("00"))
                If Item IsNot Nothing Then
                    Item.Text = NroTipEnt.ToString("00")
                End If
                LVEntidades.SelectedItems(0).Text = (NroTipEnt + 1).ToString("00")
                LVEntidades.Sort()
                LVEntidades.SelectedItems(0).EnsureVisible()

            Else

                Beep()

            End If

        Else

            ' With nothing selected, a message matching the entity type is shown; for Parque no
            ' message appears.
            If CBAplica.SelectedIndex = 1 Then

                MsgBox(Funcoes.LoadString("F0312"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            ElseIf CBAplica.SelectedIndex = 2 Then

                MsgBox(Funcoes.LoadString("F0310"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            End If

        End If

        ' Focus returns to the entity list, so the context menu keeps acting on entities.
        LVEntidades.Select()
        LVEntidades.Focus()

    End Sub

    ''' <summary>
    ''' Mirror of EntidadeParaBaixo: swaps the selected entity with the one numbered before it.
    ''' </summary>
    Public Sub EntidadeParaCima()

        Dim NroTipEnt As Integer = 0

        If LVEntidades.SelectedItems.Count <> 0 Then

            NroTipEnt = LVEntidades.SelectedItems(0).Text

            ' Only numbers above 1 have a row before them, so the first row beeps.
            If NroTipEnt - 1 > 0 Then

                ' As in the downward move, both lookups run before any renumbering.
                Dim Obj1 As FuncParam = FuncParamsItems.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt = NroTipEnt)
                Dim Obj2 As FuncParam = FuncParamsItems.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt = NroTipEnt - 1)

                If Obj1 IsNot Nothing Then
                    Obj1.NroTipEnt = NroTipEnt - 1
                End If

                If Obj2 IsNot Nothing Then
                    Obj2.NroTipEnt = NroTipEnt
                End If

                ' For example, moving "03" up: the row "02" becomes "03", the selected row becomes
                ' "02", and Sort restores numeric order.
                Dim Item As ListViewItem = LVEntidades.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = (NroTipEnt - 1).ToString("00"))
                If Item IsNot Nothing Then
                    Item.Text = NroTipEnt.ToString("00")
                End If
                LVEntidades.SelectedItems(0).Text = (NroTipEnt - 1).ToString("00")
                LVEntidades.Sort()
                LVEntidades.SelectedItems(0).EnsureVisible()

            Else

                Beep()

            End If

        Else

            If CBAplica.SelectedIndex = 1 Then

                MsgBox(Funcoes.LoadString("F0312"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            ElseIf CBAplica.SelectedIndex = 2 Then

                MsgBox(Funcoes.LoadString("F0310"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

            End If

        End If

        LVEntidades.Select()
        LVEntidades.Focus()

    End Sub

    ''' <summary>
    ''' After confirmation, removes the selected cost centre from FuncParamsItems and LVEntidades,
    ''' then closes the gap so numbers stay contiguous from 1. The prompt defaults to No.
    ''' </summary>
    Public Sub ExcluirCentroCusto()

        Dim NroTipEnt As Integer = 0
        Dim Obj As FuncParam

        If LVEntidades.SelectedItems.Count <> 0 Then

            If MsgBox(Funcoes.LoadString("F5073") & Environment.NewLine & Environment.NewLine & " - " & LVEntidades.SelectedItems(0).SubItems(1).Text, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then

                NroTipEnt = LVEntidades.SelectedItems(0).Text

                ' The object is matched by parameter number, indicator code and position.
                Obj = FuncParamsItems.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt = NroTipEnt)

                If Obj IsNot Nothing Then
                    FuncParamsItems.Remove(Obj)
                End If

                ' Later entities of the same parameter move down one position; ToList takes the
                ' matches before any of them changes.
                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt > NroTipEnt).ToList

                    Param.NroTipEnt -= 1

                Next

                ' From here NroTipEnt holds the list index, not the row number.
                NroTipEnt = LVEntidades.SelectedItems(0).Index
                LVEntidades.Items.RemoveAt(NroTipEnt)

                ' For example, rows 01 to 04 with "02" at index 1 deleted leave 01, 03 and 04.
                ' Numbers above 2 drop by one, giving 01, 02 and 03.
                For Each Item As ListViewItem In LVEntidades.Items

                    If CInt(Item.Text) > NroTipEnt + 1 Then
                        Item.Text = (CInt(Item.Text) - 1).ToString("00")
                    End If

                Next

                If LVEntidades.Items.Count <> 0 Then

                    ' The row now at the deleted position gets the selection. If the last row was
                    ' deleted, the new last row is chosen: deleting index 3 of 4 leaves 3 rows, so
                    ' index 2.
                    If LVEntidades.Items.Count <= NroTipEnt Then NroTipEnt = LVEntidades.Items.Count - 1

                    LVEntidades.Items(NroTipEnt).Selected = True
                    LVEntidades.Items(NroTipEnt).Focused = True

                End If

            End If

        Else

            MsgBox(Funcoes.LoadString("F0310"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

        End If

        LVEntidades.Select()
        LVEntidades.Focus()

    End Sub

    ''' <summary>
    ''' After confirmation, removes the selected parameter, all of its entity rows and its list row.
    ''' It then renumbers later parameters in both collections and in the list, so sequence numbers
    ''' stay 1 to Count.
    ''' </summary>
    Public Sub ExcluirParametroAutomatico()

        Dim NroTipInd As Integer = 0

        If LVParametros.SelectedItems.Count <> 0 Then

            If MsgBox(Funcoes.LoadString("F5072") & Environment.NewLine & Environment.NewLine & " - " & LVParametros.SelectedItems(0).SubItems(1).Text, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then

                NroTipInd = LVParametros.SelectedItems(0).Text

                ' The lookup runs twice, once to test for the object and once to pass it to
                ' Remove.
                If FuncParams.FirstOrDefault(Function(X) X.NroTipInd = NroTipInd) IsNot Nothing Then
                    FuncParams.Remove(FuncParams.FirstOrDefault(Function(X) X.NroTipInd = NroTipInd))
                End If

                ' Later parameters shift down one. Only a property changes, not the list, so the
                ' list can be enumerated while doing so.
                For Each Param In FuncParams.Where(Function(X) X.NroTipInd > NroTipInd)
                    Param.NroTipInd -= 1
                Next

                ' ToList is needed here because the loop removes items from the same list it
                ' filters.
                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = NroTipInd).ToList
                    FuncParamsItems.Remove(Param)
                Next

                ' Entity rows of later parameters follow their parameter's new number.
                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd > NroTipInd).ToList
                    Param.NroTipInd -= 1
                Next

                ' From here NroTipInd is the zero-based index. Numbers equal index plus one, so
                ' labels above index + 1 drop by one; deleting "02" turns "03" into "02".
                NroTipInd = LVParametros.SelectedItems(0).Index
                LVParametros.Items.RemoveAt(NroTipInd)

                For Each Item As ListViewItem In LVParametros.Items

                    If CInt(Item.Text) > NroTipInd + 1 Then
                        Item.Text = (CInt(Item.Text) - 1).ToString("00")
                    End If

                Next

                If LVParametros.Items.Count <> 0 Then

                    If LVParametros.Items.Count <= NroTipInd Then NroTipInd = LVParametros.Items.Count - 1

                    ' Selecting a row raises SelectedIndexChanged, which reloads the entities by
                    ' that row's text. The collections were renumbered first so they agree with
                    ' the new labels.
                    LVParametros.Items(NroTipInd).Selected = True
                    LVParametros.Items(NroTipInd).Focused = True

                End If

            End If

        Else

            MsgBox(Funcoes.LoadString("F1389"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

        End If

        LVParametros.Select()
        LVParametros.Focus()

    End Sub

    ''' <summary>
    ''' Same steps as ExcluirCentroCusto for a system entity, with its own prompt and no-selection
    ''' message.
    ''' </summary>
    Public Sub ExcluirSistema()

        Dim NroTipEnt As Integer = 0
        Dim Obj As FuncParam

        If LVEntidades.SelectedItems.Count <> 0 Then

            If MsgBox(Funcoes.LoadString("F5074") & Environment.NewLine & Environment.NewLine & " - " & LVEntidades.SelectedItems(0).SubItems(1).Text, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then

                NroTipEnt = LVEntidades.SelectedItems(0).Text

                Obj = FuncParamsItems.FirstOrDefault(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt = NroTipEnt)

                If Obj IsNot Nothing Then
                    FuncParamsItems.Remove(Obj)
                End If

                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = CInt(LVParametros.SelectedItems(0).Text) And X.CodTipInd = LVParametros.SelectedItems(0).Tag And X.NroTipEnt > NroTipEnt).ToList

                    Param.NroTipEnt -= 1

                Next

                ' Switches to the row position. For example, deleting "03" of five rows removes
                ' index 2, and "04" and "05" become "03" and "04".
                NroTipEnt = LVEntidades.SelectedItems(0).Index
                LVEntidades.Items.RemoveAt(NroTipEnt)

                For Each Item As ListViewItem In LVEntidades.Items

                    If CInt(Item.Text) > NroTipEnt + 1 Then
                        Item.Text = (CInt(Item.Text) - 1).ToString("00")
                    End If

                Next

                If LVEntidades.Items.Count <> 0 Then

                    ' Reselects at the same position, or at the last row when the deleted row was
                    ' the last one.
                    If LVEntidades.Items.Count <= NroTipEnt Then NroTipEnt = LVEntidades.Items.Count - 1

                    LVEntidades.Items(NroTipEnt).Selected = True
                    LVEntidades.Items(NroTipEnt).Focused = True

                End If

            End If

        Else

            MsgBox(Funcoes.LoadString("F0312"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

        End If

        LVEntidades.Select()
        LVEntidades.Focus()

    End Sub

    ''' <summary>
    ''' Saves the whole form and reports success; the in-memory flags are updated only on True.
    ''' Parameter rows are replaced as a whole: both tables are emptied for the employee and then
    ''' rewritten from FuncParams and FuncParamsItems.
    ''' </summary>
    Public Function GravarDashboard() As Boolean

        ' Nine slots, indexes 0 to 8, one for each check box column in Funcionario.
        Dim CamposVal(8) As Functions.Param
        Dim UpdateParque As Boolean = False

        ' For this one employee code the database is not written. Only the in-memory flags below
        ' are updated, and the method returns True.
        If Principal.Utilizador.CodFuncionario = "CYBEREN" Then

            UpdateParque = True

        Else

            CamposVal(0).Campo = "DshTbl01"
            CamposVal(0).Tipo = DbType.Boolean
            CamposVal(0).Valor = CBParqueTrabalhos.Checked

            CamposVal(1).Campo = "DshTbl02"
            CamposVal(1).Tipo = DbType.Boolean
            CamposVal(1).Valor = CBParqueCustos.Checked

            CamposVal(2).Campo = "DshGrf01"
            CamposVal(2).Tipo = DbType.Boolean
            CamposVal(2).Valor = CBEstadoParque.Checked

            CamposVal(3).Campo = "DshGrf02"
            CamposVal(3).Tipo = DbType.Boolean
            CamposVal(3).Valor = CBTrabalhosRealizados01.Checked

            CamposVal(4).Campo = "DshGrf03"
            CamposVal(4).Tipo = DbType.Boolean
            CamposVal(4).Valor = CBTrabalhosRealizados02.Checked

            CamposVal(5).Campo = "DshGrf04"
            CamposVal(5).Tipo = DbType.Boolean
            CamposVal(5).Valor = CBTrabalhosCurso.Checked

            CamposVal(6).Campo = "DshGrf05"
            CamposVal(6).Tipo = DbType.Boolean
            CamposVal(6).Valor = CBTrabalhosProgramados.Checked

            CamposVal(7).Campo = "DshTbl03"
            CamposVal(7).Tipo = DbType.Boolean
            CamposVal(7).Valor = CBMateriais01.Checked

            CamposVal(8).Campo = "DshGrf06"
            CamposVal(8).Tipo = DbType.Boolean
            CamposVal(8).Valor = CBMateriais02.Checked

            ' The result of this update decides the final return value. If it fails, the parameter
            ' tables are still rewritten, but the method returns False.
            If Funcoes.BDActualizar("Funcionario", CamposVal, "CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "'") Then

                UpdateParque = True

            End If

            ' Delete results are not checked. Every row for the employee is removed, so the
            ' inserts below must write every parameter and entity.
            Funcoes.BDDelete("DELETE FROM FuncParam WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "'")
            Funcoes.BDDelete("DELETE FROM FuncParamItems WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "'")

            ' The write path depends on the engine: JET inserts row by row, and SQL uses
            ' SqlBulkCopy. For any other engine value no rows are written after the deletes.
            If Propriedades.MotorBD = "JET" Then

                ' The field array is reused across rows: names and types are set once and values
                ' are overwritten for each row.
                Dim CamposFuncParam(4) As Functions.Param

                CamposFuncParam(0).Campo = "CodFunCnr"
                CamposFuncParam(0).Tipo = DbType.String
                CamposFuncParam(0).Valor = Principal.Utilizador.CodFuncionario

                CamposFuncParam(1).Campo = "NroTipInd"
                CamposFuncParam(1).Tipo = DbType.Double

                CamposFuncParam(2).Campo = "CodTipEnt"
                CamposFuncParam(2).Tipo = DbType.String

                CamposFuncParam(3).Campo = "CodTipInd"
                CamposFuncParam(3).Tipo = DbType.String

                CamposFuncParam(4).Campo = "NroTblGrp"
                CamposFuncParam(4).Tipo = DbType.Double

                For Each Param In FuncParams.OrderBy(Function(X) X.NroTipInd)

                    CamposFuncParam(1).Valor = Param.NroTipInd

                    ' Maps the enum back to a letter, the inverse of the load mapping.
                    If Param.CodTipEnt = TipoEntidade.Parque Then

                        CamposFuncParam(2).Valor = "P"

                    ElseIf Param.CodTipEnt = TipoEntidade.Sistemas Then

                        CamposFuncParam(2).Valor = "S"

                    ElseIf Param.CodTipEnt = TipoEntidade.CentrosCusto Then

                        CamposFuncParam(2).Valor = "C"

                    End If

                    CamposFuncParam(3).Valor = Param.CodTipInd
                    CamposFuncParam(4).Valor = Param.NroTblGrp

                    ' The first failed insert ends the save with False, skipping the remaining
                    ' rows and the Utilizador update.
                    If Not Funcoes.BDInserir("FuncParam", CamposFuncParam) Then
                        Return False
                    End If

                Next

                Dim CamposFuncParamItems(6) As Functions.Param

                CamposFuncParamItems(0).Campo = "CodFunCnr"
                CamposFuncParamItems(0).Tipo = DbType.String
                CamposFuncParamItems(0).Valor = Principal.Utilizador.CodFuncionario

                CamposFuncParamItems(1).Campo = "NroTipInd"
                CamposFuncParamItems(1).Tipo = DbType.Double

                CamposFuncParamItems(2).Campo = "CodTipEnt"
                CamposFuncParamItems(2).Tipo = DbType.String

                CamposFuncParamItems(3).Campo = "CodTipInd"
                CamposFuncParamItems(3).Tipo = DbType.String

                CamposFuncParamItems(4).Campo = "NroTipEnt"
                CamposFuncParamItems(4).Tipo = DbType.Double

                CamposFuncParamItems(5).Campo = "CodSistem"
                CamposFuncParamItems(5).Tipo = DbType.String

                CamposFuncParamItems(6).Campo = "CodCenCst"
                CamposFuncParamItems(6).Tipo = DbType.String

                ' Entity rows are written in parameter, then position order. Only the code column
                ' matching the type is filled, and the other gets an empty string.
                For Each Param In FuncParamsItems.OrderBy(Function(X) X.NroTipInd).ThenBy(Function(X) X.NroTipEnt)

                    CamposFuncParamItems(1).Valor = Param.NroTipInd

                    If Param.CodTipEnt = TipoEntidade.Parque Then

                        CamposFuncParamItems(2).Valor = "P"

                    ElseIf Param.CodTipEnt = TipoEntidade.Sistemas Then

                        CamposFuncParamItems(2).Valor = "S"

                    ElseIf Param.CodTipEnt = TipoEntidade.CentrosCusto Then

                        CamposFuncParamItems(2).Valor = "C"

                    End If

                    CamposFuncParamItems(3).Valor = Param.CodTipInd
                    CamposFuncParamItems(4).Valor = Param.NroTipEnt
                    CamposFuncParamItems(5).Valor = If(Param.CodTipEnt = TipoEntidade.Sistemas, Param.CodEntidade, "")
                    CamposFuncParamItems(6).Valor = If(Param.CodTipEnt = TipoEntidade.CentrosCusto, Param.CodEntidade, "")

                    If Not Funcoes.BDInserir("FuncParamItems", CamposFuncParamItems) Then
                        Return False
                    End If

                Next

                ' Each Parque parameter gets one placeholder row at position 1 with empty codes.
                ' CarregarDashboard skips type P rows, so these never appear as entities.
                For Each Param In FuncParams.Where(Function(X) X.CodTipEnt = TipoEntidade.Parque).OrderBy(Function(X) X.NroTipInd)

                    CamposFuncParamItems(1).Valor = Param.NroTipInd
                    CamposFuncParamItems(2).Valor = "P"
                    CamposFuncParamItems(3).Valor = Param.CodTipInd
                    CamposFuncParamItems(4).Valor = 1
                    CamposFuncParamItems(5).Valor = ""
                    CamposFuncParamItems(6).Valor = ""

                    If Not Funcoes.BDInserir("FuncParamItems", CamposFuncParamItems) Then
                        Return False
                    End If

                Next

            ElseIf Propriedades.MotorBD = "SQL" Then

                ' One DataTable and one SqlBulkCopy serve both tables, and columns and mappings
                ' are rebuilt between the two writes.
                Dim BulkDT As New DataTable

                Dim sqlbcFuncParam As New SqlBulkCopy(Propriedades.Conexão)

                ' Mappings pair DataTable columns with destination columns by name.
                With sqlbcFuncParam.ColumnMappings
                    .Add("CodFunCnr", "CodFunCnr")
                    .Add("NroTipInd", "NroTipInd")
                    .Add("CodTipEnt", "CodTipEnt")
                    .Add("CodTipInd", "CodTipInd")
                    .Add("NroTblGrp", "NroTblGrp")
                End With

                With BulkDT
                    .Columns.Add(New DataColumn("CodFunCnr", GetType(String)))
                    .Columns.Add(New DataColumn("NroTipInd", GetType(Double)))
                    .Columns.Add(New DataColumn("CodTipEnt", GetType(String)))
                    .Columns.Add(New DataColumn("CodTipInd", GetType(String)))
                    .Columns.Add(New DataColumn("NroTblGrp", GetType(Double)))
                End With

                ' Rows are built in sequence order with the same letter mapping as the JET path.
                For Each Item As FuncParam In FuncParams.OrderBy(Function(X) X.NroTipInd)

                    Dim Row As DataRow = BulkDT.NewRow
                    With Row

                        .Item("CodFunCnr") = Principal.Utilizador.CodFuncionario

                        .Item("NroTipInd") = Item.NroTipInd

                        If Item.CodTipEnt = TipoEntidade.Parque Then

                            .Item("CodTipEnt") = "P"

                        ElseIf Item.CodTipEnt = TipoEntidade.Sistemas Then

                            .Item("CodTipEnt") = "S"

                        ElseIf Item.CodTipEnt = TipoEntidade.CentrosCusto Then

                            .Item("CodTipEnt") = "C"

                        End If

                        .Item("CodTipInd") = Item.CodTipInd
                        .Item("NroTblGrp") = Item.NroTblGrp

                        BulkDT.Rows.Add(Row)

                    End With

                Next

                ' A failed bulk write shows the message and returns False before the entity table
                ' is written.
                Try

                    sqlbcFuncParam.DestinationTableName = "FuncParam"
                    sqlbcFuncParam.WriteToServer(BulkDT)

                Catch ex As Exception

                    With New Erro With {
                        .Produto = Principal.Produto
                    }
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                    Return False

                End Try

                ' A fresh table and cleared mappings prepare the second write, which adds
                ' NroTipEnt, CodSistem and CodCenCst.
                BulkDT = New DataTable
                sqlbcFuncParam.ColumnMappings.Clear()

                With sqlbcFuncParam.ColumnMappings
                    .Add("CodFunCnr", "CodFunCnr")
                    .Add("NroTipInd", "NroTipInd")
                    .Add("CodTipEnt", "CodTipEnt")
                    .Add("CodTipInd", "CodTipInd")
                    .Add("NroTipEnt", "NroTipEnt")
                    .Add("CodSistem", "CodSistem")
                    .Add("CodCenCst", "CodCenCst")
                End With

                With BulkDT
                    .Columns.Add(New DataColumn("CodFunCnr", GetType(String)))
                    .Columns.Add(New DataColumn("NroTipInd", GetType(Double)))
                    .Columns.Add(New DataColumn("CodTipEnt", GetType(String)))
                    .Columns.Add(New DataColumn("CodTipInd", GetType(String)))
                    .Columns.Add(New DataColumn("NroTipEnt", GetType(Double)))
                    .Columns.Add(New DataColumn("CodSistem", GetType(String)))
                    .Columns.Add(New DataColumn("CodCenCst", GetType(String)))
                End With

                For Each Item As FuncParam In FuncParamsItems.OrderBy(Function(X) X.NroTipInd).ThenBy(Function(X) X.NroTipEnt)

                    Dim Row As DataRow = BulkDT.NewRow
                    With Row

                        .Item("CodFunCnr") = Principal.Utilizador.CodFuncionario

                        .Item("NroTipInd") = Item.NroTipInd

                        If Item.CodTipEnt = TipoEntidade.Parque Then

                            .Item("CodTipEnt") = "P"

                        ElseIf Item.CodTipEnt = TipoEntidade.Sistemas Then

                            .Item("CodTipEnt") = "S"

                        ElseIf Item.CodTipEnt = TipoEntidade.CentrosCusto Then

                            .Item("CodTipEnt") = "C"

                        End If

                        .Item("CodTipInd") = Item.CodTipInd
                        .Item("NroTipEnt") = Item.NroTipEnt
                        .Item("CodSistem") = If(Item.CodTipEnt = TipoEntidade.Sistemas, Item.CodEntidade, "")
                        .Item("CodCenCst") = If(Item.CodTipEnt = TipoEntidade.CentrosCusto, Item.CodEntidade, "")

                        BulkDT.Rows.Add(Row)

                    End With

                Next

                ' As in the JET path, the Parque placeholders go into the same bulk table after
                ' the real entity rows.
                For Each Item As FuncParam In FuncParams.Where(Function(X) X.CodTipEnt = TipoEntidade.Parque).OrderBy(Function(X) X.NroTipInd)

                    Dim Row As DataRow = BulkDT.NewRow
                    With Row

                        .Item("CodFunCnr") = Principal.Utilizador.CodFuncionario
                        .Item("NroTipInd") = Item.NroTipInd
                        .Item("CodTipEnt") = "P"
                        .Item("CodTipInd") = Item.CodTipInd
                        .Item("NroTipEnt") = 1
                        .Item("CodSistem") = ""
                        .Item("CodCenCst") = ""
                        BulkDT.Rows.Add(Row)

                    End With

                Next

                Try

                    sqlbcFuncParam.DestinationTableName = "FuncParamItems"
                    sqlbcFuncParam.WriteToServer(BulkDT)

                Catch ex As Exception

                    With New Erro With {
                        .Produto = Principal.Produto
                    }
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                    Return False

                End Try

            End If

        End If

        ' The flags follow the check boxes only on success, because CarregarDashboard reads them
        ' from Principal.Utilizador and not from the database.
        If UpdateParque Then

            Principal.Utilizador.DashboardTabela01 = CBParqueTrabalhos.Checked
            Principal.Utilizador.DashboardTabela02 = CBParqueCustos.Checked
            Principal.Utilizador.DashboardGrafico01 = CBEstadoParque.Checked
            Principal.Utilizador.DashboardGrafico02 = CBTrabalhosRealizados01.Checked
            Principal.Utilizador.DashboardGrafico03 = CBTrabalhosRealizados02.Checked
            Principal.Utilizador.DashboardGrafico04 = CBTrabalhosCurso.Checked
            Principal.Utilizador.DashboardGrafico05 = CBTrabalhosProgramados.Checked
            Principal.Utilizador.DashboardTabela03 = CBMateriais01.Checked
            Principal.Utilizador.DashboardGrafico06 = CBMateriais02.Checked

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Opens the cost-centre picker held by Principal with multi-selection, and appends each chosen
    ''' cost centre not yet listed to the selected parameter. A parameter must be selected because
    ''' LVParametros.SelectedItems(0) is read. The entity button and menu item are enabled only in
    ''' that case.
    ''' </summary>
    Public Sub IncluirCentroCusto()

        With Principal.SelCCustoIndicador
            .Filtro = True
            .Parametrização = False
            .MultiCentrosCusto = True
            ' When an entity is selected, its code is passed to the picker as Nível1.
            If LVEntidades.SelectedItems.Count <> 0 Then .Nível1 = LVEntidades.SelectedItems(0).Tag

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Nodes with an empty Tag are skipped. Duplicates are found by comparing each Tag
                ' with the codes already in LVEntidades.
                For Each Node In .TVParam.SelectedNodes.Cast(Of TreeNode).Where(Function(X) X.Tag <> "")

                    If LVEntidades.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = Node.Tag) Is Nothing Then

                        ' The object and the row take the same number, Count + 1, computed before
                        ' the row is added, so numbering stays contiguous. With two rows, three
                        ' new picks become 03, 04 and 05.
                        FuncParamsItems.Add(New FuncParam With {
                            .NroTipInd = LVParametros.SelectedItems(0).Text,
                            .CodTipEnt = CBAplica.SelectedIndex,
                            .CodTipInd = LVParametros.SelectedItems(0).Tag,
                            .NroTipEnt = LVEntidades.Items.Count + 1,
                            .CodEntidade = Node.Tag,
                            .DscEntidade = Node.Text
                        })

                        Dim NewItem As New ListViewItem() With {
                            .Tag = Node.Tag,
                            .Text = (LVEntidades.Items.Count + 1).ToString("00")
                        }
                        NewItem.SubItems.Add(Node.Text)
                        NewItem = LVEntidades.Items.Add(NewItem)
                        If NewItem IsNot Nothing Then
                            NewItem.Selected = True
                            NewItem.Focused = True
                            NewItem.EnsureVisible()
                        End If

                    End If

                Next

                Funcoes.RedimListView(LVEntidades)

                LVEntidades.Select()
                LVEntidades.Focus()

            End If

        End With

        ' Once entities exist the type combo locks, so other types cannot be mixed in.
        CBAplica.Enabled = LVEntidades.Items.Count = 0

    End Sub

    ''' <summary>
    ''' Appends one parameter chosen in the parameter picker at the end of the sequence. It takes
    ''' the entity type and view mode currently shown in the two combos, which come from the
    ''' previously selected parameter or from the defaults.
    ''' </summary>
    Public Sub IncluirParametroAutomatico()

        With Principal.SelParamAuto
            .Parametrização = False

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The object is added before the row, because selecting the row raises
                ' SelectedIndexChanged, which must find it by number. Its number is Count + 1, so
                ' with four parameters the new one is 05.
                FuncParams.Add(New FuncParam With {
                    .NroTipInd = LVParametros.Items.Count + 1,
                    .CodTipEnt = CBAplica.SelectedIndex,
                    .CodTipInd = Principal.SelParamAuto.LVParam.SelectedItems(0).Tag,
                    .NroTblGrp = CBModoVisualizacao.SelectedIndex
                     })

                Dim NewItem As New ListViewItem() With {
                    .Tag = Principal.SelParamAuto.LVParam.SelectedItems(0).Tag,
                    .Text = (LVParametros.Items.Count + 1).ToString("00")
                }
                ' The description joins the picker row's text and its second column with a dash.
                NewItem.SubItems.Add(Principal.SelParamAuto.LVParam.SelectedItems(0).Text & " - " & Principal.SelParamAuto.LVParam.SelectedItems(0).SubItems(1).Text)
                NewItem = LVParametros.Items.Add(NewItem)
                If NewItem IsNot Nothing Then
                    NewItem.Selected = True
                    NewItem.Focused = True
                    NewItem.EnsureVisible()
                End If

                Funcoes.RedimListView(LVParametros)
                LVParametros.Select()
                LVParametros.Focus()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Same flow as IncluirCentroCusto, using the systems picker and its multi-selection option.
    ''' </summary>
    Public Sub IncluirSistema()

        With Principal.SelSistemas
            .Filtro = True
            .Parametrização = False
            .MultiSistemas = True
            If LVEntidades.SelectedItems.Count <> 0 Then .Nível1 = LVEntidades.SelectedItems(0).Tag

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Empty tags are skipped, and systems already listed are not added again.
                For Each Node In .TVParam.SelectedNodes.Cast(Of TreeNode).Where(Function(X) X.Tag <> "")

                    If LVEntidades.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = Node.Tag) Is Nothing Then

                        ' Numbered Count + 1 in both the object and the row, so additions stay in
                        ' sequence.
                        FuncParamsItems.Add(New FuncParam With {
                            .NroTipInd = LVParametros.SelectedItems(0).Text,
                            .CodTipEnt = CBAplica.SelectedIndex,
                            .CodTipInd = LVParametros.SelectedItems(0).Tag,
                            .NroTipEnt = LVEntidades.Items.Count + 1,
                            .CodEntidade = Node.Tag,
                            .DscEntidade = Node.Text
                        })

                        Dim NewItem As New ListViewItem() With {
                            .Tag = Node.Tag,
                            .Text = (LVEntidades.Items.Count + 1).ToString("00")
                        }
                        NewItem.SubItems.Add(Node.Text)
                        NewItem = LVEntidades.Items.Add(NewItem)
                        If NewItem IsNot Nothing Then
                            NewItem.Selected = True
                            NewItem.Focused = True
                            NewItem.EnsureVisible()
                        End If

                    End If

                Next

                Funcoes.RedimListView(LVEntidades)

                LVEntidades.Select()
                LVEntidades.Focus()

            End If

        End With

        CBAplica.Enabled = LVEntidades.Items.Count = 0

    End Sub

    ''' <summary>
    ''' Swaps the selected parameter with the next one: its FuncParams number, every entity row of
    ''' both parameters, and the two list labels.
    ''' </summary>
    Public Sub ParametroAutomaticoParaBaixo()

        Dim NroTipInd As Integer = 0

        If LVParametros.SelectedItems.Count <> 0 Then

            NroTipInd = LVParametros.SelectedItems(0).Text

            ' The last row has no successor, so it beeps.
            If NroTipInd < LVParametros.Items.Count Then

                ' Both objects are looked up before renumbering, so the second lookup cannot
                ' return the first.
                Dim obj1 As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = NroTipInd)
                Dim obj2 As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = NroTipInd + 1)

                If obj1 IsNot Nothing Then
                    obj1.NroTipInd = NroTipInd + 1
                End If

                If obj2 IsNot Nothing Then
                    obj2.NroTipInd = NroTipInd
                End If

                ' Entity rows trade groups in three passes, with -1 as a temporary number that no
                ' real row uses because numbers start at 1. Moving 02 down: rows of 2 become -1,
                ' rows of 3 become 2, and rows of -1 become 3. Doing it in two steps would merge
                ' both groups under one number.
                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = NroTipInd)
                    Param.NroTipInd = -1
                Next

                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = NroTipInd + 1)
                    Param.NroTipInd = NroTipInd
                Next

                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = -1)
                    Param.NroTipInd = NroTipInd + 1
                Next

                ' The neighbour is found by its text before the selected row is relabelled; Sort
                ' then orders the rows by their numeric labels.
                Dim Item As ListViewItem = LVParametros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = (NroTipInd + 1).ToString("00"))
                If Item IsNot Nothing Then
                    Item.Text = NroTipInd.ToString("00")
                End If
                LVParametros.SelectedItems(0).Text = (NroTipInd + 1).ToString("00")
                LVParametros.Sort()
                LVParametros.SelectedItems(0).EnsureVisible()

            Else

                Beep()

            End If

        Else

            MsgBox(Funcoes.LoadString("F1389"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

        End If

        LVParametros.Select()
        LVParametros.Focus()

    End Sub

    ''' <summary>
    ''' Mirror of the downward move: swaps the selected parameter with the previous one.
    ''' </summary>
    Public Sub ParametroAutomaticoParaCima()

        Dim NroTipInd As Integer = 0

        If LVParametros.SelectedItems.Count <> 0 Then

            NroTipInd = LVParametros.SelectedItems(0).Text

            ' The first row has no predecessor, so it beeps.
            If NroTipInd - 1 > 0 Then

                Dim obj1 As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = NroTipInd)
                Dim obj2 As FuncParam = FuncParams.FirstOrDefault(Function(X) X.NroTipInd = NroTipInd - 1)

                If obj1 IsNot Nothing Then
                    obj1.NroTipInd = NroTipInd - 1
                End If

                If obj2 IsNot Nothing Then
                    obj2.NroTipInd = NroTipInd
                End If

                ' Same three-pass exchange through -1. Moving 03 up: rows of 3 become -1, rows of
                ' 2 become 3, and rows of -1 become 2.
                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = NroTipInd)
                    Param.NroTipInd = -1
                Next

                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = NroTipInd - 1)
                    Param.NroTipInd = NroTipInd
                Next

                For Each Param In FuncParamsItems.Where(Function(X) X.NroTipInd = -1)
                    Param.NroTipInd = NroTipInd - 1
                Next

                Dim Item As ListViewItem = LVParametros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = (NroTipInd - 1).ToString("00"))
                If Item IsNot Nothing Then
                    Item.Text = NroTipInd.ToString("00")
                End If
                LVParametros.SelectedItems(0).Text = (NroTipInd - 1).ToString("00")
                LVParametros.Sort()
                LVParametros.SelectedItems(0).EnsureVisible()

            Else

                Beep()

            End If

        Else

            MsgBox(Funcoes.LoadString("F1389"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

        End If

        LVParametros.Select()
        LVParametros.Focus()

    End Sub

    ''' <summary>
    ''' One shape serves both kinds of stored row. Parameter rows use NroTipInd, CodTipEnt,
    ''' CodTipInd and NroTblGrp. Entity rows add NroTipEnt, CodEntidade (the system or cost-centre
    ''' code) and DscEntidade (the text shown in LVEntidades).
    ''' </summary>
    Public Class FuncParam

        Public Property CodEntidade As String
        ''' <summary>
        ''' Assigned straight from CBAplica.SelectedIndex in several places, so only the values 0 to
        ''' 2 occur, and these line up with the enum.
        ''' </summary>
        Public Property CodTipEnt As TipoEntidade
        Public Property CodTipInd As String
        Public Property DscEntidade As String
        Public Property NroTblGrp As Integer
        Public Property NroTipEnt As Integer
        Public Property NroTipInd As Integer

    End Class

End Class
