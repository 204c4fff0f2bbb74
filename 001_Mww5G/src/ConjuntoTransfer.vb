' Lets the user build a filter for warehouse transfer records and returns it when the dialog
' closes with OK. Each code box (warehouse, employee, document type) keeps the resolved code in
' Tag and the display text in Text; the Carregar* methods look up the description from Tag, and
' the Seleccionar* methods set Tag from a picker dialog. ProcurarRegistos first checks the dates
' and then builds three filter strings in step: Condição holds the SQL text, and
' MovArmazem.CondImprimir and MovArmazem.FiltroMovArmazem hold the print formula and the readable
' description.
Imports System.Windows.Forms
Public Class ConjuntoTransfer
    ''' <summary>
    ''' Funções, Parametros and Propriedades each take Principal.Produto on load and on clear,
    ''' before any string lookup or record load uses them.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties()
    ''' <summary>
    ''' These records are reused across lookups: their code is written from a Tag before each
    ''' Parametros load and read back afterwards.
    ''' </summary>
    Dim RegArmazem As New ObsaRen.Parametros.Armazem
    Dim RegFuncionario As New ObsaRen.Parametros.Funcionario
    Dim RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' SQL condition text rebuilt by each successful ProcurarRegistos call. Every clause starts
    ''' with "AND ", so the string can be appended to an existing WHERE clause.
    ''' </summary>
    Public Condição As String = String.Empty

    Private Sub ConjuntoTransfer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            ' Setting DialogResult on the form closes it when it is shown modally. Escape ends the
            ' dialog as Cancel and leaves Condição and the MovArmazem strings as they were.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    Private Sub ConjuntoTransfer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' The product is copied to the helpers above before these LoadString calls run.
        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F2105")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            LBData.Text = .LoadString("F0005") + ":"
            LBDE.Text = .LoadString("F0006") + ":"
            LBA.Text = .LoadString("F0007") + ":"
            LBRefDocumento.Text = .LoadString("F0008") + ":"
            TipoDocumento.Text = .LoadString("F0009")
            ' Runs before any document type is chosen, so the Ref01/Ref02 labels get their text
            ' from whatever the empty or preset Tag resolves to.
            CarregarTipoDocumento()
            LBDescrição.Text = .LoadString("F2106") + ":"
            Funcionario.Text = .LoadString("F0908")
            Armazem.Text = .LoadString("F1943")
            GBEstado.Text = .LoadString("F2107")
            Consolidada.Text = .LoadString("F1997")
            NConsolidada.Text = .LoadString("F1998")
        End With
    End Sub
    Private Sub Armazem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub
    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.GotFocus, CodTipoDocumento.GotFocus, CodFuncionario.GotFocus
        ' Selecting the whole text means a new typed code replaces the old display text instead of
        ' being added to it.
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    Private Sub CodArmazem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ProcurarRegistos()
        If e.KeyCode = Windows.Forms.Keys.F4 Then SeleccionarArmazem()
    End Sub
    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        ' An empty box clears the code, and the lookup then loads whatever the empty code resolves
        ' to.
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
            CarregarArmazem()
            Exit Sub
        End If
        ' If the text still starts with the resolved code, the user has left the loaded display
        ' text alone, so the old code is kept. Any other text is taken as a newly typed code. For
        ' example, Tag "A1" with text "A1 - DESC" keeps "A1", but text "B2" makes the Tag "B2".
        If CodArmazem.Tag <> "" Then
            If Not CodArmazem.Text.StartsWith(CodArmazem.Tag) Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub
    Private Sub CodArmazem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArmazem.TextChanged, CodTipoDocumento.TextChanged, CodFuncionario.TextChanged
        With DirectCast(sender, TextBox)
            ' Clears the resolved code as soon as the text stops starting with it. LostFocus and
            ' ProcurarRegistos then fall back to the typed text. An empty Tag always passes
            ' StartsWith, so it is left unchanged.
            If Not .Tag Is Nothing Then
                If Not .Text.StartsWith(.Tag) Then .Tag = ""
            End If
        End With
    End Sub
    Private Sub CodFuncionario_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFuncionario.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ProcurarRegistos()
        If e.KeyCode = Windows.Forms.Keys.F4 Then SeleccionarFuncionario()
    End Sub
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
            CarregarFuncionario()
            Exit Sub
        End If
        ' Same Tag/Text rule as CodArmazem_LostFocus, followed by the employee lookup.
        If CodFuncionario.Tag <> "" Then
            If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        Else
            CodFuncionario.Tag = CodFuncionario.Text
        End If
        CarregarFuncionario()
    End Sub
    Private Sub CodTipoDocumento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ProcurarRegistos()
        If e.KeyCode = Windows.Forms.Keys.F4 Then SeleccionarTipoDocumento()
    End Sub
    Private Sub CodTipoDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
            CarregarTipoDocumento()
            Exit Sub
        End If
        ' Same Tag/Text rule as CodArmazem_LostFocus, followed by the document type lookup, which
        ' also relabels the Ref fields.
        If CodTipoDocumento.Tag <> "" Then
            If Not CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) Then
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        Else
            CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If
        CarregarTipoDocumento()
    End Sub
    ''' <summary>
    ''' Enter on any filter field runs the search directly, so a search can start from the keyboard
    ''' without going through Procurar.
    ''' </summary>
    Private Sub Consolidada_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Consolidada.KeyDown, NConsolidada.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ProcurarRegistos()
    End Sub
    Private Sub DataInicio_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ProcurarRegistos()
    End Sub
    Private Sub DscDocumento_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ref01.GotFocus, Ref02.GotFocus, RefDocumento.GotFocus, DscDocumento.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    Private Sub DscDocumento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Ref02.KeyDown, Ref01.KeyDown, RefDocumento.KeyDown, DscDocumento.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ProcurarRegistos()
    End Sub
    Private Sub Funcionario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub
    Private Sub Limpar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub
    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub
    Private Sub TipoDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDocumento.Click
        SeleccionarTipoDocumento()
        CodTipoDocumento.Focus()
    End Sub
    ''' <summary>
    ''' Resolves Tag through Parametros with the current user and False. It then writes back the
    ''' code the lookup returned (which may differ from what was typed) and shows the upper-cased
    ''' description.
    ''' </summary>
    Public Sub CarregarArmazem()
        With RegArmazem
            .CodArmazem = CodArmazem.Tag
            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, False)
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper
        End With
    End Sub
    Public Sub CarregarFuncionario()
        With RegFuncionario
            .CodFuncionario = CodFuncionario.Tag
            ' The lookup depends on the login entity. A "CenCusto" login with a code loads with
            ' "I", a "Cliente" login with a code loads with "E", and any other login loads by
            ' user.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto
            ' Inactive employees are greyed only for the products "AWW", "IWW" and "MWW". Every
            ' other case resets to the normal text colour, so an earlier grey does not carry over.
            If .Inactivo Then
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    CodFuncionario.ForeColor = Drawing.Color.Gray
                Else
                    CodFuncionario.ForeColor = SystemColors.ControlText
                End If
            Else
                CodFuncionario.ForeColor = SystemColors.ControlText
            End If
        End With
    End Sub
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            .CodTipoDocumento = CodTipoDocumento.Tag
            Parametros.CarregarTipoDocumento(RegTipoDocumento)
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' The box shows the description only when it is the "<-->" text. Otherwise it shows
            ' the upper-cased code.
            If .Texto = "<-->" Then
                CodTipoDocumento.Text = .Texto.ToUpper
            Else
                CodTipoDocumento.Text = .CodTipoDocumento.ToUpper
            End If
            ' Each Ref label uses the document type's own caption when it has one, and the default
            ' resource text otherwise. LimparFiltro restores the same defaults.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 + ":", Funções.LoadString("F0087") + ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 + ":", Funções.LoadString("F0088") + ":")
        End With
    End Sub
    ''' <summary>
    ''' Resets every field, including the Tags, so old codes cannot leak into the next search. The
    ''' state selection goes back to the non-consolidated option.
    ''' </summary>
    Public Sub LimparFiltro()
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' A blank DateValue means there is no date bound; ProcurarRegistos skips its date clauses
        ' for "".
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CodTipoDocumento.Tag = ""
        CodTipoDocumento.Text = ""
        RefDocumento.Text = ""
        LBRef01.Text = Funções.LoadString("F0087") + ":"
        Ref01.Text = ""
        LBRef02.Text = Funções.LoadString("F0088") + ":"
        Ref02.Text = ""
        DscDocumento.Text = ""
        CodFuncionario.Tag = ""
        CodFuncionario.Text = ""
        CodArmazem.Tag = ""
        CodArmazem.Text = ""
        Consolidada.Checked = False
        NConsolidada.Checked = True
    End Sub
    Public Sub ProcurarRegistos()
        Dim Val1 As String = String.Empty, Val2 As String = String.Empty

        ' Invalid or reversed dates stop the search before DialogResult is set, so the dialog
        ' stays open with focus on the field to correct and the old filter strings untouched.
        If DataInicio.DateValue <> "" And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If
        If DataFim.DateValue <> "" And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If
        If DataInicio.DateValue <> "" And DataFim.DateValue <> "" Then
            ' Both dates are parsed with CDate before comparing, so the order is checked on the
            ' date values and not on the text.
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.Focus()
                Exit Sub
            End If
        End If

        ' All three outputs are cleared together. Each later block sets or appends to all three,
        ' so "Condição is empty" also tells whether the print formula and the description are
        ' empty.
        Condição = ""
        MovArmazem.CondImprimir = ""
        MovArmazem.FiltroMovArmazem = ""

        If DataInicio.DateValue <> "" Then
            Condição = "AND (Transferencias.DatTrfcia >= " & Funções.FData(DataInicio.DateValue) & ") "
            ' The print formula uses braced field names and FImpData, while the SQL uses FData.
            ' The first clause in the print formula has no leading AND, so each later block checks
            ' whether it is first.
            MovArmazem.CondImprimir = "({Transferencias.DatTrfcia} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0023") + " " & DataInicio.DateValue & " "
        End If
        If DataFim.DateValue <> "" Then
            If Condição = "" Then
                ' The end date goes through DiaCompleto before formatting, for both the SQL and
                ' the print formula.
                Condição = "AND (Transferencias.DatTrfcia <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir = "({Transferencias.DatTrfcia} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                ' The date parts of the description are joined with spaces. The blocks below start
                ' a new line for each criterion.
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0024") + " " & DataFim.DateValue & " "
            Else
                Condição += "AND (Transferencias.DatTrfcia <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir += "AND ({Transferencias.DatTrfcia} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.FiltroMovArmazem += Funções.LoadString("F0025") + " " & DataFim.DateValue & " "
            End If
        End If

        ' Syncs the Tag with the text in case LostFocus did not run. A typed code with no Tag is
        ' used as the code, and an empty text clears the Tag, which drops the filter.
        If CodTipoDocumento.Tag = "" Then
            If CodTipoDocumento.Text <> "" Then CodTipoDocumento.Tag = CodTipoDocumento.Text
        Else
            If CodTipoDocumento.Text = "" Then CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If
        If CodTipoDocumento.Tag <> "" Then
            If Condição = "" Then
                ' For Condição both branches give the same text, because the first branch only
                ' runs when it is empty. The branch matters only for the AND in the print formula
                ' and the newline in the description.
                Condição = "AND (Transferencias.CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.CondImprimir = "({Transferencias.CodTipMov} = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0026") + " " & CodTipoDocumento.Tag
            Else
                Condição += "AND (Transferencias.CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.CodTipMov} = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F0026") + " " & CodTipoDocumento.Tag
            End If
        End If
        If RefDocumento.Text <> "" Then
            ' Each free-text field yields two values. ValidarTextoPesquisa feeds the SQL LIKE, and
            ' ValidarTextoImpressão feeds the print formula's LIKE. Both are passed through
            ' FixString before being quoted.
            Val1 = Funções.ValidarTextoImpressão(RefDocumento.Text)
            Val2 = Funções.ValidarTextoPesquisa(RefDocumento.Text)
            ' With only a start date D and this reference R set, Condição becomes "AND (DatTrfcia
            ' >= D) AND (DocTrfcia LIKE R) ". CondImprimir becomes "({DatTrfcia} >= D) AND
            ' ({DocTrfcia} LIKE R) " (table prefixes left out here).
            If Condição = "" Then
                Condição = "AND (Transferencias.DocTrfcia LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir = "({Transferencias.DocTrfcia} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0027") + " " & RefDocumento.Text
            Else
                Condição += "AND (Transferencias.DocTrfcia LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.DocTrfcia} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F0027") + " " & RefDocumento.Text
            End If
        End If
        If Ref01.Text <> "" Then
            Val1 = Funções.ValidarTextoImpressão(Ref01.Text)
            Val2 = Funções.ValidarTextoPesquisa(Ref01.Text)
            If Condição = "" Then
                Condição = "AND (Transferencias.CodRef01_ LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir = "({Transferencias.CodRef01_} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0028") + " " & Ref01.Text
            Else
                Condição += "AND (Transferencias.CodRef01_ LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.CodRef01_} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F0028") + " " & Ref01.Text
            End If
        End If
        If Ref02.Text <> "" Then
            Val1 = Funções.ValidarTextoImpressão(Ref02.Text)
            Val2 = Funções.ValidarTextoPesquisa(Ref02.Text)
            If Condição = "" Then
                Condição = "AND (Transferencias.CodRef02_ LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir = "({Transferencias.CodRef02_} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0029") + " " & Ref02.Text
            Else
                Condição += "AND (Transferencias.CodRef02_ LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.CodRef02_} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F0029") + " " & Ref02.Text
            End If
        End If
        If DscDocumento.Text <> "" Then
            Val1 = Funções.ValidarTextoImpressão(DscDocumento.Text)
            Val2 = Funções.ValidarTextoPesquisa(DscDocumento.Text)
            If Condição = "" Then
                Condição = "AND (Transferencias.DscTrfcia LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir = "({Transferencias.DscTrfcia} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2089") + " " & DscDocumento.Text
            Else
                Condição += "AND (Transferencias.DscTrfcia LIKE '" & Funções.FixString(Val2) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.DscTrfcia} LIKE '" & Funções.FixString(Val1) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F2089") + " " & DscDocumento.Text
            End If
        End If

        ' Same Tag/Text sync as for the document type. The SQL filters on the employee code in
        ' Tag, while the description shows the loaded Text.
        If CodFuncionario.Tag = "" Then
            If CodFuncionario.Text <> "" Then CodFuncionario.Tag = CodFuncionario.Text
        Else
            If CodFuncionario.Text = "" Then CodFuncionario.Tag = CodFuncionario.Text
        End If
        If CodFuncionario.Tag <> "" Then
            If Condição = "" Then
                Condição = "AND (Transferencias.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                MovArmazem.CondImprimir = "({Transferencias.CodFunCnr} = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0628") + " " & CodFuncionario.Text
            Else
                Condição += "AND (Transferencias.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.CodFunCnr} = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F0628") + " " & CodFuncionario.Text
            End If
        End If
        ' The warehouse filter is applied to CodArz02_ using the resolved code in Tag, after the
        ' same Tag/Text sync.
        If CodArmazem.Tag = "" Then
            If CodArmazem.Text <> "" Then CodArmazem.Tag = CodArmazem.Text
        Else
            If CodArmazem.Text = "" Then CodArmazem.Tag = CodArmazem.Text
        End If
        If CodArmazem.Tag <> "" Then
            If Condição = "" Then
                Condição = "AND (Transferencias.CodArz02_ = '" & Funções.FixString(CodArmazem.Tag) & "') "
                MovArmazem.CondImprimir = "({Transferencias.CodArz02_} = '" & Funções.FixString(CodArmazem.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2108") + " " & CodArmazem.Text
            Else
                Condição += "AND (Transferencias.CodArz02_ = '" & Funções.FixString(CodArmazem.Tag) & "') "
                MovArmazem.CondImprimir += "AND ({Transferencias.CodArz02_} = '" & Funções.FixString(CodArmazem.Tag) & "') "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F2108") + " " & CodArmazem.Text
            End If
        End If

        ' A state clause is added only when exactly one of the two options is checked. With both
        ' checked or both unchecked, transfers in either state are returned.
        If Consolidada.Checked = True And NConsolidada.Checked = False Then
            If Condição = "" Then
                ' The boolean literal depends on Propriedades.MotorBD: True for "JET" and 1 for
                ' "SQL". The print formula always uses True.
                If Propriedades.MotorBD = "JET" Then
                    Condição = "AND (Transferencias.FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "AND (Transferencias.FlgCnsLid = 1) "
                End If
                MovArmazem.CondImprimir = "({Transferencias.FlgCnsLid} = True) "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2109")
            Else
                If Propriedades.MotorBD = "JET" Then
                    Condição += "AND (Transferencias.FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição += "AND (Transferencias.FlgCnsLid = 1) "
                End If
                MovArmazem.CondImprimir += "AND ({Transferencias.FlgCnsLid} = True) "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F2109")
            End If
        End If
        If Consolidada.Checked = False And NConsolidada.Checked = True Then
            If Condição = "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Non-consolidated also matches NULL, so rows whose flag was never set count
                    ' as not consolidated. The print formula tests this with IsNull.
                    Condição = "AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = 0) "
                End If
                MovArmazem.CondImprimir = "(IsNull({Transferencias.FlgCnsLid}) OR {Transferencias.FlgCnsLid} = False) "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2087")
            Else
                If Propriedades.MotorBD = "JET" Then
                    Condição += "AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição += "AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = 0) "
                End If
                MovArmazem.CondImprimir += "AND (IsNull({Transferencias.FlgCnsLid}) OR {Transferencias.FlgCnsLid} = False) "
                MovArmazem.FiltroMovArmazem += Environment.NewLine + Funções.LoadString("F2087")
            End If
        End If

        ' Reaching this point means every check passed. Setting OK closes the modal dialog with
        ' the three filter strings filled in.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Opens the shared warehouse picker with both of its flags set to False, preselecting the
    ''' current code if there is one. On OK the text of the first selected item becomes the Tag, and
    ''' the lookup then refreshes the box.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With Principal.SelArmazens
            .Parametrização = False
            .ValidarArmazem = False
            If Not CodArmazem.Tag = "" Then .Item = CodArmazem.Tag
            .ShowDialog()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' SelectedItems(0) assumes the picker returned OK with at least one row selected.
                CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                CarregarArmazem()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single-selection mode is set before showing the picker. Unlike the other pickers, no current
    ''' code is preselected. The chosen item's text becomes the Tag, and the employee lookup then
    ''' sets the text and colour.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the shared document type picker with single selection, preselecting the current code.
    ''' On OK the lookup runs again, which also updates the Ref01/Ref02 labels.
    ''' </summary>
    Public Sub SeleccionarTipoDocumento()
        With Principal.SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            If Not CodTipoDocumento.Tag = "" Then .Item = CodTipoDocumento.Tag
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodTipoDocumento.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With
    End Sub
End Class
