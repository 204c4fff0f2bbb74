' Lists projects in a sortable ListView and serves as the launcher for creating, opening, deleting
' and printing them. The state check buttons, their menu twins and the matching boxes on the set
' dialog are kept in step by every handler. VerificarEstadoProjecto turns those checks into an SQL
' WHERE clause held in CondAbrir, plus a Crystal Reports selection formula and a readable filter
' text held in shared fields. CarregarProjectos then runs the query with that clause and fills the
' list. ImprimirProjecto later passes the shared fields and the current sort order to the print
' dialog, so a print must come after a load.
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports WindowsControl
Public Class Projectos
    ''' <summary>
    ''' CSProjectos is the one sorter for the list; the column click handler changes it and
    ''' reattaches it, and CarregarProjectos reattaches it too.
    ''' </summary>
    Private CSProjectos As New ListViewSorter : Private Funções As New Functions : Private Propriedades As New Properties : Private Trabalhos As New Trabalhos
    ''' <summary>
    ''' CondImprimir and FiltroProjectos are Shared, so every instance of this form reads and
    ''' overwrites the same print condition and filter text. CondAbrir holds the WHERE clause that
    ''' CarregarProjectos appends to its SELECT.
    ''' </summary>
    Public Shared ListView As ListView : Private CondAbrir As String = String.Empty : Public Shared CondImprimir As String = String.Empty : Public Shared FiltroProjectos As String = String.Empty
    ''' <summary>
    ''' The set and print dialogs are created once with the form and reused, so their checks and
    ''' fields keep their values between openings. OrdemImprimir carries the table, field and
    ''' direction that the print dialog sorts by.
    ''' </summary>
    Private FConjuntoProjectos As New ConjuntoProjectos : Private FImprimirProjecto As New ImprimirProjecto : Public OrdemImprimir As Functions.OrdemImp

    Public Sub New()
        InitializeComponent()
        ' Starts with only the first two states checked, on the toolbar, the menu and the set
        ' dialog alike, so all three views agree before the first load.
        Me.LimparFiltro.Enabled = False : Me.LimparFiltroMenuItem.Enabled = False : Me.EstadoProjectoProgramado.Checked = True : Me.EstadoProjectoEmCurso.Checked = True
        Me.EstadoProjectoProgramadoMenuItem.Checked = True : Me.EstadoProjectoEmCursoMenuItem.Checked = True : Me.FConjuntoProjectos.ProjProgramado.Checked = True : Me.FConjuntoProjectos.ProjCurso.Checked = True
        CondImprimir = "" : FiltroProjectos = ""
        With Me.ImageList
            ' Each image's key is added in the same order as its position, so key "n" sits at
            ' index n. CarregarProjectos sets ImageIndex by number: 0, 1, 2 and 9 for alarm
            ' colours, 3, 4, 6 and 7 for states, and 8 for no alarm.
            .Images.Add("0", My.Resources.OTVerde) : .Images.Add("1", My.Resources.OTAmarela) : .Images.Add("2", My.Resources.OTVermelha) : .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTTerminada) : .Images.Add("5", My.Resources.OTDataLimite) : .Images.Add("6", My.Resources.ObjectoInactivo) : .Images.Add("7", My.Resources.OTEncerrada)
            .Images.Add("8", My.Resources.OTCinzento) : .Images.Add("9", My.Resources.OTLaranja)
        End With
    End Sub

    Private Sub Projectos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Projectos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The same product value goes to each helper before any of them loads strings or reads
        ' settings below.
        Funções.Produto = Principal.Produto : Propriedades.Produto = Principal.Produto : Trabalhos.Produto = Principal.Produto
        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipProjecto)
            Me.Text = .LoadString("F3705") : Me.Novo.Text = .LoadString("F0047") : Me.Abrir.Text = .LoadString("F0086") : Me.Excluir.Text = .LoadString("F0089") : Me.Imprimir.Text = .LoadString("F0074")
            Me.EstadoProjecto.Text = .LoadString("F3706") : Me.EstadoProjectoProgramado.Text = .LoadString("F3707") : Me.EstadoProjectoEmCurso.Text = .LoadString("F0418") : Me.EstadoProjectoTerminado.Text = .LoadString("F3708")
            Me.EstadoProjectoNaoRealizado.Text = .LoadString("F3709") : Me.Conjunto.Text = .LoadString("F0190") : Me.LimparFiltro.Text = .LoadString("F0002") : Me.NovoMenuItem.Text = .LoadString("F0047")
            Me.AbrirMenuItem.Text = .LoadString("F0086") : Me.ExcluirMenuItem.Text = .LoadString("F0089") : Me.ImprimirMenuItem.Text = .LoadString("F0074")
            Me.EstadoProjectoMenuItem.Text = .LoadString("F3706") : Me.EstadoProjectoProgramadoMenuItem.Text = .LoadString("F3707") : Me.EstadoProjectoEmCursoMenuItem.Text = .LoadString("F0418")
            Me.EstadoProjectoTerminadoMenuItem.Text = .LoadString("F3708") : Me.EstadoProjectoNaoRealizadoMenuItem.Text = .LoadString("F3709") : Me.ConjuntoMenuItem.Text = .LoadString("F0190") : Me.LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With
        ' This default print order is set to match the list's first sort below, which is ascending
        ' on the programmed-date column.
        With Me.OrdemImprimir : .Tabela = "Projectos" : .Campo = "DatProPrj" : .Ordem = SortDirection.AscendingOrder : End With

        ' Exposes this form's list through the shared field, so the last instance loaded is the
        ' one it refers to.
        Projectos.ListView = Me.LVProjectos
        With Me.LVProjectos
            .Clear() : .View = View.Details
            .Columns.Add(Funções.LoadString("F3710"), 110, HorizontalAlignment.Left) : .Columns.Add(Funções.LoadString("F0137"), 250, HorizontalAlignment.Left) : .Columns.Add(Funções.LoadString("F3699"), 140, HorizontalAlignment.Left) : .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3707"), 90, HorizontalAlignment.Left) : .Columns.Add(Funções.LoadString("F0123"), 90, HorizontalAlignment.Left) : .Columns.Add(Funções.LoadString("F0124"), 90, HorizontalAlignment.Left)
            ' Column 4 shows the programmed date, so Data is switched on and the sorter compares
            ' values as dates, not text.
            Me.CSProjectos.SortColumn = 4 : Me.CSProjectos.Data = True : Me.CSProjectos.Numeric = False : Me.CSProjectos.Order = SortOrder.Ascending : .ListViewItemSorter = Me.CSProjectos : .Sort()
            Me.LVProjectos.SetSortIcon(Me.CSProjectos.SortColumn, Me.CSProjectos.Order)
        End With

        ' When the clear-filter button is enabled, a condition from the set dialog is active and
        ' CondAbrir is loaded as it stands. Otherwise the condition is rebuilt from the state
        ' checks, and nothing loads if no state is checked.
        If Me.LimparFiltro.Enabled Then
            Me.CarregarProjectos()
        Else
            If Me.VerificarEstadoProjecto() Then Me.CarregarProjectos()
        End If
    End Sub

    Private Sub Projectos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Re-fits the list's columns to the new form size; CarregarProjectos makes the same call
        ' after each load.
        Me.Funções.RedimListView(Me.LVProjectos)
    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' AbrirProjecto does not read the selection itself, so the check is made here and the
        ' double-click and Enter handlers repeat it.
        If Me.LVProjectos.SelectedItems.Count <> 0 Then
            Me.AbrirProjecto()
        Else
            MsgBox(Me.Funções.LoadString("F3711"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub CMProjectos_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMProjectos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' Show raises Opening a second time. The static flag makes that nested call return at
        ' once, so the menu opens at the mouse position without recursing.
        If NoRato Then Exit Sub
        NoRato = True
        Me.CMProjectos.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        Me.CarregarConjunto()
    End Sub

    Private Sub EstadoProjecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoProjecto.Click
        Me.EstadoProjecto.ShowDropDown()
    End Sub

    Private Sub EstadoProjectoEmCurso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoProjectoEmCurso.Click, EstadoProjectoEmCursoMenuItem.Click
        ' Each state handler toggles the same state in three places at once: the toolbar button,
        ' its menu item and the set dialog's box. They then reload only if VerificarEstadoProjecto
        ' finds at least one state still checked.
        If Me.EstadoProjectoEmCurso.Checked Then
            Me.EstadoProjectoEmCurso.Checked = False : Me.EstadoProjectoEmCursoMenuItem.Checked = False : Me.FConjuntoProjectos.ProjCurso.Checked = False
        Else
            Me.EstadoProjectoEmCurso.Checked = True : Me.EstadoProjectoEmCursoMenuItem.Checked = True : Me.FConjuntoProjectos.ProjCurso.Checked = True
        End If
        ' The condition rebuilt here replaces any CondAbrir that came from the set dialog.
        If Me.VerificarEstadoProjecto() Then Me.CarregarProjectos()
    End Sub

    Private Sub EstadoProjectoNaoRealizado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoProjectoNaoRealizado.Click, EstadoProjectoNaoRealizadoMenuItem.Click
        If Me.EstadoProjectoNaoRealizado.Checked Then
            Me.EstadoProjectoNaoRealizado.Checked = False : Me.EstadoProjectoNaoRealizadoMenuItem.Checked = False : Me.FConjuntoProjectos.ProjNaoRealizado.Checked = False
        Else
            Me.EstadoProjectoNaoRealizado.Checked = True : Me.EstadoProjectoNaoRealizadoMenuItem.Checked = True : Me.FConjuntoProjectos.ProjNaoRealizado.Checked = True
        End If
        If Me.VerificarEstadoProjecto() Then Me.CarregarProjectos()
    End Sub

    Private Sub EstadoProjectoProgramado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoProjectoProgramado.Click, EstadoProjectoProgramadoMenuItem.Click
        If Me.EstadoProjectoProgramado.Checked Then
            Me.EstadoProjectoProgramado.Checked = False : Me.EstadoProjectoProgramadoMenuItem.Checked = False : Me.FConjuntoProjectos.ProjProgramado.Checked = False
        Else
            Me.EstadoProjectoProgramado.Checked = True : Me.EstadoProjectoProgramadoMenuItem.Checked = True : Me.FConjuntoProjectos.ProjProgramado.Checked = True
        End If
        If Me.VerificarEstadoProjecto() Then Me.CarregarProjectos()
    End Sub

    Private Sub EstadoProjectoTerminado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoProjectoTerminado.Click, EstadoProjectoTerminadoMenuItem.Click
        If Me.EstadoProjectoTerminado.Checked Then
            Me.EstadoProjectoTerminado.Checked = False : Me.EstadoProjectoTerminadoMenuItem.Checked = False : Me.FConjuntoProjectos.ProjTerminado.Checked = False
        Else
            Me.EstadoProjectoTerminado.Checked = True : Me.EstadoProjectoTerminadoMenuItem.Checked = True : Me.FConjuntoProjectos.ProjTerminado.Checked = True
        End If
        If Me.VerificarEstadoProjecto() Then Me.CarregarProjectos()
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        'verificação das permissões de exclusão
        If Not Me.Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) Then Exit Sub
        ' Deleting checks MAN031, while creating checks MAN027; both also require MAN017.
        If Not Me.Funções.VerificarAcesso(Principal.Utilizador, "MAN031", True) Then Exit Sub

        If Me.LVProjectos.SelectedItems.Count <> 0 Then
            Me.ExcluirProjecto()
        Else
            MsgBox(Me.Funções.LoadString("F3711"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        Me.ImprimirProjecto()
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        ' Restores the constructor's defaults, with the first two states checked and the other two
        ' cleared on all three views. VerificarEstadoProjecto then rebuilds CondAbrir from those
        ' checks, which drops the set dialog's condition.
        Me.LimparFiltro.Enabled = False : Me.LimparFiltroMenuItem.Enabled = False : CondImprimir = "" : FiltroProjectos = ""
        Me.EstadoProjectoProgramado.Checked = True : Me.EstadoProjectoProgramadoMenuItem.Checked = True : Me.EstadoProjectoEmCurso.Checked = True : Me.EstadoProjectoEmCursoMenuItem.Checked = True : Me.FConjuntoProjectos.ProjProgramado.Checked = True : Me.FConjuntoProjectos.ProjCurso.Checked = True
        Me.EstadoProjectoTerminado.Checked = False : Me.EstadoProjectoTerminadoMenuItem.Checked = False : Me.EstadoProjectoNaoRealizado.Checked = False : Me.EstadoProjectoNaoRealizadoMenuItem.Checked = False : Me.FConjuntoProjectos.ProjTerminado.Checked = False : Me.FConjuntoProjectos.ProjNaoRealizado.Checked = False
        If Me.VerificarEstadoProjecto() Then Me.CarregarProjectos()
    End Sub

    Private Sub LVProjectos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVProjectos.ColumnClick
        ' Each column maps to a field name for the print order, and Data marks the three date
        ' columns, 4 to 6, so the sorter compares them as dates.
        With Me.OrdemImprimir : .Tabela = "Projectos" : End With
        Select Case e.Column
            Case 0 : Me.CSProjectos.Data = False : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "CodPrjeto"
            Case 1 : Me.CSProjectos.Data = False : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "DscPrjeto"
            Case 2 : Me.CSProjectos.Data = False : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "TipoProjecto"
            Case 3 : Me.CSProjectos.Data = False : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "Estado"
            Case 4 : Me.CSProjectos.Data = True : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "DataProg"
            Case 5 : Me.CSProjectos.Data = True : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "DatIniPrj"
            Case 6 : Me.CSProjectos.Data = True : Me.CSProjectos.Numeric = False : Me.OrdemImprimir.Campo = "DatFimPrj"
        End Select
        ' Clicking the sorted column again flips its direction, and clicking another column starts
        ' ascending. For example, a list sorted ascending on column 4 that gets clicked on column
        ' 4 becomes descending; a later click on column 1 gives column 1 ascending. The print
        ' order follows the same direction.
        If e.Column = Me.CSProjectos.SortColumn Then
            If Me.CSProjectos.Order = SortOrder.Ascending Then
                Me.CSProjectos.Order = SortOrder.Descending : Me.OrdemImprimir.Ordem = SortDirection.DescendingOrder
            Else
                Me.CSProjectos.Order = SortOrder.Ascending : Me.OrdemImprimir.Ordem = SortDirection.AscendingOrder
            End If
        Else
            Me.CSProjectos.SortColumn = e.Column : Me.CSProjectos.Order = SortOrder.Ascending : Me.OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If
        ' Reassigning the sorter and calling Sort re-sorts with the new column and order.
        ' SetSortIcon then shows that state in the header.
        Me.LVProjectos.ListViewItemSorter = Me.CSProjectos : Me.LVProjectos.Sort()
        Me.LVProjectos.SetSortIcon(Me.CSProjectos.SortColumn, Me.CSProjectos.Order)
    End Sub

    Private Sub LVProjectos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVProjectos.DoubleClick
        If Me.LVProjectos.SelectedItems.Count <> 0 Then Me.AbrirProjecto()
    End Sub

    Private Sub LVProjectos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVProjectos.KeyDown
        'para abrir ao pressionar o return
        If e.KeyCode = Keys.Enter And Me.LVProjectos.SelectedItems.Count <> 0 Then Me.AbrirProjecto()
    End Sub

    Private Sub Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Novo.Click, NovoMenuItem.Click
        'verificação das permissões de inclusão
        If Not Me.Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) Then Exit Sub
        If Not Me.Funções.VerificarAcesso(Principal.Utilizador, "MAN027", True) Then Exit Sub

        Me.IncluirProjecto()
    End Sub

#Region "Métodos Públicos da classe Projectos"
    Public Sub AbrirProjecto()
        ' The Tag string tells RegProjecto which mode to open in; IncluirProjecto uses the same
        ' form with a different Tag.
        Dim FRegProjecto As New RegProjecto() With {.Tag = "AbrirProjecto"}
        FRegProjecto.ShowDialog()

        ' The list is not reloaded after the dialog closes. Only the count in the status bar is
        ' refreshed, from the items already shown.
        Me.StatusLabel.Text = If(Me.LVProjectos.Items.Count <> 0, Me.LVProjectos.Items.Count & " " & Me.Funções.LoadString("F3705"), "")
        Me.LVProjectos.Select() : Me.LVProjectos.Focus()
    End Sub

    Public Sub CarregarConjunto()
        If Me.FConjuntoProjectos.ShowDialog = DialogResult.OK Then
            ' On OK, CondAbrir takes the dialog's condition and the list loads at once. The
            ' clear-filter controls are then enabled so that a later form load keeps this
            ' condition. The state checks are copied back from the dialog's boxes.
            Me.CondAbrir = Me.FConjuntoProjectos.Condicao : Me.CarregarProjectos()
            Me.LimparFiltro.Enabled = True : Me.LimparFiltroMenuItem.Enabled = True : Me.EstadoProjectoProgramado.Checked = Me.FConjuntoProjectos.ProjProgramado.Checked
            Me.EstadoProjectoProgramadoMenuItem.Checked = Me.FConjuntoProjectos.ProjProgramado.Checked : Me.EstadoProjectoEmCurso.Checked = Me.FConjuntoProjectos.ProjCurso.Checked
            Me.EstadoProjectoEmCursoMenuItem.Checked = Me.FConjuntoProjectos.ProjCurso.Checked : Me.EstadoProjectoTerminado.Checked = Me.FConjuntoProjectos.ProjTerminado.Checked
            Me.EstadoProjectoTerminadoMenuItem.Checked = Me.FConjuntoProjectos.ProjTerminado.Checked : Me.EstadoProjectoNaoRealizado.Checked = Me.FConjuntoProjectos.ProjNaoRealizado.Checked
            Me.EstadoProjectoNaoRealizadoMenuItem.Checked = Me.FConjuntoProjectos.ProjNaoRealizado.Checked
        End If
    End Sub

    Public Sub CarregarProjectos()
        Dim ControloOTAlarme As New OTAlarme : Dim StrSQL As String = String.Empty : Dim DataOT As Date : Dim TecnicaOT As String = String.Empty : Dim EstadoOT As String = String.Empty : Dim Items As New List(Of ListViewItem)
        ' The sorter is detached and BeginUpdate is called before rows are added, so the list does
        ' not re-sort or repaint for each insert. DoEvents lets the cleared list and wait cursor
        ' show before the query runs.
        Me.Cursor = Cursors.WaitCursor : Me.LVProjectos.Items.Clear() : Me.LVProjectos.ListViewItemSorter = Nothing : Me.LVProjectos.BeginUpdate() : Me.StatusLabel.Text = "" : Application.DoEvents()

        ' DISTINCT together with the LEFT JOIN on Calibra gives one row per distinct set of the
        ' selected columns. CondAbrir supplies the WHERE clause, and the FiltroLogin text is
        ' appended after it.
        StrSQL = "SELECT DISTINCT Projectos.UltPrjeto, Projectos.CodPrjeto, Projectos.DscPrjeto, TiposProj.FlgSistem, TiposProj.FlgOrdClb, Projectos.StaPrjeto, " & _
            "Projectos.DatProPrj, Projectos.DatUltPrj, Projectos.NroPrdPrj,Projectos.PrdPrjeto, Projectos.DatEmiPrj, Projectos.DatIniPrj, Projectos.DatFimPrj " & _
            "FROM ((Projectos LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) " & _
            "LEFT JOIN Calibra ON Projectos.UltPrjeto = Calibra.UltPrjeto) " & Me.CondAbrir & FiltroLogin.FiltroLoginProjectos(True)

        Using ConjRisco As DataSet = Me.Funções.BDSelect(StrSQL)
            If ConjRisco.Tables.Count <> 0 Then
                Try
                    ' The alarm settings are read only when at least one row came back; otherwise
                    ' the fresh default OTAlarme object is kept.
                    If ConjRisco.Tables(0).Rows.Count <> 0 Then ControloOTAlarme = Me.Propriedades.OTAlarmes
                    For Each CamposRisco As DataRow In ConjRisco.Tables(0).Rows
                        ' The project's key goes into Tag, which opening, deleting and printing
                        ' later read from the selected item.
                        Dim ItemListView As New ListViewItem With {.Tag = CamposRisco.Item("UltPrjeto"), .Text = If(Not CamposRisco.IsNull("CodPrjeto"), CamposRisco.Item("CodPrjeto"), "")}
                        'caso seja uma sistematica então vai mostrar o tipo de sistematica
                        ItemListView.SubItems.Add(If(Not CamposRisco.IsNull("DscPrjeto"), CamposRisco.Item("DscPrjeto"), ""))
                        ' A systematic type shows one of two labels, chosen by FlgOrdClb, and any
                        ' other type or a null flag shows a third label. This column is always
                        ' filled, so the columns stay aligned.
                        If Not CamposRisco.IsNull("FlgSistem") AndAlso CBool(CamposRisco.Item("FlgSistem")) Then
                            If Not CamposRisco.IsNull("FlgOrdClb") AndAlso CBool(CamposRisco.Item("FlgOrdClb")) Then ItemListView.SubItems.Add(Me.Funções.LoadString("F3998")) Else ItemListView.SubItems.Add(Me.Funções.LoadString("F3999"))
                        Else
                            ItemListView.SubItems.Add(Me.Funções.LoadString("F4000"))
                        End If

                        ' TecnicaOT holds the state code for the checks further down. An unknown
                        ' or null StaPrjeto leaves it empty, which gives an empty state cell, no
                        ' dates and no icon.
                        TecnicaOT = "" : EstadoOT = ""
                        'para verificar qual o estado do projecto
                        If Not CamposRisco.IsNull("StaPrjeto") Then
                            Select Case CamposRisco.Item("StaPrjeto")
                                Case "PR"
                                    TecnicaOT = "PR" : EstadoOT = Me.Funções.LoadString("F3707")
                                Case "EM"
                                    TecnicaOT = "EM" : EstadoOT = Me.Funções.LoadString("F0418")
                                Case "HI"
                                    TecnicaOT = "HI" : EstadoOT = Me.Funções.LoadString("F3720")
                                Case "TM"
                                    TecnicaOT = "TM" : EstadoOT = Me.Funções.LoadString("F3708")
                                Case "NR"
                                    TecnicaOT = "NR" : EstadoOT = Me.Funções.LoadString("F3709")
                            End Select
                        End If
                        ItemListView.SubItems.Add(EstadoOT)

                        'Data programada
                        DataOT = If(Not CamposRisco.IsNull("DatEmiPrj"), CDate(CamposRisco.Item("DatEmiPrj")), Nothing)
                        ' Assigning Nothing to a Date gives the default Date, which New Date
                        ' equals. A null DatEmiPrj therefore falls back to DatProPrj, and if both
                        ' are null the cell stays empty.
                        If DataOT = New Date Then DataOT = If(Not CamposRisco.IsNull("DatProPrj"), CDate(CamposRisco.Item("DatProPrj")), Nothing)
                        ItemListView.SubItems.Add(If(DataOT <> New Date, DataOT.ToString(Me.Propriedades.DateFormat), ""))
                        ' Alarm colours apply only to PR projects that have a date. For each one,
                        ' VerificarOTAlarme gets the last date, the calendar unit and the period
                        ' from the row, with the record period and FMD set to zero.
                        If TecnicaOT = "PR" And DataOT <> New Date Then 'alarmes para projectos
                            Dim OrdemTrabalho As New OTPeriodicidade With {.DataProgramada = DataOT}
                            With OrdemTrabalho
                                .DataUltima = If(Not CamposRisco.IsNull("DatUltPrj"), CDate(CamposRisco.Item("DatUltPrj")), New Date)
                                .Sistematica = If(Not CamposRisco.IsNull("FlgSistem") AndAlso CBool(CamposRisco.Item("FlgSistem")), 1, 0)
                                .UnidadeCalendario = If(Not CamposRisco.IsNull("PrdPrjeto"), CInt(CamposRisco.Item("PrdPrjeto")), 0)
                                .PeriodicidadeCalendario = If(Not CamposRisco.IsNull("NroPrdPrj"), CInt(CamposRisco.Item("NroPrdPrj")), 0)
                                .PeriodicidadeRegistos = 0 : .FMD = 0
                                Select Case Me.Trabalhos.VerificarOTAlarme(ControloOTAlarme, OrdemTrabalho)
                                    ' A colour outside these four leaves ImageIndex unchanged.
                                    ' Every other row gets image 8 from the Else branch.
                                    Case Color.Green : ItemListView.ImageIndex = 0
                                    Case Color.Yellow : ItemListView.ImageIndex = 1
                                    Case Color.Orange : ItemListView.ImageIndex = 9
                                    Case Color.Red : ItemListView.ImageIndex = 2
                                End Select
                            End With
                        Else : ItemListView.ImageIndex = 8 : End If

                        'data inicial
                        DataOT = New Date
                        ' The start date is shown only for states other than PR and NR, so EM, TM,
                        ' HI and unknown codes all show it when it is set.
                        If TecnicaOT <> "PR" And TecnicaOT <> "NR" Then DataOT = If(Not CamposRisco.IsNull("DatIniPrj"), CDate(CamposRisco.Item("DatIniPrj")), Nothing)
                        ItemListView.SubItems.Add(If(DataOT <> New Date, DataOT.ToString(Me.Propriedades.DateFormat), ""))

                        'data final
                        DataOT = New Date
                        ' The end date is shown only for TM and HI; every other state leaves the
                        ' cell empty.
                        If TecnicaOT = "TM" Or TecnicaOT = "HI" Then DataOT = If(Not CamposRisco.IsNull("DatFimPrj"), CDate(CamposRisco.Item("DatFimPrj")), Nothing)
                        ItemListView.SubItems.Add(If(DataOT <> New Date, DataOT.ToString(Me.Propriedades.DateFormat), ""))

                        ' This overrides the icon chosen above for every state except PR. PR keeps
                        ' its alarm or grey icon and its default fore colour, while an empty code
                        ' clears the icon with -1.
                        Select Case TecnicaOT
                            Case "EM" : ItemListView.ForeColor = SystemColors.WindowText : ItemListView.ImageIndex = 3
                            Case "TM" : ItemListView.ForeColor = SystemColors.WindowText : ItemListView.ImageIndex = 4
                            Case "HI" : ItemListView.ForeColor = Color.Gray : ItemListView.ImageIndex = 7
                            Case "NR" : ItemListView.ForeColor = SystemColors.WindowText : ItemListView.ImageIndex = 6
                            Case "" : ItemListView.ForeColor = SystemColors.WindowText : ItemListView.ImageIndex = -1
                        End Select
                        Items.Add(ItemListView)
                    Next
                    ' Rows are added in one batch only after the loop ends. An exception on any
                    ' row is caught below, and then no rows appear, because the list was already
                    ' cleared.
                    Me.LVProjectos.Items.AddRange(Items.ToArray)
                Catch ErrorException As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ErrorException.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            ConjRisco.Clear()
        End Using

        With Me.LVProjectos
            ' Reattaching the sorter restores the user's chosen column and order, and EndUpdate
            ' pairs with the BeginUpdate made before the query.
            .ListViewItemSorter = Me.CSProjectos : .Sort() : .EndUpdate()
            If .Items.Count <> 0 Then
                ' The first item is selected so that open, delete and print have a target without
                ' a click.
                .Items(0).Selected = True : .Items(0).Focused = True
                Me.StatusLabel.Text = .Items.Count & " " & Me.Funções.LoadString("F3705")
            Else
                Me.StatusLabel.Text = ""
            End If
            .Select() : .Focus()
        End With
        Me.Funções.RedimListView(Me.LVProjectos) : Me.Cursor = Cursors.Default
    End Sub

    Public Sub ExcluirProjecto()
        Dim ClientesDirectos As Boolean = False : Dim StrSQL As String = String.Empty : Dim FExcluirProjecto As New ExcluirProjecto : Dim Indice As Integer = 0

        With Me.LVProjectos
            ' Reads the type flags of the selected project; this needs a selection, which
            ' Excluir_Click checks first. Its Tag is converted with CInt before it goes into the
            ' SQL text.
            StrSQL = "SELECT TiposProj.FlgSistem, TiposProj.FlgOrdClb FROM (Projectos LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) " & _
                     "WHERE Projectos.UltPrjeto = " & CInt(Me.LVProjectos.SelectedItems(0).Tag)

            Using ConjProjectos As DataSet = Me.Funções.BDSelect(StrSQL)
                If ConjProjectos.Tables.Count <> 0 AndAlso ConjProjectos.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' ClientesDirectos becomes True only when the type is systematic and
                        ' FlgOrdClb is set. Any failure while reading the flags leaves it False.
                        If Not ConjProjectos.Tables(0).Rows(0).IsNull("FlgSistem") AndAlso CBool(ConjProjectos.Tables(0).Rows(0).Item("FlgSistem")) Then
                            ClientesDirectos = If(Not ConjProjectos.Tables(0).Rows(0).IsNull("FlgOrdClb"), CBool(ConjProjectos.Tables(0).Rows(0).Item("FlgOrdClb")), False)
                        End If
                    Catch SQLexception As Exception
                    End Try
                End If
                ConjProjectos.Clear()
            End Using

            FExcluirProjecto.CodIntProjecto = Me.LVProjectos.SelectedItems(0).Tag
            FExcluirProjecto.Texto.Text = Me.Funções.LoadString("F3775") & " " & Me.LVProjectos.SelectedItems(0).Text & " - " & Me.LVProjectos.SelectedItems(0).SubItems.Item(1).Text & " ?"
            ' The dialog's CBOT option is usable only for that systematic type with FlgOrdClb set.
            If Not ClientesDirectos Then FExcluirProjecto.CBOT.Enabled = False
            If FExcluirProjecto.ShowDialog() = DialogResult.OK Then
                ' After an OK the row is removed from the list without a reload. The selection
                ' then moves to the row that took its place, or to the new last row. For example,
                ' deleting index 4 of 5 leaves 4 rows, so Indice becomes 3.
                Indice = Me.LVProjectos.SelectedItems(0).Index
                Me.LVProjectos.Items.RemoveAt(Me.LVProjectos.SelectedItems(0).Index)
                If Me.LVProjectos.Items.Count <> 0 Then
                    Me.StatusLabel.Text = Me.LVProjectos.Items.Count & " " & Me.Funções.LoadString("F3705")
                    If Me.LVProjectos.Items.Count <= Indice Then Indice = Me.LVProjectos.Items.Count - 1
                    Me.LVProjectos.Items(Indice).Selected = True : Me.LVProjectos.Items(Indice).Focused = True : Me.LVProjectos.Items(Indice).EnsureVisible()
                Else
                    Me.StatusLabel.Text = ""
                End If
            End If
            .Select() : .Focus()
        End With
    End Sub

    Public Sub ImprimirProjecto()
        If Me.LVProjectos.SelectedItems.Count <> 0 Then
            With Me.FImprimirProjecto
                ' Opcao1 describes the selected project and carries its key in Tag. Opcao2 gives
                ' the count of rows now listed.
                .Opcao1.Text = Me.LVProjectos.SelectedItems(0).Text & " - " & Me.LVProjectos.SelectedItems(0).SubItems.Item(1).Text : .Opcao1.Tag = Me.LVProjectos.SelectedItems(0).Tag
                ' The shared condition, filter text and sort order are passed over as they stood
                ' after the last rebuild.
                .Opcao2.Text = Me.LVProjectos.Items.Count & " " & Me.Funções.LoadString("F3705") : .Condicao = CondImprimir : .Filtro = FiltroProjectos : .OrdImprimir = Me.OrdemImprimir
                .ShowDialog()
            End With
        Else
            MsgBox(Me.Funções.LoadString("F3711"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub IncluirProjecto()
        Dim FRegProjecto As New RegProjecto() With {.Tag = "IncluirProjecto"}
        FRegProjecto.ShowDialog()
        ' As with AbrirProjecto, the list is not reloaded; only the status count is refreshed from
        ' the current items.
        Me.StatusLabel.Text = If(Me.LVProjectos.Items.Count <> 0, Me.LVProjectos.Items.Count & " " & Me.Funções.LoadString("F3705"), "")
        Me.LVProjectos.Select() : Me.LVProjectos.Focus()
    End Sub

    Public Function VerificarEstadoProjecto() As Boolean
        ' With no state checked there is nothing to filter by. The list is cleared, a message is
        ' shown and False is returned, so callers skip CarregarProjectos.
        If Me.EstadoProjectoProgramado.Checked = False And Me.EstadoProjectoEmCurso.Checked = False And Me.EstadoProjectoTerminado.Checked = False And Me.EstadoProjectoNaoRealizado.Checked = False Then
            Me.StatusLabel.Text = "" : Me.LVProjectos.Items.Clear() : MsgBox(Funções.LoadString("F3712"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020")) : Me.LVProjectos.Select() : Me.LVProjectos.Focus()
            Return False
        Else
            ' Builds two parallel conditions at once: an SQL WHERE for loading, and a Crystal
            ' selection formula in braces for printing. Either one gets "OR " only when something
            ' was already added after its opening text.
            Me.CondAbrir = "WHERE (" : CondImprimir = "(" : FiltroProjectos = ""
            If Me.EstadoProjectoProgramado.Checked Then
                ' FiltroProjectos is assigned here, not appended, because this is the first state
                ' that can add to it.
                Me.CondAbrir += "Projectos.StaPrjeto = 'PR' " : CondImprimir += "{Projectos.StaPrjeto} = 'PR' " : FiltroProjectos = Me.Funções.LoadString("F3713")
            End If
            If Me.EstadoProjectoEmCurso.Checked Then
                Me.CondAbrir += If(Me.CondAbrir <> "WHERE (", "OR ", "") & "Projectos.StaPrjeto = 'EM' " : CondImprimir += If(CondImprimir <> "(", "OR ", "") & "{Projectos.StaPrjeto} = 'EM' "
                ' Each readable filter entry is placed on its own line, with a newline added only
                ' when text already exists.
                FiltroProjectos += If(FiltroProjectos <> "", System.Environment.NewLine, "") & Me.Funções.LoadString("F3714")
            End If
            If Me.EstadoProjectoTerminado.Checked Then
                Me.CondAbrir += If(Me.CondAbrir <> "WHERE (", "OR ", "") & "Projectos.StaPrjeto = 'TM' " : CondImprimir += If(CondImprimir <> "(", "OR ", "") & "{Projectos.StaPrjeto} = 'TM' "
                FiltroProjectos += If(FiltroProjectos <> "", System.Environment.NewLine, "") & Me.Funções.LoadString("F3715")
            End If
            If Me.EstadoProjectoNaoRealizado.Checked Then
                Me.CondAbrir += If(Me.CondAbrir <> "WHERE (", "OR ", "") & "Projectos.StaPrjeto = 'NR' " : CondImprimir += If(CondImprimir <> "(", "OR ", "") & "{Projectos.StaPrjeto} = 'NR' "
                FiltroProjectos += If(FiltroProjectos <> "", System.Environment.NewLine, "") & Me.Funções.LoadString("F3716")
            End If
            ' Trim drops the trailing space before the closing parenthesis. With PR and TM
            ' checked, CondAbrir becomes "WHERE (Projectos.StaPrjeto = 'PR' OR Projectos.StaPrjeto
            ' = 'TM') ". CondImprimir becomes "({Projectos.StaPrjeto} = 'PR' OR
            ' {Projectos.StaPrjeto} = 'TM') ". The state code HI is never added here.
            Me.CondAbrir = Me.CondAbrir.Trim & ") " : CondImprimir = CondImprimir.Trim & ") "
            Return True
        End If
    End Function
#End Region
End Class
