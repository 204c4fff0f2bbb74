' Runs a modal filter dialog for pending tasks. It turns the chosen date range, object, work type,
' maintenance plan code or description, and task status into three public strings: a SQL condition
' (CondTrfPendentes), a matching print-side condition with braced field names
' (CondImpTrfPendentes), and a readable summary (FiltroTrfPendentes). The object and work-type
' text boxes keep their confirmed code in Tag. LostFocus, the F4 or button pickers and the search
' routine all set Tag and then call CarregarObjecto or CarregarTipoTrabalho, which look the code
' up and rewrite the box. ProcurarTarefasPendentes validates the dates, rebuilds all three strings
' from empty and closes with OK, while Escape closes with Cancel.
Imports ObsaRen

Public Class ConjuntoTrfPendentes
    ''' <summary>
    ''' These helpers get their Produto from Principal.Produto on Load (Funcoes and Propriedades get
    ''' it again in LimparFiltro), before any string lookup or database-engine test uses them.
    ''' </summary>
    Dim Funcoes As New Functions
    Dim Parametros As New Parametros
    Dim Propriedades As New Properties

    ''' <summary>
    ''' Caches the last loaded object record; CarregarObjecto compares its CodObjecto with
    ''' CodObjecto.Tag to skip a repeat lookup of the same code.
    ''' </summary>
    Dim RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Caches the last loaded work-type record for CarregarTipoTrabalho, in the same way RegObjecto
    ''' is used for objects.
    ''' </summary>
    Dim RegTipoTrabalho As New Parametros.TipoTrabalho

    ''' <summary>
    ''' Every fragment added to the two conditions starts with "AND " and ends with a space, so each
    ''' string is meant to follow an existing condition; both are emptied at the start of every
    ''' search.
    ''' </summary>
    Public CondTrfPendentes As String = String.Empty
    Public CondImpTrfPendentes As String = String.Empty
    ''' <summary>
    ''' Holds one line per active criterion, joined with Environment.NewLine; the start and end
    ''' dates share one line, and the F2544 text is used when nothing was chosen.
    ''' </summary>
    Public FiltroTrfPendentes As String = String.Empty

    Private Sub ConjuntoTrfPendentes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without building anything, so the public strings keep whatever the last
        ' successful search left in them.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel

    End Sub
    Private Sub ConjuntoTrfPendentes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Product is set on all three helpers before any of them is used in this form.
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funcoes
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F2543") ' Filtro das Tarefas Pendentes
            Limpar.Text = .LoadString("F0002") ' Limpar Filtro
            Procurar.Text = .LoadString("F0003") ' Executar
            LBDE.Text = .LoadString("F0006") & ":" ' De
            LBA.Text = .LoadString("F0007") & ":" ' A
            LBData.Text = .LoadString("F0104") & ":" ' Data
            ' Product codes "AWW" and "AWWE" get their own captions for the object fields;
            ' ProcurarTarefasPendentes repeats the same test to pick the summary labels.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                CBListagem.Text = .LoadString("F1522") ' Traz a listagem dos objectos listados no Acesso (...)
                Objecto.Text = .LoadString("F0617") ' Localização
                LBDscObjecto.Text = .LoadString("F1533") & ":" ' Descrição Localização
            Else
                CBListagem.Text = .LoadString("F1084") ' Traz a listagem dos objectos listados no Acesso (...)
                Objecto.Text = .LoadString("F0051") ' Objecto
                LBDscObjecto.Text = .LoadString("F0596") & ":" ' Descrição Objecto
            End If
            TipoTrabalho.Text = .LoadString("F0276") ' Tipo Trabalho
            LBCodPlanManut.Text = .LoadString("F0181") & ":" ' Plano Manutenção
            LBDscPlanManut.Text = .LoadString("F0137") & ":" ' Descrição Planeamento
            LBEstado.Text = .LoadString("F0095") & ":" ' Estado
            CBNaoRealizado.Text = .LoadString("F2349") ' Não Realizado
            CBNaoOK.Text = .LoadString("F2539") & " - " & .LoadString("F4438") ' Realizado - Não OK            
        End With
    End Sub

    Private Sub CBListagem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBListagem.CheckedChanged
        ' A checked access-listing box disables the object code and description;
        ' ProcurarTarefasPendentes tests CodObjecto.Enabled and DscObjecto.Enabled, so typed
        ' object criteria are ignored while the listing condition applies.
        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked
        LBDscObjecto.Enabled = Not CBListagem.Checked
        DscObjecto.Enabled = Not CBListagem.Checked

    End Sub

    ''' <summary>
    ''' Enter on any of the three check boxes runs the search, the same as the Procurar button.
    ''' </summary>
    Private Sub CBListagem_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CBListagem.KeyDown, CBNaoRealizado.KeyDown, CBNaoOK.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarTarefasPendentes()
    End Sub
    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, CodPlanManut.GotFocus, DscPlanManut.GotFocus, CodTipoTrabalho.GotFocus, DscObjecto.GotFocus
        ' Every control wired to this handler is a TextBox; selecting all lets new typing replace
        ' the whole value.
        Dim Cod As TextBox = CType(sender, TextBox)
        Cod.SelectAll()

    End Sub

    ''' <summary>
    ''' Enter runs the search and F4 opens the object picker.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarTarefasPendentes()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If

    End Sub
    ''' <summary>
    ''' Empty text clears the code. Text that no longer starts with the current Tag becomes the new
    ''' code. Text that still starts with it keeps the Tag, so a loaded display text is not taken as
    ''' a code: with Tag "A12" and text "A12 PUMP", Tag stays "A12", while typing "B7" sets Tag to
    ''' "B7".
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        CarregarObjecto()

    End Sub

    ''' <summary>
    ''' Editing the text so it no longer begins with the Tag clears the Tag, marking the code as
    ''' unconfirmed; the search then takes the text as the code. A Tag of Nothing is left alone.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged, CodTipoTrabalho.TextChanged
        Dim Codigo As TextBox = CType(sender, TextBox)
        If Codigo.Tag IsNot Nothing Then
            If Not Codigo.Text.StartsWith(Codigo.Tag) Then Codigo.Tag = ""
        End If

    End Sub

    ''' <summary>
    ''' Enter in the plan fields or the object description runs the search.
    ''' </summary>
    Private Sub CodPlanManut_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodPlanManut.KeyDown, DscPlanManut.KeyDown, DscObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarTarefasPendentes()

    End Sub
    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoTrabalho.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarTarefasPendentes()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTipoTrabalho()
        End If

    End Sub

    ''' <summary>
    ''' Applies the same Tag rules as CodObjecto_LostFocus, then resolves the work type.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.LostFocus
        If CodTipoTrabalho.Text = "" Then
            CodTipoTrabalho.Tag = ""
        ElseIf CodTipoTrabalho.Tag <> "" Then
            If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        Else
            CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        End If
        CarregarTipoTrabalho()
    End Sub
    ''' <summary>
    ''' Enter in either date field runs the search.
    ''' </summary>
    Private Sub DataInicio_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarTarefasPendentes()
    End Sub
    Private Sub Limpar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Limpar.Click

        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Focus goes back to the code box after the picker; its later LostFocus calls CarregarObjecto
    ''' again, and the RegObjecto cache skips a second lookup of the same code.
    ''' </summary>
    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()

    End Sub
    Private Sub Procurar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Procurar.Click

        ProcurarTarefasPendentes()

    End Sub
    Private Sub TipoTrabalho_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoTrabalho.Click

        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()
    End Sub

    ''' <summary>
    ''' Reloads RegObjecto only when its code is empty or differs from the Tag. A cost-centre login
    ''' uses scope "I" and a client login uses "E", each with the login's code. Otherwise the lookup
    ''' goes by user. Afterwards Tag and text are taken from the record.
    ''' </summary>
    Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse CodObjecto.Tag <> .CodObjecto Then
                .CodObjecto = CodObjecto.Tag
                'Verificar se Acesso por Centro de Custo ou por Cliente
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            ' The Tag is replaced by the record's code, so later filtering uses what the lookup
            ' returned rather than what was typed.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Active objects keep the normal text colour and inactive ones turn gray.
            If .Activo Then
                CodObjecto.ForeColor = Drawing.SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Drawing.Color.Gray
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same cache test as CarregarObjecto, but with no login scoping and no colour change.
    ''' </summary>
    Sub CarregarTipoTrabalho()
        With RegTipoTrabalho
            If String.IsNullOrEmpty(.CodTipoTrabalho) OrElse CodTipoTrabalho.Tag <> .CodTipoTrabalho Then
                .CodTipoTrabalho = CodTipoTrabalho.Tag
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
            End If
            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resets every control but leaves the public strings alone; they only change on the next
    ''' search. Tags are cleared along with the text so stale codes are not reused, and unchecking
    ''' CBListagem fires CheckedChanged, which re-enables the object fields.
    ''' </summary>
    Public Sub LimparFiltro()
        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CBListagem.Checked = False
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        DscObjecto.Text = ""
        CodTipoTrabalho.Tag = ""
        CodTipoTrabalho.Text = ""
        CodPlanManut.Text = ""
        DscPlanManut.Text = ""
        CBNaoRealizado.Checked = False
        CBNaoOK.Checked = False
    End Sub

    ''' <summary>
    ''' Each section below adds its conditions and summary line in a fixed order, so the summary
    ''' lines always appear in that order. Any validation failure exits before the strings are
    ''' touched, leaving the dialog open.
    ''' </summary>
    Public Sub ProcurarTarefasPendentes()
        Dim Objecto As String = String.Empty
        Dim TextoImpressão As String = String.Empty
        Dim TextoPesquisa As String = String.Empty
        'Testa se a data é válida
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funcoes.LoadString("F0019"), vbExclamation, Funcoes.LoadString("F0020"))
            '"Data Inválida!"                                     > Validação de Datas
            DataInicio.SelectAll()
            DataInicio.Focus()
            Exit Sub
        End If
        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0021"), vbExclamation, Funcoes.LoadString("F0020"))
            '"Data Inválida!"                                     > Validação de Datas
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If
        'Testa se a data inicial é mais pequena que a data final
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' Example: a start of 10/05 and an end of 01/05 shows F0022, focuses the end date and
            ' builds nothing.
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funcoes.LoadString("F0022"), vbExclamation, Funcoes.LoadString("F0020"))
                '"A Data Inicial é maior que a Data Final"                    > Validação de Datas
                DataFim.SelectAll() ' Destaca todo o texto da Data Fim
                DataFim.Focus() ' Passa o foco para a Data Final
                Exit Sub
            End If
        End If
        ' Cleared here, after validation, so a rejected search keeps the previous result and an
        ' accepted one starts from nothing.
        CondTrfPendentes = ""
        CondImpTrfPendentes = ""
        FiltroTrfPendentes = ""
        'Filtro pelo intervalo de datas
        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            ' The start bound is checked against DatFimClb for status 'TM' rows and against
            ' DatNaoRel for 'NR' rows. Once a date is given, rows with any other StaOrdClb fail
            ' both branches and are dropped.
            CondTrfPendentes = "AND ((Calibra.StaOrdClb = 'TM' AND Calibra.DatFimClb >= " & Funcoes.FData(DataInicio.DateValue) & ") OR " &
                                 "(Calibra.StaOrdClb = 'NR' AND Calibra.DatNaoRel >= " & Funcoes.FData(DataInicio.DateValue) & ")) "
            CondImpTrfPendentes = "AND (({Calibra.StaOrdClb} = 'TM' AND {Calibra.DatFimClb} >= " & Funcoes.FImpData(DataInicio.DateValue) & ") OR " &
                                       "({Calibra.StaOrdClb} = 'NR' AND {Calibra.DatNaoRel} >= " & Funcoes.FImpData(DataInicio.DateValue) & ")) "
            ' Summary line is F0023 followed by the start date as typed.
            FiltroTrfPendentes = Funcoes.LoadString("F0023") & " " & DataInicio.DateValue
        End If
        If Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' The end bound passes through Funcoes.DiaCompleto before formatting, on both the SQL
            ' and print sides.
            CondTrfPendentes = CondTrfPendentes &
                               "AND ((Calibra.StaOrdClb = 'TM' AND Calibra.DatFimClb <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") OR " &
                               "(Calibra.StaOrdClb = 'NR' AND Calibra.DatNaoRel <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & ")) "
            CondImpTrfPendentes = CondImpTrfPendentes &
                                  "AND (({Calibra.StaOrdClb} = 'TM' AND {Calibra.DatFimClb} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") OR " &
                                  "({Calibra.StaOrdClb} = 'NR' AND {Calibra.DatNaoRel} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & ")) "
            ' With both dates the end joins the start's line after F0025; with only an end date
            ' the line is F0024 followed by the end date.
            If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
                FiltroTrfPendentes = FiltroTrfPendentes & " " & Funcoes.LoadString("F0025") & " " & DataFim.DateValue
            Else
                FiltroTrfPendentes = Funcoes.LoadString("F0024") & " " & DataFim.DateValue
            End If

        End If
        'Listagem dos objectos do Filtro do Acesso
        If CBListagem.Checked AndAlso Principal.CondiçãoObjecto <> "" Then
            ' Keeps Principal.CondiçãoObjecto from its "FROM" onward inside a CodObjeto subquery.
            ' For "SELECT * FROM Objectos WHERE X" this gives "SELECT Objectos.CodObjeto FROM
            ' Objectos WHERE X". The string must contain "FROM"; the print side appends
            ' CondiçãoImpObjecto as it stands.
            CondTrfPendentes = CondTrfPendentes & "AND Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " &
                                          Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            CondImpTrfPendentes = CondImpTrfPendentes & Principal.CondiçãoImpObjecto & " "
            If FiltroTrfPendentes = "" Then
                FiltroTrfPendentes = Principal.FObjecto
            Else
                FiltroTrfPendentes = FiltroTrfPendentes & Environment.NewLine & Principal.FObjecto
            End If
        End If
        'Carrega o Objecto
        If CodObjecto.Enabled Then
            If String.IsNullOrEmpty(CodObjecto.Tag) Then
                If Not String.IsNullOrEmpty(CodObjecto.Text) Then
                    CodObjecto.Tag = CodObjecto.Text
                    CarregarObjecto()
                End If
            Else
                If String.IsNullOrEmpty(CodObjecto.Text) Then
                    CodObjecto.Tag = CodObjecto.Text
                    CarregarObjecto()
                End If
            End If
            If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                ' Exact match on the confirmed code in the Tag, passed through FixString; the
                ' summary shows the box text.
                CondTrfPendentes = CondTrfPendentes & "AND (Calibra.CodObjeto = '" & Funcoes.FixString(CodObjecto.Tag) & "') "
                CondImpTrfPendentes = CondImpTrfPendentes & "AND ({Calibra.CodObjeto} = '" & Funcoes.FixString(CodObjecto.Tag) & "') "
                If FiltroTrfPendentes = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroTrfPendentes = Funcoes.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroTrfPendentes = Funcoes.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
            End If
        End If

        'Filtro pelo objecto
        If DscObjecto.Enabled AndAlso Not String.IsNullOrEmpty(DscObjecto.Text) Then
            'descrição do objecto preenchida
            TextoImpressão = Funcoes.ValidarTextoImpressão(DscObjecto.Text)
            ' Each text gets two forms: ValidarTextoPesquisa for the SQL LIKE and
            ' ValidarTextoImpressão for the print side.
            TextoPesquisa = Funcoes.ValidarTextoPesquisa(DscObjecto.Text)

            ' The engine sets the boolean literal in the SQL subquery: True for Jet, 1 for SQL
            ' Server. The print side uses True for both.
            If Propriedades.MotorBD = "JET" Then
                'Access
                Objecto = "WHERE FlgActivo = True "
                CondImpTrfPendentes = CondImpTrfPendentes & "AND {Objectos.FlgActivo} = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                'SQL Server
                Objecto = "WHERE FlgActivo = 1 "
                CondImpTrfPendentes = CondImpTrfPendentes & "AND {Objectos.FlgActivo} = True "
            End If
            ' The SQL side matches through a subquery over active Objectos rows, e.g. on SQL
            ' Server "AND (Calibra.CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE FlgActivo =
            ' 1 AND DscObjeto LIKE '...'))". The print side tests the Objectos fields directly.
            Objecto = "SELECT CodObjeto FROM Objectos " & Objecto & "AND DscObjeto LIKE '" & Funcoes.FixString(TextoPesquisa) & "' "
            CondTrfPendentes = CondTrfPendentes & "AND (Calibra.CodObjeto IN (" & Objecto & ")) "
            CondImpTrfPendentes = CondImpTrfPendentes & "AND {Objectos.DscObjeto} LIKE '" & Funcoes.FixString(TextoImpressão) & "' "

            If FiltroTrfPendentes = "" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroTrfPendentes = Funcoes.LoadString("F1531") & " " & DscObjecto.Text
                Else
                    FiltroTrfPendentes = Funcoes.LoadString("F0597") & " " & DscObjecto.Text
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F1531") & " " & DscObjecto.Text
                Else
                    FiltroTrfPendentes = FiltroTrfPendentes & Environment.NewLine & Funcoes.LoadString("F0597") & " " & DscObjecto.Text
                End If
            End If
        End If
        'Carrega tipo de trabalho
        If String.IsNullOrEmpty(CodTipoTrabalho.Tag) Then
            If Not String.IsNullOrEmpty(CodTipoTrabalho.Text) Then
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
                CarregarTipoTrabalho()
            End If
        Else
            If CodTipoTrabalho.Text = "" Then
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
                CarregarTipoTrabalho()
            End If
        End If
        If Not String.IsNullOrEmpty(CodTipoTrabalho.Tag) Then
            ' Exact match on the confirmed work-type code, on both sides.
            CondTrfPendentes = CondTrfPendentes & "AND (Calibra.CodTipTrb = '" & Funcoes.FixString(CodTipoTrabalho.Tag) & "') "
            CondImpTrfPendentes = CondImpTrfPendentes & "AND ({Calibra.CodTipTrb} = '" & Funcoes.FixString(CodTipoTrabalho.Tag) & "') "
            If FiltroTrfPendentes = "" Then
                FiltroTrfPendentes = Funcoes.LoadString("F0640") & " " & CodTipoTrabalho.Text
            Else
                FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F0640") & " " & CodTipoTrabalho.Text
            End If
        End If
        'Filtro pelo código do planeamento
        If Not String.IsNullOrEmpty(CodPlanManut.Text) Then
            TextoImpressão = Funcoes.ValidarTextoImpressão(CodPlanManut.Text)
            TextoPesquisa = Funcoes.ValidarTextoPesquisa(CodPlanManut.Text)

            ' Task rows of type 'B' compare CodPlnMan and type 'P' compare CodPlnPrp. Once this
            ' field is filled, rows with any other CodTipPrp are dropped.
            CondTrfPendentes = CondTrfPendentes & "AND ((TarefasOts.CodTipPrp = 'B' AND TarefasOts.CodPlnMan LIKE '" & Funcoes.FixString(TextoPesquisa) & "') OR " &
                                                       "(TarefasOts.CodTipPrp = 'P' AND TarefasOts.CodPlnPrp LIKE '" & Funcoes.FixString(TextoPesquisa) & "')) "
            CondImpTrfPendentes = CondImpTrfPendentes & "AND (({TarefasOts.CodTipPrp} = 'B' AND {TarefasOts.CodPlnMan} LIKE '" & Funcoes.FixString(TextoImpressão) & "') OR " &
                                                             "({TarefasOts.CodTipPrp} = 'P' AND {TarefasOts.CodPlnPrp} LIKE '" & Funcoes.FixString(TextoImpressão) & "')) "
            If FiltroTrfPendentes = "" Then
                FiltroTrfPendentes = Funcoes.LoadString("F2545") & " " & CodPlanManut.Text
            Else
                FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F2545") & " " & CodPlanManut.Text
            End If
        End If
        'Filtro pela descrição do planeamento
        If Not String.IsNullOrEmpty(DscPlanManut.Text) Then
            TextoImpressão = Funcoes.ValidarTextoImpressão(DscPlanManut.Text)
            TextoPesquisa = Funcoes.ValidarTextoPesquisa(DscPlanManut.Text)

            ' The description goes through Biblioteca.DscPlnMan for type 'B' rows and through
            ' TarefasOts.DscPlnPrp for type 'P' rows.
            CondTrfPendentes = CondTrfPendentes & "AND ((TarefasOts.CodTipPrp = 'B' AND Biblioteca.DscPlnMan LIKE '" & Funcoes.FixString(TextoPesquisa) & "') OR " &
                                                       "(TarefasOts.CodTipPrp = 'P' AND TarefasOts.DscPlnPrp LIKE '" & Funcoes.FixString(TextoPesquisa) & "')) "
            CondImpTrfPendentes = CondImpTrfPendentes & "AND (({TarefasOts.CodTipPrp} = 'B' AND {Biblioteca.DscPlnMan} LIKE '" & Funcoes.FixString(TextoImpressão) & "') OR " &
                                                             "({TarefasOts.CodTipPrp} = 'P' AND {TarefasOts.DscPlnPrp} LIKE '" & Funcoes.FixString(TextoImpressão) & "')) "
            If FiltroTrfPendentes = "" Then
                FiltroTrfPendentes = Funcoes.LoadString("F2546") & " " & DscPlanManut.Text
            Else
                FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F2546") & " " & DscPlanManut.Text
            End If
        End If
        'Estado da Tarefa
        If CBNaoRealizado.Checked <> CBNaoOK.Checked Then
            If CBNaoRealizado.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    'Access
                    CondTrfPendentes = CondTrfPendentes & "AND (TarefasOts.RlzPlnMan IS NULL OR TarefasOts.RlzPlnMan = False) "

                ElseIf Propriedades.MotorBD = "SQL" Then
                    'SQL Server
                    CondTrfPendentes = CondTrfPendentes & "AND (TarefasOts.RlzPlnMan IS NULL OR TarefasOts.RlzPlnMan = 0) "
                End If
                ' The print side uses the IsNull() form and True whatever the engine.
                CondImpTrfPendentes = CondImpTrfPendentes & "AND (IsNull({TarefasOts.RlzPlnMan}) OR {TarefasOts.RlzPlnMan} = False) "
                If FiltroTrfPendentes = "" Then
                    FiltroTrfPendentes = Funcoes.LoadString("F0095") & ": " & Funcoes.LoadString("F2349") '"Estado:" "Não Realizado"
                Else
                    FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F0095") & ": " & Funcoes.LoadString("F2349") '"Estado:" "Não Realizado"
                End If
            End If
            ' "Realizado - Não OK" means RlzPlnMan is true and ResPlnMan is null or false.
            If CBNaoOK.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    'Access
                    CondTrfPendentes = CondTrfPendentes & "AND (TarefasOts.RlzPlnMan = True AND (TarefasOts.ResPlnMan IS NULL OR TarefasOts.ResPlnMan = False)) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    'SQL Server
                    CondTrfPendentes = CondTrfPendentes & "AND (TarefasOts.RlzPlnMan = 1 AND (TarefasOts.ResPlnMan IS NULL OR TarefasOts.ResPlnMan = 0)) "
                End If
                CondImpTrfPendentes = CondImpTrfPendentes & "AND ({TarefasOts.RlzPlnMan} = True AND (IsNull({TarefasOts.ResPlnMan}) OR {TarefasOts.ResPlnMan} = False)) "
                If FiltroTrfPendentes = "" Then
                    FiltroTrfPendentes = Funcoes.LoadString("F0095") & ": " & Funcoes.LoadString("F2539") & " - " & Funcoes.LoadString("F4438")
                Else
                    FiltroTrfPendentes = FiltroTrfPendentes & System.Environment.NewLine & Funcoes.LoadString("F0095") & ": " & Funcoes.LoadString("F2539") & " - " & Funcoes.LoadString("F4438") '"Estado:" "Realizado - Não OK"
                End If
            End If
        End If
        'Se o filtro não tem condições coloca a descrição de todas as tarefas
        If String.IsNullOrEmpty(FiltroTrfPendentes) Then
            ' Used only when no criterion added a summary line.
            FiltroTrfPendentes = Funcoes.LoadString("F2544") ' Apresenta todas as Tarefas em Aberto
        End If

        ' Setting DialogResult closes the modal form; this is the only place that returns OK.
        DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Opens the shared Principal.SelObjectos picker in single-select mode. On OK, the text of the
    ''' first selected ListView item becomes the Tag and is loaded; Application.DoEvents handles
    ''' pending window messages before the result is read.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()
            'Carrega o Objecto
            If .DialogResult = DialogResult.OK Then
                ' Expects at least one selected item whenever the picker returns OK.
                CodObjecto.Tag = CType(.LVParam, Windows.Forms.ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens Principal.SelTiposTrabalhos in single-select mode, passing the current code as Nível1
    ''' when one is set. On OK the Tag of the selected TreeView node becomes the code and is loaded.
    ''' </summary>
    Public Sub SeleccionarTipoTrabalho()

        With Principal.SelTiposTrabalhos
            .Parametrização = False
            .TipoManut = False
            .MultiTiposTrabalhos = False
            If CodTipoTrabalho.Tag <> "" Then .Nível1 = CodTipoTrabalho.Tag
            .ShowDialog()
            Application.DoEvents()
            'Carrega o Tipo de Trabalho
            If .DialogResult = DialogResult.OK Then
                CodTipoTrabalho.Tag = CType(.TVParam, Windows.Forms.TreeView).SelectedNode.Tag
                CarregarTipoTrabalho()
            End If
        End With

    End Sub


End Class
