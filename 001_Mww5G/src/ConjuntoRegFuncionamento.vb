' Filter dialog that collects a date range, an object (by code, by description, or via the current
' object listing) and a driver, and turns them into three parallel outputs in public fields: a SQL
' condition, the same condition in report-formula syntax, and a readable summary. The code boxes
' keep the resolved key in Tag and the display text in Text. TextChanged, LostFocus and the picker
' dialogs keep the two in step, and CarregarCondutor/CarregarObjecto resolve Tag into a record.
' ProcurarRegistos validates the dates, rebuilds all three fields from scratch and closes the
' dialog with OK, so callers should read the fields only after an OK result. Captions and summary
' wording switch on Principal.Produto, with AWW and AWWE using one string set and every other
' product another.
Imports ObsaRen.My.Resources
Imports ObsaRen.Functions

Public Class ConjuntoRegFuncionamento
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Record buffer reused by every CarregarCondutor call: its code is set from CodCondutor.Tag,
    ''' it is filled by Parametros.CarregarFuncionario, and then read back into the text box.
    ''' </summary>
    Dim RegFuncionario As New ObsaRen.Parametros.Funcionario
    ''' <summary>
    ''' Buffer for CarregarObjecto, used the same way as RegFuncionario but filled by
    ''' Funções.CarregarObjecto.
    ''' </summary>
    Dim RegObjecto As ObsaRen.Functions.Objecto

    ''' <summary>
    ''' SQL fragment made of clauses that each start with "AND " and end with a space, so a caller
    ''' can append it after its own WHERE; it stays empty when no filter is set.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' The same conditions as Condição, with field names in braces for the report engine; it is
    ''' built in step with Condição.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Human-readable filter description, one condition per line; ProcurarRegistos puts the F0651
    ''' text here when no condition was added.
    ''' </summary>
    Public FiltroRegFuncionamento As String = String.Empty

    ''' <summary>
    ''' Escape cancels the dialog; setting DialogResult closes a form shown modally.
    ''' </summary>
    Private Sub ConjuntoRegFuncionamento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub ConjuntoRegFuncionamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The product is copied onto the three helpers before any of them is used.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F0650")
            Me.LimparFiltro.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            Me.LBDE.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"
            Me.LBData.Text = .LoadString("F0104") & ":"

            ' AWW and AWWE get their own captions for the object and driver controls; the same
            ' product test picks the summary wording in ProcurarRegistos.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.CBListagem.Text = .LoadString("F1522")
                Me.Objecto.Text = .LoadString("F0617")
                Me.LBDscObjecto.Text = .LoadString("F1533") & ":"
                Me.Condutor.Text = .LoadString("F0115")
            Else
                Me.CBListagem.Text = .LoadString("F1084")
                Me.Objecto.Text = .LoadString("F0114")
                Me.LBDscObjecto.Text = .LoadString("F0596") & ":"
                Me.Condutor.Text = .LoadString("F0300")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ticking the listing disables the single-object inputs, and ProcurarRegistos only reads
    ''' CodObjecto and DscObjecto while they are enabled, so any text left in them is ignored while
    ''' the box is ticked.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(sender As Object, e As EventArgs) Handles CBListagem.CheckedChanged
        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked
        LBDscObjecto.Enabled = Not CBListagem.Checked
        DscObjecto.Enabled = Not CBListagem.Checked
    End Sub

    Private Sub CBListagem_KeyDown(sender As Object, e As KeyEventArgs) Handles CBListagem.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' Shared by three text boxes; the cast means it must only be attached to TextBox controls.
    ''' </summary>
    Private Sub CodCondutor_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus, CodCondutor.GotFocus, DscObjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter runs the search straight from the field, and F4 opens the driver picker.
    ''' </summary>
    Private Sub CodCondutor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCondutor.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If

        If e.KeyCode = Keys.F4 Then
            Call SeleccionarCondutor()
        End If
    End Sub

    ''' <summary>
    ''' An empty box clears the key and reloads. Otherwise the stored key is kept while the text
    ''' still starts with it (Tag "12" and Text "12ABC" keeps "12"); any other text, such as a typed
    ''' "7", becomes the new key. CarregarCondutor then resolves that key.
    ''' </summary>
    Private Sub CodCondutor_LostFocus(sender As Object, e As EventArgs) Handles CodCondutor.LostFocus
        If CodCondutor.Text = "" Then
            CodCondutor.Tag = ""

            Call CarregarCondutor()
        Else
            If CodCondutor.Tag <> "" Then
                If Not CodCondutor.Text.StartsWith(CodCondutor.Tag) Then
                    CodCondutor.Tag = CodCondutor.Text
                End If
            Else
                CodCondutor.Tag = CodCondutor.Text
            End If

            Call CarregarCondutor()
        End If
    End Sub

    ''' <summary>
    ''' Once the text stops starting with the stored key, the key is dropped so that a stale code is
    ''' not used later; the IsNothing guard is needed because StartsWith throws on a null argument.
    ''' </summary>
    Private Sub CodCondutor_TextChanged(sender As Object, e As EventArgs) Handles CodCondutor.TextChanged, CodObjecto.TextChanged
        Dim Campo As TextBox = CType(sender, TextBox)

        If Not IsNothing(Campo.Tag) Then
            If Not Campo.Text.StartsWith(Campo.Tag) Then Campo.Tag = ""
        End If
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If

        If e.KeyCode = Keys.F4 Then
            Call SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag/Text rule as CodCondutor_LostFocus, resolved through CarregarObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""

            Call CarregarObjecto()
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If

            Call CarregarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' The button opens the picker, then returns focus to the code box.
    ''' </summary>
    Private Sub Condutor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Condutor.Click
        Call SeleccionarCondutor()

        CodCondutor.Focus()
    End Sub

    Private Sub DataFim_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    Private Sub DscObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles DscObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Unticking the listing re-enables the object inputs through CBListagem_CheckedChanged. The
    ''' public condition fields are left as they were; only ProcurarRegistos rebuilds them.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        DataInicio.DateValue = ""
        DataFim.DateValue = ""

        CBListagem.Checked = False
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        DscObjecto.Text = ""
        CodCondutor.Tag = ""
        CodCondutor.Text = ""
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        Call SeleccionarObjecto()

        CodObjecto.Focus()
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        Call ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Resolves CodCondutor.Tag into RegFuncionario. The lookup is scoped by the login entity:
    ''' "CenCusto" with a code passes "I", "Cliente" with a code passes "E" (both with that code),
    ''' and anything else scopes by the current user. The resolved code and the upper-cased text are
    ''' then written back into the box.
    ''' </summary>
    Public Sub CarregarCondutor()
        With RegFuncionario
            .CodFuncionario = CodCondutor.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If

            CodCondutor.Tag = .CodFuncionario
            CodCondutor.Text = .Texto.ToUpper

            ' Inactive drivers are greyed only for AWW, IWW and MWW; other products show them in
            ' the normal colour.
            If .Inactivo Then
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    CodCondutor.ForeColor = Color.Gray
                Else
                    CodCondutor.ForeColor = SystemColors.ControlText
                End If
            Else
                CodCondutor.ForeColor = SystemColors.ControlText
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same entity-scoped lookup as CarregarCondutor, but an inactive object is greyed for every
    ''' product.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CodObjecto.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper

            If .Activo Then
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
        End With
    End Sub

    ''' <summary>
    ''' All validation comes before the fields are reset, so a failed check returns early, keeps the
    ''' dialog open and leaves the previous Condição, CondImprimir and FiltroRegFuncionamento
    ''' untouched.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim Filtro As String = String.Empty
        Dim TextoImpressão As String = String.Empty
        Dim TextoPesquisa As String = String.Empty

        ' An empty date means no bound at that end; only non-empty text has to parse as a date.
        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
            If Not IsDate(DataInicio.DateValue) Then
                MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataInicio.SelectAll()
                DataInicio.Focus()
                Exit Sub
            End If
        End If

        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
            If Not IsDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.SelectAll()
                DataFim.Focus()
                Exit Sub
            End If
        End If

        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
            If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
                ' Only a start date later than the end date is rejected; equal dates pass, and
                ' focus goes to the end date.
                If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                    MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DataFim.SelectAll()
                    DataFim.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' From here the three outputs are rebuilt from scratch, each block appending its own
        ' clause.
        Condição = ""
        CondImprimir = ""
        FiltroRegFuncionamento = ""

        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
            ' The date is formatted separately for SQL (FData) and for the report (FImpData),
            ' because the two fragments use different syntax.
            Condição = "AND (Cadap.DatAptReg >= " & Funções.FData(DataInicio.DateValue) & ") "
            CondImprimir = "AND ({Cadap.DatAptReg} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            FiltroRegFuncionamento = Funções.LoadString("F0023") & " " & DataInicio.DateValue
        End If

        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
            ' The end date goes through DiaCompleto before formatting, unlike the start date.
            ' Summary wording: with both dates it reads "F0023 start F0025 end", and with only the
            ' end date it reads "F0024 end".
            Condição = Condição & "AND (Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            CondImprimir = CondImprimir & "AND ({Cadap.DatAptReg} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "

            If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
                FiltroRegFuncionamento = FiltroRegFuncionamento & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
            Else
                FiltroRegFuncionamento = Funções.LoadString("F0024") & " " & DataFim.DateValue
            End If
        End If

        If CBListagem.Checked Then
            If Principal.CondiçãoObjecto <> "" Then
                ' The listing's query is reused from its first upper-case "FROM" onward, so it
                ' must contain one. For example, "SELECT * FROM Objectos WHERE X" becomes "AND
                ' Cadap.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos WHERE X) ". An empty
                ' listing condition adds nothing, even when the box is ticked.
                Condição = Condição & "AND Cadap.CodObjeto " & "IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                ' The report side appends the listing's own report condition as given.
                CondImprimir = CondImprimir & Principal.CondiçãoImpObjecto & " "

                If FiltroRegFuncionamento = "" Then
                    FiltroRegFuncionamento = Principal.FObjecto
                Else
                    FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Principal.FObjecto
                End If
            End If
        End If

        ' Before filtering, Tag and Text are reconciled. With no key, typed text is taken as the
        ' code, so a code typed without leaving the box still counts. With a key but empty text,
        ' the key is cleared. The condition uses the key, while the summary shows the visible
        ' text.
        If CodObjecto.Enabled Then
            If CodObjecto.Tag = String.Empty Or CodObjecto.Tag = "" Then
                If CodObjecto.Text <> String.Empty And CodObjecto.Text <> "" Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                If CodObjecto.Text = String.Empty Or CodObjecto.Text = "" Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            End If

            If CodObjecto.Tag <> String.Empty And CodObjecto.Tag <> "" Then
                ' FixString is applied to each value placed inside quotes in both fragments.
                Condição = Condição & "AND (Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "') "

                If FiltroRegFuncionamento = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegFuncionamento = Funções.LoadString("F1534") + " " & CodObjecto.Text
                    Else
                        FiltroRegFuncionamento = Funções.LoadString("F0061") + " " & CodObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Funções.LoadString("F1534") + " " + CodObjecto.Text
                    Else
                        FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Funções.LoadString("F0061") + " " + CodObjecto.Text
                    End If
                End If
            End If
        End If

        If DscObjecto.Enabled Then
            If DscObjecto.Text <> String.Empty And DscObjecto.Text <> "" Then
                ' Separate helper variants of the text go to the report and to SQL. SQL matches
                ' descriptions through a subquery on Objectos, while the report compares
                ' {Objectos.DscObjeto} directly.
                TextoImpressão = Funções.ValidarTextoImpressão(DscObjecto.Text)
                TextoPesquisa = Funções.ValidarTextoPesquisa(DscObjecto.Text)
                Filtro = "SELECT CodObjeto " & "FROM Objectos " & "WHERE DscObjeto LIKE '" & Funções.FixString(TextoPesquisa) & "' "
                Condição = Condição & "AND (Cadap.CodObjeto IN (" & Filtro & ")) "
                CondImprimir = CondImprimir & "AND ({Objectos.DscObjeto} LIKE '" & Funções.FixString(TextoImpressão) & "') "

                If FiltroRegFuncionamento = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegFuncionamento = Funções.LoadString("F1531") + " " + DscObjecto.Text
                    Else
                        FiltroRegFuncionamento = Funções.LoadString("F0597") + " " + DscObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Funções.LoadString("F1531") + " " + DscObjecto.Text
                    Else
                        FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Funções.LoadString("F0597") + " " + DscObjecto.Text
                    End If
                End If
            End If
        End If

        ' Same Tag/Text reconciliation as for the object code, but the driver filter is not gated
        ' by an Enabled check and is always considered.
        If CodCondutor.Tag = String.Empty Or CodCondutor.Tag = "" Then
            If CodCondutor.Text <> String.Empty And CodCondutor.Text <> "" Then
                CodCondutor.Tag = CodCondutor.Text
            End If
        Else
            If CodCondutor.Text = String.Empty Or CodCondutor.Text = "" Then
                CodCondutor.Tag = CodCondutor.Text
            End If
        End If

        If CodCondutor.Tag <> String.Empty And CodCondutor.Tag <> "" Then
            Condição = Condição & "AND (Cadap.CodFunCnr = '" & Funções.FixString(CodCondutor.Tag) & "') "
            CondImprimir = CondImprimir & "AND ({Cadap.CodFunCnr} = '" & Funções.FixString(CodCondutor.Tag) & "') "

            If FiltroRegFuncionamento = "" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroRegFuncionamento = Funções.LoadString("F0645") + " " + CodCondutor.Text
                Else
                    FiltroRegFuncionamento = Funções.LoadString("F1763") + " " + CodCondutor.Text
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Funções.LoadString("F0645") + " " + CodCondutor.Text
                Else
                    FiltroRegFuncionamento = FiltroRegFuncionamento & Environment.NewLine & Funções.LoadString("F1763") + " " + CodCondutor.Text
                End If
            End If
        End If

        ' OK closes the dialog and tells the caller that the three fields are ready to use.
        If FiltroRegFuncionamento = "" Then FiltroRegFuncionamento = Funções.LoadString("F0651")
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Shows the shared driver picker in single-selection mode. On OK, the text of the first
    ''' selected item becomes the key and is resolved at once, so an OK result relies on at least
    ''' one item being selected.
    ''' </summary>
    Public Sub SeleccionarCondutor()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            .ShowDialog()

            ' Lets pending window messages run after the picker closes, before the result is read.
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCondutor.Tag = .LVParam.SelectedItems(0).Text
                CarregarCondutor()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as SeleccionarCondutor, using the shared object picker and CarregarObjecto.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarObjecto()
            End If
        End With
    End Sub
End Class
