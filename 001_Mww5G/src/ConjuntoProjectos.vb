' Collects project filter choices in a modal dialog and turns them into three outputs built side
' by side: an SQL condition in the public Condicao, a Crystal Reports selection formula in
' Projectos.CondImprimir and a readable summary in Projectos.FiltroProjectos. Each of the two type
' boxes keeps its confirmed code in Tag and its display text in Text. LostFocus, TextChanged, the
' pickers and the Carregar methods keep Tag and Text in step through the cached Reg records.
' ProcurarRegistos checks the five date ranges and stops at the first bad one. It then appends
' clauses in a fixed order and closes the dialog with OK, while Escape closes it with Cancel and
' leaves the outputs untouched.
Imports ObsaRen

Public Class ConjuntoProjectos
    ''' <summary>
    ''' Helper for localized strings (LoadString keys), date formatting for SQL and for the report,
    ''' and validation and escaping of typed text before it is placed inside quoted literals. Its
    ''' Produto is copied from Principal.Produto on Load and again in LimparFiltro.
    ''' </summary>
    Dim Funções As New Functions
    ''' <summary>
    ''' Instance that fills the Reg records from a type code; inside this class the name Parametros
    ''' refers to this field, while Parametros.TipoManut and the like in the declarations below name
    ''' its nested record types.
    ''' </summary>
    Dim Parametros As New Parametros
    ''' <summary>
    ''' In the shown code only its Produto is ever assigned; no other member of it is used on this
    ''' form.
    ''' </summary>
    Dim Propriedades As New Properties

    ''' <summary>
    ''' Cached records of the last loaded maintenance type, project type and work type. The Carregar
    ''' methods reload one only when its code differs from the box's Tag. RegTipoManut and
    ''' RegTipoTrabalho both feed the single CodTipoTrabalho box, so switching mode through
    ''' VerificarTipoTrabalho brings back the last selection made in that mode.
    ''' </summary>
    Dim RegTipoManut As New Parametros.TipoManut
    Dim RegTipoProjecto As New Parametros.TipoProjecto
    Dim RegTipoTrabalho As New Parametros.TipoTrabalho

    ''' <summary>
    ''' SQL condition produced by ProcurarRegistos for the caller to read after DialogResult OK. It
    ''' is either empty, meaning no filter, or starts with "WHERE " followed by clauses joined with
    ''' AND. A failed validation or an Escape leaves the value from the previous successful search
    ''' in place.
    ''' </summary>
    Public Condicao As String

    ''' <summary>
    ''' Escape cancels without running ProcurarRegistos, so Condicao, CondImprimir and
    ''' FiltroProjectos keep whatever the last accepted search left in them. Assigning DialogResult
    ''' on a form shown with ShowDialog hides it and returns that result to the caller.
    ''' </summary>
    Private Sub ConjuntoProjectos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub ConjuntoProjectos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The three helpers are given the main window's Produto before any of them is used; this
        ' runs on every Load.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Me.Funções
            ' The window icon is built from the Filtro bitmap resource, and every caption below
            ' comes from LoadString keys, so changing a caption means changing the string table,
            ' not this code.
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Resources.Filtro)

            '------------------------------------------------------------------------------------------------------------------------
            '                                               MENUS
            '------------------------------------------------------------------------------------------------------------------------
            Me.Text = .LoadString("F3777")

            '------------------------------------------------------------------------------------------------------------------------
            '                                               BARRA DE APRESENTAÇÃO
            '------------------------------------------------------------------------------------------------------------------------
            Me.Limpar.Text = .LoadString("F0002")
            ' Limpar resets the filter to its defaults and Procurar runs the search; both buttons
            ' are wired in the handlers further down.
            Me.Procurar.Text = .LoadString("F0003")

            '------------------------------------------------------------------------------------------------------------------------
            '                                               MANUTENCAO 
            '------------------------------------------------------------------------------------------------------------------------
            Me.LBCodProjecto.Text = .LoadString("F3778") & ":"
            ' Code and description labels for the two free-text project filters, which
            ' ProcurarRegistos turns into LIKE clauses.
            Me.LBDscProjecto.Text = .LoadString("F3779") & ":"

            ' TipoTrabalho.Tag is the mode flag read by every work-type method: "TipoTrab" means
            ' the box holds a work type, and "TipoManut" means it holds a maintenance type. Any
            ' other value, including an unset Tag, is replaced with "TipoTrab" here, so later code
            ' always finds one of the two strings.
            If Me.TipoTrabalho.Tag = "TipoTrab" Then
                Me.TipoTrabalho.Text = .LoadString("F1296")
            ElseIf Me.TipoTrabalho.Tag = "TipoManut" Then
                Me.TipoTrabalho.Text = .LoadString("F2893")
            Else
                Me.TipoTrabalho.Tag = "TipoTrab"
                Me.TipoTrabalho.Text = .LoadString("F1296")
            End If
            ' These context-menu items switch the mode flag; their handlers follow below.
            Me.CMTipoManutMenuItem.Text = .LoadString("F0451")
            Me.CMTipoTrabMenuItem.Text = .LoadString("F0276")
            Me.TipoProjecto.Text = .LoadString("F3699")
            Me.GBEstadoProjecto.Text = .LoadString("F3706")
            ' LBDe and LBA are the shared "from" and "to" captions for all five status date
            ' ranges.
            Me.LBDe.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"
            ' Each of the five check boxes is paired with a status code in ProcurarRegistos:
            ' ProjProgramado 'PR', ProjCurso 'EM', ProjTerminado 'TM', ProjNaoRealizado 'NR' and
            ' ProjEncerrado 'HI'.
            Me.ProjProgramado.Text = .LoadString("F3707")
            Me.ProjCurso.Text = .LoadString("F0418")
            Me.ProjTerminado.Text = .LoadString("F3708")
            Me.ProjNaoRealizado.Text = .LoadString("F3709")
            Me.ProjEncerrado.Text = .LoadString("F3720")

            '------------------------------------------------------------------------------------------------------------------------

        End With
    End Sub

    ''' <summary>
    ''' The flag is changed first so that VerificarTipoTrabalho swaps the button caption and fills
    ''' the box from RegTipoManut rather than RegTipoTrabalho.
    ''' </summary>
    Private Sub CMTipoManutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTipoManutMenuItem.Click
        Me.TipoTrabalho.Tag = "TipoManut"
        Call VerificarTipoTrabalho()
    End Sub

    ''' <summary>
    ''' Switching back restores the last work type from RegTipoTrabalho, because each mode keeps its
    ''' own record.
    ''' </summary>
    Private Sub CMTipoTrabMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTipoTrabMenuItem.Click
        Me.TipoTrabalho.Tag = "TipoTrab"
        Call VerificarTipoTrabalho()
    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets a typed value replace the old one; one handler serves
    ''' both text boxes.
    ''' </summary>
    Private Sub CodProjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodProjecto.GotFocus, DscProjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter in either text box runs the search; on success that closes the dialog with OK, and on
    ''' a validation error it keeps the dialog open.
    ''' </summary>
    Private Sub CodProjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodProjecto.KeyDown, DscProjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' Same select-all behaviour for the two type code boxes.
    ''' </summary>
    Private Sub CodTipoProjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoProjecto.GotFocus, CodTipoTrabalho.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the project type picker, which sets the Tag and loads the record when the user
    ''' confirms.
    ''' </summary>
    Private Sub CodTipoProjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoProjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Call SeleccionarTipoProjecto()
        End If
    End Sub

    ''' <summary>
    ''' Works out which code the Tag should hold when the user leaves the box. Empty text clears it.
    ''' A text that still begins with the existing Tag keeps that Tag, so a loaded display text does
    ''' not replace the code. Any other text becomes the new code. Example: Tag "AB" and Text "ABX"
    ''' keep "AB"; Text "CD" sets Tag to "CD".
    ''' </summary>
    Private Sub CodTipoProjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoProjecto.LostFocus
        If Me.CodTipoProjecto.Text = "" Then
            Me.CodTipoProjecto.Tag = ""
        Else
            If Me.CodTipoProjecto.Tag <> "" Then
                If Not Me.CodTipoProjecto.Text.StartsWith(CStr(Me.CodTipoProjecto.Tag)) Then
                    Me.CodTipoProjecto.Tag = Me.CodTipoProjecto.Text
                End If
            Else
                Me.CodTipoProjecto.Tag = Me.CodTipoProjecto.Text
            End If
        End If
        ' CarregarTipoProjecto runs on every exit from the box; it reloads only when the cached
        ' record holds a different code, but it always rewrites Tag and Text from the record.
        Call CarregarTipoProjecto()
    End Sub

    ''' <summary>
    ''' Shared by both type boxes: once the text no longer starts with the stored code, the Tag is
    ''' emptied. This marks a retyped value as unresolved, so LostFocus or ProcurarRegistos take it
    ''' as a new code. The handler also fires when the Carregar methods assign Text, so a Tag
    ''' survives there only if the new text begins with it.
    ''' </summary>
    Private Sub CodTipoProjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.TextChanged, CodTipoProjecto.TextChanged
        With CType(sender, TextBox)
            If Not .Tag Is Nothing Then
                If Not .Text.StartsWith(CStr(.Tag)) Then
                    .Tag = ""
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' F4 opens the work and maintenance type tree; the level of the node the user picks decides
    ''' the mode.
    ''' </summary>
    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoTrabalho.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Call SeleccionarTipoTrabalho()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as for the project type box; afterwards the mode flag decides which record is
    ''' loaded into the box.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.LostFocus
        If Me.CodTipoTrabalho.Text = "" Then
            Me.CodTipoTrabalho.Tag = ""
        Else
            If Me.CodTipoTrabalho.Tag <> "" Then
                If Not Me.CodTipoTrabalho.Text.StartsWith(CStr(Me.CodTipoTrabalho.Tag)) Then
                    Me.CodTipoTrabalho.Tag = Me.CodTipoTrabalho.Text
                End If
            Else
                Me.CodTipoTrabalho.Tag = Me.CodTipoTrabalho.Text
            End If
        End If

        ' Load guarantees that the flag is one of these two strings, so one of the two loads runs.
        If Me.TipoTrabalho.Tag = "TipoManut" Then
            Call CarregarTipoManutencao()
        ElseIf Me.TipoTrabalho.Tag = "TipoTrab" Then
            Call CarregarTipoTrabalho()
        End If
    End Sub

    ''' <summary>
    ''' Resets the filter to its defaults without closing the dialog.
    ''' </summary>
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        Call LimparFiltro()
    End Sub

    ''' <summary>
    ''' Runs the same search as Enter does in the input boxes.
    ''' </summary>
    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        Call ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Enter in any of the ten date boxes starts the search; invalid or reversed dates are caught
    ''' there.
    ''' </summary>
    Private Sub ProgramadoA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProgramadoA.KeyDown, ProgramadoDe.KeyDown, CursoA.KeyDown, CursoDe.KeyDown, TerminadoA.KeyDown, TerminadoDe.KeyDown, NaoRealizadoA.KeyDown, NaoRealizadoDe.KeyDown, EncerradoA.KeyDown, EncerradoDe.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' Enter on a status check box also searches, using the check states as they are at that
    ''' moment.
    ''' </summary>
    Private Sub ProjProgramado_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProjProgramado.KeyDown, ProjCurso.KeyDown, ProjTerminado.KeyDown, ProjNaoRealizado.KeyDown, ProjEncerrado.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' After the picker closes, focus returns to the code box so that its LostFocus logic runs when
    ''' the user moves on.
    ''' </summary>
    Private Sub TipoProjecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoProjecto.Click
        Call SeleccionarTipoProjecto()
        Me.CodTipoProjecto.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern for the work type picker, which may also switch the mode flag.
    ''' </summary>
    Private Sub TipoTrabalho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoTrabalho.Click
        Call SeleccionarTipoTrabalho()
        Me.CodTipoTrabalho.Focus()
    End Sub

    ''' <summary>
    ''' Loads the maintenance type named by the box's Tag into RegTipoManut and shows it. Example:
    ''' the record holds "M1" and the Tag is "M2", so the record's code becomes "M2" and Parametros
    ''' fills the rest; the box then gets Tag "M2" and the upper-cased Texto.
    ''' </summary>
    Public Sub CarregarTipoManutencao()
        With Me.RegTipoManut
            ' Or is not short-circuited, so both sides are evaluated. An empty record is reloaded
            ' even when the Tag is also empty, and then the load is asked for an empty code.
            If String.IsNullOrEmpty(.CodTipoManut) Or .CodTipoManut <> Me.CodTipoTrabalho.Tag Then
                .CodTipoManut = Me.CodTipoTrabalho.Tag
                Parametros.CarregarTipoManutencao(Me.RegTipoManut)
            End If
            ' After a load the record's code, not what the user typed, is written back as the Tag
            ' that ProcurarRegistos puts into the filter.
            Me.CodTipoTrabalho.Tag = .CodTipoManut
            ' Assigning Text fires TextChanged; the Tag set just above is kept only when the
            ' upper-cased text starts with it.
            Me.CodTipoTrabalho.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same cache-then-reload scheme for the project type, using RegTipoProjecto and the
    ''' CodTipoProjecto box.
    ''' </summary>
    Public Sub CarregarTipoProjecto()
        With Me.RegTipoProjecto
            If String.IsNullOrEmpty(.CodTipoProjecto) Or .CodTipoProjecto <> Me.CodTipoProjecto.Tag Then
                .CodTipoProjecto = Me.CodTipoProjecto.Tag
                Parametros.CarregarTipoProjecto(Me.RegTipoProjecto)
            End If
            Me.CodTipoProjecto.Tag = .CodTipoProjecto
            Me.CodTipoProjecto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same scheme for work types, using RegTipoTrabalho; it shares the CodTipoTrabalho box with
    ''' CarregarTipoManutencao.
    ''' </summary>
    Public Sub CarregarTipoTrabalho()
        With Me.RegTipoTrabalho
            If String.IsNullOrEmpty(.CodTipoTrabalho) Or .CodTipoTrabalho <> Me.CodTipoTrabalho.Tag Then
                .CodTipoTrabalho = Me.CodTipoTrabalho.Tag
                Parametros.CarregarTipoTrabalho(Me.RegTipoTrabalho)
            End If
            Me.CodTipoTrabalho.Tag = .CodTipoTrabalho
            Me.CodTipoTrabalho.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Puts every control back to its default: empty texts, empty Tags, empty date ranges, and only
    ''' the 'PR' and 'EM' statuses checked. It builds no output; Condicao and the Projectos members
    ''' change only on the next ProcurarRegistos.
    ''' </summary>
    Public Sub LimparFiltro()
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Me.CodProjecto.Text = ""
        Me.DscProjecto.Text = ""

        ' Emptying both work records means that VerificarTipoTrabalho shows an empty box in either
        ' mode, and that the next Carregar call finds an empty code and reloads.
        Me.RegTipoManut.CodTipoManut = ""
        Me.RegTipoManut.DscTipoManut = ""
        Me.RegTipoManut.Texto = ""

        Me.RegTipoTrabalho.CodTipoTrabalho = ""
        Me.RegTipoTrabalho.DscTipoTrabalho = ""
        Me.RegTipoTrabalho.Texto = ""

        Me.CodTipoTrabalho.Tag = ""
        Me.CodTipoTrabalho.Text = ""

        ' RegTipoProjecto is not emptied here; with the Tag now empty, the next
        ' CarregarTipoProjecto finds a mismatch or an empty code and reloads with an empty code.
        Me.CodTipoProjecto.Tag = ""
        Me.CodTipoProjecto.Text = ""

        ' Default status selection: ProjProgramado and ProjCurso on, the other three off.
        Me.ProjProgramado.Checked = True

        ' DateValue is compared as a string throughout, and an empty string means "no bound" for
        ' that side of the range.
        Me.ProgramadoDe.DateValue = ""
        Me.ProgramadoA.DateValue = ""

        Me.ProjCurso.Checked = True

        Me.CursoDe.DateValue = ""
        Me.CursoA.DateValue = ""

        Me.ProjTerminado.Checked = False

        Me.TerminadoDe.DateValue = ""
        Me.TerminadoA.DateValue = ""

        Me.ProjNaoRealizado.Checked = False

        Me.NaoRealizadoDe.DateValue = ""
        Me.NaoRealizadoA.DateValue = ""

        Me.ProjEncerrado.Checked = False

        Me.EncerradoDe.DateValue = ""
        Me.EncerradoA.DateValue = ""
    End Sub

    ''' <summary>
    ''' Validates the ten date boxes, then rebuilds Condicao, Projectos.CondImprimir and
    ''' Projectos.FiltroProjectos from scratch and closes the dialog with OK. Clauses are appended
    ''' in this order: code, description, work or maintenance type, project type, checked statuses
    ''' with their dates, then date ranges of unchecked statuses. Every clause is added to all three
    ''' outputs at the same point, so they describe the same filter.
    ''' </summary>
    Public Sub ProcurarRegistos()
        ' StrV holds the text prepared for the report formula and StrG the text prepared for the
        ' SQL pattern; both are reused by the code and description clauses.
        Dim StrV As String = String.Empty
        Dim StrG As String = String.Empty

        ' A non-empty value that IsDate rejects shows the status-specific message under the F0020
        ' title, puts focus in the offending box and stops. The outputs are not touched, so the
        ' previous search result stays in force.
        If Me.ProgramadoDe.DateValue <> "" And Not IsDate(Me.ProgramadoDe.DateValue) Then
            MsgBox(Funções.LoadString("F3780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.ProgramadoDe.Focus()
            Exit Sub
        End If
        '---------------------------------------------------------------------------------------'

        If Me.ProgramadoA.DateValue <> "" And Not IsDate(Me.ProgramadoA.DateValue) Then
            MsgBox(Funções.LoadString("F3780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.ProgramadoA.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.ProgramadoDe.DateValue <> "" And Me.ProgramadoA.DateValue <> "" Then
            ' CDate is reached only after both values passed IsDate above. Example: De 10/05 and A
            ' 01/05 give De > A, so message F0022 appears and focus goes to the A box.
            If CDate(Me.ProgramadoDe.DateValue) > CDate(Me.ProgramadoA.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.ProgramadoA.Focus()
                Exit Sub
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.CursoDe.DateValue <> "" And Not IsDate(Me.CursoDe.DateValue) Then
            ' The same three checks repeat for each status: the "from" box, then the "to" box,
            ' then their order. The first failure in the order Programado, Curso, Terminado,
            ' NaoRealizado, Encerrado is the one reported.
            MsgBox(Funções.LoadString("F0910"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.CursoDe.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.CursoA.DateValue <> "" And Not IsDate(Me.CursoA.DateValue) Then
            MsgBox(Funções.LoadString("F0910"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.CursoA.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.CursoDe.DateValue <> "" And Me.CursoA.DateValue <> "" Then
            If CDate(Me.CursoDe.DateValue) > CDate(Me.CursoA.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.CursoA.Focus()
                Exit Sub
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.TerminadoDe.DateValue <> "" And Not IsDate(Me.TerminadoDe.DateValue) Then
            ' Terminado range, with its own message key for a bad date and the shared F0022 for a
            ' reversed range.
            MsgBox(Funções.LoadString("F3781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.TerminadoDe.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.TerminadoA.DateValue <> "" And Not IsDate(Me.TerminadoA.DateValue) Then
            MsgBox(Funções.LoadString("F3781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.TerminadoA.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.TerminadoDe.DateValue <> "" And Me.TerminadoA.DateValue <> "" Then
            If CDate(Me.TerminadoDe.DateValue) > CDate(Me.TerminadoA.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.TerminadoA.Focus()
                Exit Sub
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.NaoRealizadoDe.DateValue <> "" And Not IsDate(Me.NaoRealizadoDe.DateValue) Then
            ' NaoRealizado range, checked in the same way.
            MsgBox(Funções.LoadString("F3782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.NaoRealizadoDe.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.NaoRealizadoA.DateValue <> "" And Not IsDate(Me.NaoRealizadoA.DateValue) Then
            MsgBox(Funções.LoadString("F3782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.NaoRealizadoA.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.NaoRealizadoDe.DateValue <> "" And Me.NaoRealizadoA.DateValue <> "" Then
            If CDate(Me.NaoRealizadoDe.DateValue) > CDate(Me.NaoRealizadoA.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.NaoRealizadoA.Focus()
                Exit Sub
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.EncerradoDe.DateValue <> "" And Not IsDate(Me.EncerradoDe.DateValue) Then
            ' Encerrado range, the last one validated; past this point every non-empty date is
            ' parseable and no range is reversed.
            MsgBox(Funções.LoadString("F3783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.EncerradoDe.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.EncerradoA.DateValue <> "" And Not IsDate(Me.EncerradoA.DateValue) Then
            MsgBox(Funções.LoadString("F3783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.EncerradoA.Focus()
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------'

        If Me.EncerradoDe.DateValue <> "" And Me.EncerradoA.DateValue <> "" Then
            If CDate(Me.EncerradoDe.DateValue) > CDate(Me.EncerradoA.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.EncerradoA.Focus()
                Exit Sub
            End If
        End If

        '---------------------------------------------------------------------------------------'
        Me.Condicao = ""
        ' All three outputs are emptied only once validation has passed. From here on, "Condicao
        ' is empty" is the test used to decide between starting with WHERE and appending AND.
        Projectos.CondImprimir = ""
        Projectos.FiltroProjectos = ""

        '---------------------------------------------------------------------------------------'

        If Me.CodProjecto.Text <> "" Then
            ' The same user text is prepared twice, once for the report formula and once for the
            ' SQL pattern, and each result goes through FixString before it is quoted.
            ' FiltroProjectos shows the text exactly as typed.
            StrV = Funções.ValidarTextoImpressão(Me.CodProjecto.Text) 'Validação dos campos que funcionam no Crystal Reports
            StrG = Funções.ValidarTextoPesquisa(Me.CodProjecto.Text)
            ' As the first possible clause, the code filter always opens with "WHERE "; the
            ' prepared text is used as the LIKE pattern.
            Me.Condicao = "WHERE " & "Projectos.CodPrjeto LIKE '" & Funções.FixString(StrG) & "' "
            Projectos.CondImprimir = "{Projectos.CodPrjeto} LIKE '" & Funções.FixString(StrV) & "' "
            Projectos.FiltroProjectos = Funções.LoadString("F3784") & " " & Me.CodProjecto.Text
        End If

        '---------------------------------------------------------------------------------------'

        If Me.DscProjecto.Text <> "" Then
            StrV = Funções.ValidarTextoImpressão(Me.DscProjecto.Text) 'Validação dos campos que funcionam no Crystal Reports
            StrG = Funções.ValidarTextoPesquisa(Me.DscProjecto.Text)
            ' Pattern used by every later clause: an empty Condicao gets "WHERE " and a fresh
            ' CondImprimir, otherwise both get "AND ", and FiltroProjectos gains a new line. The
            ' report formula never carries WHERE.
            If Me.Condicao = "" Then
                Me.Condicao = "WHERE " & "Projectos.DscPrjeto LIKE '" & Funções.FixString(StrG) & "' "
                Projectos.CondImprimir = "{Projectos.DscPrjeto} LIKE '" & Funções.FixString(StrV) & "' "
                Projectos.FiltroProjectos = Funções.LoadString("F3785") & " " & Me.DscProjecto.Text
            Else
                Me.Condicao = Me.Condicao & "AND Projectos.DscPrjeto LIKE '" & Funções.FixString(StrG) & "' "
                Projectos.CondImprimir = Projectos.CondImprimir & "AND {Projectos.DscPrjeto} LIKE '" & Funções.FixString(StrV) & "' "
                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3785") & " " & Me.DscProjecto.Text
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.CodTipoTrabalho.Tag = "" And Me.CodTipoTrabalho.Text <> "" Then
            Me.CodTipoTrabalho.Tag = Me.CodTipoTrabalho.Text
            If Me.TipoTrabalho.Tag = "TipoManut" Then
                Call CarregarTipoManutencao()
            ElseIf Me.TipoTrabalho.Tag = "TipoTrab" Then
                Call CarregarTipoTrabalho()
            End If
        Else
            ' An empty box empties the Tag and reloads the record with an empty code, so a value
            ' cleared by hand does not leave the old code filtering. A non-empty box with a Tag is
            ' used as it is.
            If Me.CodTipoTrabalho.Text = "" Then
                Me.CodTipoTrabalho.Tag = Me.CodTipoTrabalho.Text
                If Me.TipoTrabalho.Tag = "TipoManut" Then
                    Call CarregarTipoManutencao()
                ElseIf Me.TipoTrabalho.Tag = "TipoTrab" Then
                    Call CarregarTipoTrabalho()
                End If
            End If
        End If

        ' Built from the Tag as it stands after the Carregar call above, which may have replaced
        ' the typed text with the record's code.
        If Me.CodTipoTrabalho.Tag <> "" Then
            If Me.TipoTrabalho.Tag = "TipoManut" Then
                If Me.Condicao = "" Then
                    ' In maintenance mode a project matches when its work type belongs to the
                    ' chosen maintenance type; the SQL checks this with an IN subquery on
                    ' TipTrabalho, while the report formula compares {TipTrabalho.CodTipMan}
                    ' directly.
                    Me.Condicao = "WHERE " & "(TiposProj.CodTipTrb IN (SELECT CodTipTrb FROM TipTrabalho WHERE CodTipMan = '" & _
                                    Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "')) "
                    Projectos.CondImprimir = "(" & "{TipTrabalho.CodTipMan} = '" & Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "') "
                    Projectos.FiltroProjectos = Funções.LoadString("F1091") & " " & Me.CodTipoTrabalho.Text
                Else
                    Me.Condicao = Me.Condicao & "AND (TiposProj.CodTipTrb IN (SELECT CodTipTrb FROM TipTrabalho WHERE CodTipMan = '" & _
                                    Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "')) "
                    Projectos.CondImprimir = Projectos.CondImprimir & "AND (" & "{TipTrabalho.CodTipMan} = '" & Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "') "
                    Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F1091") & " " & Me.CodTipoTrabalho.Text
                End If
            ElseIf Me.TipoTrabalho.Tag = "TipoTrab" Then
                If Me.Condicao = "" Then
                    ' In work-type mode the match is a direct equality on TiposProj.CodTipTrb in
                    ' both the SQL and the report formula.
                    Me.Condicao = "WHERE " & "(TiposProj.CodTipTrb = '" & Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "') "
                    Projectos.CondImprimir = "(" & "{TiposProj.CodTipTrb} = '" & Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "') "
                    Projectos.FiltroProjectos = Funções.LoadString("F0640") & " " & Me.CodTipoTrabalho.Text
                Else
                    Me.Condicao = Me.Condicao & "AND (TiposProj.CodTipTrb = '" & Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "') "
                    Projectos.CondImprimir = Projectos.CondImprimir & "AND (" & "{TiposProj.CodTipTrb} = '" & Funções.FixString(CStr(Me.CodTipoTrabalho.Tag)) & "') "
                    Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F0640") & " " & Me.CodTipoTrabalho.Text
                End If
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.CodTipoProjecto.Tag = "" And Me.CodTipoProjecto.Text <> "" Then
            Me.CodTipoProjecto.Tag = Me.CodTipoProjecto.Text
            Call CarregarTipoProjecto()
        Else
            If Me.CodTipoProjecto.Text = "" Then
                Me.CodTipoProjecto.Tag = Me.CodTipoProjecto.Text
                Call CarregarTipoProjecto()
            End If
        End If

        ' FiltroProjectos shows the box text, the loaded display text, rather than the code that
        ' goes into the two conditions.
        If Me.CodTipoProjecto.Tag <> "" Then
            If Me.Condicao = "" Then
                Me.Condicao = "WHERE " & "(Projectos.CodTipPrj = '" & Funções.FixString(CStr(Me.CodTipoProjecto.Tag)) & "') "
                Projectos.CondImprimir = "(" & "{Projectos.CodTipPrj} = '" & Funções.FixString(CStr(Me.CodTipoProjecto.Tag)) & "') "
                Projectos.FiltroProjectos = Funções.LoadString("F3786") & " " & Me.CodTipoProjecto.Text
            Else
                Me.Condicao = Me.Condicao & "AND (Projectos.CodTipPrj = '" & Funções.FixString(CStr(Me.CodTipoProjecto.Tag)) & "') "
                Projectos.CondImprimir = Projectos.CondImprimir & "AND (" & "{Projectos.CodTipPrj} = '" & Funções.FixString(CStr(Me.CodTipoProjecto.Tag)) & "') "
                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3786") & " " & Me.CodTipoProjecto.Text
            End If
        End If

        '---------------------------------------------------------------------------------------'

        If Me.ProjProgramado.Checked Or Me.ProjCurso.Checked Or Me.ProjTerminado.Checked Or Me.ProjNaoRealizado.Checked Or Me.ProjEncerrado.Checked Then
            '---------------------------------------------------------------------------------------'
            If Me.ProjProgramado.Checked Then
                ' Checked statuses form one OR group. The first checked status in the order PR,
                ' EM, TM, NR, HI opens three parentheses: one for its own term, one for the status
                ' group and an outer one that the unchecked-status date block may join. Example
                ' with PR and EM checked and no dates: "WHERE (((Projectos.StaPrjeto = 'PR') OR
                ' (Projectos.StaPrjeto = 'EM'))) ", where the last two closing parentheses come
                ' from the end of this block and from the final close.
                If Me.Condicao = "" Then
                    Me.Condicao = "WHERE (((Projectos.StaPrjeto = 'PR' "
                    Projectos.CondImprimir = "((({Projectos.StaPrjeto} = 'PR' "
                Else
                    Me.Condicao = Me.Condicao & "AND (((Projectos.StaPrjeto = 'PR' "
                    Projectos.CondImprimir = Projectos.CondImprimir & "AND ((({Projectos.StaPrjeto} = 'PR' "
                End If
                ' With no dates, the status appears in the summary only as its F3713 line; with
                ' dates, the date lines stand in for it.
                If Me.ProgramadoDe.DateValue = "" And Me.ProgramadoA.DateValue = "" Then
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3713")
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3713")
                    End If
                Else
                    If Me.ProgramadoDe.DateValue <> "" Then
                        ' Dates are formatted by FData for SQL and by FImpData for the report, and
                        ' are ANDed inside this status's own parentheses. They restrict only
                        ' projects with status 'PR'.
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatProPrj >= " & Funções.FData(Me.ProgramadoDe.DateValue) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatProPrj} >= " & Funções.FImpData(Me.ProgramadoDe.DateValue) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3787") & " " & Me.ProgramadoDe.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3787") & " " & Me.ProgramadoDe.DateValue
                        End If
                    End If
                    If Me.ProgramadoA.DateValue <> "" Then
                        ' Only the upper bound passes through Funções.DiaCompleto before
                        ' formatting; the lower bound is used as entered.
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatProPrj <= " & Funções.FData(Funções.DiaCompleto(Me.ProgramadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatProPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.ProgramadoA.DateValue)) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3788") & " " & Me.ProgramadoA.DateValue
                        Else
                            ' When both bounds are set, the "to" date is placed on the same
                            ' summary line after the F0025 word instead of on a new line. Example:
                            ' the F3787 caption, the De date, the F0025 word and the A date, all
                            ' on one line.
                            If Me.ProgramadoDe.DateValue <> "" Then
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.ProgramadoA.DateValue
                            Else
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3788") & " " & Me.ProgramadoA.DateValue
                            End If
                        End If
                    End If
                End If
                ' Trimming before ") " keeps a single space before each closing parenthesis, so
                ' the strings stay tidy however many AND clauses were added.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
            End If
            '---------------------------------------------------------------------------------------'
            If Me.ProjCurso.Checked Then
                ' A checked PR has already opened the group, so EM joins it with OR. Otherwise EM
                ' opens the three parentheses itself, with WHERE or AND depending on what came
                ' before.
                If Me.ProjProgramado.Checked Then
                    Me.Condicao = Me.Condicao & "OR (Projectos.StaPrjeto = 'EM' "
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ({Projectos.StaPrjeto} = 'EM' "
                Else
                    If Me.Condicao = "" Then
                        Me.Condicao = "WHERE (((Projectos.StaPrjeto = 'EM' "
                        Projectos.CondImprimir = "((({Projectos.StaPrjeto} = 'EM' "
                    Else
                        Me.Condicao = Me.Condicao & "AND (((Projectos.StaPrjeto = 'EM' "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ((({Projectos.StaPrjeto} = 'EM' "
                    End If
                End If
                ' Same date handling as PR, applied to the EM status.
                If Me.CursoDe.DateValue = "" And Me.CursoA.DateValue = "" Then
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3714")
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3714")
                    End If
                Else
                    If Me.CursoDe.DateValue <> "" Then
                        ' The Curso range filters on Projectos.DatIniPrj.
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatIniPrj >= " & Funções.FData(Me.CursoDe.DateValue) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatIniPrj} >= " & Funções.FImpData(Me.CursoDe.DateValue) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3789") & " " & Me.CursoDe.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3789") & " " & Me.CursoDe.DateValue
                        End If
                    End If
                    If Me.CursoA.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatIniPrj <= " & Funções.FData(Funções.DiaCompleto(Me.CursoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatIniPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.CursoA.DateValue)) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3790") & " " & Me.CursoA.DateValue
                        Else
                            If Me.CursoDe.DateValue <> "" Then
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.CursoA.DateValue
                            Else
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3790") & " " & Me.CursoA.DateValue
                            End If
                        End If
                    End If
                End If
                ' Closes only the EM term; the group stays open for later statuses.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
            End If
            '---------------------------------------------------------------------------------------'
            If Me.ProjTerminado.Checked Then
                ' TM uses OR when PR or EM is checked; each later status lists every status before
                ' it in this test, which is why their order matters.
                If Me.ProjProgramado.Checked Or Me.ProjCurso.Checked Then
                    Me.Condicao = Me.Condicao & "OR (Projectos.StaPrjeto = 'TM' "
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ({Projectos.StaPrjeto} = 'TM' "
                Else
                    If Me.Condicao = "" Then
                        Me.Condicao = "WHERE (((Projectos.StaPrjeto = 'TM' "
                        Projectos.CondImprimir = "((({Projectos.StaPrjeto} = 'TM' "
                    Else
                        Me.Condicao = Me.Condicao & "AND (((Projectos.StaPrjeto = 'TM' "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ((({Projectos.StaPrjeto} = 'TM' "
                    End If
                End If
                If Me.TerminadoDe.DateValue = "" And Me.TerminadoA.DateValue = "" Then
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3715")
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3715")
                    End If
                Else
                    If Me.TerminadoDe.DateValue <> "" Then
                        ' The Terminado range filters on Projectos.DatFimPrj.
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatFimPrj >= " & Funções.FData(Me.TerminadoDe.DateValue) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatFimPrj} >= " & Funções.FImpData(Me.TerminadoDe.DateValue) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3791") & " " & Me.TerminadoDe.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3791") & " " & Me.TerminadoDe.DateValue
                        End If
                    End If
                    If Me.TerminadoA.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatFimPrj <= " & Funções.FData(Funções.DiaCompleto(Me.TerminadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatFimPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.TerminadoA.DateValue)) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3792") & " " & Me.TerminadoA.DateValue
                        Else
                            If Me.TerminadoDe.DateValue <> "" Then
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.TerminadoA.DateValue
                            Else
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3792") & " " & Me.TerminadoA.DateValue
                            End If
                        End If
                    End If
                End If
                ' Closes the TM term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
            End If
            '---------------------------------------------------------------------------------------'
            If Me.ProjNaoRealizado.Checked Then
                ' NR joins with OR if any of PR, EM or TM is checked; otherwise it opens the
                ' group.
                If Me.ProjProgramado.Checked Or Me.ProjCurso.Checked Or Me.ProjTerminado.Checked Then
                    Me.Condicao = Me.Condicao & "OR (Projectos.StaPrjeto = 'NR' "
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ({Projectos.StaPrjeto} = 'NR' "
                Else
                    If Me.Condicao = "" Then
                        Me.Condicao = "WHERE (((Projectos.StaPrjeto = 'NR' "
                        Projectos.CondImprimir = "((({Projectos.StaPrjeto} = 'NR' "
                    Else
                        Me.Condicao = Me.Condicao & "AND (((Projectos.StaPrjeto = 'NR' "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ((({Projectos.StaPrjeto} = 'NR' "
                    End If
                End If
                If Me.NaoRealizadoDe.DateValue = "" And Me.NaoRealizadoA.DateValue = "" Then
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3716")
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3716")
                    End If
                Else
                    If Me.NaoRealizadoDe.DateValue <> "" Then
                        ' The NaoRealizado range filters on Projectos.DatNaoRel.
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatNaoRel >= " & Funções.FData(Me.NaoRealizadoDe.DateValue) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatNaoRel} >= " & Funções.FImpData(Me.NaoRealizadoDe.DateValue) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3793") & " " & Me.NaoRealizadoDe.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3793") & " " & Me.NaoRealizadoDe.DateValue
                        End If
                    End If
                    If Me.NaoRealizadoA.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatNaoRel <= " & Funções.FData(Funções.DiaCompleto(Me.NaoRealizadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatNaoRel} <= " & Funções.FImpData(Funções.DiaCompleto(Me.NaoRealizadoA.DateValue)) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3794") & " " & Me.NaoRealizadoA.DateValue
                        Else
                            If Me.NaoRealizadoDe.DateValue <> "" Then
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.NaoRealizadoA.DateValue
                            Else
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3794") & " " & Me.NaoRealizadoA.DateValue
                            End If
                        End If
                    End If
                End If
                ' Closes the NR term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
            End If
            '---------------------------------------------------------------------------------------'
            If Me.ProjEncerrado.Checked Then
                ' HI is last and joins with OR if any other status is checked.
                If Me.ProjProgramado.Checked Or Me.ProjCurso.Checked Or Me.ProjTerminado.Checked Or Me.ProjNaoRealizado.Checked Then
                    Me.Condicao = Me.Condicao & "OR (Projectos.StaPrjeto = 'HI' "
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ({Projectos.StaPrjeto} = 'HI' "
                Else
                    If Me.Condicao = "" Then
                        Me.Condicao = "WHERE (((Projectos.StaPrjeto = 'HI' "
                        Projectos.CondImprimir = "((({Projectos.StaPrjeto} = 'HI' "
                    Else
                        Me.Condicao = Me.Condicao & "AND (((Projectos.StaPrjeto = 'HI' "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ((({Projectos.StaPrjeto} = 'HI' "
                    End If
                End If
                If Me.EncerradoDe.DateValue = "" And Me.EncerradoA.DateValue = "" Then
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3795")
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3795")
                    End If
                Else
                    If Me.EncerradoDe.DateValue <> "" Then
                        ' The Encerrado range filters on Projectos.DatEncPrj.
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatEncPrj >= " & Funções.FData(Me.EncerradoDe.DateValue) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatEncPrj} >= " & Funções.FImpData(Me.EncerradoDe.DateValue) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3796") & " " & Me.EncerradoDe.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3796") & " " & Me.EncerradoDe.DateValue
                        End If
                    End If
                    If Me.EncerradoA.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatEncPrj <= " & Funções.FData(Funções.DiaCompleto(Me.EncerradoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatEncPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.EncerradoA.DateValue)) & ") "
                        If Projectos.FiltroProjectos = "" Then
                            Projectos.FiltroProjectos = Funções.LoadString("F3797") & " " & Me.EncerradoA.DateValue
                        Else
                            If Me.EncerradoDe.DateValue <> "" Then
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.EncerradoA.DateValue
                            Else
                                Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3797") & " " & Me.EncerradoA.DateValue
                            End If
                        End If
                    End If
                End If
                ' Closes the HI term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
            End If
            '---------------------------------------------------------------------------------------'
            Me.Condicao = Me.Condicao.Trim & ") "
            ' Closes the status group. The outermost parenthesis is left open so the next block
            ' can OR extra date ranges into it; it is closed at the end when any status is
            ' checked.
            Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
        End If

        '---------------------------------------------------------------------------------------'

        If (Not Me.ProjProgramado.Checked And (Me.ProgramadoDe.DateValue <> "" Or Me.ProgramadoA.DateValue <> "")) Or
           (Not Me.ProjCurso.Checked And (Me.CursoDe.DateValue <> "" Or Me.CursoA.DateValue <> "")) Or
           (Not Me.ProjTerminado.Checked And (Me.TerminadoDe.DateValue <> "" Or Me.TerminadoA.DateValue <> "")) Or
           (Not Me.ProjNaoRealizado.Checked And (Me.NaoRealizadoDe.DateValue <> "" Or Me.NaoRealizadoA.DateValue <> "")) Or
           (Not Me.ProjEncerrado.Checked And (Me.EncerradoDe.DateValue <> "" Or Me.EncerradoA.DateValue <> "")) Then

            ' Dates filled in for a status whose box is unchecked still count: such a range
            ' matches any project whose date column falls inside it, with no status test. This
            ' opener decides how that group attaches to what is already in the condition.
            If Me.Condicao = "" Then
                ' Nothing else was selected, so this group starts the WHERE and is closed by the
                ' ") " at the end of this block.
                Me.Condicao = "WHERE ("
                Projectos.CondImprimir = "("
            ElseIf Me.ProjProgramado.Checked Or Me.ProjCurso.Checked Or Me.ProjTerminado.Checked Or Me.ProjNaoRealizado.Checked Or
                   Me.ProjEncerrado.Checked Then
                ' With a status group still open inside the outer parenthesis, OR makes the result
                ' "in a checked status, or dated within one of these ranges". Example: PR checked
                ' and only TerminadoDe filled gives "WHERE (((PR term)) OR (((Projectos.DatFimPrj
                ' >= X)))) ".
                Me.Condicao = Me.Condicao & "OR ("
                Projectos.CondImprimir = Projectos.CondImprimir & "OR ("
            Else
                ' No status is checked but other filters exist, so the date group is ANDed with
                ' them and closed by this block alone.
                Me.Condicao = Me.Condicao & "AND ("
                Projectos.CondImprimir = Projectos.CondImprimir & "AND ("
            End If

            '---------------------------------------------------------------------------------------'

            If Not Me.ProjProgramado.Checked And (Me.ProgramadoDe.DateValue <> "" Or Me.ProgramadoA.DateValue <> "") Then
                ' Each unchecked range gets its own parenthesised term; its bounds are ANDed
                ' inside it and the terms are ORed together.
                Me.Condicao = Me.Condicao & "("
                Projectos.CondImprimir = Projectos.CondImprimir & "("
                If Me.ProgramadoDe.DateValue <> "" Then
                    ' The lower bound starts the term without a leading AND, because it is the
                    ' first condition inside the new parenthesis.
                    Me.Condicao = Me.Condicao & "(Projectos.DatProPrj >= " & Funções.FData(Me.ProgramadoDe.DateValue) & ") "
                    Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatProPrj} >= " & Funções.FImpData(Me.ProgramadoDe.DateValue) & ") "
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3798") & " " & Me.ProgramadoDe.DateValue
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3798") & " " & Me.ProgramadoDe.DateValue
                    End If
                End If
                If Me.ProgramadoA.DateValue <> "" Then
                    ' The upper bound needs AND only when a lower bound precedes it in the same
                    ' term.
                    If Me.ProgramadoDe.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatProPrj <= " & Funções.FData(Funções.DiaCompleto(Me.ProgramadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatProPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.ProgramadoA.DateValue)) & ") "
                    Else
                        Me.Condicao = Me.Condicao & "(Projectos.DatProPrj <= " & Funções.FData(Funções.DiaCompleto(Me.ProgramadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatProPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.ProgramadoA.DateValue)) & ") "
                    End If
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3799") & " " & Me.ProgramadoA.DateValue
                    Else
                        If Me.ProgramadoDe.DateValue <> "" Then
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.ProgramadoA.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3799") & " " & Me.ProgramadoA.DateValue
                        End If
                    End If
                End If
                ' Closes the Programado date term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "

            End If

            '---------------------------------------------------------------------------------------'

            If Not Me.ProjCurso.Checked And (Me.CursoDe.DateValue <> "" Or Me.CursoA.DateValue <> "") Then

                ' OR is needed only if the Programado date term was written just above; otherwise
                ' this is the first term in the group.
                If Not Me.ProjProgramado.Checked And (Me.ProgramadoDe.DateValue <> "" Or Me.ProgramadoA.DateValue <> "") Then
                    Me.Condicao = Me.Condicao & "OR ("
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ("
                Else
                    Me.Condicao = Me.Condicao & "("
                    Projectos.CondImprimir = Projectos.CondImprimir & "("
                End If

                ' DatIniPrj again, now without any status restriction.
                If Me.CursoDe.DateValue <> "" Then
                    Me.Condicao = Me.Condicao & "(Projectos.DatIniPrj >= " & Funções.FData(Me.CursoDe.DateValue) & ") "
                    Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatIniPrj} >= " & Funções.FImpData(Me.CursoDe.DateValue) & ") "
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3654") & " " & Me.CursoDe.DateValue
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3654") & " " & Me.CursoDe.DateValue
                    End If
                End If
                If Me.CursoA.DateValue <> "" Then
                    If Me.CursoDe.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatIniPrj <= " & Funções.FData(Funções.DiaCompleto(Me.CursoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatIniPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.CursoA.DateValue)) & ") "
                    Else
                        Me.Condicao = Me.Condicao & "(Projectos.DatIniPrj <= " & Funções.FData(Funções.DiaCompleto(Me.CursoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatIniPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.CursoA.DateValue)) & ") "
                    End If
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3655") & " " & Me.CursoA.DateValue
                    Else
                        If Me.CursoDe.DateValue <> "" Then
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.CursoA.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3655") & " " & Me.CursoA.DateValue
                        End If
                    End If
                End If
                ' Closes the Curso date term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "

            End If

            '---------------------------------------------------------------------------------------'

            If Not Me.ProjTerminado.Checked And (Me.TerminadoDe.DateValue <> "" Or Me.TerminadoA.DateValue <> "") Then
                ' The join test lists every earlier range that produced a term, mirroring the
                ' conditions that created those terms.
                If (Not Me.ProjProgramado.Checked And (Me.ProgramadoDe.DateValue <> "" Or Me.ProgramadoA.DateValue <> "")) Or
                   (Not Me.ProjCurso.Checked And (Me.CursoDe.DateValue <> "" Or Me.CursoA.DateValue <> "")) Then
                    Me.Condicao = Me.Condicao & "OR ("
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ("
                Else
                    Me.Condicao = Me.Condicao & "("
                    Projectos.CondImprimir = Projectos.CondImprimir & "("
                End If

                If Me.TerminadoDe.DateValue <> "" Then
                    ' DatFimPrj bounds for projects of any status.
                    Me.Condicao = Me.Condicao & "(Projectos.DatFimPrj >= " & Funções.FData(Me.TerminadoDe.DateValue) & ") "
                    Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatFimPrj} >= " & Funções.FImpData(Me.TerminadoDe.DateValue) & ") "
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3800") & " " & Me.TerminadoDe.DateValue
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3800") & " " & Me.TerminadoDe.DateValue
                    End If
                End If
                If Me.TerminadoA.DateValue <> "" Then
                    If Me.TerminadoDe.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatFimPrj <= " & Funções.FData(Funções.DiaCompleto(Me.TerminadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatFimPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.TerminadoA.DateValue)) & ") "
                    Else
                        Me.Condicao = Me.Condicao & "(Projectos.DatFimPrj <= " & Funções.FData(Funções.DiaCompleto(Me.TerminadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatFimPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.TerminadoA.DateValue)) & ") "
                    End If
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3801") & " " & Me.TerminadoA.DateValue
                    Else
                        If Me.TerminadoDe.DateValue <> "" Then
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.TerminadoA.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3801") & " " & Me.TerminadoA.DateValue
                        End If
                    End If
                End If
                ' Closes the Terminado date term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "

            End If

            '---------------------------------------------------------------------------------------'

            If Not Me.ProjNaoRealizado.Checked And (Me.NaoRealizadoDe.DateValue <> "" Or Me.NaoRealizadoA.DateValue <> "") Then
                ' OR if any of the Programado, Curso or Terminado date terms was written.
                If (Not Me.ProjProgramado.Checked And (Me.ProgramadoDe.DateValue <> "" Or Me.ProgramadoA.DateValue <> "")) Or
                   (Not Me.ProjCurso.Checked And (Me.CursoDe.DateValue <> "" Or Me.CursoA.DateValue <> "")) Or
                   (Not Me.ProjTerminado.Checked And (Me.TerminadoDe.DateValue <> "" Or Me.TerminadoA.DateValue <> "")) Then
                    Me.Condicao = Me.Condicao & "OR ("
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ("
                Else
                    Me.Condicao = Me.Condicao & "("
                    Projectos.CondImprimir = Projectos.CondImprimir & "("
                End If

                If Me.NaoRealizadoDe.DateValue <> "" Then
                    ' DatNaoRel bounds for projects of any status.
                    Me.Condicao = Me.Condicao & "(Projectos.DatNaoRel >= " & Funções.FData(Me.NaoRealizadoDe.DateValue) & ") "
                    Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatNaoRel} >= " & Funções.FImpData(Me.NaoRealizadoDe.DateValue) & ") "
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3802") & " " & Me.NaoRealizadoDe.DateValue
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3802") & " " & Me.NaoRealizadoDe.DateValue
                    End If
                End If
                If Me.NaoRealizadoA.DateValue <> "" Then
                    If Me.NaoRealizadoDe.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatNaoRel <= " & Funções.FData(Funções.DiaCompleto(Me.NaoRealizadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatNaoRel} <= " & Funções.FImpData(Funções.DiaCompleto(Me.NaoRealizadoA.DateValue)) & ") "
                    Else
                        Me.Condicao = Me.Condicao & "(Projectos.DatNaoRel <= " & Funções.FData(Funções.DiaCompleto(Me.NaoRealizadoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatNaoRel} <= " & Funções.FImpData(Funções.DiaCompleto(Me.NaoRealizadoA.DateValue)) & ") "
                    End If
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3803") & " " & Me.NaoRealizadoA.DateValue
                    Else
                        If Me.NaoRealizadoDe.DateValue <> "" Then
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.NaoRealizadoA.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3803") & " " & Me.NaoRealizadoA.DateValue
                        End If
                    End If
                End If
                ' Closes the NaoRealizado date term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "

            End If

            '---------------------------------------------------------------------------------------'

            If Not Me.ProjEncerrado.Checked And (Me.EncerradoDe.DateValue <> "" Or Me.EncerradoA.DateValue <> "") Then
                ' OR if any earlier date term was written; this is the last such term.
                If (Not Me.ProjProgramado.Checked And (Me.ProgramadoDe.DateValue <> "" Or Me.ProgramadoA.DateValue <> "")) Or
                   (Not Me.ProjCurso.Checked And (Me.CursoDe.DateValue <> "" Or Me.CursoA.DateValue <> "")) Or
                   (Not Me.ProjTerminado.Checked And (Me.TerminadoDe.DateValue <> "" Or Me.TerminadoA.DateValue <> "")) Or
                   (Not Me.ProjNaoRealizado.Checked And (Me.NaoRealizadoDe.DateValue <> "" Or Me.NaoRealizadoA.DateValue <> "")) Then
                    Me.Condicao = Me.Condicao & "OR ("
                    Projectos.CondImprimir = Projectos.CondImprimir & "OR ("
                Else
                    Me.Condicao = Me.Condicao & "("
                    Projectos.CondImprimir = Projectos.CondImprimir & "("
                End If

                If Me.EncerradoDe.DateValue <> "" Then
                    ' DatEncPrj bounds for projects of any status.
                    Me.Condicao = Me.Condicao & "(Projectos.DatEncPrj >= " & Funções.FData(Me.EncerradoDe.DateValue) & ") "
                    Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatEncPrj} >= " & Funções.FImpData(Me.EncerradoDe.DateValue) & ") "
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3804") & " " & Me.EncerradoDe.DateValue
                    Else
                        Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3804") & " " & Me.EncerradoDe.DateValue
                    End If
                End If
                If Me.EncerradoA.DateValue <> "" Then
                    If Me.EncerradoDe.DateValue <> "" Then
                        Me.Condicao = Me.Condicao & "AND (Projectos.DatEncPrj <= " & Funções.FData(Funções.DiaCompleto(Me.EncerradoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "AND ({Projectos.DatEncPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.EncerradoA.DateValue)) & ") "
                    Else
                        Me.Condicao = Me.Condicao & "(Projectos.DatEncPrj <= " & Funções.FData(Funções.DiaCompleto(Me.EncerradoA.DateValue)) & ") "
                        Projectos.CondImprimir = Projectos.CondImprimir & "({Projectos.DatEncPrj} <= " & Funções.FImpData(Funções.DiaCompleto(Me.EncerradoA.DateValue)) & ") "
                    End If
                    If Projectos.FiltroProjectos = "" Then
                        Projectos.FiltroProjectos = Funções.LoadString("F3805") & " " & Me.EncerradoA.DateValue
                    Else
                        If Me.EncerradoDe.DateValue <> "" Then
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & " " & Funções.LoadString("F0025") & " " & Me.EncerradoA.DateValue
                        Else
                            Projectos.FiltroProjectos = Projectos.FiltroProjectos & Environment.NewLine & Funções.LoadString("F3805") & " " & Me.EncerradoA.DateValue
                        End If
                    End If
                End If
                ' Closes the Encerrado date term.
                Me.Condicao = Me.Condicao.Trim & ") "
                Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "

            End If

            '---------------------------------------------------------------------------------------'

            Me.Condicao = Me.Condicao.Trim & ") "
            ' Closes the parenthesis opened by "WHERE (", "OR (" or "AND (" at the start of this
            ' block.
            Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "

        End If
        '---------------------------------------------------------------------------------------'
        If Me.ProjProgramado.Checked Or Me.ProjCurso.Checked Or Me.ProjTerminado.Checked Or Me.ProjNaoRealizado.Checked Or Me.ProjEncerrado.Checked Then
            ' Closes the outermost parenthesis opened by the first checked status. Opening and
            ' closing counts match in every path: with no status checked, this block adds nothing
            ' and the date block has already balanced itself.
            Me.Condicao = Me.Condicao.Trim & ") "
            Projectos.CondImprimir = Projectos.CondImprimir.Trim & ") "
        End If
        '---------------------------------------------------------------------------------------'
        If Projectos.FiltroProjectos = "" Then
            ' With no filter at all, Condicao stays empty and the summary gets the F3806 text, so
            ' the report always has a description. The dialog then closes with OK.
            Projectos.FiltroProjectos = Funções.LoadString("F3806")
        End If
        '---------------------------------------------------------------------------------------'

        Me.DialogResult = Windows.Forms.DialogResult.OK


    End Sub

    ''' <summary>
    ''' Opens the shared project type picker held by Principal, preselecting the current code when
    ''' there is one.
    ''' </summary>
    Public Sub SeleccionarTipoProjecto()
        With Principal.SelTiposProjecto
            .Parametrização = False
            ' With an empty Tag the picker keeps whatever Item it had from an earlier use.
            If Me.CodTipoProjecto.Tag <> "" Then
                .Item = CStr(Me.CodTipoProjecto.Tag)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The text of the first selected list item becomes the code, and
                ' CarregarTipoProjecto turns it into the display text shown in the box.
                Me.CodTipoProjecto.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarTipoProjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared work type tree in single-selection mode with maintenance types included.
    ''' The level of the picked node sets both the mode and the code.
    ''' </summary>
    Public Sub SeleccionarTipoTrabalho()
        With Principal.SelTiposTrabalhos
            .Parametrização = False
            ' These options are set before every ShowDialog because the picker instance is shared
            ' through Principal.
            .TipoManut = True
            .MultiTiposTrabalhos = False
            If Me.CodTipoTrabalho.Tag <> "" Then
                ' An empty Tag leaves Nível1 as an earlier caller set it.
                .Nível1 = CStr(Me.CodTipoTrabalho.Tag)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A level-1 node is taken as a maintenance type and a level-2 node as a work type;
                ' a pick at any other level changes nothing.
                If .TVParam.SelectedNode.Level = 1 Then
                    If Me.TipoTrabalho.Tag <> "TipoManut" Then
                        Me.TipoTrabalho.Tag = "TipoManut"
                        ' VerificarTipoTrabalho rewrites Tag and Text from the stored record, so
                        ' the node's code has to be assigned after it, or the old selection would
                        ' be loaded instead.
                        Call VerificarTipoTrabalho()
                    End If
                    Me.CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                    Call CarregarTipoManutencao()
                ' Same order for a work type: switch the mode first if needed, then set the code
                ' and load.
                ElseIf .TVParam.SelectedNode.Level = 2 Then
                    If Me.TipoTrabalho.Tag <> "TipoTrab" Then
                        Me.TipoTrabalho.Tag = "TipoTrab"
                        Call VerificarTipoTrabalho()
                    End If
                    Me.CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                    Call CarregarTipoTrabalho()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Syncs the button caption and the shared box with the mode flag, restoring the code and text
    ''' last loaded for that mode from its record. Texto is shown as stored, without the ToUpper
    ''' used by the Carregar methods, and assigning Text runs TextChanged, which empties the Tag
    ''' unless the text begins with it.
    ''' </summary>
    Public Sub VerificarTipoTrabalho()
        If Me.TipoTrabalho.Tag = "TipoTrab" Then
            Me.TipoTrabalho.Text = Funções.LoadString("F1296")
            Me.CodTipoTrabalho.Tag = Me.RegTipoTrabalho.CodTipoTrabalho
            ' After LimparFiltro both records are empty, so this leaves an empty box and Tag.
            Me.CodTipoTrabalho.Text = Me.RegTipoTrabalho.Texto
        ElseIf Me.TipoTrabalho.Tag = "TipoManut" Then
            Me.TipoTrabalho.Text = Funções.LoadString("F2893")
            Me.CodTipoTrabalho.Tag = Me.RegTipoManut.CodTipoManut
            Me.CodTipoTrabalho.Text = Me.RegTipoManut.Texto
        End If
    End Sub
End Class
