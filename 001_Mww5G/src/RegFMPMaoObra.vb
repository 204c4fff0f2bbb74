' Edits one row of the PrevisaoFicha, PrevisaoPlan or PrevisaoBiblio tables, or one entry of
' RegOT.NotasPrevisoes, holding an Especialidade code, an HH quantity, a CustoHH rate, a
' CustoPrevisto total and a rubric code. The form's Tag string chooses the table, the key columns,
' the access code and the calling form's ListView. "Abrir" tags load a record selected in that
' ListView and let the user step through the list with the Move buttons. "Incluir" tags insert a
' placeholder row under a newly calculated CodReg at load, fill it on save, and delete it again on
' Cancel or when the user closes the form. Each save runs ValidarDados, writes through
' Funções.BDActualizar (or into the notes list for the "Proxima" tags), copies the values into the
' caller's ListView and sets its RegAlterado flag, while the Alterar field keeps code-driven field
' updates from counting as user edits.
Imports ObsaRen

Public Partial Class RegFMPMaoObra
    ''' <summary>
    ''' Holds what the caller supplies about the order: CodOT is quoted into the CodOrdClb filters
    ''' of the PrevisaoPlan queries and saved into CodOrdClb, and EstadoOT locks records during
    ''' navigation in the AbrirOTMaoObra mode when it equals "HI".
    ''' </summary>
    Public Class OrdTrab
        Public Property CodOT As String
        Public Property EstadoOT As String
    End Class

    ''' <summary>
    ''' While False, the TextChanged handlers neither enable Aplicar nor recalculate the total; it
    ''' is lowered around every code-driven refill of the fields and raised again afterwards.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Shared by LerFMPMaoObra and the duplicate check in ValidarDados; each replaces it with a new
    ''' BDSelect result and clears it after reading, and every closing path clears it too.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Each helper gets the same Produto at load. Funções supplies strings, access checks and
    ''' database calls, Parametros loads rubrics, and Propriedades gives the starting rubric code
    ''' RubHH.
    ''' </summary>
    Private Funções As New Functions
    Private Parametros As New ObsaRen.Parametros
    Private Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Index of the current item in the calling ListView. Navigation keeps it between 0 and
    ''' TotalReg - 1, and the IncluirPrepOTMaoObraProxima mode sets it to -1 so that the list scan
    ''' in ValidarDados skips no item.
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Item count of the calling ListView, captured when an Abrir mode opens; the Move buttons use
    ''' it as their upper bound and the counter shows it as the denominator.
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' UltAptPrv key of the row being edited. Every SELECT, UPDATE and DELETE in the database modes
    ''' filters on it; it comes from the selected list item's Tag when opening and from a
    ''' CalcularCódigo call when inserting.
    ''' </summary>
    Private CodReg As Integer
    ''' <summary>
    ''' Last Especialidade loaded by CarregarEspecialidade. The save routines write its Texto into
    ''' the caller's list, and its CodEspecialidade is compared with the box's Tag to detect a
    ''' change of code.
    ''' </summary>
    Private RegEspecialidade As Functions.Especialidade
    ''' <summary>
    ''' Filled by CarregarRubrica from the code in CodRubrica.Tag; its code and Texto are written
    ''' back into that box.
    ''' </summary>
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    ''' <summary>
    ''' Starts at -1 and is only overwritten by LerFMPMaoObra in the AbrirFMPMaoObra and
    ''' AbrirOTMaoObra modes, from the row's UltAptTrf. ValidarDados runs its duplicate check only
    ''' while it is still -1.
    ''' </summary>
    Private CodIntPrep As Integer = -1

    ''' <summary>
    ''' Set by the caller before the form is shown. CodFicha is the parent key (UltAptFic or
    ''' UltPlnMan), CodPrep is the UltAptTrf value and OT supplies the order filter; each is
    ''' combined with CodReg in the WHERE clauses of the matching modes.
    ''' </summary>
    Public CodFicha As Integer
    Public OT As New OrdTrab
    Public CodPrep As Integer
    ''' <summary>
    ''' When True, the Abrir modes that check it disable OK, and the change handlers never enable
    ''' Aplicar. Navigation in the FMP and OT modes recomputes it from the list item's ForeColor.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' When FechadoPeloUtilizador reports this close, each database insert mode deletes the
    ''' placeholder row that Load inserted, so an abandoned insert does not stay in its table. The
    ''' Proxima insert mode stored nothing yet and is not handled here.
    ''' </summary>
    Private Sub RegFMPMaoObra_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Tag = "IncluirFMPMaoObra" Then
                Call ApagarFMPMaoObra()
            End If
            If Tag = "IncluirOTMaoObra" Then
                Call ApagarOTMaoObra()
            End If
            If Tag = "IncluirPlanMaoObra" Then
                Call ApagarPlanMaoObra()
            End If
            If Tag = "IncluirPrepFMPMaoObra" Then
                Call ApagarPrepFMPMaoObra()
            End If
            If Tag = "IncluirPrepOTMaoObra" Then
                Call ApagarPrepOTMaoObra()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the captions from the string table, then branches on Tag. Abrir modes read the
    ''' selected record and start with Aplicar disabled; Incluir modes hide navigation, reserve a
    ''' new CodReg, insert the placeholder row and zero the numeric fields.
    ''' </summary>
    Private Sub RegFMPMaoObra_Load(sender As Object, e As EventArgs) Handles Me.Load
        AcceptButton = OK
        CancelButton = Cancelar

        ' Produto is passed to the three helpers before any LoadString or database call is made
        ' through them.
        Funções.Produto = Produto
        Parametros.Produto = Produto
        Propriedades.Produto = Produto

        With Funções
            Especialidade.Text = .LoadString("F0273")
            LBHH.Text = .LoadString("F0286") & ":"
            LBCustoHH.Text = .LoadString("F0127") & ":"
            LBCustoPrevisto.Text = .LoadString("F0821") & ":"
            Rubrica.Text = .LoadString("F0054")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' The open modes share caption F0826. Each Abrir routine sets Reg, TotalReg and, except
        ' for Proxima, CodReg from the caller's selected item before the record is read.
        If Tag = "AbrirFMPMaoObra" Then
            Text = Funções.LoadString("F0826")

            Call AbrirFMPMaoObra()

            ' OK is disabled for a blocked record, while Aplicar starts disabled in every mode and
            ' is only enabled by a user edit.
            If RegBloqueado Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        If Tag = "AbrirOTMaoObra" Then
            Text = Funções.LoadString("F0826")

            Call AbrirOTMaoObra()

            If RegBloqueado Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        ' AbrirPlanMaoObraOT shares the Plan opening path; LerFMPMaoObra reads PrevisaoPlan
        ' instead of PrevisaoBiblio for that tag.
        If Tag = "AbrirPlanMaoObra" Or Tag = "AbrirPlanMaoObraOT" Then
            Text = Funções.LoadString("F0826")

            Call AbrirPlanMaoObra()

            If RegBloqueado Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        ' The Prep modes do not consult RegBloqueado here, so OK stays enabled.
        If Tag = "AbrirPrepFMPMaoObra" Then
            Text = Funções.LoadString("F0826")

            Call AbrirPrepFMPMaoObra()

            Aplicar.Enabled = False
        End If

        If Tag = "AbrirPrepOTMaoObra" Then
            Text = Funções.LoadString("F0826")

            Call AbrirPrepOTMaoObra()

            Aplicar.Enabled = False
        End If

        ' The Proxima variant adds the F3897 caption and reads its values from the in-memory notes
        ' instead of a table.
        If Tag = "AbrirPrepOTMaoObraProxima" Then
            Text = Funções.LoadString("F0826") & " - " & Funções.LoadString("F3897")

            Call AbrirPrepOTMaoObraProxima()

            Aplicar.Enabled = False
        End If

        ' Insert modes hide the navigation controls and the counter; the new row is not in the
        ' caller's list until it is saved.
        If Tag = "IncluirFMPMaoObra" Then
            Text = Funções.LoadString("F0827")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' CodReg is reserved before the insert. IncluirFMPMaoObra refuses a code of -1, and a
            ' failed insert sets DialogResult to Cancel so that the caller receives a cancelled
            ' dialog.
            CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)

            If Not IncluirFMPMaoObra() Then
                DialogResult = DialogResult.Cancel
            End If

            ' The fields are zeroed after the insert. Alterar is still True, but the numeric
            ' TextChanged handlers only act while their box has focus, so these assignments
            ' trigger no recalculation.
            HH.Text = 0.ToString("#,##0.00")
            CustoHH.Text = 0.ToString("#,##0.00")
            CustoPrevisto.Text = 0.ToString("#,##0.00")

            ' The rubric starts from Propriedades.RubHH; CarregarRubrica looks that code up and
            ' writes back the code and its upper-cased text.
            CodRubrica.Tag = Propriedades.RubHH

            Call CarregarRubrica()

            Aplicar.Enabled = False
        End If

        ' The OT insert follows the same steps, using the PrevisaoPlan placeholder and the MAN001
        ' access code later used when saving.
        If Tag = "IncluirOTMaoObra" Then
            Text = Funções.LoadString("F0827")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' The OT code comes from CalcularCódigoPrevisãoOT, which takes no parent argument,
            ' while the FMP and Plan modes pass CodFicha.
            CodReg = Funções.CalcularCódigoPrevisãoOT()

            If Not IncluirOTMaoObra() Then
                DialogResult = DialogResult.Cancel
            End If

            HH.Text = 0.ToString("#,##0.00")
            CustoHH.Text = 0.ToString("#,##0.00")
            CustoPrevisto.Text = 0.ToString("#,##0.00")

            CodRubrica.Tag = Propriedades.RubHH

            Call CarregarRubrica()

            Aplicar.Enabled = False
        End If

        If Tag = "IncluirPlanMaoObra" Then
            Text = Funções.LoadString("F0827")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Plan inserts reserve their code with CalcularCódigoPrevisãoBiblioteca against
            ' CodFicha, matching the PrevisaoBiblio table written by IncluirPlanMaoObra.
            CodReg = Funções.CalcularCódigoPrevisãoBiblioteca(CodFicha)

            If Not IncluirPlanMaoObra() Then
                DialogResult = DialogResult.Cancel
            End If

            HH.Text = 0.ToString("#,##0.00")
            CustoHH.Text = 0.ToString("#,##0.00")
            CustoPrevisto.Text = 0.ToString("#,##0.00")

            CodRubrica.Tag = Propriedades.RubHH

            Call CarregarRubrica()

            Aplicar.Enabled = False
        End If

        If Tag = "IncluirPrepFMPMaoObra" Then
            Text = Funções.LoadString("F0827")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Reserved the same way as a plain FMP insert; IncluirPrepFMPMaoObra differs by also
            ' storing CodPrep in UltAptTrf.
            CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)

            If Not IncluirPrepFMPMaoObra() Then
                DialogResult = DialogResult.Cancel
            End If

            HH.Text = 0.ToString("#,##0.00")
            CustoHH.Text = 0.ToString("#,##0.00")
            CustoPrevisto.Text = 0.ToString("#,##0.00")

            CodRubrica.Tag = Propriedades.RubHH

            Call CarregarRubrica()

            Aplicar.Enabled = False
        End If

        If Tag = "IncluirPrepOTMaoObra" Then
            Text = Funções.LoadString("F0827")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Reserved like a plain OT insert; IncluirPrepOTMaoObra also stores CodPrep and
            ' OT.CodOT in the placeholder.
            CodReg = Funções.CalcularCódigoPrevisãoOT()

            If Not IncluirPrepOTMaoObra() Then
                DialogResult = DialogResult.Cancel
            End If

            HH.Text = 0.ToString("#,##0.00")
            CustoHH.Text = 0.ToString("#,##0.00")
            CustoPrevisto.Text = 0.ToString("#,##0.00")

            CodRubrica.Tag = Propriedades.RubHH

            Call CarregarRubrica()

            Aplicar.Enabled = False
        End If

        If Tag = "IncluirPrepOTMaoObraProxima" Then
            Text = Funções.LoadString("F0827") & " - " & Funções.LoadString("F3897")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' No row is inserted in this mode. Reg is set to -1 so that the scan in ValidarDados,
            ' which skips the item at index Reg, checks the new code against every existing item
            ' in RegPrep.LV1.
            Reg = -1

            HH.Text = 0.ToString("#,##0.00")
            CustoHH.Text = 0.ToString("#,##0.00")
            CustoPrevisto.Text = 0.ToString("#,##0.00")

            CodRubrica.Tag = Propriedades.RubHH

            Call CarregarRubrica()

            Aplicar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves without closing. Each branch first needs its access code from Funções.VerificarAcesso.
    ''' After a successful save the open modes just disable Aplicar, while the insert modes reserve
    ''' and insert the next placeholder so the dialog is ready for another entry.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        If Tag = "AbrirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If GravarFMPMaoObra() Then
                Aplicar.Enabled = False
            End If
        End If

        If Tag = "AbrirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarOTMaoObra() Then
                Aplicar.Enabled = False
            End If
        End If

        If Tag = "AbrirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
            If GravarPlanMaoObra() Then
                Aplicar.Enabled = False
            End If
        End If

        If Tag = "AbrirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If GravarPrepFMPMaoObra() Then
                Aplicar.Enabled = False
            End If
        End If

        If Tag = "AbrirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarPrepOTMaoObra() Then
                Aplicar.Enabled = False
            End If
        End If

        If Tag = "AbrirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarPrepOTMaoObraProxima() Then
                Aplicar.Enabled = False
            End If
        End If

        ' After the save the insert modes start a new record. Alterar is lowered so the resets do
        ' not re-enable Aplicar, a new CodReg is calculated and inserted, the Especialidade is
        ' cleared and the numbers are zeroed; the rubric is kept for the next entry.
        If Tag = "IncluirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If GravarFMPMaoObra() Then
                Alterar = False

                CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)

                ' If the next placeholder cannot be inserted, the dialog reports Cancel; the row
                ' just saved stays in its table and in the caller's list.
                If Not IncluirFMPMaoObra() Then
                    DialogResult = DialogResult.Cancel
                End If

                ' With both Tag and Text cleared, no code is carried into the next entry, and
                ' ValidarDados rejects a save until a new one is chosen.
                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""

                HH.Text = 0.ToString("#,##0.00")
                CustoHH.Text = 0.ToString("#,##0.00")
                CustoPrevisto.Text = 0.ToString("#,##0.00")

                Aplicar.Enabled = False

                Alterar = True
            End If
        End If

        ' Same cycle for OT rows: save with MAN001 access, then reserve the next code with
        ' CalcularCódigoPrevisãoOT and insert its PrevisaoPlan placeholder.
        If Tag = "IncluirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarOTMaoObra() Then
                Alterar = False

                CodReg = Funções.CalcularCódigoPrevisãoOT()

                If Not IncluirOTMaoObra() Then
                    DialogResult = DialogResult.Cancel
                End If

                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""

                HH.Text = 0.ToString("#,##0.00")
                CustoHH.Text = 0.ToString("#,##0.00")
                CustoPrevisto.Text = 0.ToString("#,##0.00")

                Aplicar.Enabled = False

                Alterar = True
            End If
        End If

        ' Same cycle for PrevisaoBiblio rows under the WIZ304 access code.
        If Tag = "IncluirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
            If GravarPlanMaoObra() Then
                Alterar = False

                CodReg = Funções.CalcularCódigoPrevisãoBiblioteca(CodFicha)

                If Not IncluirPlanMaoObra() Then
                    DialogResult = DialogResult.Cancel
                End If

                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""

                HH.Text = 0.ToString("#,##0.00")
                CustoHH.Text = 0.ToString("#,##0.00")
                CustoPrevisto.Text = 0.ToString("#,##0.00")

                Aplicar.Enabled = False

                Alterar = True
            End If
        End If

        ' Same cycle for Prep FMP rows; the new placeholder again carries CodFicha and CodPrep.
        If Tag = "IncluirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If GravarPrepFMPMaoObra() Then
                Alterar = False

                CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)

                If Not IncluirPrepFMPMaoObra() Then
                    DialogResult = DialogResult.Cancel
                End If

                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""

                HH.Text = 0.ToString("#,##0.00")
                CustoHH.Text = 0.ToString("#,##0.00")
                CustoPrevisto.Text = 0.ToString("#,##0.00")

                Aplicar.Enabled = False

                Alterar = True
            End If
        End If

        ' Same cycle for Prep OT rows; the new placeholder carries CodPrep and OT.CodOT.
        If Tag = "IncluirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarPrepOTMaoObra() Then
                Alterar = False

                CodReg = Funções.CalcularCódigoPrevisãoOT()

                If Not IncluirPrepOTMaoObra() Then
                    DialogResult = DialogResult.Cancel
                End If

                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""

                HH.Text = 0.ToString("#,##0.00")
                CustoHH.Text = 0.ToString("#,##0.00")
                CustoPrevisto.Text = 0.ToString("#,##0.00")

                Aplicar.Enabled = False

                Alterar = True
            End If
        End If

        ' The Proxima insert reserves no placeholder: IncluirPrepOTMaoObraProxima validates and
        ' appends the note and the list item in one step, and the fields are then reset for
        ' another entry.
        If Tag = "IncluirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If IncluirPrepOTMaoObraProxima() Then
                Alterar = False

                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""

                HH.Text = 0.ToString("#,##0.00")
                CustoHH.Text = 0.ToString("#,##0.00")
                CustoPrevisto.Text = 0.ToString("#,##0.00")

                Aplicar.Enabled = False

                Alterar = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The open modes discard the DataSet and report Cancel. The insert modes first delete their
    ''' placeholder and close only when the delete succeeds, so a failed delete keeps the dialog
    ''' open.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        If Tag = "AbrirFMPMaoObra" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If

        If Tag = "AbrirOTMaoObra" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If

        If Tag = "AbrirPlanMaoObra" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If

        If Tag = "AbrirPrepFMPMaoObra" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If

        If Tag = "AbrirPrepOTMaoObra" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If

        If Tag = "AbrirPrepOTMaoObraProxima" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If

        ' The insert cancel paths call the same Apagar routine as FormClosing, and act on the
        ' placeholder under the current CodReg.
        If Tag = "IncluirFMPMaoObra" Then
            If ApagarFMPMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.Cancel
            End If
        End If

        If Tag = "IncluirOTMaoObra" Then
            If ApagarOTMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.Cancel
            End If
        End If

        If Tag = "IncluirPlanMaoObra" Then
            If ApagarPlanMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.Cancel
            End If
        End If

        If Tag = "IncluirPrepFMPMaoObra" Then
            If ApagarPrepFMPMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.Cancel
            End If
        End If

        If Tag = "IncluirPrepOTMaoObra" Then
            If ApagarPrepOTMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.Cancel
            End If
        End If

        ' The Proxima insert stored nothing yet, so cancelling only closes.
        If Tag = "IncluirPrepOTMaoObraProxima" Then
            DS.Clear()

            DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus makes a typed code replace the one shown.
    ''' </summary>
    Private Sub CodEspecialidade_GotFocus(sender As Object, e As EventArgs) Handles CodEspecialidade.GotFocus, CodRubrica.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the same picker as the Especialidade button.
    ''' </summary>
    Private Sub CodEspecialidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.F4 Then Call SeleccionarEspecialidade()
    End Sub

    ''' <summary>
    ''' Typing a period drops the stored code, so the next LostFocus takes the whole box text as the
    ''' code to look up.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
    End Sub

    ''' <summary>
    ''' Turns the typed text into the code kept in Tag before loading. An empty box clears the code,
    ''' text that still begins with the stored code keeps it, and any other text becomes the code.
    ''' With Tag "A1", the text "A1 X" keeps "A1", while the text "B2" makes "B2" the code passed to
    ''' CarregarEspecialidade.
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(sender As Object, e As EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If

        Call CarregarEspecialidade()
    End Sub

    ''' <summary>
    ''' Shared by both code boxes. A user edit enables Aplicar unless the record is blocked. Once
    ''' the text no longer begins with the stored code, the code is dropped so LostFocus resolves
    ''' the new text instead.
    ''' </summary>
    Private Sub CodEspecialidade_TextChanged(sender As Object, e As EventArgs) Handles CodEspecialidade.TextChanged, CodRubrica.TextChanged
        If Alterar Then
            If Not RegBloqueado Then Aplicar.Enabled = True

            With DirectCast(sender, TextBox)
                ' The Nothing test keeps StartsWith from receiving a null Tag on a box whose Tag
                ' was never set.
                If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then .Tag = ""
            End With
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the rubric picker, as in the Especialidade box.
    ''' </summary>
    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then Call SeleccionarRubrica()
    End Sub

    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Uses the same resolution rules as the Especialidade box, then calls CarregarRubrica, which
    ''' writes back the code it found and its upper-cased text.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If

        Call CarregarRubrica()
    End Sub

    Private Sub CustoHH_GotFocus(sender As Object, e As EventArgs) Handles CustoHH.GotFocus, CustoPrevisto.GotFocus, HH.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each character typed into the three numeric boxes is replaced by whatever
    ''' Funções.ValidarNumero returns for it.
    ''' </summary>
    Private Sub CustoHH_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CustoHH.KeyPress, CustoPrevisto.KeyPress, HH.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Normalises the box on exit. An empty box becomes 0.00, numeric text is reformatted with
    ''' group separators and two decimals in the current culture (1234.5 becomes 1,234.50 with a
    ''' comma separator), and non-numeric text is left for ValidarDados to reject.
    ''' </summary>
    Private Sub CustoHH_LostFocus(sender As Object, e As EventArgs) Handles CustoHH.LostFocus, CustoPrevisto.LostFocus, HH.LostFocus
        With DirectCast(sender, TextBox)
            If .Text = "" Then
                .Text = 0.ToString("#,##0.00")
            Else
                If IsNumeric(.Text) Then
                    .Text = CDbl(.Text).ToString("#,##0.00")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reacts only while CustoHH has focus. When CustoPrevisto_TextChanged writes a derived rate
    ''' here, that write does not recalculate CustoPrevisto in turn.
    ''' </summary>
    Private Sub CustoHH_TextChanged(sender As Object, e As EventArgs) Handles CustoHH.TextChanged
        If Alterar And CustoHH.Focused Then
            If Not RegBloqueado Then Aplicar.Enabled = True

            Call CalcularCustoPrevisto()
        End If
    End Sub

    ''' <summary>
    ''' Editing the total derives the rate backwards as CustoPrevisto / HH, so 100 with HH 8 gives
    ''' 12.50. An HH of 0, or any non-numeric input, sets the rate to 0.00 instead of dividing.
    ''' </summary>
    Private Sub CustoPrevisto_TextChanged(sender As Object, e As EventArgs) Handles CustoPrevisto.TextChanged
        If Alterar And CustoPrevisto.Focused Then
            If Not RegBloqueado Then Aplicar.Enabled = True

            If IsNumeric(CustoPrevisto.Text) And IsNumeric(HH.Text) Then
                If CDbl(HH.Text) <> 0 Then
                    CustoHH.Text = (CDbl(CustoPrevisto.Text) / CDbl(HH.Text)).ToString("#,##0.00")
                Else
                    CustoHH.Text = 0.ToString("#,##0.00")
                End If
            Else
                CustoHH.Text = 0.ToString("#,##0.00")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the picker and returns focus to the code box, so its LostFocus runs again when the
    ''' user leaves it.
    ''' </summary>
    Private Sub Especialidade_Click(sender As Object, e As EventArgs) Handles Especialidade.Click
        Call SeleccionarEspecialidade()

        CodEspecialidade.Focus()
    End Sub

    ''' <summary>
    ''' Typing in HH keeps the total in step through CalcularCustoPrevisto; writes made by code are
    ''' ignored because the box has no focus then.
    ''' </summary>
    Private Sub HH_TextChanged(sender As Object, e As EventArgs) Handles HH.TextChanged
        If Alterar And HH.Focused Then
            If Not RegBloqueado Then Aplicar.Enabled = True

            Call CalcularCustoPrevisto()
        End If
    End Sub

    ''' <summary>
    ''' All Move handlers share one pattern. Unsaved edits, shown by an enabled Aplicar, prompt
    ''' F0091 with Yes, No or Cancel; Yes continues only if access is granted and the mode's save
    ''' succeeds, No discards the edits. The form then changes Reg, selects that item in the
    ''' caller's list, takes CodReg from its Tag and rereads the record.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Continuar As Boolean = True

        ' On the first item nothing moves and only Beep sounds.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False

                    Case MsgBoxResult.No
                        Continuar = True

                        Aplicar.Enabled = False

                    ' Continuar starts False under Yes, so a denied access check or failed
                    ' validation keeps the user on the edited record.
                    Case MsgBoxResult.Yes
                        Continuar = False

                        If Tag = "AbrirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
                            If GravarPlanMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarPrepFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObraProxima() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            ' The caller's selection follows the form, so the selected list item always matches
            ' the record shown.
            If Continuar Then
                Reg = 0

                If Tag = "AbrirFMPMaoObra" Then
                    With RegFMP.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        ' A gray item in the caller's list marks a locked record. RegBloqueado is
                        ' set, which disables OK here and keeps the change handlers from enabling
                        ' Aplicar.
                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirOTMaoObra" Then
                    With RegOT.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        ' The OT mode also reads through LerFMPMaoObra, which picks the
                        ' PrevisaoPlan query from the Tag.
                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        ElseIf OT.EstadoOT = "HI" Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                ' The Plan and Prep modes do not recompute RegBloqueado on navigation, so it keeps
                ' the value it had when the form opened.
                If Tag = "AbrirPlanMaoObra" Then
                    With RegPlanManut.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepFMPMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                ' The Proxima mode does not use CodReg; LerPrepMaoObraProxima matches notes
                ' against the item's Tag directly.
                If Tag = "AbrirPrepOTMaoObraProxima" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        Call LerPrepMaoObraProxima()
                    End With
                End If

                ' The counter is one-based: index 0 of five items shows "1 / 5".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Call Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same prompt and reload as MoveFirst, jumping to index TotalReg - 1; when already there it
    ''' only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Continuar As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False

                    Case MsgBoxResult.No
                        Continuar = True

                        Aplicar.Enabled = False

                    Case MsgBoxResult.Yes
                        Continuar = False

                        If Tag = "AbrirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
                            If GravarPlanMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarPrepFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObraProxima() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            If Continuar Then
                ' With TotalReg 5 this selects index 4, and the counter reads "5 / 5".
                Reg = TotalReg - 1

                If Tag = "AbrirFMPMaoObra" Then
                    With RegFMP.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirOTMaoObra" Then
                    With RegOT.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        ElseIf OT.EstadoOT = "HI" Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirPlanMaoObra" Then
                    With RegPlanManut.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepFMPMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObraProxima" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        Call LerPrepMaoObraProxima()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Call Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one item forward after the same unsaved-changes prompt. At index TotalReg - 1 it beeps
    ''' instead, so Reg never passes the last item.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Continuar As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False

                    Case MsgBoxResult.No
                        Continuar = True

                        Aplicar.Enabled = False

                    Case MsgBoxResult.Yes
                        Continuar = False

                        If Tag = "AbrirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
                            If GravarPlanMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarPrepFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObraProxima() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            If Continuar Then
                ' Reg is advanced only after the prompt allowed it, so a cancelled prompt leaves
                ' the form on the current record.
                Reg += 1

                If Tag = "AbrirFMPMaoObra" Then
                    With RegFMP.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirOTMaoObra" Then
                    With RegOT.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        ElseIf OT.EstadoOT = "HI" Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirPlanMaoObra" Then
                    With RegPlanManut.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepFMPMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObraProxima" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        Call LerPrepMaoObraProxima()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Call Beep()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of MoveNext going back one item; at index 0 it beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False

                    Case MsgBoxResult.No
                        Continuar = True

                        Aplicar.Enabled = False

                    Case MsgBoxResult.Yes
                        Continuar = False

                        If Tag = "AbrirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
                            If GravarPlanMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
                            If GravarPrepFMPMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObra() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If

                        If Tag = "AbrirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                            If GravarPrepOTMaoObraProxima() Then
                                Continuar = True

                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            If Continuar Then
                Reg -= 1

                If Tag = "AbrirFMPMaoObra" Then
                    With RegFMP.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirOTMaoObra" Then
                    With RegOT.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True

                            OK.Enabled = False
                        ElseIf OT.EstadoOT = "HI" Then
                            RegBloqueado = True

                            OK.Enabled = False
                        Else
                            RegBloqueado = False

                            OK.Enabled = True
                        End If
                    End With
                End If

                If Tag = "AbrirPlanMaoObra" Then
                    With RegPlanManut.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepFMPMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = .Tag

                        Call LerFMPMaoObra()
                    End With
                End If

                If Tag = "AbrirPrepOTMaoObraProxima" Then
                    With RegPrep.LV1.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        Call LerPrepMaoObraProxima()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Call Beep()
        End If
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' Moving focus to OK raises LostFocus on the field being edited, so a typed code is
        ' resolved and a number reformatted before anything is validated or saved.
        OK.Focus()

        ' The open modes save only when Aplicar shows pending edits and close with OK either way,
        ' while a failed save keeps the dialog open. A denied access check leaves the dialog open
        ' without saving.
        If Tag = "AbrirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If Aplicar.Enabled Then
                If GravarFMPMaoObra() Then
                    DS.Clear()

                    DialogResult = DialogResult.OK
                End If
            Else
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "AbrirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If Aplicar.Enabled Then
                If GravarOTMaoObra() Then
                    DS.Clear()

                    DialogResult = DialogResult.OK
                End If
            Else
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "AbrirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
            If Aplicar.Enabled Then
                If GravarPlanMaoObra() Then
                    DS.Clear()

                    DialogResult = DialogResult.OK
                End If
            Else
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "AbrirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If Aplicar.Enabled Then
                If GravarPrepFMPMaoObra() Then
                    DS.Clear()

                    DialogResult = DialogResult.OK
                End If
            Else
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "AbrirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If Aplicar.Enabled Then
                If GravarPrepOTMaoObra() Then
                    DS.Clear()

                    DialogResult = DialogResult.OK
                End If
            Else
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        ' The Proxima open mode saves into the notes list through GravarPrepOTMaoObraProxima
        ' instead of a table.
        If Tag = "AbrirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If Aplicar.Enabled Then
                If GravarPrepOTMaoObraProxima() Then
                    DS.Clear()

                    DialogResult = DialogResult.OK
                End If
            Else
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        ' The insert modes always save, because the placeholder row inserted at load holds only
        ' its key columns until a Gravar routine fills it.
        If Tag = "IncluirFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If GravarFMPMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "IncluirOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarOTMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "IncluirPlanMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) Then
            If GravarPlanMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "IncluirPrepFMPMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "PAR002", True) Then
            If GravarPrepFMPMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        If Tag = "IncluirPrepOTMaoObra" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If GravarPrepOTMaoObra() Then
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If

        ' The Proxima insert closes only after IncluirPrepOTMaoObraProxima has validated and
        ' appended the note.
        If Tag = "IncluirPrepOTMaoObraProxima" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If IncluirPrepOTMaoObraProxima() Then
                DS.Clear()

                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the rubric picker and returns focus to the code box.
    ''' </summary>
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        Call SeleccionarRubrica()

        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Opens the record selected in RegFMP.LV1. The selected item's index becomes Reg, the item
    ''' count becomes TotalReg, and the item's Tag becomes the CodReg read by LerFMPMaoObra. At
    ''' least one item must be selected, because SelectedItems(0) is read; with several selected,
    ''' the first is used.
    ''' </summary>
    Public Sub AbrirFMPMaoObra()
        With RegFMP.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodReg = .SelectedItems(0).Tag

            Call LerFMPMaoObra()
        End With
    End Sub

    ''' <summary>
    ''' Same as the FMP opener but driven by RegOT.LV1; LerFMPMaoObra then queries PrevisaoPlan by
    ''' CodReg alone.
    ''' </summary>
    Public Sub AbrirOTMaoObra()
        With RegOT.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodReg = .SelectedItems(0).Tag

            Call LerFMPMaoObra()
        End With
    End Sub

    ''' <summary>
    ''' Driven by RegPlanManut.LV1 and used for both AbrirPlanMaoObra and AbrirPlanMaoObraOT, which
    ''' differ only in the table LerFMPMaoObra reads.
    ''' </summary>
    Public Sub AbrirPlanMaoObra()
        With RegPlanManut.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodReg = .SelectedItems(0).Tag

            Call LerFMPMaoObra()
        End With
    End Sub

    ''' <summary>
    ''' Both Prep openers take their selection from RegPrep.LV1; LerFMPMaoObra adds the CodPrep
    ''' filter, and OT.CodOT for the OT variant.
    ''' </summary>
    Public Sub AbrirPrepFMPMaoObra()
        With RegPrep.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodReg = .SelectedItems(0).Tag

            Call LerFMPMaoObra()
        End With
    End Sub

    Public Sub AbrirPrepOTMaoObra()
        With RegPrep.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodReg = .SelectedItems(0).Tag

            Call LerFMPMaoObra()
        End With
    End Sub

    ''' <summary>
    ''' Items created by the Proxima insert carry an Especialidade code in Tag rather than a table
    ''' key, so CodReg is not set here and the values come from RegOT.NotasPrevisoes.
    ''' </summary>
    Public Sub AbrirPrepOTMaoObraProxima()
        With RegPrep.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg
            Call LerPrepMaoObraProxima()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the placeholder by its UltAptPrv and parent UltAptFic and returns the BDDelete
    ''' result, which Cancelar uses to decide whether the dialog may close.
    ''' </summary>
    Public Function ApagarFMPMaoObra() As Boolean
        Dim Sql As String = String.Empty

        Sql = "DELETE FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha
        If Funções.BDDelete(Sql) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The OT placeholder is found by UltAptPrv alone, the only column IncluirOTMaoObra inserted.
    ''' </summary>
    Public Function ApagarOTMaoObra() As Boolean
        Dim Sql As String = String.Empty

        Sql = "DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg
        If Funções.BDDelete(Sql) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Matches the PrevisaoBiblio placeholder by UltAptPrv and UltPlnMan, the two columns
    ''' IncluirPlanMaoObra wrote.
    ''' </summary>
    Public Function ApagarPlanMaoObra() As Boolean
        Dim Sql As String = String.Empty

        Sql = "DELETE FROM PrevisaoBiblio WHERE UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha
        If Funções.BDDelete(Sql) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds UltAptTrf = CodPrep to the FMP keys, giving the three columns IncluirPrepFMPMaoObra
    ''' wrote.
    ''' </summary>
    Public Function ApagarPrepFMPMaoObra() As Boolean
        Dim Sql As String = String.Empty

        Sql = "DELETE FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep & " "
        If Funções.BDDelete(Sql) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Matches the Prep OT placeholder by UltAptPrv, UltAptTrf and CodOrdClb; OT.CodOT passes
    ''' through Funções.FixString before being quoted into the SQL.
    ''' </summary>
    Public Function ApagarPrepOTMaoObra() As Boolean
        Dim Sql As String = String.Empty

        Sql = "DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'"
        If Funções.BDDelete(Sql) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Keeps the total equal to rate times quantity: CustoHH 12.50 and HH 8 give 100.00. If either
    ''' box is not numeric, the total becomes 0.00 instead of raising an error.
    ''' </summary>
    Public Sub CalcularCustoPrevisto()
        If IsNumeric(CustoHH.Text) And IsNumeric(HH.Text) Then
            CustoPrevisto.Text = (CDbl(CustoHH.Text) * CDbl(HH.Text)).ToString("#,##0.00")
        Else
            CustoPrevisto.Text = 0.ToString("#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Loads the Especialidade named by the box's Tag through Funções.CarregarEspecialidade and
    ''' shows its upper-cased Texto. Only when the code differs from the one loaded before does it
    ''' overwrite CustoHH with that Especialidade's rate and, outside refills, recalculate
    ''' CustoPrevisto; reloading the same code keeps a rate the user typed.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        Dim Param As Boolean = False

        With RegEspecialidade
            ' Param must be computed before the code is overwritten, because it compares the
            ' previous code with the new one.
            If .CodEspecialidade <> CodEspecialidade.Tag Then Param = True
            .CodEspecialidade = CodEspecialidade.Tag

            Call Funções.CarregarEspecialidade(RegEspecialidade)

            CodEspecialidade.Text = .Texto.ToUpper

            If Param Then
                ' This rate uses the format "##0.00", without the group separator that the other
                ' numeric fields use.
                CustoHH.Text = .CustoHH.ToString("##0.00")

                ' During LerFMPMaoObra Alterar is False, so the stored total is not recalculated
                ' from this default rate.
                If Alterar Then Call CalcularCustoPrevisto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Passes the Tag code to Parametros.CarregarRubrica with True and copies the resulting code
    ''' back into Tag, so the code that lookup settles on is the one later saved as CodConta_.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag

            Parametros.CarregarRubrica(RegRubrica, True)

            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Validates, then updates the PrevisaoFicha row keyed by CodReg and CodFicha with seven fields
    ''' (Fields(6) has indices 0 to 6), with CodTipReg fixed to "H". On success it copies the values
    ''' into RegFMP.LV1, replacing item Reg when opened or appending an item when inserting, then
    ''' sets RegFMP.RegAlterado and returns True. Failed validation or update returns False and
    ''' leaves the list untouched.
    ''' </summary>
    Public Function GravarFMPMaoObra() As Boolean
        Dim I As Integer = 0
        Dim IsRunning As Boolean = False

        Dim Fields(6) As Functions.Param

        If ValidarDados() Then
            Fields(0).Campo = "UltAptFic"
            Fields(0).Tipo = DbType.String
            Fields(0).Valor = CodFicha

            Fields(1).Campo = "CodTipReg"
            Fields(1).Tipo = DbType.String
            Fields(1).Valor = "H"

            Fields(2).Campo = "CodEspCld"
            Fields(2).Tipo = DbType.String
            Fields(2).Valor = CodEspecialidade.Tag

            Fields(3).Campo = "NroHorPrv"
            Fields(3).Tipo = DbType.Double
            ' The numeric fields are passed as the box text, declared to BDActualizar as
            ' DbType.Double.
            Fields(3).Valor = HH.Text

            Fields(4).Campo = "CstEspCld"
            Fields(4).Tipo = DbType.Double
            Fields(4).Valor = CustoHH.Text

            Fields(5).Campo = "ValAptPrv"
            Fields(5).Tipo = DbType.Double
            Fields(5).Valor = CustoPrevisto.Text

            Fields(6).Campo = "CodConta_"
            Fields(6).Tipo = DbType.String
            Fields(6).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoFicha", Fields, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha) Then
                If Tag = "AbrirFMPMaoObra" Then
                    With RegFMP.LV1.Items(Reg)
                        ' In this list the Especialidade text is in SubItems(1), HH in 2,
                        ' CustoPrevisto in 3 and the rubric code in 4, while the item Text stays
                        ' empty.
                        .SubItems(1).Text = RegEspecialidade.Texto
                        .SubItems(2).Text = CDbl(HH.Text).ToString("#,##0.00")
                        .SubItems(3).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(4).Text = CodRubrica.Tag
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Tag = "IncluirFMPMaoObra" Then
                    ' The new item's Tag is CodReg, so later navigation can reopen it by key.
                    Dim LVI As New ListViewItem

                    With LVI
                        .Tag = CodReg
                        .Text = ""
                        .SubItems.Add(RegEspecialidade.Texto)
                        .SubItems.Add(CDbl(HH.Text).ToString("#,##0.00"))
                        .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegFMP.LV1.Items.Add(LVI)

                    Do
                        With RegFMP.LV1.FindItemWithText(CodEspecialidade.Tag, True, I)
                            If .Tag = CodReg Then
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()

                                IsRunning = True
                            Else
                                I = .Index + 1
                            End If
                        End With
                    Loop Until IsRunning
                End If
                RegFMP.RegAlterado = True

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same save for PrevisaoPlan keyed by CodReg alone, also writing CodOrdClb from OT.CodOT. The
    ''' RegOT.LV1 item shows the Especialidade code from Tag in SubItems(1), rather than its text.
    ''' </summary>
    Public Function GravarOTMaoObra() As Boolean
        Dim Fields(6) As Functions.Param

        If ValidarDados() Then
            Fields(0).Campo = "CodOrdClb"
            Fields(0).Tipo = DbType.String
            Fields(0).Valor = OT.CodOT

            Fields(1).Campo = "CodTipReg"
            Fields(1).Tipo = DbType.String
            Fields(1).Valor = "H"

            Fields(2).Campo = "CodEspCld"
            Fields(2).Tipo = DbType.String
            Fields(2).Valor = CodEspecialidade.Tag

            Fields(3).Campo = "NroHorPrv"
            Fields(3).Tipo = DbType.Double
            Fields(3).Valor = HH.Text

            Fields(4).Campo = "CstEspCld"
            Fields(4).Tipo = DbType.Double
            Fields(4).Valor = CustoHH.Text

            Fields(5).Campo = "ValAptPrv"
            Fields(5).Tipo = DbType.Double
            Fields(5).Valor = CustoPrevisto.Text

            Fields(6).Campo = "CodConta_"
            Fields(6).Tipo = DbType.String
            Fields(6).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoPlan", Fields, "UltAptPrv = " & CodReg) Then
                If Tag = "AbrirOTMaoObra" Then
                    With RegOT.LV1.Items(Reg)
                        .SubItems(1).Text = CodEspecialidade.Tag
                        .SubItems(2).Text = CDbl(HH.Text).ToString("#,##0.00")
                        .SubItems(3).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(4).Text = CodRubrica.Tag
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Tag = "IncluirOTMaoObra" Then
                    Dim LVI As New ListViewItem

                    With LVI
                        .Tag = CodReg
                        .Text = ""
                        .SubItems.Add(CodEspecialidade.Tag)
                        .SubItems.Add(CDbl(HH.Text).ToString("#,##0.00"))
                        .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegOT.LV1.Items.Add(LVI)

                    ' The new item is found by a plain scan on Tag = CodReg, and the loop exits at
                    ' the first match.
                    For Each SI As ListViewItem In RegOT.LV1.Items
                        If SI.Tag = CodReg Then
                            SI.Selected = True
                            SI.Focused = True
                            LVI.EnsureVisible()
                            Exit For
                        End If
                    Next
                End If
                RegOT.RegAlterado = True

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Updates PrevisaoBiblio by CodReg and UltPlnMan. In RegPlanManut.LV1 the Especialidade text
    ''' is the item Text, and HH, CustoPrevisto and the rubric are SubItems 1 to 3.
    ''' </summary>
    Public Function GravarPlanMaoObra() As Boolean
        Dim I As Integer = 0
        Dim IsRunning As Boolean = False

        Dim Fields(6) As Functions.Param

        If ValidarDados() Then
            Fields(0).Campo = "UltPlnMan"
            Fields(0).Tipo = DbType.String
            Fields(0).Valor = CodFicha

            Fields(1).Campo = "CodTipReg"
            Fields(1).Tipo = DbType.String
            Fields(1).Valor = "H"

            Fields(2).Campo = "CodEspCld"
            Fields(2).Tipo = DbType.String
            Fields(2).Valor = CodEspecialidade.Tag

            Fields(3).Campo = "NroHorPrv"
            Fields(3).Tipo = DbType.Double
            Fields(3).Valor = HH.Text

            Fields(4).Campo = "CstEspCld"
            Fields(4).Tipo = DbType.Double
            Fields(4).Valor = CustoHH.Text

            Fields(5).Campo = "ValAptPrv"
            Fields(5).Tipo = DbType.Double
            Fields(5).Valor = CustoPrevisto.Text

            Fields(6).Campo = "CodConta_"
            Fields(6).Tipo = DbType.String
            Fields(6).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoBiblio", Fields, "UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha) Then
                If Tag = "AbrirPlanMaoObra" Then
                    With RegPlanManut.LV1.Items(Reg)
                        .Text = RegEspecialidade.Texto
                        .SubItems(1).Text = CDbl(HH.Text).ToString("#,##0.00")
                        .SubItems(2).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(3).Text = CodRubrica.Tag
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Tag = "IncluirPlanMaoObra" Then
                    Dim LVI As New ListViewItem

                    With LVI
                        .Tag = CodReg
                        .Text = RegEspecialidade.Texto
                        .SubItems.Add(CDbl(HH.Text).ToString("#,##0.00"))
                        .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegPlanManut.LV1.Items.Add(LVI)

                    Do
                        ' Subitems are excluded from this search, so only the item Text is matched
                        ' against the code prefix.
                        With RegPlanManut.LV1.FindItemWithText(CodEspecialidade.Tag, False, I)
                            If .Tag = CodReg Then
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()

                                IsRunning = True
                            Else
                                I = .Index + 1
                            End If
                        End With
                    Loop Until IsRunning
                End If
                RegPlanManut.RegAlterado = True

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes only six fields (indices 0 to 5). UltAptFic and UltAptTrf, set at insert time, are
    ''' not rewritten and appear in the WHERE clause instead.
    ''' </summary>
    Public Function GravarPrepFMPMaoObra() As Boolean
        Dim I As Integer = 0
        Dim IsRunning As Boolean = False

        Dim Fields(5) As Functions.Param

        If ValidarDados() Then
            Fields(0).Campo = "CodTipReg"
            Fields(0).Tipo = DbType.String
            Fields(0).Valor = "H"

            Fields(1).Campo = "CodEspCld"
            Fields(1).Tipo = DbType.String
            Fields(1).Valor = CodEspecialidade.Tag

            Fields(2).Campo = "NroHorPrv"
            Fields(2).Tipo = DbType.Double
            Fields(2).Valor = HH.Text

            Fields(3).Campo = "CstEspCld"
            Fields(3).Tipo = DbType.Double
            Fields(3).Valor = CustoHH.Text

            Fields(4).Campo = "ValAptPrv"
            Fields(4).Tipo = DbType.Double
            Fields(4).Valor = CustoPrevisto.Text

            Fields(5).Campo = "CodConta_"
            Fields(5).Tipo = DbType.String
            Fields(5).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoFicha", Fields, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep) Then
                If Tag = "AbrirPrepFMPMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Text = RegEspecialidade.Texto
                        .SubItems(1).Text = CDbl(HH.Text).ToString("#,##0.00")
                        .SubItems(2).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(3).Text = CodRubrica.Tag
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Tag = "IncluirPrepFMPMaoObra" Then
                    Dim LVI As New ListViewItem

                    With LVI
                        .Tag = CodReg
                        .Text = RegEspecialidade.Texto
                        .SubItems.Add(CDbl(HH.Text).ToString("#,##0.00"))
                        .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegPrep.LV1.Items.Add(LVI)

                    Do
                        ' Uses the same prefix search over text and subitems as the FMP save,
                        ' ending on the item tagged with CodReg.
                        With RegPrep.LV1.FindItemWithText(CodEspecialidade.Tag, True, I)
                            If .Tag = CodReg Then
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()

                                IsRunning = True
                            Else
                                I = .Index + 1
                            End If
                        End With
                    Loop Until IsRunning
                End If
                RegPrep.RegAlterado = True

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Like the Prep FMP save, but on PrevisaoPlan, keyed by CodReg, CodPrep and the quoted
    ''' OT.CodOT.
    ''' </summary>
    Public Function GravarPrepOTMaoObra() As Boolean
        Dim I As Integer = 0
        Dim IsRunning As Boolean = False

        Dim Fields(5) As Functions.Param

        If ValidarDados() Then
            Fields(0).Campo = "CodTipReg"
            Fields(0).Tipo = DbType.String
            Fields(0).Valor = "H"

            Fields(1).Campo = "CodEspCld"
            Fields(1).Tipo = DbType.String
            Fields(1).Valor = CodEspecialidade.Tag

            Fields(2).Campo = "NroHorPrv"
            Fields(2).Tipo = DbType.Double
            Fields(2).Valor = HH.Text

            Fields(3).Campo = "CstEspCld"
            Fields(3).Tipo = DbType.Double
            Fields(3).Valor = CustoHH.Text

            Fields(4).Campo = "ValAptPrv"
            Fields(4).Tipo = DbType.Double
            Fields(4).Valor = CustoPrevisto.Text

            Fields(5).Campo = "CodConta_"
            Fields(5).Tipo = DbType.String
            Fields(5).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoPlan", Fields, "UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'") Then
                If Tag = "AbrirPrepOTMaoObra" Then
                    With RegPrep.LV1.Items(Reg)
                        .Text = RegEspecialidade.Texto
                        .SubItems(1).Text = CDbl(HH.Text).ToString("#,##0.00")
                        .SubItems(2).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(3).Text = CodRubrica.Tag
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Tag = "IncluirPrepOTMaoObra" Then
                    Dim LVI As New ListViewItem

                    With LVI
                        .Tag = CodReg
                        .Text = RegEspecialidade.Texto
                        .SubItems.Add(CDbl(HH.Text).ToString("#,##0.00"))
                        .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegPrep.LV1.Items.Add(LVI)

                    Do
                        With RegPrep.LV1.FindItemWithText(CodEspecialidade.Tag, True, I)
                            If .Tag = CodReg Then
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()

                                IsRunning = True
                            Else
                                I = .Index + 1
                            End If
                        End With
                    Loop Until IsRunning
                End If
                RegPrep.RegAlterado = True

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes the edit into memory instead of the database. Each notes entry of type "H" whose
    ''' CodEspecialidade equals the current list item's Tag takes the new values. That item's Tag
    ''' then becomes the new code, so the next read still finds the same entry.
    ''' </summary>
    Public Function GravarPrepOTMaoObraProxima() As Boolean
        If ValidarDados() Then
            For Each NP As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
                ' Matching uses the item's old Tag, so this loop must run before the item is
                ' retagged below.
                If NP.TipoPrevisao = "H" And NP.CodEspecialidade = RegPrep.LV1.Items(Reg).Tag Then
                    NP.CodEspecialidade = CodEspecialidade.Tag
                    NP.MobHH = CDbl(HH.Text)
                    NP.CstEspecialidade = CDbl(CustoHH.Text)
                    NP.CstPrevisto = CDbl(CustoPrevisto.Text)
                    NP.CodRubrica = CodRubrica.Tag
                End If
            Next
            With RegPrep.LV1.Items(Reg)
                .Tag = RegEspecialidade.CodEspecialidade
                .Text = RegEspecialidade.Texto
                .SubItems(1).Text = CDbl(HH.Text).ToString("#,##0.00")
                .SubItems(2).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                .SubItems(3).Text = CodRubrica.Tag
                .Selected = True
                .Focused = True
                .EnsureVisible()
            End With
            RegPrep.RegAlterado = True

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts the placeholder PrevisaoFicha row, holding only UltAptPrv = CodReg and UltAptFic =
    ''' CodFicha; GravarFMPMaoObra fills the other columns later. A CodReg of -1 inserts nothing and
    ''' returns False.
    ''' </summary>
    Public Function IncluirFMPMaoObra() As Boolean
        Dim Fields(1) As Functions.Param

        If CodReg <> -1 Then
            Fields(0).Campo = "UltAptPrv"
            Fields(0).Tipo = DbType.Double
            Fields(0).Valor = CodReg

            Fields(1).Campo = "UltAptFic"
            Fields(1).Tipo = DbType.Double
            Fields(1).Valor = CodFicha

            If Funções.BDInserir("PrevisaoFicha", Fields) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The OT placeholder holds only UltAptPrv; CodOrdClb and the values are written by
    ''' GravarOTMaoObra.
    ''' </summary>
    Public Function IncluirOTMaoObra() As Boolean
        Dim Fields(0) As Functions.Param

        If CodReg <> -1 Then
            Fields(0).Campo = "UltAptPrv"
            Fields(0).Tipo = DbType.Double
            Fields(0).Valor = CodReg

            If Funções.BDInserir("PrevisaoPlan", Fields) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The Plan placeholder holds UltAptPrv and UltPlnMan, the two keys GravarPlanMaoObra and
    ''' ApagarPlanMaoObra filter on.
    ''' </summary>
    Public Function IncluirPlanMaoObra() As Boolean
        Dim Fields(1) As Functions.Param

        If CodReg <> -1 Then
            Fields(0).Campo = "UltAptPrv"
            Fields(0).Tipo = DbType.Double
            Fields(0).Valor = CodReg

            Fields(1).Campo = "UltPlnMan"
            Fields(1).Tipo = DbType.Double
            Fields(1).Valor = CodFicha

            If Funções.BDInserir("PrevisaoBiblio", Fields) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The Prep FMP placeholder holds the three keys that GravarPrepFMPMaoObra later uses as its
    ''' WHERE clause.
    ''' </summary>
    Public Function IncluirPrepFMPMaoObra() As Boolean
        Dim Fields(2) As Functions.Param

        If CodReg <> -1 Then
            Fields(0).Campo = "UltAptPrv"
            Fields(0).Tipo = DbType.Double
            Fields(0).Valor = CodReg

            Fields(1).Campo = "UltAptFic"
            Fields(1).Tipo = DbType.Double
            Fields(1).Valor = CodFicha

            Fields(2).Campo = "UltAptTrf"
            Fields(2).Tipo = DbType.Double
            Fields(2).Valor = CodPrep

            If Funções.BDInserir("PrevisaoFicha", Fields) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The Prep OT placeholder holds UltAptPrv, UltAptTrf and CodOrdClb, the same keys used by
    ''' GravarPrepOTMaoObra and ApagarPrepOTMaoObra.
    ''' </summary>
    Public Function IncluirPrepOTMaoObra() As Boolean
        Dim Fields(2) As Functions.Param

        If CodReg <> -1 Then
            Fields(0).Campo = "UltAptPrv"
            Fields(0).Tipo = DbType.Double
            Fields(0).Valor = CodReg

            Fields(1).Campo = "UltAptTrf"
            Fields(1).Tipo = DbType.Double
            Fields(1).Valor = CodPrep

            Fields(2).Campo = "CodOrdClb"
            Fields(2).Tipo = DbType.String
            Fields(2).Valor = OT.CodOT

            If Funções.BDInserir("PrevisaoPlan", Fields) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Validates, then appends a new "H" note built from the fields to RegOT.NotasPrevisoes and a
    ''' matching item, tagged with the Especialidade code, to RegPrep.LV1; nothing is written to the
    ''' database.
    ''' </summary>
    Public Function IncluirPrepOTMaoObraProxima() As Boolean
        If ValidarDados() Then
            Dim NP As New Trabalhos.NotasPrevisao
            NP.TipoPrevisao = "H"
            NP.CodEspecialidade = CodEspecialidade.Tag
            NP.MobHH = CDbl(HH.Text)
            NP.CstEspecialidade = CDbl(CustoHH.Text)
            NP.CstPrevisto = CDbl(CustoPrevisto.Text)
            NP.CodRubrica = CodRubrica.Tag

            RegOT.NotasPrevisoes.Add(NP)

            Dim LVI As New ListViewItem

            With LVI
                .Tag = RegEspecialidade.CodEspecialidade
                .Text = RegEspecialidade.Texto
                .SubItems.Add(CDbl(HH.Text).ToString("#,##0.00"))
                .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                .SubItems.Add(CodRubrica.Tag)
            End With

            RegPrep.LV1.Items.Add(LVI)

            ' Selection goes to the first item, searched from index 0, whose Text begins with this
            ' Especialidade text; if none is found, the selection is left unchanged.
            LVI = RegPrep.LV1.FindItemWithText(RegEspecialidade.Texto, False, 0)
            If LVI IsNot Nothing Then
                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()
            End If
            RegPrep.RegAlterado = True

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reads the current row with the SELECT chosen by Tag and fills the fields while Alterar is
    ''' False. Only the first returned row is used, and an empty result leaves the fields as they
    ''' were.
    ''' </summary>
    Public Sub LerFMPMaoObra()
        Dim Sql As String = String.Empty

        Alterar = False

        If Tag = "AbrirFMPMaoObra" Then
            Sql = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, CodConta_, UltAptTrf FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha
        ElseIf Tag = "AbrirOTMaoObra" Then
            Sql = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, CodConta_, UltAptTrf FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg
        ElseIf Tag = "AbrirPlanMaoObra" Then
            Sql = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, CodConta_ FROM PrevisaoBiblio WHERE UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha
        ElseIf Tag = "AbrirPlanMaoObraOT" Then
            Sql = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, CodConta_, UltAptTrf FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg
        ElseIf Tag = "AbrirPrepFMPMaoObra" Then
            Sql = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, CodConta_ FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep
        ElseIf Tag = "AbrirPrepOTMaoObra" Then
            Sql = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, CodConta_ FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'"
        End If

        DS = Funções.BDSelect(Sql)
        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            With DS.Tables(0).Rows(0)
                Try
                    ' A null code becomes "", which CarregarEspecialidade then loads.
                    CodEspecialidade.Tag = IIf(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")

                    ' CarregarEspecialidade runs before the numbers are filled, so any default
                    ' rate it writes is then replaced by the stored CstEspCld.
                    Call CarregarEspecialidade()

                    ' Null numeric columns are shown as 0.00.
                    If Not .IsNull("NroHorPrv") Then
                        HH.Text = CDbl(.Item("NroHorPrv")).ToString("#,##0.00")
                    Else
                        HH.Text = 0.ToString("#,##0.00")
                    End If
                    If Not .IsNull("CstEspCld") Then
                        CustoHH.Text = CDbl(.Item("CstEspCld")).ToString("#,##0.00")
                    Else
                        CustoHH.Text = 0.ToString("#,##0.00")
                    End If
                    If Not .IsNull("ValAptPrv") Then
                        CustoPrevisto.Text = CDbl(.Item("ValAptPrv")).ToString("#,##0.00")
                    Else
                        CustoPrevisto.Text = 0.ToString("#,##0.00")
                    End If
                    CodRubrica.Tag = IIf(Not .IsNull("CodConta_"), .Item("CodConta_"), "")

                    Call CarregarRubrica()

                    ' Only these two modes select UltAptTrf. A null value leaves CodIntPrep at -1,
                    ' which keeps the duplicate check in ValidarDados active.
                    If Tag = "AbrirFMPMaoObra" Or Tag = "AbrirOTMaoObra" Then
                        CodIntPrep = IIf(Not .IsNull("UltAptTrf"), .Item("UltAptTrf"), -1)
                    End If
                Catch ex As Exception
                    ' Any failure while filling, such as a value CDbl cannot convert, is shown in
                    ' an Erro dialog with the exception message, and the fields not yet reached
                    ' keep their previous values.
                    With New Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End With
        End If

        ' Alterar is restored only at the end, after every field assignment has raised its
        ' TextChanged.
        DS.Clear()

        Alterar = True
    End Sub

    ''' <summary>
    ''' Fills the fields from each "H" note whose CodEspecialidade equals the current list item's
    ''' Tag. If several match, the last one in RegOT.NotasPrevisoes wins; with no match, the fields
    ''' keep their values.
    ''' </summary>
    Public Sub LerPrepMaoObraProxima()
        Alterar = False

        For Each NP As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
            If NP.TipoPrevisao = "H" And NP.CodEspecialidade = RegPrep.LV1.Items(Reg).Tag Then
                CodEspecialidade.Tag = NP.CodEspecialidade

                Call CarregarEspecialidade()

                HH.Text = NP.MobHH.ToString("#,##0.00")
                CustoHH.Text = NP.CstEspecialidade.ToString("#,##0.00")
                CustoPrevisto.Text = NP.CstPrevisto.ToString("#,##0.00")
                CodRubrica.Tag = NP.CodRubrica

                Call CarregarRubrica()
            End If
        Next

        Alterar = True
    End Sub

    ''' <summary>
    ''' Shows the SelEspecialidade picker with Parametrização False, starting from the current code
    ''' when there is one. On OK the selected tree node's Tag becomes the code and is loaded; any
    ''' other result changes nothing.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With SelEspecialidade
            .Parametrização = False

            If CodEspecialidade.Tag <> "" Then
                .Nível1 = CodEspecialidade.Tag
            End If

            .ShowDialog()
            Call Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodEspecialidade.Tag = .TVParam.SelectedNode.Tag

                Call CarregarEspecialidade()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens SelRubricas for a single rubric with RubApontamento set, preselecting the current
    ''' code; only an OK result replaces the code.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True

            If CodRubrica.Tag <> "" Then
                .Nível1 = CodRubrica.Tag
            End If

            .ShowDialog()
            Call Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag

                Call CarregarRubrica()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks the fields in screen order and stops at the first failure, showing its message and
    ''' focusing that box. Especialidade and rubric text must be non-empty and not "&lt;--&gt;"; HH
    ''' must be numeric and above 0; CustoHH and CustoPrevisto must be numeric and not negative. For
    ''' example, HH 0.00 is rejected while CustoHH 0.00 passes. Last, a second entry for the same
    ''' Especialidade under the same parent is refused.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Sql As String = String.Empty

        ' The literal "<-->" counts as no selection, like an empty box.
        If String.IsNullOrEmpty(CodEspecialidade.Text.Trim) Or CodEspecialidade.Text.Trim = "<-->" Then
            Call MsgBox(Funções.LoadString("F0313"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CodEspecialidade.Focus()

            Return False
        End If
        If Not IsNumeric(HH.Text) Then
            Call MsgBox(Funções.LoadString("F0828"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            HH.Focus()

            Return False
        End If
        If CDbl(HH.Text) <= 0 Then
            Call MsgBox(Funções.LoadString("F0828"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            HH.Focus()

            Return False
        End If
        If Not IsNumeric(CustoHH.Text) Then
            Call MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            CustoHH.Focus()

            Return False
        End If
        If CDbl(CustoHH.Text) < 0 Then
            Call MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            CustoHH.Focus()

            Return False
        End If
        If Not IsNumeric(CustoPrevisto.Text) Then
            Call MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            CustoPrevisto.Focus()

            Return False
        End If
        If CDbl(CustoPrevisto.Text) < 0 Then
            Call MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            CustoPrevisto.Focus()

            Return False
        End If
        If String.IsNullOrEmpty(CodRubrica.Text.Trim) Or CodRubrica.Text.Trim = "<-->" Then
            Call MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CodRubrica.Focus()

            Return False
        End If
        ' The duplicate check runs only while CodIntPrep is -1. Database modes look for another
        ' row with the same CodEspCld under the same parent, excluding the current UltAptPrv; the
        ' Proxima modes scan the list instead.
        If CodIntPrep = -1 Then
            If Me.Tag <> "AbrirPrepOTMaoObraProxima" And Me.Tag <> "IncluirPrepOTMaoObraProxima" Then
                If Me.Tag = "AbrirFMPMaoObra" Or Me.Tag = "IncluirFMPMaoObra" Then
                    ' Each query repeats its mode's parent keys: CodFicha for FMP, OT.CodOT for OT
                    ' and UltPlnMan for Plan, with CodPrep added in the Prep modes. Excluding
                    ' UltAptPrv = CodReg keeps the row being edited from counting as its own
                    ' duplicate.
                    Sql = "SELECT CodEspCld FROM PrevisaoFicha WHERE UltAptFic = " & CodFicha & " AND CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                ElseIf Me.Tag = "AbrirOTMaoObra" Or Me.Tag = "IncluirOTMaoObra" Then
                    Sql = "SELECT CodEspCld FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(OT.CodOT) & "' AND CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                ElseIf Me.Tag = "AbrirPlanMaoObra" Or Me.Tag = "IncluirPlanMaoObra" Then
                    Sql = "SELECT CodEspCld FROM PrevisaoBiblio WHERE UltPlnMan = " & CodFicha & " AND CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                ElseIf Me.Tag = "AbrirPrepFMPMaoObra" Or Me.Tag = "IncluirPrepFMPMaoObra" Then
                    Sql = "SELECT CodEspCld FROM PrevisaoFicha WHERE UltAptTrf = " & CodPrep & " AND UltAptFic = " & CodFicha & " AND CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                ElseIf Me.Tag = "AbrirPrepOTMaoObra" Or Me.Tag = "IncluirPrepOTMaoObra" Then
                    Sql = "SELECT CodEspCld FROM PrevisaoPlan WHERE UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "' AND CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                End If

                DS = Funções.BDSelect(Sql)
                ' Any returned row means the code is already used, so F0829 is shown and the save
                ' is refused.
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Call MsgBox(Funções.LoadString("F0829"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    CodEspecialidade.Focus()

                    DS.Clear()

                    Return False
                End If
                DS.Clear()
            Else
                ' In the Proxima modes the items carry the Especialidade code in Tag. The item at
                ' index Reg is the one being edited and is skipped; with Reg at -1 in insert mode,
                ' every item is checked.
                For Each SI As ListViewItem In RegPrep.LV1.Items
                    If SI.Tag = CodEspecialidade.Tag And SI.Index <> Reg Then
                        Call MsgBox(Funções.LoadString("F0829"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        CodEspecialidade.Focus()

                        Return False
                    End If
                Next
            End If
        End If

        Return True
    End Function

End Class
