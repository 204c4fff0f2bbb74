' Builds and runs a dialog that applies one bulk action to the work orders selected in
' Principal.ListViewObj: emitting, closing or rescheduling them, chosen by the string held in the
' form's Tag. On Load the form adapts its labels, layout and LVOT columns to that mode and then
' calls CarregarOTS. CarregarOTS queries Calibra for the selected codes, fills LVOT, and records
' one Erro per row, painting blocked rows red. The user can drop rows with Delete, the Remover
' button or the context menu, and RemoverOT keeps Erros and the count label in step with the list.
' Sim then dispatches to EmitirOT, EncerrarOT or ReprogramarOT, which refuse to write while any
' row is red, update Calibra and the related counters and logs, and close the dialog with OK. Tag
' has to be set before the form loads, because Load, CarregarOTS and Sim all branch on it.
Imports ObsaRen

Public Class EstadoOTMulti

#Region "Intâncias"
    ''' <summary>
    ''' Single sorter shared by Load, LVOT_ColumnClick and CarregarOTS. Its SortColumn and Order
    ''' persist between clicks, which is what lets a second click on the same header reverse the
    ''' direction.
    ''' </summary>
    Private ReadOnly CSOT As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Each helper below takes its Produto from Principal.Produto when the form is constructed, not
    ''' when it loads.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
#End Region

#Region "Variáveis"
    ''' <summary>
    ''' Holds one entry per row that CarregarOTS adds, matched to its row by CodOT. An empty CodErro
    ''' means the row has no message to show. The red ForeColor, not this list, is what blocks the
    ''' actions. LVOT_SelectedIndexChanged reads this list and RemoverOT trims it.
    ''' </summary>
    Private ReadOnly Erros As New List(Of Erro)
    ''' <summary>
    ''' Field initializers run in declaration order, so Propriedades above already exists when these
    ''' three values are read from it.
    ''' </summary>
    Private ReadOnly Idioma As Integer = Propriedades.Idioma
    Private ReadOnly OTParam As OTParam = Propriedades.OTParam
    Private ReadOnly RegAlteracoes As ObsaRen.RegAlteracoes = Propriedades.RegAlteracoes
    ''' <summary>
    ''' Caches the last loaded reschedule reason record. CarregarMotRepro compares its CodMotRepro
    ''' with CodMotRepro.Tag so the record is reloaded only when the code actually changes.
    ''' </summary>
    Private RegMotRepro As New Parametros.MotRepro
#End Region

    ''' <summary>
    ''' Pairs an order code with the resource key of the message that explains why the row is
    ''' blocked. Both fields start as empty strings, so callers can compare them with "" without
    ''' checking for Nothing.
    ''' </summary>
    Public Class Erro

#Region "Propriedades"
        Private _CodOT As String
        Private _CodErro As String
#End Region

#Region "Construtores"
        Public Sub New()
            Me.CodOT = String.Empty
            Me.CodErro = String.Empty
        End Sub
#End Region

#Region "Propriedades de Instância"
        Public Property CodOT As String
            Get
                Return _CodOT
            End Get
            Set(value As String)
                _CodOT = value
            End Set
        End Property

        Public Property CodErro As String
            Get
                Return _CodErro
            End Get
            Set(value As String)
                _CodErro = value
            End Set
        End Property
#End Region

    End Class

#Region "Construtores"
    ''' <summary>
    ''' The keys are added in this order so that image positions 0 to 4 match the ImageIndex values
    ''' CarregarOTS assigns: 0 green, 1 yellow, 2 red, 3 for closing mode, 4 orange. Reordering
    ''' these lines would change which icon each row shows.
    ''' </summary>
    Sub New()
        InitializeComponent()

        'Carregar ImageList
        With Me.ImageList
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTTerminada)
            .Images.Add("4", My.Resources.OTLaranja)
        End With
    End Sub
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Escape closes the dialog as Cancel. Delete removes the selected row through RemoverOT, which
    ''' shows a message instead when nothing is selected.
    ''' </summary>
    Private Sub EmitirOT_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        ElseIf e.KeyCode = Keys.Delete Then
            Me.RemoverOT()
            Exit Sub
        End If
    End Sub

    Private Sub EmitirOT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me.Funções     'Here begins the With
            ' Emit and close modes hide the reschedule reason, date and time controls. LVOT is
            ' then moved up 40 pixels and made 40 pixels taller, so it fills the freed strip while
            ' its bottom edge stays in place.
            If Me.Tag = "EmitirOT" Then
                Me.Text = .LoadString("F4150")
                Me.Texto.Text = .LoadString("F4155")
                Me.MotRepro.Visible = False
                Me.CodMotRepro.Visible = False
                Me.LBDataProgramado.Visible = False
                Me.DataProgramado.Visible = False
                Me.HoraProgramado.Visible = False

                Me.LVOT.Location = New Point(Me.LVOT.Location.X, Me.LVOT.Location.Y - 40)
                Me.LVOT.Size = New Size(Me.LVOT.Width, Me.LVOT.Height + 40)

            ElseIf Me.Tag = "EncerrarOT" Then
                Me.Text = .LoadString("F4157")
                Me.Texto.Text = .LoadString("F4158")
                Me.MotRepro.Visible = False
                Me.CodMotRepro.Visible = False
                Me.LBDataProgramado.Visible = False
                Me.DataProgramado.Visible = False
                Me.HoraProgramado.Visible = False

                Me.LVOT.Location = New Point(Me.LVOT.Location.X, Me.LVOT.Location.Y - 40)
                Me.LVOT.Size = New Size(Me.LVOT.Width, Me.LVOT.Height + 40)

            ElseIf Me.Tag = "ReprogramarOT" Then
                ' Reschedule mode widens the form by 200 pixels to make room for the two extra
                ' columns, then recentres it.
                Me.Size = New Size(Me.Width + 200, Me.Height)
                Me.CenterToScreen()
                Me.Text = .LoadString("F5113")
                Me.Texto.Text = .LoadString("F5114")
                Me.MotRepro.Text = .LoadString("F2346")
                ' When OTParam.MotReprogramacao requires a reason, the label is drawn bold and
                ' brown. This matches the check in ReprogramarOT that rejects an empty reason
                ' under the same flag.
                Me.MotRepro.Font = New Font(Me.MotRepro.Font.Name, Me.MotRepro.Font.Size, If(OTParam.MotReprogramacao, FontStyle.Bold, FontStyle.Regular))
                Me.MotRepro.ForeColor = If(OTParam.MotReprogramacao, Color.Brown, SystemColors.ControlText)
                Me.LBDataProgramado.Text = .LoadString("F2365") & ":"
            End If
            ' These captions are shared by all three modes, so they are set after the
            ' mode-specific branch.
            Me.Remover.Text = .LoadString("F4151")
            Me.Sim.Text = .LoadString("F0067")
            Me.Nao.Text = .LoadString("F0068")
            Me.RemoverMenuItem.Text = .LoadString("F4151")
        End With    'Here ends the With

        'Carregar LVOTS
        If Me.Tag = "EmitirOT" Then
            ' Clear removes both the items and the columns, so the column layout is rebuilt from
            ' scratch for each mode. Column 4 holds a date, which is why the sorter starts on
            ' column 4 with Data set to True.
            With Me.LVOT
                .Clear()
                .Columns.Add(Me.Funções.LoadString("F0050"), 100, HorizontalAlignment.Left)     'Cód.OT
                .Columns.Add(Me.Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)     'Objecto
                .Columns.Add(Me.Funções.LoadString("F0105"), 120, HorizontalAlignment.Left)     'Centro Custo
                .Columns.Add(Me.Funções.LoadString("F0755"), 120, HorizontalAlignment.Left)     'Especialidade
                .Columns.Add(Me.Funções.LoadString("F0417"), 120, HorizontalAlignment.Left)     'Data Próxima

                With Me.CSOT
                    .Data = True
                    .Numeric = False
                    .SortColumn = 4
                    .Order = SortOrder.Ascending
                End With
                .ListViewItemSorter = Me.CSOT
                .Sort()
            End With
        End If

        If Me.Tag = "ReprogramarOT" Then
            With Me.LVOT
                .Clear()
                .Columns.Add(Me.Funções.LoadString("F0050"), 100, HorizontalAlignment.Left)     'Cód.OT
                .Columns.Add(Me.Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)     'Objecto
                .Columns.Add(Me.Funções.LoadString("F0105"), 120, HorizontalAlignment.Left)     'Centro Custo
                .Columns.Add(Me.Funções.LoadString("F0755"), 120, HorizontalAlignment.Left)     'Especialidade
                .Columns.Add(Me.Funções.LoadString("F0417"), 120, HorizontalAlignment.Left)     'Data Próxima
                ' Only reschedule mode gets columns 5 and 6. ActualizarNovaData writes into them,
                ' and CarregarOTS adds empty subitems for them in this mode.
                .Columns.Add(Me.Funções.LoadString("F2365"), 120, HorizontalAlignment.Left)     'Nova Data
                .Columns.Add(Me.Funções.LoadString("F2081") & " (" & Me.Funções.LoadString("F0686") & ")", 80, HorizontalAlignment.Right)     'Desvio

                With Me.CSOT
                    .Data = True
                    .Numeric = False
                    .SortColumn = 4
                    .Order = SortOrder.Ascending
                End With
                .ListViewItemSorter = Me.CSOT
                .Sort()
            End With
        End If

        If Me.Tag = "EncerrarOT" Then
            With Me.LVOT
                .Clear()
                .Columns.Add(Me.Funções.LoadString("F0050"), 100, HorizontalAlignment.Left)     'Cód.OT
                .Columns.Add(Me.Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)     'Objecto
                .Columns.Add(Me.Funções.LoadString("F0105"), 120, HorizontalAlignment.Left)     'Centro Custo
                .Columns.Add(Me.Funções.LoadString("F0755"), 120, HorizontalAlignment.Left)     'Especialidade
                ' In closing mode column 4 shows the end date rather than the next scheduled date,
                ' but it is still sorted as a date.
                .Columns.Add(Me.Funções.LoadString("F0124"), 120, HorizontalAlignment.Left)     'Data Término

                With Me.CSOT
                    .Data = True
                    .Numeric = False
                    .SortColumn = 4
                    .Order = SortOrder.Ascending
                End With
                .ListViewItemSorter = Me.CSOT
                .Sort()
            End With
        End If

        ' CarregarOTS must run after the columns exist, because it adds subitems in the same order
        ' as the columns built above. Focus then starts on the Sim button.
        Me.CarregarOTS()
        Me.Sim.Select()
    End Sub

    Private Sub CMOTS_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMOTS.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The flag is set only for the duration of the inner Show call, so every later right-click
        ' goes through the same cycle and reopens the menu at the mouse position.
        If NoRato Then Exit Sub
        NoRato = True
        CMOTS.Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodMotRepro_GotFocus(sender As Object, e As EventArgs) Handles CodMotRepro.GotFocus
        ' Selecting all the text on focus lets a typed code replace the whole displayed
        ' description.
        Me.CodMotRepro.SelectAll()
    End Sub

    Private Sub CodMotRepro_KeyDown(sender As Object, e As KeyEventArgs) Handles CodMotRepro.KeyDown
        If e.KeyCode = Keys.F4 Then Me.SeleccionarMotRepro()
    End Sub

    ''' <summary>
    ''' Tag holds the confirmed reason code, while Text usually shows the loaded description. Empty
    ''' text clears the code. Text that still starts with the current Tag keeps that code. Any other
    ''' text is taken as a newly typed code. For example, Tag "A" with Text "ABC" keeps "A", while
    ''' Text "X" sets Tag to "X". CarregarMotRepro then loads the record and rewrites both Tag and
    ''' Text.
    ''' </summary>
    Private Sub CodMotRepro_LostFocus(sender As Object, e As EventArgs) Handles CodMotRepro.LostFocus
        If Me.CodMotRepro.Text = "" Then
            Me.CodMotRepro.Tag = ""
        ElseIf Me.CodMotRepro.Tag <> "" Then
            If Not Me.CodMotRepro.Text.StartsWith(Me.CodMotRepro.Tag) Then Me.CodMotRepro.Tag = Me.CodMotRepro.Text
        Else
            Me.CodMotRepro.Tag = Me.CodMotRepro.Text
        End If

        Me.CarregarMotRepro()
    End Sub

    ''' <summary>
    ''' A change to either the date or the time recomputes the new-date and deviation columns for
    ''' every row.
    ''' </summary>
    Private Sub DataProgramado_DateValueChanged() Handles DataProgramado.DateValueChanged
        Me.ActualizarNovaData()
    End Sub

    Private Sub DataProgramado_LostFocus(sender As Object, e As EventArgs) Handles DataProgramado.LostFocus
        ' When a date is present but no time has been typed, the time defaults to the start of the
        ' working day in HH:mm form, so that the date and time joined later form a parsable value.
        If IsDate(Me.DataProgramado.DateValue) AndAlso Me.HoraProgramado.Text = "" Then Me.HoraProgramado.Text = Me.Propriedades.HorárioTrabalho.InicioTrabalho.ToString("HH:mm")
    End Sub

    Private Sub HoraProgramado_TextChanged(sender As Object, e As EventArgs) Handles HoraProgramado.TextChanged
        Me.ActualizarNovaData()
    End Sub

    ''' <summary>
    ''' Columns 0 to 3 sort as plain text and column 4 sorts as a date. Columns 5 and 6 match no
    ''' case, so they keep whatever Data and Numeric flags the previous click left.
    ''' </summary>
    Private Sub LVOT_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOT.ColumnClick
        With Me.LVOT
            Select Case e.Column
                Case 0
                    Me.CSOT.Data = False
                    Me.CSOT.Numeric = False
                Case 1
                    Me.CSOT.Data = False
                    Me.CSOT.Numeric = False
                Case 2
                    Me.CSOT.Data = False
                    Me.CSOT.Numeric = False
                Case 3
                    Me.CSOT.Data = False
                    Me.CSOT.Numeric = False
                Case 4
                    Me.CSOT.Data = True
                    Me.CSOT.Numeric = False
            End Select

            ' Clicking the current sort column flips the order, and clicking a different column
            ' restarts at ascending. For example, clicking column 4 once after Load gives
            ' descending, and clicking it again gives ascending.
            If e.Column = Me.CSOT.SortColumn Then
                Me.CSOT.Order = If(Me.CSOT.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Else
                Me.CSOT.SortColumn = e.Column
                Me.CSOT.Order = SortOrder.Ascending
            End If

            .ListViewItemSorter = Me.CSOT
            .Sort()
        End With
    End Sub

    Private Sub LVOT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVOT.SelectedIndexChanged
        ' The label is cleared first, so it stays empty when nothing is selected or when the
        ' selected row has no error key.
        Me.LBErro.Text = ""

        If Me.LVOT.SelectedItems.Count Then
            ' Find locates the Erro for the first selected row. CarregarOTS adds an Erro for each
            ' row it creates and RemoverOT removes the two together, which is what lets this
            ' lookup find a match.
            With Me.Erros.Find(Function(X) X.CodOT = Me.LVOT.SelectedItems(0).Text)
                If .CodErro <> "" Then Me.LBErro.Text = Me.Funções.LoadString(.CodErro)
            End With
        End If
    End Sub

    Private Sub MotRepro_Click(sender As Object, e As EventArgs) Handles MotRepro.Click
        ' After the picker closes, focus returns to the code box, whose GotFocus handler selects
        ' its text.
        Me.SeleccionarMotRepro()
        Me.CodMotRepro.Focus()
    End Sub

    Private Sub Nao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nao.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Remover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remover.Click, RemoverMenuItem.Click
        Me.RemoverOT()
    End Sub

    Private Sub Sim_Click(sender As Object, e As EventArgs) Handles Sim.Click
        ' A Tag that matches none of the three modes makes the button do nothing.
        If Me.Tag = "EmitirOT" Then
            Me.EmitirOT()
        ElseIf Me.Tag = "EncerrarOT" Then
            Me.EncerrarOT()
        ElseIf Me.Tag = "ReprogramarOT" Then
            Me.ReprogramarOT()
        End If
    End Sub
#End Region

#Region "Funções"
    ''' <summary>
    ''' Recomputes the reschedule columns for every row from the DataProgramado date joined with the
    ''' HoraProgramado time. Column 5 shows that combined value formatted with DateFormat plus
    ''' HH:mm, or empty when it does not parse. Column 6 shows the new value minus the row's column
    ''' 4 date, in days. TimeSpan.MaxValue acts as a marker for "cannot compute", and turns into an
    ''' empty cell. For example, an old date at 08:00 and a new one two days later at 20:00 give
    ''' 2.5.
    ''' </summary>
    Sub ActualizarNovaData()
        For Each LVIOT As ListViewItem In Me.LVOT.Items
            LVIOT.SubItems(5).Text = If(IsDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text), CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text).ToString(Propriedades.DateFormat & " HH:mm"), "")

            ' Column 4 text must itself parse with IsDate under the current culture; otherwise the
            ' deviation is left blank even when the new date is valid.
            Dim TmpDif As TimeSpan = If(IsDate(DataProgramado.DateValue & " " & Me.HoraProgramado.Text) AndAlso IsDate(LVIOT.SubItems(4).Text), CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text) - CDate(LVIOT.SubItems(4).Text), TimeSpan.MaxValue)
            LVIOT.SubItems(6).Text = If(TmpDif <> TimeSpan.MaxValue, TmpDif.TotalDays.ToDecimal, "")
        Next
    End Sub

    ''' <summary>
    ''' Reloads the reason record only when the cache is empty or its code differs from
    ''' CodMotRepro.Tag. It then writes the record's code back into Tag and its description, in
    ''' upper case, into Text. After this, Text shows the description rather than the code, which is
    ''' why CodMotRepro_LostFocus compares with StartsWith.
    ''' </summary>
    Sub CarregarMotRepro()
        With Me.RegMotRepro
            If .CodMotRepro = "" OrElse .CodMotRepro <> Me.CodMotRepro.Tag Then
                .CodMotRepro = Me.CodMotRepro.Tag
                Parametros.CarregarMotRepro(Me.RegMotRepro)
            End If

            Me.CodMotRepro.Tag = .CodMotRepro
            Me.CodMotRepro.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Fills LVOT from Calibra for the codes selected in the main list. It sets each row's text,
    ''' colour and icon for the current mode, and records an Erro for each row it adds.
    ''' </summary>
    Sub CarregarOTS()
        Dim AlarmeOT As OTAlarme = Propriedades.OTAlarmes
        Dim COTS As String
        Dim Cod As String = String.Empty
        Dim DScOTS As String
        Dim DataProgramada As Date
        Dim DSTempMO As New DataSet
        Dim ListViewIOTS As New List(Of ListViewItem)

        ' Builds a quoted, comma-separated list for the SQL IN clause, escaping each code with
        ' FixString. For example, codes A1 and B2 give "'A1', 'B2'".
        For Each CrrntItem As PrincipalOTObjListView In Principal.ListViewObj.SelectedObjects.Cast(Of PrincipalOTObjListView)()
            Cod &= If(Cod = "", "'", ", '") & Me.Funções.FixString(CrrntItem.Codigo) & "'"
        Next
        Me.LBErro.Text = ""

        With Me.LVOT        'Here begins the With
            ' The sorter is detached and painting suspended while rows are added. Both are
            ' restored after the load so the list is sorted and redrawn only once.
            .ListViewItemSorter = Nothing
            .BeginUpdate()

            Me.LBOTS.Text = ""
            ' Forneced is joined twice, once for the client name and once, as Forneced_1, for the
            ' supplier name. The WHERE clause keeps an order only when its client code is empty or
            ' points to a Forneced row of type 'C', and its supplier code is empty or points to
            ' one of type 'F', in addition to matching the selected codes.
            COTS = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, " & _
                   "Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodCenCst, " & Me.DscParam.DscCentroCusto(Me.Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd As NomeCliente, Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, " & _
                   "Calibra.CodForNcd, Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, Funcionario.NomFunCnr, " & _
                   "Calibra.StaOrdClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem AS FlgSistemTipTrab, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatFimClb, " & _
                   "Calibra.CodProFun, Calibra.UltPrjeto, TiposProj.FlgSistem AS FlgSistemTipProj " & _
                   "FROM (((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " & _
                   "LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) " & _
                   "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) " & _
                   "LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " & _
                   "LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) " & _
                   "LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " & _
                   "LEFT JOIN Projectos ON Calibra.UltPrjeto = Projectos.UltPrjeto) " & _
                   "LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) " & _
                   "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb)  " & _
                   "WHERE " & _
                   "(Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND " & _
                   "(Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) AND " & _
                   "Calibra.CodOrdClb IN (" & Cod & ")"
            Using DSOTS As DataSet = Me.Funções.BDSelect(COTS)
                If DSOTS.Tables.Count Then
                    Try
                        Dim LVIOT As ListViewItem
                        Dim ErroLVIOT As Erro
                        ' The result of the MAN012 access check for the current user decides,
                        ' together with the user code test, whether the owner checks below apply
                        ' at all.
                        Dim MIPrinc As Boolean = Me.Funções.VerificarAcesso(Principal.Utilizador, "MAN012", False)

                        ' Closing mode also loads, one row per code, the selected orders that have
                        ' entries in TempMO. The per-row check further down uses this set to block
                        ' those orders.
                        If Me.Tag = "EncerrarOT" Then
                            COTS = "SELECT CodOrdClb FROM TempMO WHERE CodOrdClb IN (" & Cod & ") GROUP BY CodOrdClb"
                            DSTempMO = Me.Funções.BDSelect(COTS)
                        End If

                        For Each ROTS As DataRow In DSOTS.Tables(0).Rows
                            ' Rows with a null or empty code are skipped entirely, so they get
                            ' neither a list item nor an Erro.
                            If Not ROTS.IsNull("CodOrdClb") AndAlso ROTS("CodOrdClb") <> "" Then
                                LVIOT = New ListViewItem With {.Text = ROTS("CodOrdClb")}
                                ErroLVIOT = New Erro With {.CodOT = ROTS("CodOrdClb")}

                                LVIOT.SubItems.Add(If(Not ROTS.IsNull("DscOrdClb"), ROTS("DscOrdClb"), ""))

                                DScOTS = ""
                                ' Column 2 starts with "object code - description". For FlgTipEnt
                                ' "I" the cost centre is appended, and for "E" the client, each
                                ' after " / ". For example, object O1 "Pump" with client C9 "Name"
                                ' gives "O1 - Pump / C9 - Name".
                                If Not ROTS.IsNull("CodObjeto") AndAlso ROTS("CodObjeto") <> "" Then DScOTS = ROTS("CodObjeto") & If(Not ROTS.IsNull("DscObjeto") AndAlso ROTS("DscObjeto") <> "", " - " & ROTS("DscObjeto"), "")
                                If Not ROTS.IsNull("FlgTipEnt") AndAlso ROTS("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not ROTS.IsNull("CodCenCst") AndAlso ROTS("CodCenCst") <> "" Then
                                        DScOTS &= If(DScOTS <> "", " / ", "") & ROTS("CodCenCst") & Me.DscParam.DscCentroCusto(ROTS, Me.Idioma, True)
                                    End If
                                ElseIf Not ROTS.IsNull("FlgTipEnt") AndAlso ROTS("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not ROTS.IsNull("CodCliNte") AndAlso ROTS("CodCliNte") <> "" Then
                                        DScOTS &= If(DScOTS <> "", " / ", "") & ROTS("CodCliNte") & If(Not ROTS.IsNull("NomeCliente") AndAlso ROTS("NomeCliente") <> "", " - " & ROTS("NomeCliente"), "")
                                    End If
                                End If
                                LVIOT.SubItems.Add(DScOTS)

                                ' Column 3 shows the specialty when FlgIntExt is true or the
                                ' supplier when it is false, followed by the assigned employee
                                ' after " / ". A null FlgIntExt leaves only the employee part.
                                DScOTS = ""
                                If Not ROTS.IsNull("FlgIntExt") AndAlso ROTS("FlgIntExt") Then
                                    If Not ROTS.IsNull("CodEspCld") AndAlso ROTS("CodEspCld") <> "" Then
                                        DScOTS = ROTS("CodEspCld") & If(Not ROTS.IsNull("DscEspCld") AndAlso ROTS("DscEspCld") <> "", " - " & ROTS("DscEspCld"), "")
                                    End If
                                ElseIf Not ROTS.IsNull("FlgIntExt") AndAlso Not ROTS("FlgIntExt") Then
                                    If Not ROTS.IsNull("CodForNcd") AndAlso ROTS("CodForNcd") <> "" Then
                                        DScOTS = ROTS("CodForNcd") & If(Not ROTS.IsNull("NomeFornecedor") AndAlso ROTS("NomeFornecedor") <> "", " - " & ROTS("NomeFornecedor"), "")
                                    End If
                                End If
                                If Not ROTS.IsNull("CodFunCnr") AndAlso ROTS("CodFunCnr") <> "" Then
                                    DScOTS &= If(DScOTS <> "", " / ", "") & ROTS("CodFunCnr") & If(Not ROTS.IsNull("NomFunCnr") AndAlso ROTS("NomFunCnr") <> "", " - " & ROTS("NomFunCnr"), "")
                                End If
                                LVIOT.SubItems.Add(DScOTS)

                                If Me.Tag = "EmitirOT" Or Me.Tag = "ReprogramarOT" Then
                                    ' A null DatProClb becomes Nothing, which for a Date is its
                                    ' minimum value, and that value is what gets formatted into
                                    ' column 4.
                                    DataProgramada = If(Not ROTS.IsNull("DatProClb"), ROTS("DatProClb"), Nothing)
                                    LVIOT.SubItems.Add(DataProgramada.ToString(Me.Propriedades.DateFormat & " HH:mm"))
                                    LVIOT.ForeColor = SystemColors.WindowText

                                    ' Sistematica is true only when both FlgPlando and
                                    ' FlgSistemTipTrab are non-null and true. The numeric fields
                                    ' default to 0 when null.
                                    Dim OTPeriodicidade As New OTPeriodicidade With {.DataProgramada = DataProgramada,
                                                                                     .DataUltima = If(Not ROTS.IsNull("DatUltClb"), ROTS("DatUltClb"), Nothing),
                                                                                     .Sistematica = If(Not ROTS.IsNull("FlgPlando") AndAlso ROTS("FlgPlando") AndAlso Not ROTS.IsNull("FlgSistemTipTrab") AndAlso ROTS("FlgSistemTipTrab"), True, False),
                                                                                     .UnidadeCalendario = If(Not ROTS.IsNull("PrdOrdClb"), ROTS("PrdOrdClb"), 0),
                                                                                     .PeriodicidadeCalendario = If(Not ROTS.IsNull("NroPrdClb"), ROTS("NroPrdClb"), 0),
                                                                                     .PeriodicidadeRegistos = If(Not ROTS.IsNull("NroPrdReg"), ROTS("NroPrdReg"), 0),
                                                                                     .FMD = If(Not ROTS.IsNull("ObjFunDia"), ROTS("ObjFunDia"), 0)
                                                                                    }
                                    ' The colour returned by VerificarOTAlarme picks the icon. A
                                    ' colour matching no case leaves ImageIndex at its default of
                                    ' -1, which shows no icon.
                                    Select Case Me.Trabalhos.VerificarOTAlarme(AlarmeOT, OTPeriodicidade)
                                        Case Color.Green
                                            LVIOT.ImageIndex = 0
                                        Case Color.Yellow
                                            LVIOT.ImageIndex = 1
                                        Case Color.Orange
                                            LVIOT.ImageIndex = 4
                                        Case Color.Red
                                            LVIOT.ImageIndex = 2
                                    End Select

                                ElseIf Me.Tag = "EncerrarOT" Then
                                    ' Closing mode shows the end date, or empty when there is
                                    ' none, and gives every row icon 3.
                                    LVIOT.SubItems.Add(If(Not ROTS.IsNull("DatFimClb"), CDate(ROTS("DatFimClb")).ToString(Me.Propriedades.DateFormat & " HH:mm"), ""))
                                    LVIOT.ForeColor = SystemColors.WindowText
                                    LVIOT.ImageIndex = 3
                                End If

                                ' The owner check applies only when the user has MAN012 access and
                                ' is not CYBEREN. CodProFun is tested first. CodFunCnr is tested
                                ' only when CodProFun is empty or belongs to the current user.
                                If Principal.Utilizador.CodFuncionario <> "CYBEREN" AndAlso MIPrinc Then
                                    ' A red ForeColor is what all three action methods test, so
                                    ' one red row blocks the whole batch. Each mode stores its own
                                    ' message key so the selection handler can explain the block.
                                    If Not ROTS.IsNull("CodProFun") AndAlso ROTS("CodProFun") <> "" AndAlso ROTS("CodProFun") <> Principal.Utilizador.CodFuncionario Then
                                        LVIOT.ForeColor = Drawing.Color.Red
                                        If Me.Tag = "EmitirOT" Then
                                            ErroLVIOT.CodErro = "F4152"
                                        ElseIf Me.Tag = "EncerrarOT" Then
                                            ErroLVIOT.CodErro = "F4156"
                                        ElseIf Me.Tag = "ReprogramarOT" Then
                                            ErroLVIOT.CodErro = "F5115"
                                        End If
                                    ElseIf Not ROTS.IsNull("CodFunCnr") AndAlso ROTS("CodFunCnr") <> "" AndAlso ROTS("CodFunCnr") <> Principal.Utilizador.CodFuncionario Then
                                        LVIOT.ForeColor = Drawing.Color.Red
                                        If Me.Tag = "EmitirOT" Then
                                            ErroLVIOT.CodErro = "F4152"
                                        ElseIf Me.Tag = "EncerrarOT" Then
                                            ErroLVIOT.CodErro = "F4156"
                                        ElseIf Me.Tag = "ReprogramarOT" Then
                                            ErroLVIOT.CodErro = "F5115"
                                        End If
                                    End If
                                End If

                                ' An order tied to a project, meaning UltPrjeto is neither -1 nor
                                ' 0, whose project type is flagged as system is also blocked.
                                ' Because this check runs after the owner check, its key replaces
                                ' any owner key, so a row failing both shows the project message.
                                If Not ROTS.IsNull("UltPrjeto") AndAlso CInt(ROTS("UltPrjeto")) <> -1 AndAlso CInt(ROTS("UltPrjeto")) <> 0 AndAlso Not ROTS.IsNull("FlgSistemTipProj") AndAlso ROTS("FlgSistemTipProj") Then
                                    LVIOT.ForeColor = Drawing.Color.Red
                                    If Me.Tag = "EmitirOT" Then
                                        ErroLVIOT.CodErro = "F3852"
                                    ElseIf Me.Tag = "EncerrarOT" Then
                                        ErroLVIOT.CodErro = "F3854"
                                    ElseIf Me.Tag = "ReprogramarOT" Then
                                        ErroLVIOT.CodErro = "F5116"
                                    End If
                                End If

                                ' Runs last, so its key wins over both earlier checks. The code is
                                ' escaped with FixString before being placed in the
                                ' DataTable.Select filter.
                                If Me.Tag = "EncerrarOT" AndAlso DSTempMO.Tables.Count Then
                                    If DSTempMO.Tables(0).Select("CodOrdClb = '" & Me.Funções.FixString(ROTS("CodOrdClb")) & "'").Count Then
                                        LVIOT.ForeColor = Drawing.Color.Red
                                        ErroLVIOT.CodErro = "F4142"
                                    End If
                                End If

                                If Me.Tag = "ReprogramarOT" Then
                                    ' Empty placeholders create subitems 5 and 6, so
                                    ' ActualizarNovaData can write to them by index.
                                    LVIOT.SubItems.Add("")     'Nova Data
                                    LVIOT.SubItems.Add("")     'Desvio
                                End If

                                ' Items are collected and added in a single AddRange. The Erro is
                                ' added even when its CodErro is empty, which keeps the row and
                                ' its Erro paired.
                                ListViewIOTS.Add(LVIOT)
                                Me.Erros.Add(ErroLVIOT)
                            End If
                        Next ROTS

                        ' An exception anywhere in the loop skips this line, so none of the rows
                        ' built so far are shown. The message is shown in the ObsaRen.Erro dialog
                        ' instead.
                        .Items.AddRange(ListViewIOTS.ToArray)
                    Catch ex As Exception
                        With New ObsaRen.Erro With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If

                DSOTS.Clear()        'Here o DataSet é libertado para o Sistema reaproveitar a memória

                ' DSTempMO was only filled in closing mode, so it is only cleared in that mode.
                If Me.Tag = "EncerrarOT" Then DSTempMO.Clear()
            End Using

            ' Reattaching the sorter and calling Sort applies CSOT's current column and order to
            ' the freshly loaded rows.
            .ListViewItemSorter = Me.CSOT
            .Sort()

            Me.Funções.RedimListView(Me.LVOT)

            .EndUpdate()
        End With

        ' The count is read after the load, so it reflects only the rows that were actually added.
        Me.LBOTS.Text = Me.LVOT.Items.Count & " " & Me.Funções.LoadString("F0432")
    End Sub

    ''' <summary>
    ''' Emits every order in the list. It refuses to write while any row is red, then writes the new
    ''' status and dates to Calibra, adjusts Principal.NroOTS and logs each order, refreshes the
    ''' maintenance state of the affected objects, and closes the dialog with OK.
    ''' </summary>
    Sub EmitirOT()
        If Me.LVOT.Items.Count Then
            ' Any red row stops the method before anything is written, so a batch is never partly
            ' emitted because of a blocked row.
            If Me.LVOT.Items.Cast(Of ListViewItem) _
                            .Where(Function(X) X.ForeColor = Drawing.Color.Red) _
                            .Count Then
                MsgBox(Me.Funções.LoadString("F4153") & Environment.NewLine & Environment.NewLine & Me.Funções.LoadString("F4154"), MsgBoxStyle.Exclamation, Me.Funções.LoadString("F0020"))
                Exit Sub
            End If

            ' The button is disabled and the wait cursor shown while the updates run, and both are
            ' restored just before the dialog closes.
            Me.Sim.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' This code list serves both the batch update and, afterwards, the query for the
            ' affected objects.
            Dim Cod As String = String.Empty
            For Each ItmNot As ListViewItem In Me.LVOT.Items
                Cod &= If(Cod = "", "'", ", '") & Me.Funções.FixString(ItmNot.Text) & "'"
            Next
            ' When DataEmissao is 1, one parameter set is built and shared by all rows, with
            ' DatIniClb set to now. Otherwise each row gets its own set, with DatIniClb taken from
            ' its column 4 text. The array holds seven entries, indices 0 to 6.
            If Me.OTParam.DataEmissao = 1 Then
                Dim P(6) As Functions.Param
                P(0).Campo = "StaOrdClb"
                P(0).Tipo = DbType.String
                P(0).Valor = "EM"
                P(1).Campo = "DatEmiClb"
                P(1).Tipo = DbType.DateTime
                P(1).Valor = Now()
                P(2).Campo = "DatIniClb"
                P(2).Tipo = DbType.DateTime
                P(2).Valor = Now()
                P(3).Campo = "CodEmiFun"
                P(3).Tipo = DbType.String
                P(3).Valor = Principal.Utilizador.CodFuncionario
                P(4).Campo = "DatEmiFun"
                P(4).Tipo = DbType.DateTime
                P(4).Valor = Now()
                P(5).Campo = "CodUpdFun"
                P(5).Tipo = DbType.String
                P(5).Valor = Principal.Utilizador.CodFuncionario
                P(6).Campo = "DatUpdFun"
                P(6).Tipo = DbType.DateTime
                P(6).Valor = Now()

                ' With change registration on, each row is updated on its own and the current user
                ' is passed, so every order is audited separately. Otherwise a single update
                ' covers the whole IN list.
                If Me.RegAlteracoes.RegAlteracoes Then
                    For Each ItmNot As ListViewItem In Me.LVOT.Items
                        If Me.Funções.BDActualizar("Calibra", P, "CodOrdClb = '" & Me.Funções.FixString(ItmNot.Text) & "'", Principal.Utilizador) Then
                            With Principal.NroOTS
                                ' Each successful emission moves one order between the Programados
                                ' and Curso counters.
                                .Programados -= 1
                                .Curso += 1
                            End With

                            ' Status is written first. The log and audit entries follow, and only
                            ' then are the execution dates and the limit date recalculated and the
                            ' main view's row refreshed.
                            Me.Trabalhos.LogOT(ItmNot.Text, Now(), "EM", Principal.Utilizador.CodFuncionario)
                            Me.LogAudit.CompararOTS(New LogCalibra() With {.StaOrdClb = "PR"}, _
                                                    New LogCalibra() With {.StaOrdClb = "EM", _
                                                                           .DatEmiClb = Now(), _
                                                                           .DatIniClb = Now()})
                            Me.Trabalhos.ActualizarOTDatasExecucao(ItmNot.Text)
                            Me.Trabalhos.CalcularOTDataLimite(ItmNot.Text)
                            Main.ActualizarOrdemTrabalho(ItmNot.Text)
                        End If
                    Next
                Else
                    ' In the batch branch the counters and logs are applied to every row only if
                    ' the single update reports success. There is no per-row result here.
                    If Me.Funções.BDActualizar("Calibra", P, "CodOrdClb IN (" & Cod & ")") Then
                        For Each ItmNot As ListViewItem In Me.LVOT.Items
                            With Principal.NroOTS
                                .Programados -= 1
                                .Curso += 1
                            End With

                            Me.Trabalhos.LogOT(ItmNot.Text, Now, "EM", Principal.Utilizador.CodFuncionario)
                            Me.Trabalhos.ActualizarOTDatasExecucao(ItmNot.Text)
                            Me.Trabalhos.CalcularOTDataLimite(ItmNot.Text)
                            Main.ActualizarOrdemTrabalho(ItmNot.Text)
                        Next
                    End If
                End If
            Else
                For Each ItmNot As ListViewItem In Me.LVOT.Items
                    Dim P(6) As Functions.Param
                    P(0).Campo = "StaOrdClb"
                    P(0).Tipo = DbType.String
                    P(0).Valor = "EM"
                    P(1).Campo = "DatEmiClb"
                    P(1).Tipo = DbType.DateTime
                    P(1).Valor = Now()
                    P(2).Campo = "DatIniClb"
                    P(2).Tipo = DbType.DateTime
                    ' DatIniClb takes the scheduled date as displayed in column 4, which was
                    ' formatted with DateFormat plus HH:mm, and the audit entry below parses the
                    ' same text back with CDate.
                    P(2).Valor = ItmNot.SubItems(4).Text
                    P(3).Campo = "CodEmiFun"
                    P(3).Tipo = DbType.String
                    P(3).Valor = Principal.Utilizador.CodFuncionario
                    P(4).Campo = "DatEmiFun"
                    P(4).Tipo = DbType.DateTime
                    P(4).Valor = Now()
                    P(5).Campo = "CodUpdFun"
                    P(5).Tipo = DbType.String
                    P(5).Valor = Principal.Utilizador.CodFuncionario
                    P(6).Campo = "DatUpdFun"
                    P(6).Tipo = DbType.DateTime
                    P(6).Valor = Now()

                    If Me.Funções.BDActualizar("Calibra", P, "CodOrdClb = '" & Me.Funções.FixString(ItmNot.Text) & "'", Principal.Utilizador) Then
                        With Principal.NroOTS
                            .Programados -= 1
                            .Curso += 1
                        End With

                        Me.Trabalhos.LogOT(ItmNot.Text, Now(), "EM", Principal.Utilizador.CodFuncionario)
                        If Me.RegAlteracoes.RegAlteracoes Then
                            Me.LogAudit.CompararOTS(New LogCalibra() With {.StaOrdClb = "PR"}, _
                                                    New LogCalibra() With {.StaOrdClb = "EM", _
                                                                           .DatEmiClb = Now(), _
                                                                           .DatIniClb = CDate(ItmNot.SubItems(4).Text)})
                        End If
                        Me.Trabalhos.ActualizarOTDatasExecucao(ItmNot.Text)
                        Me.Trabalhos.CalcularOTDataLimite(ItmNot.Text)
                        Main.ActualizarOrdemTrabalho(ItmNot.Text)
                    End If
                Next
            End If

            ' After the updates, each distinct object referenced by these orders has its
            ' maintenance state refreshed once through ActualizarEstadoManutObjecto.
            Cod = "SELECT CodObjeto FROM Calibra WHERE CodOrdClb IN (" & Cod & ") GROUP BY CodObjeto"
            Using DSObjectos As DataSet = Me.Funções.BDSelect(Cod)
                If DSObjectos.Tables.Count Then
                    Try
                        For Each ROTS As DataRow In DSObjectos.Tables(0).Rows
                            If Not ROTS.IsNull("CodObjeto") AndAlso ROTS("CodObjeto") <> "" Then Main.ActualizarEstadoManutObjecto(ROTS("CodObjeto"))
                        Next ROTS
                    Catch ex As Exception
                    End Try
                End If

                DSObjectos.Clear()
            End Using

            Me.Sim.Enabled = True
            Me.Cursor = Cursors.Default

            ' Setting DialogResult on a modal form closes it, and the caller sees OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' An empty list shows a message and leaves the dialog open.
            MsgBox(Me.Funções.LoadString("F0756"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Closes every order in the list. It follows the same structure as EmitirOT, but with a single
    ''' shared parameter set, the Terminados and Encerrados counters, and no date recalculation or
    ''' object refresh afterwards.
    ''' </summary>
    Sub EncerrarOT()
        If Me.LVOT.Items.Count Then
            'VERIFICA SE NÃO HÁ TRABALHOS MANUAIS ABERTOS = ERRO
            If Me.LVOT.Items.Cast(Of ListViewItem) _
                            .Where(Function(X) X.ForeColor = Drawing.Color.Red) _
                            .Count Then
                ' Rows turn red in closing mode through the owner, project or TempMO checks in
                ' CarregarOTS. Any one of them stops the whole batch before anything is written.
                MsgBox(Me.Funções.LoadString("F4159") & Environment.NewLine & Environment.NewLine & Me.Funções.LoadString("F4154"), MsgBoxStyle.Exclamation, Me.Funções.LoadString("F0020"))
                Exit Sub
            End If

            Me.Sim.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim Cod As String = String.Empty
            For Each ItmNot As ListViewItem In Me.LVOT.Items
                Cod &= If(Cod = "", "'", ", '") & Me.Funções.FixString(ItmNot.Text) & "'"
            Next
            ' Six parameters, indices 0 to 5, are built once, so every row gets the same
            ' timestamps captured here. The separate LogOT calls read Now again for each row.
            Dim P(5) As Functions.Param
            P(0).Campo = "StaOrdClb"
            P(0).Tipo = DbType.String
            P(0).Valor = "HI"
            P(1).Campo = "DatEncClb"
            P(1).Tipo = DbType.DateTime
            P(1).Valor = Now()
            P(2).Campo = "CodEncFun"
            P(2).Tipo = DbType.String
            P(2).Valor = Principal.Utilizador.CodFuncionario
            P(3).Campo = "DatEncFun"
            P(3).Tipo = DbType.DateTime
            P(3).Valor = Now()
            P(4).Campo = "CodUpdFun"
            P(4).Tipo = DbType.String
            P(4).Valor = Principal.Utilizador.CodFuncionario
            P(5).Campo = "DatUpdFun"
            P(5).Tipo = DbType.DateTime
            P(5).Valor = Now()

            ' With change registration on, each row is updated on its own and audited with a
            ' before status of "TM". Otherwise one update covers all codes, and the counters and
            ' logs are applied to every row only if that update succeeds.
            If Me.RegAlteracoes.RegAlteracoes Then
                For Each ItmNot As ListViewItem In Me.LVOT.Items
                    If Me.Funções.BDActualizar("Calibra", P, "CodOrdClb = '" & Me.Funções.FixString(ItmNot.Text) & "'", Principal.Utilizador) Then
                        With Principal.NroOTS
                            .Terminados -= 1
                            .Encerrados += 1
                        End With

                        Me.Trabalhos.LogOT(ItmNot.Text, Now(), "HI", Principal.Utilizador.CodFuncionario)
                        Me.LogAudit.CompararOTS(New LogCalibra() With {.StaOrdClb = "TM"}, _
                                                New LogCalibra() With {.StaOrdClb = "HI", _
                                                                       .DatEncClb = Now()})
                        Main.ActualizarOrdemTrabalho(ItmNot.Text)
                    End If
                Next
            Else
                If Me.Funções.BDActualizar("Calibra", P, "CodOrdClb IN (" & Cod & ")") Then
                    For Each ItmNot As ListViewItem In Me.LVOT.Items
                        With Principal.NroOTS
                            .Terminados -= 1
                            .Encerrados += 1
                        End With

                        Me.Trabalhos.LogOT(ItmNot.Text, Now(), "HI", Principal.Utilizador.CodFuncionario)
                        Main.ActualizarOrdemTrabalho(ItmNot.Text)
                    Next
                End If
            End If
            Me.Sim.Enabled = True
            Me.Cursor = Cursors.Default

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MsgBox(Me.Funções.LoadString("F0756"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first selected row and its Erro, even when several rows are selected. It
    ''' then selects the row that moved into the same position, or the new last row. For example,
    ''' with five rows, removing index 4 leaves four, and since 4 is not less than 4, index 3 is
    ''' selected.
    ''' </summary>
    Sub RemoverOT()
        If Me.LVOT.SelectedItems.Count Then
            Dim EO As Erro = Me.Erros.Find(Function(X) X.CodOT = Me.LVOT.SelectedItems(0).Text)
            Me.Erros.Remove(EO)
            Dim SelInd As Integer = Me.LVOT.SelectedItems(0).Index
            Me.LVOT.Items.Remove(Me.LVOT.SelectedItems(0))
            If Me.LVOT.Items.Count Then
                If Me.LVOT.Items.Count <= SelInd Then SelInd = Me.LVOT.Items.Count - 1
                Me.LVOT.Items(SelInd).Selected = True
                Me.LVOT.Items(SelInd).Focused = True
                Me.LVOT.Items(SelInd).EnsureVisible()
            End If

            ' The count label is blanked rather than showing zero once the list is empty.
            Me.LBOTS.Text = If(Me.LVOT.Items.Count, Me.LVOT.Items.Count & " " & Me.Funções.LoadString("F0432"), "")
        Else
            MsgBox(Me.Funções.LoadString("F0756"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Reschedules every order in the list to the date and time entered. The checks run in
    ''' sequence: the first that fails shows its message and focuses the relevant field, and the Go
    ''' flag skips the rest. Only when all pass does the method update each order, log it,
    ''' optionally store the reason and deviation, and close with OK.
    ''' </summary>
    Sub ReprogramarOT()
        If Me.LVOT.Items.Count Then
            Dim COD As String = String.Empty
            Dim MDUR As Double = 0
            Dim AUXP(9) As Functions.Param
            Dim AUX2(4) As Functions.Param
            Dim OBJOT As New Functions.ObjOT
            Dim Go As Boolean = True

            If Me.LVOT.Items.Cast(Of ListViewItem) _
                            .Where(Function(X) X.ForeColor = Drawing.Color.Red) _
                            .Count Then
                MsgBox(Me.Funções.LoadString("F5117") & Environment.NewLine & Environment.NewLine & Me.Funções.LoadString("F4154"), MsgBoxStyle.Exclamation, Me.Funções.LoadString("F0020"))
                Go = False
            End If

            ' DateValue is compared as a string, so an empty value means no date was picked.
            If Go AndAlso Me.DataProgramado.DateValue = "" Then
                MsgBox(Me.Funções.LoadString("F5118"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
                Me.DataProgramado.Focus()
                Go = False
            End If
            If Go AndAlso Me.HoraProgramado.Text = "" Then
                MsgBox(Me.Funções.LoadString("F5118"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
                Me.HoraProgramado.Focus()
                Go = False
            End If
            If Go AndAlso Not IsDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text) Then
                MsgBox(Me.Funções.LoadString("F5119"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
                Me.DataProgramado.Focus()
                Go = False
            End If
            ' When a reason is required, the check rejects empty text, the literal "<-->", or an
            ' empty Tag. An empty Tag catches text that was typed but never confirmed as a code.
            If Go AndAlso Me.OTParam.MotReprogramacao AndAlso (String.IsNullOrEmpty(Me.CodMotRepro.Text.Trim) Or Me.CodMotRepro.Text.Trim = "<-->" Or String.IsNullOrEmpty(Me.CodMotRepro.Tag)) Then
                MsgBox(Me.Funções.LoadString("F2331"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
                Me.CodMotRepro.Focus()
                Go = False
            End If

            If Go Then
                Me.Sim.Enabled = False
                Me.Cursor = Cursors.WaitCursor

                For Each ItmNot As ListViewItem In Me.LVOT.Items
                    COD &= If(COD = "", "'", ", '") & Me.Funções.FixString(ItmNot.Text) & "'"
                Next

                ' Duration and the current scheduled dates are re-read from Calibra rather than
                ' taken from the list columns.
                COD = "SELECT CodOrdClb, CodObjeto, Tempo_Clb, DatProClb, DatPrfClb FROM Calibra WHERE CodOrdClb IN (" & COD & ")"
                Using DSOTS As DataSet = Me.Funções.BDSelect(COD)
                    If DSOTS.Tables.Count Then
                        Try
                            For Each ROTS As DataRow In DSOTS.Tables(0).Rows
                                If Not ROTS.IsNull("CodOrdClb") Then
                                    ' The duration is taken from the old end minus the old start
                                    ' in hours, otherwise from Tempo_Clb, otherwise 0. For
                                    ' example, a start of 08:00 and an end of 12:30 give 4.5
                                    ' hours, so a new start of 14:00 gets an end of 18:30.
                                    If Not ROTS.IsNull("DatProClb") AndAlso Not ROTS.IsNull("DatPrfClb") Then
                                        MDUR = (CDate(ROTS("DatPrfClb")) - CDate(ROTS("DatProClb"))).TotalHours
                                    Else
                                        MDUR = If(Not ROTS.IsNull("Tempo_Clb"), ROTS("Tempo_Clb"), 0)
                                    End If
                                    ' A fresh ObjOT is created for each row, so an order without
                                    ' an object writes default register values instead of those
                                    ' computed for the previous row.
                                    OBJOT = New Functions.ObjOT

                                    'Para calcular o RegProClb RegProPar DatProCld
                                    If Not ROTS.IsNull("CodObjeto") AndAlso ROTS("CodObjeto") <> "" Then
                                        OBJOT = Me.Funções.CalcularOTDataReg(ROTS("CodObjeto"), CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text))
                                    End If

                                    AUXP(0).Campo = "DatProClb"
                                    AUXP(0).Tipo = DbType.DateTime
                                    AUXP(0).Valor = CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text)
                                    AUXP(1).Campo = "DatPrfClb"
                                    AUXP(1).Tipo = DbType.DateTime
                                    ' AddHours throws when the result falls outside the Date
                                    ' range. In that case the end is set equal to the new start.
                                    Try
                                        AUXP(1).Valor = CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text).AddHours(MDUR)
                                    Catch ex As Exception
                                        AUXP(1).Valor = CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text)
                                    End Try
                                    AUXP(2).Campo = "RegProClb"
                                    AUXP(2).Tipo = DbType.Double
                                    AUXP(2).Valor = OBJOT.RegTotal
                                    AUXP(3).Campo = "RegProPar"
                                    AUXP(3).Tipo = DbType.Double
                                    AUXP(3).Valor = OBJOT.RegParcial
                                    AUXP(4).Campo = "DatProCld"
                                    AUXP(4).Tipo = DbType.DateTime
                                    AUXP(4).Valor = CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text)
                                    AUXP(5).Campo = "FlgDatClb"
                                    AUXP(5).Tipo = DbType.Boolean
                                    AUXP(5).Valor = True
                                    AUXP(6).Campo = "CodRepFun"
                                    AUXP(6).Tipo = DbType.String
                                    AUXP(6).Valor = Principal.Utilizador.CodFuncionario
                                    AUXP(7).Campo = "DatRepFun"
                                    AUXP(7).Tipo = DbType.DateTime
                                    AUXP(7).Valor = Now()
                                    AUXP(8).Campo = "CodUpdFun"
                                    AUXP(8).Tipo = DbType.String
                                    AUXP(8).Valor = Principal.Utilizador.CodFuncionario
                                    AUXP(9).Campo = "DatUpdFun"
                                    AUXP(9).Tipo = DbType.DateTime
                                    AUXP(9).Valor = Now()
                                    ' Each order is updated separately with the current user
                                    ' passed. Only after a successful update is it logged with
                                    ' "RP" and refreshed in the main view.
                                    If Me.Funções.BDActualizar("Calibra", AUXP, "CodOrdClb = '" & Me.Funções.FixString(ROTS("CodOrdClb")) & "'", Principal.Utilizador) Then
                                        Me.Trabalhos.LogOT(ROTS("CodOrdClb"), Now(), "RP", Principal.Utilizador.CodFuncionario)
                                        ' A reason row is inserted whenever a reason code is set
                                        ' and the order had a previous date, even when
                                        ' OTParam.MotReprogramacao does not require a reason.
                                        If Not String.IsNullOrEmpty(Me.CodMotRepro.Tag) And Not ROTS.IsNull("DatProClb") Then
                                            ' The deviation is the new date minus the old one, in
                                            ' days, matching column 6. For example, moving from
                                            ' 08:00 on one day to 20:00 two days later stores 2.5.
                                            With CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text) - CDate(ROTS("DatProClb"))
                                                AUX2(0).Campo = "CodOrdClb"
                                                AUX2(0).Tipo = DbType.String
                                                AUX2(0).Valor = ROTS("CodOrdClb")
                                                AUX2(1).Campo = "DatAntClb"
                                                AUX2(1).Tipo = DbType.DateTime
                                                AUX2(1).Valor = ROTS("DatProClb")
                                                AUX2(2).Campo = "DatProClb"
                                                AUX2(2).Tipo = DbType.DateTime
                                                AUX2(2).Valor = CDate(Me.DataProgramado.DateValue & " " & Me.HoraProgramado.Text)
                                                AUX2(3).Campo = "NroDesvio"
                                                AUX2(3).Tipo = DbType.Double
                                                AUX2(3).Valor = .TotalDays
                                                AUX2(4).Campo = "CodRepro_"
                                                AUX2(4).Tipo = DbType.String
                                                AUX2(4).Valor = Me.CodMotRepro.Tag
                                                Me.Funções.BDInserir("AuxRepro", AUX2)
                                            End With
                                        End If
                                        Main.ActualizarOrdemTrabalho(ROTS("CodOrdClb"))
                                    End If
                                End If
                            Next ROTS
                        Catch ex As Exception
                            ' An exception stops the remaining rows, but rows already updated stay
                            ' updated, and the dialog still closes with OK afterwards.
                            With New ObsaRen.Erro With {.Produto = Principal.Produto}
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End If

                    DSOTS.Clear()
                End Using

                Me.Sim.Enabled = True
                Me.Cursor = Cursors.Default

                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            MsgBox(Me.Funções.LoadString("F0756"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared reason picker in selection mode, preselecting the current code when there
    ''' is one. On OK, the first selected item's text becomes the new code, and its description is
    ''' loaded into the box.
    ''' </summary>
    Sub SeleccionarMotRepro()
        With Principal.SelMotivosRepro
            .Parametrização = False
            If Me.CodMotRepro.Tag <> "" Then .Item = Me.CodMotRepro.Tag

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.CodMotRepro.Tag = .LVParam.SelectedItems(0).Text
                Me.CarregarMotRepro()
            End If
        End With
    End Sub
#End Region

End Class
