' A modal filter dialog that collects search criteria for maintenance plans and turns them into
' three public strings: a SQL WHERE clause in Condição, the same criteria as a report selection
' formula in CondImprimir, and a readable summary in FiltroPlanManut. The object-type and
' preparation-type boxes keep the confirmed code in their Tag while Text shows the loaded Texto in
' upper case, and the Carregar methods reconcile the two through cached Parametros records. Enter
' in any field, or the Procurar button, runs ProcurarPlanManut, which rebuilds all three strings
' from scratch and closes the dialog with OK, while Escape closes it with Cancel. Callers set
' TipoObecto and TipoObjectoFlg before the form loads to preset and lock the object type.
Imports ObsaRen

Public Class ConjuntoPlanManut

    ''' <summary>
    ''' Helper instances whose Produto is copied from Principal.Produto on Load and on clear, before
    ''' any of their methods are called.
    ''' </summary>
    Dim Funções As New Functions
    Dim Parametros As New Parametros
    Dim Propriedades As New Properties
    ''' <summary>
    ''' Cached lookup records: the Carregar methods reuse them and only reload when the requested
    ''' code differs from the cached one.
    ''' </summary>
    Dim RegTipoObjecto As New Parametros.TipoObjecto
    Dim RegTipoPrep As New Parametros.TipoPreparacao
    ''' <summary>
    ''' SQL criteria built by ProcurarPlanManut; when not empty it begins with "WHERE " and later
    ''' criteria are joined with "AND ".
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' Same criteria in report formula syntax, with fields as {Table.Field}, True/False literals
    ''' and no WHERE keyword.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable summary with one line per criterion, replaced by the F2520 text when no criterion
    ''' adds a line.
    ''' </summary>
    Public FiltroPlanManut As String = String.Empty


    ''' <summary>
    ''' Preset object-type code; when not empty, the object-type criterion also accepts plans with a
    ''' null or empty CodTipObj, and clearing the filter leaves the box untouched.
    ''' </summary>
    Public TipoObecto As String = String.Empty
    ''' <summary>
    ''' Locks the object-type controls on Load; when no object type ends up chosen, the search keeps
    ''' only plans whose CodTipObj is null or empty.
    ''' </summary>
    Public TipoObjectoFlg As Boolean = False

    Public Sub New()

        InitializeComponent()

        ' All four criticality levels start checked, so a default search puts all of CriPlnMan
        ' values 0 to 3 in the criterion.
        Me.CBMuitoCritico.Checked = True
        Me.CBCritico.Checked = True
        Me.CBNormal.Checked = True
        Me.CBBaixo.Checked = True

    End Sub

    Private Sub ConjuntoPlanManut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Setting DialogResult closes the modal form; the three filter strings keep whatever
            ' the last search left in them, so callers rely on the result value.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub ConjuntoPlanManut_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Produto must be copied before the LoadString calls below read localized captions.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)

            ' Every caption comes from LoadString keys, so the visible text depends on the current
            ' language resources.
            Me.Text = .LoadString("F2516")
            Me.LimparFiltro.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")

            LBCodPlanManut.Text = .LoadString("F0181") & ":"
            LBDscPlanManut.Text = .LoadString("F0137") & ":"
            TipObjecto.Text = .LoadString("F0551")
            TipPrep.Text = .LoadString("F2508")

            GBCriticidade.Text = .LoadString("F2521")
            CBMuitoCritico.Text = .LoadString("F2522")
            CBCritico.Text = .LoadString("F2523")
            CBNormal.Text = .LoadString("F1653")
            CBBaixo.Text = .LoadString("F2524")

            GBTarefas.Text = .LoadString("F3680")
            CBInactivo.Text = .LoadString("F0703")
            CBTarefaPrevia.Text = .LoadString("F5083")
            CBTarefaFinal.Text = .LoadString("F5084")

        End With

        ' When locked, the preset code is placed in Tag and loaded so the box shows its Texto;
        ' with an empty preset the box stays empty but disabled.
        If TipoObjectoFlg = True Then
            TipObjecto.Enabled = False
            CodTipObjecto.Enabled = False

            If Not String.IsNullOrEmpty(TipoObecto) Then
                CodTipObjecto.Tag = TipoObecto
                CarregarTipoObjecto()
            End If
        Else
            TipObjecto.Enabled = True
            CodTipObjecto.Enabled = True
        End If

    End Sub

    Private Sub CBMuitoCritico_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBMuitoCritico.KeyDown, CBCritico.KeyDown, CBBaixo.KeyDown, CBNormal.KeyDown, CBInactivo.KeyDown, CBTarefaFinal.KeyDown, CBTarefaPrevia.KeyDown
        ' Enter on any of the option boxes runs the search directly, so the keyboard can finish
        ' the dialog from any field.
        If e.KeyCode = Keys.Enter Then
            ProcurarPlanManut()
        End If
    End Sub

    Private Sub CodPlanManut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodPlanManut.KeyDown, DscPlanManut.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarPlanManut()
        End If
    End Sub

    Private Sub CodTipObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipObjecto.GotFocus, CodPlanManut.GotFocus, DscPlanManut.GotFocus, CodTipPrep.GotFocus
        ' Selecting all on focus lets typing replace the whole code rather than insert into it.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodTipObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarPlanManut()
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the object-type picker as an alternative to typing the code.
            SeleccionarTipoObjecto()
        End If

    End Sub

    Private Sub CodTipObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipObjecto.LostFocus

        ' Reconciles Tag with the typed text before loading: an empty box clears the code; text
        ' that still starts with the Tag, such as Tag "AB" and Text "ABC", keeps "AB"; any other
        ' text, or an empty Tag, takes the text as the new code.
        If CodTipObjecto.Text = "" Then
            CodTipObjecto.Tag = ""
        ElseIf CodTipObjecto.Tag <> "" Then
            If Not CodTipObjecto.Text.StartsWith(CodTipObjecto.Tag) Then CodTipObjecto.Tag = CodTipObjecto.Text
        Else
            CodTipObjecto.Tag = CodTipObjecto.Text
        End If

        ' Loading afterwards replaces the text with the record's upper-cased Texto and writes back
        ' whatever code the loader returned.
        CarregarTipoObjecto()

    End Sub

    Private Sub CodTipObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipObjecto.TextChanged, CodPlanManut.TextChanged
        With DirectCast(sender, TextBox)
            ' Any edit that no longer starts with the confirmed code clears Tag, marking the code
            ' as unconfirmed until the next load.
            If Not String.IsNullOrEmpty(.Tag) AndAlso Not .Text.StartsWith(.Tag) Then
                .Tag = ""
            End If
        End With
    End Sub

    Private Sub CodTipPrep_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipPrep.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarPlanManut()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTipoPreparacao()
        End If

    End Sub

    Private Sub CodTipPrep_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipPrep.LostFocus

        ' Same reconciliation as the object-type box, for the preparation-type code.
        If CodTipPrep.Text = "" Then
            CodTipPrep.Tag = ""
        ElseIf CodTipPrep.Tag <> "" Then
            If Not CodTipPrep.Text.StartsWith(CodTipPrep.Tag) Then CodTipPrep.Tag = CodTipPrep.Text
        Else
            CodTipPrep.Tag = CodTipPrep.Text
        End If

        CarregarTipoPreparacao()

    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click

        ' Clearing restores the defaults the constructor sets, but does not rebuild or reset the
        ' three filter strings.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        'Plano Manutenção
        Me.CodPlanManut.Text = ""
        Me.DscPlanManut.Text = ""

        'Tipo Objecto
        If String.IsNullOrEmpty(TipoObecto) Then
            Me.CodTipObjecto.Tag = ""
            Me.CodTipObjecto.Text = ""
        End If

        'Tipo Preparacao
        Me.CodTipPrep.Tag = ""
        Me.CodTipPrep.Text = ""

        'Criticidade
        Me.CBMuitoCritico.Checked = True
        Me.CBCritico.Checked = True
        Me.CBNormal.Checked = True
        Me.CBBaixo.Checked = True

        'Tarefas
        Me.CBInactivo.Checked = False
        Me.CBTarefaPrevia.Checked = False
        Me.CBTarefaFinal.Checked = False

    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click

        ProcurarPlanManut()

    End Sub

    Private Sub TipObjecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipObjecto.Click
        ' Focus returns to the code box after the picker closes, so Enter or F4 keep working
        ' there.
        SeleccionarTipoObjecto()
        CodTipObjecto.Focus()
    End Sub

    Private Sub TipPrep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipPrep.Click
        SeleccionarTipoPreparacao()
        CodTipPrep.Focus()
    End Sub

#Region " Carregamentos "

    ''' <summary>
    ''' Calls Parametros.CarregarTipoObjecto only when the cached record is empty or holds a
    ''' different code than Tag, then copies the record's code back into Tag and its upper-cased
    ''' Texto into Text.
    ''' </summary>
    Sub CarregarTipoObjecto()

        With RegTipoObjecto

            ' With both the cached code and Tag empty, the loader still runs with an empty code.
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse .CodTipoObjecto <> CodTipObjecto.Tag Then
                .CodTipoObjecto = CodTipObjecto.Tag

                Parametros.CarregarTipoObjecto(RegTipoObjecto)
            End If

            CodTipObjecto.Tag = .CodTipoObjecto
            CodTipObjecto.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Mirrors CarregarTipoObjecto for the preparation type, using its own cached record.
    ''' </summary>
    Sub CarregarTipoPreparacao()

        With RegTipoPrep

            If String.IsNullOrEmpty(.CodTipoPreparacao) OrElse .CodTipoPreparacao <> CodTipPrep.Tag Then
                .CodTipoPreparacao = CodTipPrep.Tag

                Parametros.CarregarTipoPreparacao(RegTipoPrep)
            End If

            CodTipPrep.Tag = .CodTipoPreparacao
            CodTipPrep.Text = .Texto.ToUpper
        End With

    End Sub

#End Region

#Region "Funções/ Sub-rotinas "

    ''' <summary>
    ''' Resets the three strings and appends criteria in a fixed order: plan code, description,
    ''' object type, preparation type, criticality, active flag and task kind, each prefixed with
    ''' "WHERE " or "AND " depending on whether Condição is still empty.
    ''' </summary>
    Sub ProcurarPlanManut()

        Dim strSQL As String = String.Empty

        ' The language index picks which description column is searched.
        Dim iIdioma As Integer = Propriedades.Idioma

        Dim strValor As String = String.Empty
        Dim strParam As String = String.Empty

        Condição = ""
        CondImprimir = ""
        FiltroPlanManut = ""

        '************************************************
        ' Codigo Plano manutenção
        '************************************************

        If Not String.IsNullOrEmpty(CodPlanManut.Text) Then
            ' The report formula gets the ValidarTextoImpressão form of the text and the SQL gets
            ' the ValidarTextoPesquisa form; both go through FixString before being quoted.
            strValor = Funções.ValidarTextoImpressão(CodPlanManut.Text)
            strParam = Funções.ValidarTextoPesquisa(CodPlanManut.Text)

            ' Plain assignment is enough here because the plan code is the first criterion after
            ' the reset.
            Condição = "WHERE Biblioteca.CodPlnMan LIKE '" & Funções.FixString(strParam) & "' "
            CondImprimir = "{Biblioteca.CodPlnMan} LIKE '" & Funções.FixString(strValor) & "' "

            FiltroPlanManut = Funções.LoadString("F2517") & " " & CodPlanManut.Text
        End If

        '************************************************
        ' Descrição Plano manutenção
        '************************************************

        If Not String.IsNullOrEmpty(DscPlanManut.Text) Then
            strValor = Funções.ValidarTextoImpressão(DscPlanManut.Text)
            strParam = Funções.ValidarTextoPesquisa(DscPlanManut.Text)

            ' Indexes 0 to 12 map to a column with a language suffix, so index 1 searches
            ' DscPlnManES; index 2 and any value outside the list search the unsuffixed DscPlnMan.
            If iIdioma = 0 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManEN LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManEN} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 1 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManES LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManES} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 2 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnMan LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnMan} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 3 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManRO LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManRO} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 4 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManFR LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManFR} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 5 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManBR LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManBR} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 6 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManRU LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManRU} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 7 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManVN LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManVN} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 8 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManIT LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManIT} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 9 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManCZ LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManCZ} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 10 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManPL LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManPL} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 11 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManNO LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManNO} LIKE '" & Funções.FixString(strValor) & "' "
            ElseIf iIdioma = 12 Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnManTH LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnManTH} LIKE '" & Funções.FixString(strValor) & "' "
            Else
                Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.DscPlnMan LIKE '" & Funções.FixString(strParam) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.DscPlnMan} LIKE '" & Funções.FixString(strValor) & "' "
            End If

            ' Summary lines are joined with NewLine, with no separator before the first one.
            FiltroPlanManut = If(FiltroPlanManut = "", Funções.LoadString("F2518") & " " & DscPlanManut.Text, FiltroPlanManut & Environment.NewLine & Funções.LoadString("F2518") & " " & DscPlanManut.Text)
        End If

        '************************************************
        ' Codigo Tipo Objecto
        '************************************************

        If String.IsNullOrEmpty(CodTipObjecto.Tag) And Not String.IsNullOrEmpty(CodTipObjecto.Text) Then
            CodTipObjecto.Tag = CodTipObjecto.Text
            Me.CarregarTipoObjecto()
        ElseIf String.IsNullOrEmpty(CodTipObjecto.Text) Then
            CodTipObjecto.Tag = CodTipObjecto.Text
            Me.CarregarTipoObjecto()
        End If

        ' With a preset TipoObecto the criterion also accepts null or empty CodTipObj; the formula
        ' tests IsNull before comparing the value.
        If Not String.IsNullOrEmpty(CodTipObjecto.Tag) Then

            If Condição = "" Then
                If String.IsNullOrEmpty(TipoObecto) Then
                    Condição = "WHERE (Biblioteca.CodTipObj = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "') "
                    CondImprimir = "({Biblioteca.CodTipObj} = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "') "
                Else
                    Condição = "WHERE (Biblioteca.CodTipObj = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') "
                    CondImprimir = "(IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '' OR (Not IsNull({Biblioteca.CodTipObj}) AND {Biblioteca.CodTipObj} = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "')) "
                End If
            Else
                If String.IsNullOrEmpty(TipoObecto) Then
                    Condição &= "AND (Biblioteca.CodTipObj = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "') "
                    CondImprimir &= "AND ({Biblioteca.CodTipObj} = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "') "
                Else
                    Condição &= "AND (Biblioteca.CodTipObj = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') "
                    CondImprimir &= "AND (IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '' OR (Not IsNull({Biblioteca.CodTipObj}) AND {Biblioteca.CodTipObj} = '" & Funções.FixString(CodTipObjecto.Tag.ToString) & "')) "
                End If
            End If

            FiltroPlanManut = If(FiltroPlanManut = "", Funções.LoadString("F0627") & " " & CodTipObjecto.Text, FiltroPlanManut & Environment.NewLine & Funções.LoadString("F0627") & " " & CodTipObjecto.Text)

        ElseIf Condição = "" Then
            If TipoObjectoFlg Then
                Condição = "WHERE (Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') "
                CondImprimir = "(IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '') "
            End If
        ElseIf TipoObjectoFlg Then
            Condição &= "AND (Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') "
            CondImprimir &= "AND (IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '') "
        End If

        '************************************************
        ' Codigo Tipo Preparação
        '************************************************

        If String.IsNullOrEmpty(CodTipPrep.Tag) And Not String.IsNullOrEmpty(CodTipPrep.Text) Then
            CodTipPrep.Tag = CodTipPrep.Text
            Me.CarregarTipoPreparacao()
        ElseIf String.IsNullOrEmpty(CodTipPrep.Text) Then
            CodTipPrep.Tag = CodTipPrep.Text
            Me.CarregarTipoPreparacao()
        End If

        If Not String.IsNullOrEmpty(CodTipPrep.Tag) Then
            ' The preparation type is matched by equality on CodTipPrd, joined with AND like the
            ' others.
            Condição &= If(Condição = "", "WHERE ", "AND ") & "Biblioteca.CodTipPrd = '" & Funções.FixString(CodTipPrep.Tag.ToString) & "' "
            CondImprimir &= If(CondImprimir = "", "", "AND ") & "{Biblioteca.CodTipPrd} = '" & Funções.FixString(CodTipPrep.Tag.ToString) & "' "

            FiltroPlanManut = If(FiltroPlanManut = "", Funções.LoadString("F2519") & " " & CodTipPrep.Text, FiltroPlanManut & Environment.NewLine & Funções.LoadString("F2519") & " " & CodTipPrep.Text)
        End If

        '************************************************
        ' Criticidade
        '************************************************

        If Me.CBMuitoCritico.Checked Or Me.CBCritico.Checked Or Me.CBNormal.Checked Or Me.CBBaixo.Checked Then
            Condição &= If(Condição = "", "WHERE (", "AND (")
            CondImprimir &= If(CondImprimir = "", "(", "AND (")

            ' The summary line lists the criticality label followed by the name of each checked
            ' level, separated by spaces.
            FiltroPlanManut = If(FiltroPlanManut = "", Funções.LoadString("F2521") & ": ", FiltroPlanManut & Environment.NewLine & Funções.LoadString("F2521") & ": ")

            If Me.CBMuitoCritico.Checked Then
                Condição &= "Biblioteca.CriPlnMan = 0 "
                CondImprimir &= "{Biblioteca.CriPlnMan} = 0 "
                FiltroPlanManut &= Funções.LoadString("F2522") & " "
            End If
            If Me.CBCritico.Checked Then
                ' The "OR " prefix depends on whether an earlier box was checked, so checking only
                ' Critico and Baixo gives "(Biblioteca.CriPlnMan = 1 OR Biblioteca.CriPlnMan = 3)
                ' ".
                Condição &= If(Me.CBMuitoCritico.Checked, "OR ", "") & "Biblioteca.CriPlnMan = 1 "
                CondImprimir &= If(Me.CBMuitoCritico.Checked, "OR ", "") & "{Biblioteca.CriPlnMan} = 1 "
                FiltroPlanManut &= Funções.LoadString("F2523") & " "
            End If
            If Me.CBNormal.Checked Then
                Condição &= If(Me.CBMuitoCritico.Checked Or Me.CBCritico.Checked, "OR ", "") & "Biblioteca.CriPlnMan = 2 "
                CondImprimir &= If(Me.CBMuitoCritico.Checked Or Me.CBCritico.Checked, "OR ", "") & "{Biblioteca.CriPlnMan} = 2 "
                FiltroPlanManut &= Funções.LoadString("F1653") & " "
            End If
            If Me.CBBaixo.Checked Then
                Condição &= If(Me.CBMuitoCritico.Checked Or Me.CBCritico.Checked Or Me.CBNormal.Checked, "OR ", "") & "Biblioteca.CriPlnMan = 3 "
                CondImprimir &= If(Me.CBMuitoCritico.Checked Or Me.CBCritico.Checked Or Me.CBNormal.Checked, "OR ", "") & "{Biblioteca.CriPlnMan} = 3 "
                FiltroPlanManut &= Funções.LoadString("F2524") & " "
            End If
            Condição &= ") "
            CondImprimir &= ") "
        End If

        '************************************************
        ' Tarefas
        '************************************************

        If Me.CBInactivo.Checked Then
            If Condição = "" Then
                ' The SQL boolean literal depends on MotorBD: JET uses True and False, SQL uses 1
                ' and 0, and any other value leaves Condição unchanged at this step, while the
                ' formula always uses True and False.
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE Biblioteca.FlgActivo = False "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE Biblioteca.FlgActivo = 0 "
                End If
                CondImprimir = "{Biblioteca.FlgActivo} = False "
                ' Assignment is enough because every earlier section that adds summary text also
                ' makes Condição non-empty.
                FiltroPlanManut = Funções.LoadString("F4195")
            Else
                If Propriedades.MotorBD = "JET" Then
                    Condição &= "AND Biblioteca.FlgActivo = False "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= "AND Biblioteca.FlgActivo = 0 "
                End If
                CondImprimir &= "AND {Biblioteca.FlgActivo} = False "
                FiltroPlanManut &= Environment.NewLine & Funções.LoadString("F4195")
            End If
        ElseIf Condição = "" Then
            If Propriedades.MotorBD = "JET" Then
                Condição = "WHERE (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição = "WHERE (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
            End If
            CondImprimir = "(IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "
        Else
            If Propriedades.MotorBD = "JET" Then
                Condição &= "AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
            End If
            CondImprimir &= "AND (IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "
        End If

        ' Previous and final tasks form one OR-ed group, so checking both keeps plans that are
        ' either kind.
        If Me.CBTarefaPrevia.Checked Or Me.CBTarefaFinal.Checked Then
            Condição &= If(Condição = "", "WHERE (", "AND (")
            CondImprimir &= If(CondImprimir = "", "(", "AND (")

            If Me.CBTarefaPrevia.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    Condição &= "Biblioteca.TrfPrevia = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= "Biblioteca.TrfPrevia = 1 "
                End If
                CondImprimir &= "{Biblioteca.TrfPrevia} = True "

                ' Each task kind adds its own summary line.
                FiltroPlanManut = If(FiltroPlanManut = "", Funções.LoadString("F5083") & " ", FiltroPlanManut & Environment.NewLine & Funções.LoadString("F5083") & " ")
            End If
            If Me.CBTarefaFinal.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    Condição &= If(Me.CBTarefaPrevia.Checked, "OR ", "") & "Biblioteca.TrfFinal = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= If(Me.CBTarefaPrevia.Checked, "OR ", "") & "Biblioteca.TrfFinal = 1 "
                End If
                CondImprimir &= If(Me.CBTarefaPrevia.Checked, "OR ", "") & "{Biblioteca.TrfFinal} = True "

                FiltroPlanManut = If(FiltroPlanManut = "", Funções.LoadString("F5084") & " ", FiltroPlanManut & Environment.NewLine & Funções.LoadString("F5084") & " ")
            End If

            Condição &= ") "
            CondImprimir &= ") "
        End If

        '***************************************************
        ' Parâmetros Seleccionados
        '***************************************************

        If String.IsNullOrEmpty(FiltroPlanManut) Then FiltroPlanManut = Funções.LoadString("F2520")

        ' The OK result closes the modal dialog, and the caller then reads Condição, CondImprimir
        ' and FiltroPlanManut.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Opens the shared object-type picker from Principal, pre-selecting the current code; on OK,
    ''' the text of the first selected item becomes the code and is loaded.
    ''' </summary>
    Sub SeleccionarTipoObjecto()

        With Principal.SelTiposObjectos
            .Parametrização = False 'para já não é usado em forms de relatório

            If CodTipObjecto.Tag <> "" Then
                .Item = CodTipObjecto.Tag
            End If

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodTipObjecto.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarTipoObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared preparation-type picker the same way, pre-selecting the current code and
    ''' loading the first selected item on OK.
    ''' </summary>
    Sub SeleccionarTipoPreparacao()

        With Principal.SelTiposPreparacao
            .Parametrização = False 'para já não é usado em forms de relatório

            If CodTipPrep.Tag <> "" Then
                .Item = CodTipPrep.Tag
            End If

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodTipPrep.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarTipoPreparacao()
            End If
        End With
    End Sub


#End Region

End Class
