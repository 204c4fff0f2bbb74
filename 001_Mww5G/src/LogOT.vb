' Shows the history of status entries for one OT and lets the user step through the OTs of the
' main form's list while keeping both in step. The position Reg in Principal.ListViewObj drives
' navigation: each move selects that entry in the main list, then CarregarOT loads the OT, stores
' its code in CodigoOT and calls LerLogOT. LerLogOT fills LVLogOT from CalibraLog; when that
' yields no rows it falls back to the single Calibra row and, if enabled, the WebOt row. CodOT.Tag
' carries the code the user typed or picked, and VerificarOT matches it against Principal.LVOTS
' before loading. ProcurarOT loads a log straight from a typed code and disables navigation, since
' the OT then shown need not be the main list's selection.
Imports BrightIdeasSoftware
Imports ObsaRen
Public Class LogOT

#Region "Variáveis de Instância"

    ''' <summary>
    ''' Field initializers run before the constructor body, so Principal.Produto must already be set
    ''' when this form is created; all three helpers receive that same value.
    ''' </summary>
    ReadOnly BaseDados As New DB With {.Produto = Principal.Produto}
    ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}
    ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' One sorter instance is reused across reloads: LerLogOT detaches it while filling the list
    ''' and reattaches it to sort once at the end.
    ''' </summary>
    ReadOnly CSLogOT As New ListViewSorter

#End Region

#Region "Variáveis Gerais"

    ''' <summary>
    ''' Code of the OT whose log is on screen. CarregarOT and ProcurarOT write it and every query in
    ''' LerLogOT reads it, so it must be set before LerLogOT runs.
    ''' </summary>
    Private CodigoOT As String = String.Empty
    ''' <summary>
    ''' Both web flags are reset to False on each fallback load in LerLogOT and become True only
    ''' from a parsable WebOpcoes value, so a missing option leaves them off.
    ''' </summary>
    Private MwwWebOTAprovar As Boolean = False
    Private MwwWebOTExecutar As Boolean = False
    ''' <summary>
    ''' Zero-based position in the main list's display order, not its item index. It is shown as Reg
    ''' + 1, so Reg 0 with 5 items reads "1 / 5".
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Item count of Principal.ListViewObj, captured by AbrirLogOT; the Move handlers treat
    ''' TotalReg - 1 as the last valid position.
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Cached loaded OT: CarregarOT reloads it only when its CodOT differs from the code requested.
    ''' </summary>
    Private RegOT As Functions.OT1

#End Region

#Region "Construtor"

    Public Sub New()

        ' Chamada necessária para o designer.
        InitializeComponent()

        ' Adiciona qualquer inicialização após a chamada InitializeComponent().
        With ImageList
            ' Images are added in this order, so the ImageIndex values 0 to 7 set in LerLogOT
            ' select them by position; inserting an image here would shift every status icon.
            .Images.Add("0", My.Resources.OTPlaneadoVerde26)
            .Images.Add("1", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("2", My.Resources.OTEmCurso26)
            .Images.Add("3", My.Resources.OTterminado26)
            .Images.Add("4", My.Resources.OTEncerrada26)
            .Images.Add("5", My.Resources.OTNaoRealizada26)
            .Images.Add("6", My.Resources.Devolver)
            .Images.Add("7", My.Resources.ObjInativo)
        End With

    End Sub

#End Region

#Region "Código do Formulário"

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it, so Escape does the same as Fechar.
    ''' </summary>
    Private Sub LogOT_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub LogOT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Definir título do form
        With Funcoes
            ' Every caption is looked up by key through Funcoes.LoadString rather than written
            ' here.
            Text = .LoadString("F4016")
            OT.Text = .LoadString("F0050")
            'Procurar por
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = .LoadString("F0363")
            'Alterada:
            LBAlterada.Text = .LoadString("F4018") & ":"
            'Fechar
            Fechar.Text = .LoadString("F0004")
        End With 'FUNCTION
        ' PBLimpar clears a search, so it stays hidden until ProcurarPor_TextChanged sees real
        ' text.
        PBLimpar.Visible = False

        'Associar o ListViewItemSorter e definir as colunas
        With LVLogOT
            'Data/Hora, Tipo de Lançamento e o Utilizador
            .Columns.Add(Funcoes.LoadString("F0104"), 150, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F1315"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0122"), 260, HorizontalAlignment.Left)
            'Criar ordenação por data
            CSLogOT.SortColumn = 0
            CSLogOT.Data = True
            CSLogOT.Numeric = False
            'Assigna ordenação por data
            .ListViewItemSorter = CSLogOT
        End With 'LISTVIEW

        'Abrir LogOT
        AbrirLogOT()
        'Foco
        Me.ActiveControl = Fechar

    End Sub

    Private Sub CodOT_GotFocus(sender As Object, e As EventArgs) Handles CodOT.GotFocus
        ' Selecting all on focus lets a new code replace the old one in one keystroke.
        CodOT.SelectAll()
    End Sub

    Private Sub CodOT_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOT.KeyDown
        ' F4 opens the same OT picker as clicking the OT label.
        If e.KeyCode = Keys.F4 Then SeleccionarOT()
    End Sub

    ''' <summary>
    ''' Keeps CodOT.Tag as the code to load: an empty box clears it; a Tag still matching the start
    ''' of the text is kept; otherwise the whole typed text becomes the Tag. VerificarOT then acts
    ''' on that Tag.
    ''' </summary>
    Private Sub CodOT_LostFocus(sender As Object, e As EventArgs) Handles CodOT.LostFocus
        'Guarda a actual string
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        ElseIf CodOT.Tag <> "" Then
            ' Example: with Tag "000123" and text starting with "000123" the Tag stays; after the
            ' user types "000456" over it the Tag becomes "000456".
            If Not CodOT.Text.StartsWith(CodOT.Tag) Then CodOT.Tag = CodOT.Text
        Else
            CodOT.Tag = CodOT.Text
        End If
        'Verificar a OT
        VerificarOT()
    End Sub

    Private Sub CodOT_TextChanged(sender As Object, e As EventArgs) Handles CodOT.TextChanged
        ' Clears Tag as soon as the text stops starting with it, so CodOT_LostFocus falls into its
        ' empty-Tag branch and copies the typed text.
        If Not String.IsNullOrEmpty(CodOT.Tag) AndAlso Not CodOT.Text.StartsWith(CodOT.Tag) Then CodOT.Tag = ""
    End Sub

    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Moves the main list to display position 0 and loads that OT; it only beeps when Reg is
    ''' already 0. All four Move handlers share this shape, and AbrirLogOT disables them when the
    ''' main list is empty.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        'Se não estiver sempre no primeiro registo
        If Reg <> 0 Then
            'Vai para o primeiro
            Reg = 0

            'Escrever o registo do corrente
            With Principal.ListViewObj
                ' Without grouping (OTModoAgrupar Nenhum) display position equals item index. When
                ' grouped, GetNthItemInDisplayOrder maps the position Reg to the item actually
                ' shown at that place.
                If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                    'Altera o registo
                    .SelectedItem = .Items(Reg)
                    ' After selecting, the OT is loaded from the selected object's Codigo, so the
                    ' selection must be set before CarregarOT runs.
                    .SelectedItem.EnsureVisible()
                Else
                    'Altera o registo
                    .SelectedObject = .Objects(.GetNthItemInDisplayOrder(Reg).Index)
                    .EnsureModelVisible(.Objects(.GetNthItemInDisplayOrder(Reg).Index))
                End If

                'Ler registo
                CarregarOT(CType(.SelectedObject, PrincipalOTObjListView).Codigo)

            End With 'LISTVIEWOBJ

            'Assigna a nova relação de registos
            Registo.Text = (Reg + 1) & " / " & TotalReg
            'Quebra
            Exit Sub

        End If

        'Some beep
        Beep()

    End Sub

    ''' <summary>
    ''' Jumps to the last display position, TotalReg - 1; with 7 items Reg becomes 6 and Registo
    ''' shows "7 / 7". Beeps if already there.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        'Se os valores não são iguais
        If Reg <> TotalReg - 1 Then
            'Vai para o último
            Reg = TotalReg - 1

            'Escrever o registo do corrente
            With Principal.ListViewObj
                ' The same two selection paths as in MoveFirst: plain item index when
                ' OTModoAgrupar is Nenhum, display-order lookup when grouped.
                If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                    'Altera o registo
                    .SelectedItem = .Items(Reg)
                    .SelectedItem.EnsureVisible()
                Else
                    'Altera o registo
                    .SelectedObject = .Objects(.GetNthItemInDisplayOrder(Reg).Index)
                    .EnsureModelVisible(.Objects(.GetNthItemInDisplayOrder(Reg).Index))
                End If

                'Ler registo
                CarregarOT(CType(.SelectedObject, PrincipalOTObjListView).Codigo)

            End With 'LISTVIEWOBJ

            'Assigna a nova relação de registos
            Registo.Text = (Reg + 1) & " / " & TotalReg
            'Quebra
            Exit Sub

        End If

        'Some beep
        Beep()

    End Sub

    ''' <summary>
    ''' Advances one display position without wrapping: from the last position it only beeps.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        'Se os valores não são iguais
        If Reg <> TotalReg - 1 Then
            'Vai para o seguinte
            Reg += 1

            'Escrever o registo do corrente
            With Principal.ListViewObj
                ' Reg has already been incremented here, so the item selected is the one now at
                ' that position.
                If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                    'Altera o registo
                    .SelectedItem = .Items(Reg)
                    .SelectedItem.EnsureVisible()
                Else
                    'Altera o registo
                    .SelectedObject = .Objects(.GetNthItemInDisplayOrder(Reg).Index)
                    .EnsureModelVisible(.Objects(.GetNthItemInDisplayOrder(Reg).Index))
                End If

                'Ler registo
                CarregarOT(CType(.SelectedObject, PrincipalOTObjListView).Codigo)

            End With 'LISTVIEWOBJ

            'Assigna a nova relação de registos
            Registo.Text = (Reg + 1) & " / " & TotalReg
            'Quebra
            Exit Sub

        End If

        'Some beep
        Beep()

    End Sub

    ''' <summary>
    ''' Steps back one display position without wrapping: at position 0 it only beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        'Se não estiver sempre no primeiro registo
        If Reg <> 0 Then
            'Vai para o anterior
            Reg -= 1

            'Escrever o registo do corrente
            With Principal.ListViewObj
                ' Reg has already been decremented, so the selection and the Registo label both
                ' reflect the new position.
                If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                    'Altera o registo
                    .SelectedItem = .Items(Reg)
                    .SelectedItem.EnsureVisible()
                Else
                    'Altera o registo
                    .SelectedObject = .Objects(.GetNthItemInDisplayOrder(Reg).Index)
                    .EnsureModelVisible(.Objects(.GetNthItemInDisplayOrder(Reg).Index))
                End If

                'Ler registo
                CarregarOT(CType(.SelectedObject, PrincipalOTObjListView).Codigo)

            End With 'LISTVIEWOBJ

            'Assigna a nova relação de registos
            Registo.Text = (Reg + 1) & " / " & TotalReg
            'Quebra
            Exit Sub

        End If

        'Some beep
        Beep()

    End Sub

    ''' <summary>
    ''' Focus returns to CodOT after the picker closes, so a later LostFocus runs VerificarOT again
    ''' on the Tag.
    ''' </summary>
    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click
        'Seleccionar uma OT
        SeleccionarOT() : CodOT.Focus()
    End Sub

    ''' <summary>
    ''' Restores the placeholder, empties the log and reloads the OT in CodOT.Tag through
    ''' VerificarOT, undoing what a ProcurarOT search displayed.
    ''' </summary>
    Private Sub PBLimpar_MouseClick(sender As Object, e As MouseEventArgs) Handles PBLimpar.MouseClick

        'Limpa a textbox
        ProcurarPor.ForeColor = Color.Gray : ProcurarPor.Text = Funcoes.LoadString("F0363")
        ' The color is set to gray before the placeholder text, so ProcurarPor_TextChanged ignores
        ' that change and does not reshow this button.
        PBLimpar.Visible = False

        'Limpa os dados
        LVLogOT.Items.Clear()
        ' These labels are cleared here as well as in LerLogOT, so they are also empty when
        ' VerificarOT finds no code to load.
        DataAlterada.Text = ""
        CodAlterada.Text = ""

        'Verifica a OT
        VerificarOT()

        'Foco
        LVLogOT.Focus() : LVLogOT.Select()

    End Sub

    Private Sub PBLimpar_MouseEnter(sender As Object, e As EventArgs) Handles PBLimpar.MouseEnter
        ' Hand cursor only while over the clear button; MouseLeave restores the default.
        Cursor = Cursors.Hand
    End Sub

    Private Sub PBLimpar_MouseLeave(sender As Object, e As EventArgs) Handles PBLimpar.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' In a single-line If, statements joined by a colon all depend on the condition, so the text
    ''' is cleared and the color set to black only when the placeholder is showing.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus
        'Carrega na caixa
        If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = "" : ProcurarPor.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Searches only in black (real-text) mode, so the placeholder string is never sent to
    ''' ProcurarOT.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(sender As Object, e As KeyEventArgs) Handles ProcurarPor.KeyDown
        'Se carregou na tecla
        If e.KeyCode = Keys.Enter AndAlso ProcurarPor.ForeColor = Color.Black Then
            'Procurar OT
            ProcurarOT()
        End If
    End Sub

    ''' <summary>
    ''' When left empty, the placeholder returns; the color is set first so TextChanged keeps
    ''' PBLimpar hidden.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(sender As Object, e As EventArgs) Handles ProcurarPor.LostFocus
        'Se não tem nada
        If ProcurarPor.Text = "" Then ProcurarPor.ForeColor = Color.Gray : ProcurarPor.Text = Funcoes.LoadString("F0363")
    End Sub

    Private Sub ProcurarPor_TextChanged(sender As Object, e As EventArgs) Handles ProcurarPor.TextChanged
        ' Only real text toggles PBLimpar: it is shown while there is text and hidden when the
        ' user deletes it all.
        If ProcurarPor.ForeColor = Color.Black Then PBLimpar.Visible = Not String.IsNullOrEmpty(ProcurarPor.Text)
    End Sub

    ''' <summary>
    ''' Shared by TBLProcurar and TBLOT. sender.width is resolved at run time, and both sizes are
    ''' reduced by 1 because DrawRectangle draws one pixel wider and taller than the given size,
    ''' which would clip the right and bottom edges.
    ''' </summary>
    Private Sub TBLOT_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TBLProcurar.Paint, TBLOT.Paint
        'Rectângulo à volta
        Dim rectangle As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.Black, rectangle)
    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' Syncs the form with the main list when it opens: it takes TotalReg from the list and derives
    ''' Reg from the current selection, or selects the entry at Reg when there is none. It then
    ''' loads the first selected OT, or disables navigation when the list is empty.
    ''' </summary>
    Public Sub AbrirLogOT()

        With Principal.ListViewObj

            'Registos
            TotalReg = .Items.Count

            'Existe itens
            If TotalReg Then

                'Se existe itens selecionados
                If .SelectedItems.Count Then
                    ' With a selection, Reg becomes the display position of the first selected
                    ' item, so "n / total" matches what the user sees even when the list is
                    ' grouped.
                    Reg = .GetDisplayOrderOfItemIndex(.SelectedItems.Item(0).Index)
                Else
                    'Escrever o registo do corrente
                    If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                        'Altera o registo
                        .SelectedItem = .Items(Reg)
                        ' With no selection, the entry at the current Reg (0 on first open) is
                        ' selected, so that SelectedObjects(0) below has an item to load.
                        .SelectedItem.EnsureVisible()
                    Else
                        'Altera o registo
                        .SelectedObject = .Objects(.GetNthItemInDisplayOrder(Reg).Index)
                        .EnsureModelVisible(.Objects(.GetNthItemInDisplayOrder(Reg).Index))
                    End If
                End If

                'Assigna a nova relação de registos
                Registo.Text = (Reg + 1) & " / " & TotalReg
                'Activa e desactiva os botões
                MoveFirst.Enabled = True
                MoveLast.Enabled = True
                MoveNext.Enabled = True
                MovePrevious.Enabled = True
                Registo.Enabled = True
                'Carrega a OT
                CarregarOT(CType(.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo)

            Else
                'Assigna a nova relação de registos
                Registo.Text = Reg & " / " & TotalReg
                'Desactiva os botões
                MoveFirst.Enabled = False
                ' With no items all navigation is disabled, so the Move handlers never index an
                ' empty list; Registo shows Reg without the +1, which reads "0 / 0" while Reg is
                ' still 0.
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If
        End With 'LISTVIEW

    End Sub

    ''' <summary>
    ''' Loads the OT with the given code into RegOT, copies its code to CodOT.Tag and CodigoOT,
    ''' shows its uppercase text in CodOT and then rebuilds the log through LerLogOT.
    ''' </summary>
    Public Sub CarregarOT(OT As String)

        'Carregar OT se necessário
        With RegOT
            ' The database load is skipped when RegOT already holds this code, so stepping back to
            ' the same OT only re-reads its log.
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> OT Then
                .CodOT = OT
                ' The login entity decides the load: "CenCusto" passes "I" with its CodeText,
                ' "Cliente" passes "E"; both need a non-empty CodeText.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "E", Principal.LoginEntidade.CodeText)
                Else
                    ' Any other login, or an empty CodeText, loads the OT by Principal.Utilizador
                    ' instead.
                    Funcoes.CarregarOT(RegOT, Principal.Utilizador)
                End If
            End If

            'Escrever o "Tag" da OT (Código)
            CodOT.Tag = .CodOT

            'Escrever o "Text" da OT
            CodOT.Text = .Texto.ToUpper
            ' Tag is written before Text, so the TextChanged handler compares the new text with
            ' the new code and keeps the Tag only if the text begins with it. CodigoOT must be set
            ' here before LerLogOT, which queries by it.
            CodigoOT = .CodOT

            'Buscar os dados da LogOT
            LerLogOT()

        End With 'OTC

    End Sub

    ''' <summary>
    ''' Rebuilds LVLogOT for CodigoOT. CalibraLog rows come first; if there are none, the Calibra
    ''' row supplies the milestones instead, plus the WebOt execution and approval entries when web
    ''' options allow. Items are collected in ItensLogOT and added and sorted in one step at the
    ''' end.
    ''' </summary>
    Public Sub LerLogOT()

        Dim StrSQL As String
        Dim ItensLogOT As New List(Of ListViewItem)
        Dim CodOTexiste As Boolean = False

        'Limpar os itens antes de carregar
        LVLogOT.Items.Clear()
        ' The sorter is detached while the list is refilled so it does not reorder on every
        ' insert; it is reattached and applied once after AddRange.
        LVLogOT.ListViewItemSorter = Nothing
        LVLogOT.BeginUpdate()
        ' Cleared up front so an OT without an update entry does not keep the previous OT's
        ' values.
        DataAlterada.Text = ""
        CodAlterada.Text = ""

        'Preenche a tabela do Calibra
        StrSQL = "SELECT CalibraLog.DatAptLog, CalibraLog.CodAptLog, CalibraLog.CodFunCnr, Funcionario.NomFunCnr" &
                 " FROM (CalibraLog LEFT JOIN Funcionario ON CalibraLog.CodFunCnr = Funcionario.CodFunCnr)" &
                 " WHERE CalibraLog.CodOrdClb = '" & Funcoes.FixString(CodigoOT) &
                 "' ORDER BY CalibraLog.DatAptLog"
        Using DS As DataSet = Funcoes.BDSelect(StrSQL)
            ' A nonzero table count converts to True; the rows come back ordered by DatAptLog
            ' ascending.
            If DS.Tables.Count Then
                'Preenche a informação
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' A null CodAptLog becomes "" and matches no case, yet the row still
                        ' counts towards CodOTexiste below.
                        Select Case If(Not DR.IsNull("CodAptLog"), DR("CodAptLog").ToString.ToUpper, "")
                            Case "U"
                                ' "U" rows only update the Alterada labels. As rows come in
                                ' ascending date order, the last "U" row wins: with entries at
                                ' 10:00 and 15:30, 15:30 is shown.
                                DataAlterada.Text = If(DR.IsNull("DatAptLog"), "", CDate(DR("DatAptLog")).ToString(Propriedades.DateFormat & " HH:mm"))
                                If Not DR.IsNull("CodFunCnr") AndAlso DR("CodFunCnr") <> "" Then
                                    CodAlterada.Text = DR("CodFunCnr")
                                    If Not DR.IsNull("NomFunCnr") AndAlso DR("NomFunCnr") <> "" Then
                                        CodAlterada.Text &= " - " & DR("NomFunCnr")
                                    End If
                                End If
                            ' Only these codes make list rows; any other code produces no item.
                            Case "I", "D", "RP", "EM", "TM", "HI", "RV", "NR", "R", "A"
                                Dim itemLVL As New ListViewItem

                                'Data/Hora
                                itemLVL.Text = If(DR.IsNull("DatAptLog"), "", CDate(DR("DatAptLog")).ToString(Propriedades.DateFormat & " HH:mm"))

                                'Tipo de lançamento
                                With itemLVL
                                    ' Code to icon and label: I 0, D 7, RP 1, EM 2, TM 3, HI 4, RV
                                    ' 6, NR 5; R and A reuse icon 2 with their own labels.
                                    Select Case DR("CodAptLog").ToString.ToUpper
                                        Case "I"  'Planeado
                                            .ImageIndex = 0 : .SubItems.Add(Funcoes.LoadString("F4017"))
                                        Case "D"  'Importado
                                            .ImageIndex = 7 : .SubItems.Add(Funcoes.LoadString("F5259"))
                                        Case "RP" 'Replaneado
                                            .ImageIndex = 1 : .SubItems.Add(Funcoes.LoadString("F1017"))
                                        Case "EM" 'Em Curso
                                            .ImageIndex = 2 : .SubItems.Add(Funcoes.LoadString("F0985"))
                                        Case "TM" 'Terminado
                                            .ImageIndex = 3 : .SubItems.Add(Funcoes.LoadString("F0419"))
                                        Case "HI" 'Encerrada
                                            .ImageIndex = 4 : .SubItems.Add(Funcoes.LoadString("F2943"))
                                        Case "RV" 'Devolvida
                                            .ImageIndex = 6 : .SubItems.Add(Funcoes.LoadString("F5260"))
                                        Case "NR" 'Não Realizada
                                            .ImageIndex = 5 : .SubItems.Add(Funcoes.LoadString("F5261"))
                                        Case "R"  'Reaberta
                                            .ImageIndex = 2 : .SubItems.Add(Funcoes.LoadString("F4019"))
                                        Case "A"  'Aberta
                                            .ImageIndex = 2 : .SubItems.Add(Funcoes.LoadString("F4020"))
                                    End Select
                                    'Utilizador
                                    If Not DR.IsNull("CodFunCnr") AndAlso DR("CodFunCnr") <> "" Then
                                        .SubItems.Add(DR("CodFunCnr"))
                                        If Not DR.IsNull("NomFunCnr") AndAlso DR("NomFunCnr") <> "" Then .SubItems(2).Text &= (" - " & DR("NomFunCnr"))
                                    ElseIf DR("CodAptLog").ToString.ToUpper = "HI" Then
                                        .SubItems.Add(Funcoes.LoadString("F5331"))
                                    End If

                                    'Adiciona o item
                                    ItensLogOT.Add(itemLVL)

                                End With 'ITEMLVL

                        End Select
                        ' Set for every row, including "U" rows and unknown codes, so any
                        ' CalibraLog row at all suppresses the Calibra fallback.
                        CodOTexiste = True
                    Next 'FOR
                Catch ex As Exception
                    ' An exception ends the loop at the failing row and shows its message in the
                    ' Erro dialog; items built before it are still displayed.
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message : .ShowDialog()
                    End With 'ERRO
                End Try
            End If
            ' The DataSet is emptied before Using disposes it.
            DS.Clear()
        End Using 'DS

        'Sempre que não tem informação de lançamento, carrega com o que tem na calibra
        If Not CodOTexiste Then
            'Calibra
            StrSQL = "SELECT Calibra.CodProFun, Func1.NomFunCnr AS Nome1, Calibra.DatProFun, Calibra.CodUpdFun, Func2.NomFunCnr AS Nome2," &
                     " Calibra.DatUpdFun, Calibra.CodRepFun, Func3.NomFunCnr As Nome3, Calibra.DatRepFun, Calibra.CodEmiFun, Func4.NomFunCnr AS Nome4," &
                     " Calibra.DatEmiFun, Calibra.CodFimFun, Func5.NomFunCnr As Nome5, Calibra.DatFimFun, Calibra.CodEncFun, Func6.NomFunCnr AS Nome6," &
                     " Calibra.DatEncFun FROM ((((((Calibra LEFT JOIN Funcionario AS Func1 ON Calibra.CodProFun = Func1.CodFunCnr)" &
                     " LEFT JOIN Funcionario AS Func2 ON Calibra.CodUpdFun = Func2.CodFunCnr)" &
                     " LEFT JOIN Funcionario AS Func3 ON Calibra.CodRepFun = Func3.CodFunCnr)" &
                     " LEFT JOIN Funcionario AS Func4 ON Calibra.CodEmiFun = Func4.CodFunCnr)" &
                     " LEFT JOIN Funcionario AS Func5 ON Calibra.CodFimFun = Func5.CodFunCnr)" &
                     " LEFT JOIN Funcionario As Func6 ON Calibra.CodEncFun = Func6.CodFunCnr)" &
                     " WHERE Calibra.CodOrdClb = '" & Funcoes.FixString(CodigoOT) & "'"
            ' Fallback when CalibraLog had nothing: one Calibra row per OT code holds who and when
            ' for each milestone, joined six times to Funcionario for the names.
            Using DS As DataSet = Funcoes.BDSelect(StrSQL)
                ' Only the first row is read; with no row the list stays empty apart from any web
                ' entries below.
                If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                    'Preenche a informação
                    Try
                        'Planeado
                        If Not DS.Tables(0).Rows(0).IsNull("CodProFun") AndAlso _
                        DS.Tables(0).Rows(0)("CodProFun") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("DatProFun") Then
                            ' Each milestone needs both a non-empty code and a date. This one
                            ' matches the "I" log rows: icon 0, label F4017, name from alias
                            ' Nome1.
                            Dim item1 As New ListViewItem
                            'Data/Hora
                            item1.Text = CDate(DS.Tables(0).Rows(0)("DatProFun")).ToString(Propriedades.DateFormat & " HH:mm")
                            'Imanem
                            item1.ImageIndex = 0
                            'Tipo de lançamento
                            With item1
                                .SubItems.Add(Funcoes.LoadString("F4017"))
                            End With
                            'Utilizador
                            With item1
                                .SubItems.Add(DS.Tables(0).Rows(0)("CodProFun"))
                                If Not DS.Tables(0).Rows(0).IsNull("Nome1") AndAlso DS.Tables(0).Rows(0)("Nome1") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome1"))
                            End With
                            ItensLogOT.Add(item1)
                        End If

                        'Reaberta
                        If Not DS.Tables(0).Rows(0).IsNull("CodRepFun") AndAlso _
                        DS.Tables(0).Rows(0)("CodRepFun") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("DatRepFun") Then
                            ' CodRepFun and DatRepFun give an entry with the same icon and label
                            ' as "RP" log rows, named from Nome3.
                            Dim item2 As New ListViewItem
                            'Data/Hora
                            item2.Text = CDate(DS.Tables(0).Rows(0)("DatRepFun")).ToString(Propriedades.DateFormat & " HH:mm")
                            'Imanem
                            item2.ImageIndex = 1
                            'Tipo de lançamento
                            With item2
                                .SubItems.Add(Funcoes.LoadString("F1017"))
                            End With
                            'Utilizador
                            With item2
                                .SubItems.Add(DS.Tables(0).Rows(0)("CodRepFun"))
                                If Not DS.Tables(0).Rows(0).IsNull("Nome3") AndAlso DS.Tables(0).Rows(0)("Nome3") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome3"))
                            End With
                            ItensLogOT.Add(item2)
                        End If

                        'Em Curso
                        If Not DS.Tables(0).Rows(0).IsNull("CodEmiFun") AndAlso _
                        DS.Tables(0).Rows(0)("CodEmiFun") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("DatEmiFun") Then
                            ' CodEmiFun and DatEmiFun give an entry like "EM" log rows: icon 2,
                            ' label F0985, name from Nome4.
                            Dim item3 As New ListViewItem
                            'Data/Hora
                            item3.Text = CDate(DS.Tables(0).Rows(0)("DatEmiFun")).ToString(Propriedades.DateFormat & " HH:mm")
                            'Imanem
                            item3.ImageIndex = 2
                            'Tipo de lançamento
                            With item3
                                .SubItems.Add(Funcoes.LoadString("F0985"))
                            End With
                            'Utilizador
                            With item3
                                .SubItems.Add(DS.Tables(0).Rows(0)("CodEmiFun"))
                                If Not DS.Tables(0).Rows(0).IsNull("Nome4") AndAlso DS.Tables(0).Rows(0)("Nome4") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome4"))
                            End With
                            ItensLogOT.Add(item3)
                        End If

                        'Terminada
                        If Not DS.Tables(0).Rows(0).IsNull("CodFimFun") AndAlso _
                        DS.Tables(0).Rows(0)("CodFimFun") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("DatFimFun") Then
                            ' CodFimFun and DatFimFun give an entry like "TM" log rows: icon 3,
                            ' label F0419, name from Nome5.
                            Dim item4 As New ListViewItem
                            'Data/Hora
                            item4.Text = CDate(DS.Tables(0).Rows(0)("DatFimFun")).ToString(Propriedades.DateFormat & " HH:mm")
                            'Imanem
                            item4.ImageIndex = 3
                            'Tipo de lançamento
                            With item4
                                .SubItems.Add(Funcoes.LoadString("F0419"))
                            End With
                            'Utilizador
                            With item4
                                .SubItems.Add(DS.Tables(0).Rows(0)("CodFimFun"))
                                If Not DS.Tables(0).Rows(0).IsNull("Nome5") AndAlso DS.Tables(0).Rows(0)("Nome5") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome5"))
                            End With
                            ItensLogOT.Add(item4)
                        End If

                        'Encerrada
                        If Not DS.Tables(0).Rows(0).IsNull("CodEncFun") AndAlso _
                        DS.Tables(0).Rows(0)("CodEncFun") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("DatEncFun") Then
                            ' CodEncFun and DatEncFun give an entry like "HI" log rows: icon 4,
                            ' label F2943, name from Nome6.
                            Dim item5 As New ListViewItem
                            'Data/Hora
                            item5.Text = CDate(DS.Tables(0).Rows(0)("DatEncFun")).ToString(Propriedades.DateFormat & " HH:mm")
                            'Imanem
                            item5.ImageIndex = 4
                            'Tipo de lançamento
                            With item5
                                .SubItems.Add(Funcoes.LoadString("F2943"))
                            End With
                            'Utilizador
                            With item5
                                .SubItems.Add(DS.Tables(0).Rows(0)("CodEncFun"))
                                If Not DS.Tables(0).Rows(0).IsNull("Nome6") AndAlso DS.Tables(0).Rows(0)("Nome6") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome6"))
                            End With
                            ItensLogOT.Add(item5)
                        End If

                        'Alterada
                        DataAlterada.Text = If(DS.Tables(0).Rows(0).IsNull("DatUpdFun"), "", CDate(DS.Tables(0).Rows(0)("DatUpdFun")).ToString(Propriedades.DateFormat & " HH:mm"))
                        ' DataAlterada is filled whenever DatUpdFun exists, even when CodUpdFun is
                        ' empty and CodAlterada stays blank.
                        If Not DS.Tables(0).Rows(0).IsNull("CodUpdFun") AndAlso DS.Tables(0).Rows(0)("CodUpdFun") <> "" Then
                            CodAlterada.Text = DS.Tables(0).Rows(0)("CodUpdFun")
                            If Not DS.Tables(0).Rows(0).IsNull("Nome2") AndAlso DS.Tables(0).Rows(0)("Nome2") <> "" Then CodAlterada.Text &= " - " & DS.Tables(0).Rows(0)("Nome2")
                        End If
                    Catch ex As Exception
                        With New Erro With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message : .ShowDialog()
                        End With
                    End Try

                End If
                DS.Clear()
            End Using 'DS

            'Mwwweb
            If BaseDados.VerificarMWWWeb Then
                ' Both flags start False on each load, so options from an earlier OT never carry
                ' over.
                MwwWebOTAprovar = False
                MwwWebOTExecutar = False
                'Pesquisar as opções
                Using DS As DataSet = Funcoes.BDSelect("SELECT NomeOpcao, ValorOpca FROM WebOpcoes")
                    ' Option names are compared in uppercase; other options in WebOpcoes are
                    ' ignored.
                    If DS.Tables.Count Then
                        Try
                            For Each DR As DataRow In DS.Tables(0).Rows
                                ' Boolean.TryParse accepts only "True" or "False" in any case;
                                ' anything else, such as "1", sets the flag to False.
                                If Not DR.IsNull("NomeOpcao") AndAlso DR("NomeOpcao").ToString.ToUpper = "OT-EXECUTAR" Then
                                    If Not DR.IsNull("ValorOpca") AndAlso Boolean.TryParse(DR("ValorOpca"), MwwWebOTExecutar) Then Boolean.TryParse(DR("ValorOpca"), MwwWebOTExecutar)
                                ElseIf Not DR.IsNull("NomeOpcao") AndAlso DR("NomeOpcao").ToString.ToUpper = "OT-APROVAR" Then
                                    If Not DR.IsNull("ValorOpca") AndAlso Boolean.TryParse(DR("ValorOpca"), MwwWebOTAprovar) Then Boolean.TryParse(DR("ValorOpca"), MwwWebOTAprovar)
                                End If
                            Next 'FOR
                        Catch ex As Exception
                            With New Erro With {.Produto = Principal.Produto}
                                .CodErro.Text = ex.Message : .ShowDialog()
                            End With 'ERRO
                        End Try
                    End If 'IF
                    DS.Clear()
                End Using 'DS
                'Execução e aprovação web
                If MwwWebOTAprovar Or MwwWebOTExecutar Then
                    'WebOts
                    StrSQL = "SELECT WebOt.ExecutPor, Func1.NomFunCnr AS Nome1, WebOt.ExecutDat, WebOt.AprovaPor, Func2.NomFunCnr AS Nome2, WebOt.AprovaDat" &
                             " FROM ((WebOt LEFT JOIN Funcionario AS Func1 ON WebOt.ExecutPor = Func1.CodFunCnr)" &
                             " LEFT JOIN Funcionario AS Func2 ON WebOt.AprovaPor = Func2.CodFunCnr)" &
                             " WHERE WebOt.CodOrdClb = '" & Funcoes.FixString(CodigoOT) & "'"
                    ' Read whenever either option is on; only the first WebOt row for the code is
                    ' used.
                    Using DS As DataSet = Funcoes.BDSelect(StrSQL)
                        If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                            Try
                                'Executado
                                If Not DS.Tables(0).Rows(0).IsNull("ExecutPor") AndAlso _
                                DS.Tables(0).Rows(0)("ExecutPor") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("ExecutDat") Then
                                    ' Execution entry: icon 2 and label F4019, the same as "R" log
                                    ' rows, named from Nome1. It is added whenever the data
                                    ' exists, whichever flag enabled the query.
                                    Dim item6 As New ListViewItem
                                    'Data/Hora
                                    item6.Text = CDate(DS.Tables(0).Rows(0)("ExecutDat")).ToString(Propriedades.DateFormat & " HH:mm")
                                    'Imanem
                                    item6.ImageIndex = 2
                                    'Tipo de lançamento
                                    With item6
                                        .SubItems.Add(Funcoes.LoadString("F4019"))
                                    End With
                                    'Utilizador
                                    With item6
                                        .SubItems.Add(DS.Tables(0).Rows(0)("ExecutPor"))
                                        If Not DS.Tables(0).Rows(0).IsNull("Nome1") AndAlso DS.Tables(0).Rows(0)("Nome1") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome1"))
                                    End With
                                    ItensLogOT.Add(item6)
                                End If

                                'Aprovado
                                If Not DS.Tables(0).Rows(0).IsNull("AprovaPor") AndAlso _
                                DS.Tables(0).Rows(0)("AprovaPor") <> "" AndAlso Not DS.Tables(0).Rows(0).IsNull("AprovaDat") Then
                                    ' Approval entry: icon 2 and label F4020, the same as "A" log
                                    ' rows, named from Nome2.
                                    Dim item7 As New ListViewItem
                                    'Data/Hora
                                    item7.Text = CDate(DS.Tables(0).Rows(0)("AprovaDat")).ToString(Propriedades.DateFormat & " HH:mm")
                                    'Imanem
                                    item7.ImageIndex = 2
                                    'Tipo de lançamento
                                    With item7
                                        .SubItems.Add(Funcoes.LoadString("F4020"))
                                    End With
                                    'Utilizador
                                    With item7
                                        .SubItems.Add(DS.Tables(0).Rows(0)("AprovaPor"))
                                        If Not DS.Tables(0).Rows(0).IsNull("Nome2") AndAlso DS.Tables(0).Rows(0)("Nome2") <> "" Then .SubItems(2).Text &= (" - " & DS.Tables(0).Rows(0)("Nome2"))
                                    End With
                                    ItensLogOT.Add(item7)
                                End If
                            Catch ex As Exception
                                With New Erro With {.Produto = Principal.Produto}
                                    .CodErro.Text = ex.Message : .ShowDialog()
                                End With 'ERRO
                            End Try
                        End If
                        DS.Clear()
                    End Using
                End If
            End If
        End If

        'Ordenar por data da ultima para a mais antiga
        LVLogOT.Items.AddRange(ItensLogOT.ToArray)
        ' Rows from all sources are merged and ordered together by the sorter configured in
        ' LogOT_Load, then drawing resumes after the BeginUpdate above.
        LVLogOT.ListViewItemSorter = CSLogOT : LVLogOT.Sort()
        LVLogOT.EndUpdate()
        Funcoes.RedimListView(LVLogOT)

    End Sub

    ''' <summary>
    ''' Shows the log of a typed code without touching the main list or CodOT, so navigation is
    ''' turned off until VerificarOT finds the code in the main list again.
    ''' </summary>
    Public Sub ProcurarOT()

        ' Guards Enter pressed on an empty box in real-text mode.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then

            'Verifica o código da OT
            CodigoOT = If(Integer.TryParse(ProcurarPor.Text, Nothing), CInt(ProcurarPor.Text).ToString("000000"), ProcurarPor.Text)

            'Ler LogOT
            LerLogOT()

            'Desactiva os botões
            MoveFirst.Enabled = False
            ' Reg and TotalReg are left unchanged; only the controls are disabled.
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Opens the shared OT picker in single-selection mode and, on OK, checks the chosen code
    ''' through VerificarOT.
    ''' </summary>
    Public Sub SeleccionarOT()

        'Selecção da OT
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            ' The first selected row's text becomes CodOT.Tag; CodOT.Text is updated later by
            ' CarregarOT through VerificarOT.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                'Carrega a OT seleccionada na lista
                CodOT.Tag = .LVParam.SelectedItems(0).Text : VerificarOT()

            End If 'DIALOGRESULT
        End With 'PARAM4

    End Sub

    ''' <summary>
    ''' Looks up CodOT.Tag in Principal.LVOTS, with numeric codes padded to six digits. On a match
    ''' it selects the OT in the main list, sets Reg from its display position and enables
    ''' navigation; otherwise it disables navigation. It always loads CarregarOT(CodOT.Tag), even
    ''' when no match exists.
    ''' </summary>
    Public Sub VerificarOT()

        ' When the main list is empty, the lookup is skipped and the button states stay as they
        ' were.
        With Principal.ListViewObj

            'Verifica primeiro se existe registos na lista principal
            If .Items.Count Then

                'Pesquisa por item na lista principal
                If Principal.LVOTS.FirstOrDefault(Function(X) X.Codigo = If(Integer.TryParse(CodOT.Tag, Nothing), CInt(CodOT.Tag).ToString("000000"), CodOT.Tag)) IsNot Nothing Then

                    'Limpa a selecção
                    .SelectedObjects.Clear()

                    'Selecciona na lista principal
                    .SelectObjects(Principal.LVOTS.Where(Function(X) X.Codigo = If(Integer.TryParse(CodOT.Tag, Nothing), CInt(CodOT.Tag).ToString("000000"), CodOT.Tag)).ToList)

                    'Posiciona e centraliza na lista principal
                    Reg = .GetDisplayOrderOfItemIndex(.SelectedItems(0).Index)
                    'Assigna a nova relação de registos
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    'Posiciona e centraliza na lista principal
                    .GetNthItemInDisplayOrder(Reg).Selected = True
                    ' Reg comes from the first selected item, so when several objects share the
                    ' code, navigation continues from the first in display order.
                    .GetNthItemInDisplayOrder(Reg).Focused = True
                    .GetNthItemInDisplayOrder(Reg).EnsureVisible()
                    'Activa os botões
                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True

                Else 'DESACTIVAR CONTROLOS

                    'Desactiva os botões
                    MoveFirst.Enabled = False
                    ' No match disables navigation, yet the log for the Tag is still loaded below.
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If 'RESULT

            End If 'ITEMS.COUNT

        End With 'DBLISTING

        'Carrega a OT
        CarregarOT(CodOT.Tag)

    End Sub

#End Region

End Class
