' Edits one "other cost" forecast line in a dialog whose behaviour depends on the string the
' caller puts in Me.Tag before showing it. "Abrir…" tags open the row selected in a list view on a
' parent form (RegFMP, RegOT, RegPlanManut or RegPrep), read it from PrevisaoFicha, PrevisaoPlan
' or PrevisaoBiblio, and let the user step through that list's rows. "Incluir…" tags first insert
' a row holding only its keys and a newly computed service code, fill it in on save, and delete it
' again on cancel or when the user closes the form. The two "…Proxima" tags skip the database and
' read or append entries in RegOT.NotasPrevisoes instead. The supplier and rubric boxes keep their
' code in Tag and show the text that CarregarFornecedor and CarregarRubrica return, while the
' Alterar flag stops programmatic fills from enabling Aplicar.
Imports ObsaRen

Public Class RegFMPOutros
    ''' <summary>
    ''' While False, the TextChanged handlers leave Aplicar alone; the Ler… methods and the Aplicar
    ''' reset code switch it off around their own writes to the text boxes.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Scratch result of BDSelect shared by CalcularCódigo and LerFMPOutros; each call replaces it
    ''' and clears it afterwards, and OK and Cancelar clear it again before closing.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Helper instances; Load gives each of them Principal.Produto before any of them is used.
    ''' </summary>
    Private Funções As New Functions
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    ''' <summary>
    ''' Zero-based index of the shown row in the parent list view; TotalReg is that list's item
    ''' count, so index 2 of 5 items shows "3 / 5" in Registo.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Key of the forecast row being edited (the UltAptPrv column). Abrir modes take it from the
    ''' list item's Tag, Incluir modes from a CalcularCódigoPrevisão… call, where -1 makes the
    ''' insert step skip.
    ''' </summary>
    Private CodReg As Integer
    ''' <summary>
    ''' Buffers handed to Funções.CarregarFornecedor and Parametros.CarregarRubrica: the code goes
    ''' in, and the code and display text (Texto) are read back out.
    ''' </summary>
    Private RegFornecedor As Functions.Fornecedor
    Private RegRubrica As Parametros.Rubrica = New Parametros.Rubrica
    ''' <summary>
    ''' Parent key set by the caller; it is written to UltAptFic for PrevisaoFicha rows and to
    ''' UltPlnMan for PrevisaoBiblio rows.
    ''' </summary>
    Public CodFicha As Integer
    Public CodObjecto As String
    ''' <summary>
    ''' Written to and filtered on as UltAptTrf in the Prep… modes.
    ''' </summary>
    Public CodPrep As Integer
    ''' <summary>
    ''' Read only by GravarOTOutros: "U" is saved as CodTipReg "U", any other value as "O".
    ''' </summary>
    Public CodTipoRegisto As String
    ''' <summary>
    ''' CodOT is the CodOrdClb value of PrevisaoPlan rows; EstadoOT equal to "HI" locks the row when
    ''' navigating in AbrirOTOutros.
    ''' </summary>
    Public OT As New OrdTrab
    ''' <summary>
    ''' Set by the caller or by navigation; when True, OK is disabled and edits no longer enable
    ''' Aplicar.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' Holds the order code and state that the caller fills in before showing the form.
    ''' </summary>
    Public Class OrdTrab
        Public Property CodOT As String
        Public Property EstadoOT As String
    End Class

#Region "Eventos"
    ''' <summary>
    ''' When FechadoPeloUtilizador returns True, an Incluir… session still owns its placeholder row,
    ''' so the matching Apagar… call removes it. IncluirPrepOTOutrosProxima never inserted a row and
    ''' has no branch here.
    ''' </summary>
    Private Sub RegFMPOutros_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirFMPOutros" Then ApagarFMPOutros()
            If Me.Tag = "IncluirOTOutros" Then ApagarOTOutros()
            If Me.Tag = "IncluirPlanOutros" Then ApagarPlanOutros()
            If Me.Tag = "IncluirPrepFMPOutros" Then ApagarPrepFMPOutros()
            If Me.Tag = "IncluirPrepOTOutros" Then ApagarPrepOTOutros()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the form for the mode named in Me.Tag; at most one of the blocks below runs, because
    ''' each one tests a different literal.
    ''' </summary>
    Private Sub RegFMPOutros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.AcceptButton = Me.OK
        Me.CancelButton = Me.Cancelar

        ' The product is handed to the three helpers before the first LoadString call below.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Me.Fornecedor.Text = .LoadString("F0013")
            Me.LBCódigo.Text = .LoadString("F0181") & ":"
            Me.LBCustoPrevisto.Text = .LoadString("F0821") & ":"
            Me.LBDescrição.Text = .LoadString("F0137") & ":"
            Me.Rubrica.Text = .LoadString("F0054")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")
        End With

        ' Open modes read the selected row, show its position and keep Aplicar off until the user
        ' edits; a locked row also has OK disabled.
        If Me.Tag = "AbrirFMPOutros" Then
            Me.Text = Funções.LoadString("F0830")
            AbrirFMPOutros()

            If RegBloqueado Then Me.OK.Enabled = False

            ' The read runs with Alterar False, but Aplicar is still forced off so the dialog
            ' opens with nothing pending.
            Me.Aplicar.Enabled = False
        End If

        ' Work-order rows come from RegOT.LV5; the lock state is whatever the caller set before
        ' showing the form.
        If Me.Tag = "AbrirOTOutros" Then
            Me.Text = Funções.LoadString("F0830")
            AbrirOTOutros()

            If RegBloqueado Then Me.OK.Enabled = False

            Me.Aplicar.Enabled = False
        End If

        ' AbrirPlanOutrosOT walks the same list view as AbrirPlanOutros, but LerFMPOutros reads
        ' its row from PrevisaoPlan instead of PrevisaoBiblio.
        If Me.Tag = "AbrirPlanOutros" Or Me.Tag = "AbrirPlanOutrosOT" Then
            Me.Text = Funções.LoadString("F0830")
            AbrirPlanOutros()

            If RegBloqueado Then Me.OK.Enabled = False

            Me.Aplicar.Enabled = False
        End If

        ' Prep rows opened from RegPrep.LV3 are not checked against RegBloqueado here, so OK keeps
        ' its design-time state.
        If Me.Tag = "AbrirPrepFMPOutros" Then
            Me.Text = Funções.LoadString("F0830")
            AbrirPrepFMPOutros()
            Me.Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirPrepOTOutros" Then
            Me.Text = Funções.LoadString("F0830")
            AbrirPrepOTOutros()
            Me.Aplicar.Enabled = False
        End If

        ' The Proxima variant loads from RegOT.NotasPrevisoes through LerPrepOutrosProxima, not
        ' from the database.
        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
            Me.Text = Funções.LoadString("F0830") & " - " & Funções.LoadString("F3897")
            AbrirPrepOTOutrosProxima()
            Me.Aplicar.Enabled = False
        End If

        ' Insert modes hide the navigation controls because the dialog works on a single new row.
        If Me.Tag = "IncluirFMPOutros" Then
            Me.Text = Funções.LoadString("F0831")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            ' The service code must exist before IncluirFMPOutros runs, because that method stores
            ' Código.Text as CodSrvico in the placeholder row.
            CalcularCódigo()
            ' A key of -1 makes IncluirFMPOutros return False without inserting, and the dialog
            ' result is then set to Cancel.
            CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)
            If Not IncluirFMPOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            ' These defaults are written while Alterar is True, so TextChanged enables Aplicar;
            ' the last step of the block switches it off again.
            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
            ' Propriedades.RubOutros is the starting rubric code; CarregarRubrica turns it into
            ' the displayed text.
            Me.CodRubrica.Tag = Propriedades.RubOutros

            CarregarRubrica()

            Me.Aplicar.Enabled = False
        End If

        ' Work-order insert: the placeholder goes into PrevisaoPlan, keyed only by the value from
        ' CalcularCódigoPrevisãoOT, which takes no parent key.
        If Me.Tag = "IncluirOTOutros" Then
            Me.Text = Funções.LoadString("F0831")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            CalcularCódigo()
            CodReg = Funções.CalcularCódigoPrevisãoOT()
            If Not IncluirOTOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
            Me.CodRubrica.Tag = Propriedades.RubOutros

            CarregarRubrica()

            Me.Aplicar.Enabled = False
        End If

        ' Plan insert: the same sequence against PrevisaoBiblio.
        If Me.Tag = "IncluirPlanOutros" Then
            Me.Text = Funções.LoadString("F0831")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            CalcularCódigo()
            ' PrevisaoBiblio keys are computed per CodFicha, which here is the UltPlnMan value.
            CodReg = Funções.CalcularCódigoPrevisãoBiblioteca(CodFicha)
            If Not IncluirPlanOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
            Me.CodRubrica.Tag = Propriedades.RubOutros

            CarregarRubrica()

            Me.Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirPrepFMPOutros" Then
            Me.Text = Funções.LoadString("F0831")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            CalcularCódigo()
            ' The key comes from the same source as in IncluirFMPOutros; the placeholder also
            ' carries CodPrep as UltAptTrf.
            CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)
            If Not IncluirPrepFMPOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
            Me.CodRubrica.Tag = Propriedades.RubOutros

            CarregarRubrica()

            Me.Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirPrepOTOutros" Then
            Me.Text = Funções.LoadString("F0831")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            CalcularCódigo()
            ' The key comes from the same source as in IncluirOTOutros; the placeholder also
            ' stores CodPrep and OT.CodOT.
            CodReg = Funções.CalcularCódigoPrevisãoOT()
            If Not IncluirPrepOTOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
            Me.CodRubrica.Tag = Propriedades.RubOutros

            CarregarRubrica()

            Me.Aplicar.Enabled = False
        End If

        ' No key and no placeholder here: the entry is added to RegOT.NotasPrevisoes only when the
        ' user applies or confirms, so a cancel has nothing to delete.
        If Me.Tag = "IncluirPrepOTOutrosProxima" Then
            Me.Text = Funções.LoadString("F0831") & " - " & Funções.LoadString("F3897")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            ' For this tag, CalcularCódigo numbers the entry as the RegPrep.LV3 item count plus
            ' one.
            CalcularCódigo()

            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
            Me.CodRubrica.Tag = Propriedades.RubOutros

            CarregarRubrica()

            Me.Aplicar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves without closing. Each mode first checks the user's access for its permission code with
    ''' Funções.VerificarAcesso, and Aplicar is switched off only when the save reports success, so
    ''' a failed validation leaves the changes pending.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' Open modes: a successful save only disables Aplicar; the row and its list item stay
        ' selected.
        If Me.Tag = "AbrirFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMPOutros() Then Me.Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarOTOutros() Then Me.Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirPlanOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If GravarPlanOutros() Then Me.Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirPrepFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarPrepFMPOutros() Then Me.Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirPrepOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOTOutros() Then Me.Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOTOutrosProxima() Then Me.Aplicar.Enabled = False
            End If
        End If

        ' In insert modes a successful save prepares the form for the next entry. Supplier, cost
        ' and description are reset, a new code and key are computed, and a new placeholder row is
        ' inserted; the rubric keeps its last value.
        If Me.Tag = "IncluirFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMPOutros() Then
                    ' Alterar False keeps the resets below from enabling Aplicar again; it is
                    ' restored at the end of the block.
                    Me.Alterar = False

                    Me.CodFornecedor.Tag = ""
                    Me.CodFornecedor.Text = ""

                    CalcularCódigo()

                    Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Me.Descrição.Text = ""

                    CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)
                    ' If the next key cannot be obtained or the insert fails, the dialog is
                    ' cancelled, although the entry just saved stays in the table.
                    If Not IncluirFMPOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Me.Aplicar.Enabled = False

                    Me.Alterar = True
                End If
            End If
        End If

        ' Same reset-and-reinsert sequence for work orders, with the next key from
        ' CalcularCódigoPrevisãoOT.
        If Me.Tag = "IncluirOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarOTOutros() Then
                    Me.Alterar = False

                    Me.CodFornecedor.Tag = ""
                    Me.CodFornecedor.Text = ""

                    CalcularCódigo()

                    Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Me.Descrição.Text = ""

                    CodReg = Funções.CalcularCódigoPrevisãoOT()
                    If Not IncluirOTOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Me.Aplicar.Enabled = False

                    Me.Alterar = True
                End If
            End If
        End If

        ' Same sequence for PrevisaoBiblio, with the next key computed per CodFicha.
        If Me.Tag = "IncluirPlanOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If GravarPlanOutros() Then
                    Me.Alterar = False

                    Me.CodFornecedor.Tag = ""
                    Me.CodFornecedor.Text = ""

                    CalcularCódigo()

                    Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Me.Descrição.Text = ""

                    CodReg = Funções.CalcularCódigoPrevisãoBiblioteca(CodFicha)
                    If Not IncluirPlanOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Me.Aplicar.Enabled = False

                    Me.Alterar = True
                End If
            End If
        End If

        If Me.Tag = "IncluirPrepFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarPrepFMPOutros() Then
                    Me.Alterar = False

                    Me.CodFornecedor.Tag = ""
                    Me.CodFornecedor.Text = ""

                    CalcularCódigo()

                    Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Me.Descrição.Text = ""

                    CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)
                    If Not IncluirPrepFMPOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Me.Aplicar.Enabled = False

                    Me.Alterar = True
                End If
            End If
        End If

        If Me.Tag = "IncluirPrepOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOTOutros() Then
                    Me.Alterar = False

                    Me.CodFornecedor.Tag = ""
                    Me.CodFornecedor.Text = ""

                    CalcularCódigo()

                    Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Me.Descrição.Text = ""

                    CodReg = Funções.CalcularCódigoPrevisãoOT()
                    If Not IncluirPrepOTOutros() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Me.Aplicar.Enabled = False


                    Me.Alterar = True
                End If
            End If
        End If

        If Me.Tag = "IncluirPrepOTOutrosProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                ' This mode appends an in-memory note and list item instead of filling a
                ' placeholder, so no key or insert step follows the reset.
                If IncluirPrepOTOutrosProxima() Then
                    Me.Alterar = False

                    Me.CodFornecedor.Tag = ""
                    Me.CodFornecedor.Text = ""

                    CalcularCódigo()

                    Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Me.Descrição.Text = ""

                    Me.Aplicar.Enabled = False

                    Me.Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Open modes discard and close. Insert modes close only if deleting the placeholder succeeds;
    ''' when the delete fails the dialog stays open and the row remains.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' DS.Clear only empties the shared result set; it undoes no database change, so anything
        ' Aplicar already saved stays saved.
        If Me.Tag = "AbrirFMPOutros" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "AbrirOTOutros" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "AbrirPlanOutros" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "AbrirPrepFMPOutros" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "AbrirPrepOTOutros" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        ' CodReg points at the newest placeholder, so only that row is deleted; entries already
        ' applied in this session are kept.
        If Me.Tag = "IncluirFMPOutros" Then
            If ApagarFMPOutros() Then
                DS.Clear()
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

        If Me.Tag = "IncluirOTOutros" Then
            If ApagarOTOutros() Then
                DS.Clear()
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

        If Me.Tag = "IncluirPlanOutros" Then
            If ApagarPlanOutros() Then
                DS.Clear()
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

        If Me.Tag = "IncluirPrepFMPOutros" Then
            If ApagarPrepFMPOutros() Then
                DS.Clear()
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

        If Me.Tag = "IncluirPrepOTOutros" Then
            If ApagarPrepOTOutros() Then
                DS.Clear()
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

        ' Nothing was written for this tag before confirmation, so the dialog simply closes.
        If Me.Tag = "IncluirPrepOTOutrosProxima" Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' Selecting the whole text on entry lets a new code be typed over the shown text.
    ''' </summary>
    Private Sub CodFornecedor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.GotFocus, CodRubrica.GotFocus
        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        ' F4 opens the supplier picker, the same as clicking the Fornecedor control.
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()

    End Sub

    ''' <summary>
    ''' Decides which code to look up. Empty text clears the code; text that still starts with the
    ''' stored code keeps it, so the resolved text is not taken for a new code; any other text
    ''' becomes the code. Example: with Tag "12", text starting with "12" keeps "12", while typing
    ''' "34" sets Tag to "34" before CarregarFornecedor resolves it.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            Me.CodFornecedor.Tag = ""
        ElseIf Me.CodFornecedor.Tag <> "" Then
            If Not Me.CodFornecedor.Text.StartsWith(Me.CodFornecedor.Tag) Then Me.CodFornecedor.Tag = Me.CodFornecedor.Text
        Else
            Me.CodFornecedor.Tag = Me.CodFornecedor.Text
        End If

        CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' Shared by the supplier and rubric boxes. While Alterar is True, an edit enables Aplicar
    ''' unless the row is locked. Once the text stops starting with the stored code, the Tag is
    ''' blanked, so the LostFocus handler treats the text as a fresh code.
    ''' </summary>
    Private Sub CodFornecedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.TextChanged, CodRubrica.TextChanged
        If Alterar Then
            If Not RegBloqueado Then Me.Aplicar.Enabled = True

            With CType(sender, TextBox)
                ' The IsNot Nothing test keeps StartsWith from being called with a Tag that was
                ' never set.
                If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then .Tag = ""
            End With
        End If

    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()

    End Sub

    ''' <summary>
    ''' Typing a period also discards the stored code, so on LostFocus the whole text is taken as a
    ''' rubric code even if it still starts with the old one.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then Me.CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Same code-versus-text decision as for the supplier box, followed by CarregarRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            Me.CodRubrica.Tag = ""
        ElseIf Me.CodRubrica.Tag <> "" Then
            If Not Me.CodRubrica.Text.StartsWith(Me.CodRubrica.Tag) Then Me.CodRubrica.Tag = Me.CodRubrica.Text
        Else
            Me.CodRubrica.Tag = Me.CodRubrica.Text
        End If

        CarregarRubrica()
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue frame around the code control; width and height are reduced by
    ''' one so the right and bottom edges fall inside its area.
    ''' </summary>
    Private Sub Código_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Código.Paint
        Dim MyRectangleF As Rectangle

        MyRectangleF = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, MyRectangleF)
    End Sub

    Private Sub CustoPrevisto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Descrição.GotFocus, CustoPrevisto.GotFocus
        CType(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' Funções.ValidarNumero returns the character to keep for each key press, and that result
    ''' replaces the typed one.
    ''' </summary>
    Private Sub CustoPrevisto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoPrevisto.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)

    End Sub

    ''' <summary>
    ''' Normalises the cost when leaving the box: empty text becomes 0 and numeric text is
    ''' reformatted with group separators and two decimals, e.g. "1234.5" becomes "1,234.50" under
    ''' an English culture. Non-numeric text is left as it is so that ValidarDados can reject it.
    ''' </summary>
    Private Sub CustoPrevisto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoPrevisto.LostFocus
        If CustoPrevisto.Text = "" Then
            Me.CustoPrevisto.Text = (0).ToString("#,##0.00")
        ElseIf IsNumeric(Me.CustoPrevisto.Text) Then
            Me.CustoPrevisto.Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Description and cost edits enable Aplicar the same way the code boxes do, but without any
    ''' Tag handling.
    ''' </summary>
    Private Sub CustoPrevisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoPrevisto.TextChanged, Descrição.TextChanged
        If Alterar Then
            If Not RegBloqueado Then Me.Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Focus goes back to the code box after the picker, so its LostFocus logic runs when the user
    ''' moves on.
    ''' </summary>
    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        Me.CodFornecedor.Focus()
    End Sub

    ''' <summary>
    ''' Moves to the first row of the parent list. If Aplicar shows unsaved edits, the user is asked
    ''' Yes/No/Cancel: Cancel stays on the row, No drops the edits, and Yes moves only if the access
    ''' check and the mode's Gravar… call succeed. On the first row it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Prosseguir As Boolean = True

        If Reg <> 0 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Prosseguir = False
                    Case MsgBoxResult.No
                        Prosseguir = True
                        Me.Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        ' Prosseguir starts False for Yes, and only a successful save in the
                        ' matching mode sets it back to True.
                        Prosseguir = False

                        If Me.Tag = "AbrirFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPlanOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                                If GravarPlanOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarPrepFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutrosProxima() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            ' The target row is selected in the parent list view, its key is read from the item
            ' Tag and the form is refilled, so the parent's selection follows the dialog.
            If Prosseguir Then
                Reg = 0

                If Me.Tag = "AbrirFMPOutros" Then
                    With RegFMP.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        ' A row drawn in gray by the parent list is treated as locked, and OK is
                        ' disabled for it.
                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirOTOutros" Then
                    With RegOT.LV5.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        ElseIf Me.OT.EstadoOT = "HI" Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                ' Plan and Prep modes reload without recomputing RegBloqueado, so the lock state
                ' of the row first opened carries over.
                If Me.Tag = "AbrirPlanOutros" Then
                    With RegPlanManut.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepFMPOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                ' The Proxima mode finds its note by the item's text, so CodReg is not taken from
                ' the Tag.
                If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        LerPrepOutrosProxima()
                    End With
                End If

                ' Example: Reg 0 in a list of 7 items shows "1 / 7".
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same prompt and reload sequence as MoveFirst, aimed at index TotalReg - 1; it beeps when
    ''' already there.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Prosseguir As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Prosseguir = False
                    Case MsgBoxResult.No
                        Prosseguir = True
                        Me.Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Prosseguir = False

                        If Me.Tag = "AbrirFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPlanOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                                If GravarPlanOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarPrepFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutrosProxima() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Prosseguir Then
                Reg = TotalReg - 1

                If Me.Tag = "AbrirFMPOutros" Then
                    With RegFMP.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirOTOutros" Then
                    With RegOT.LV5.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        ElseIf Me.OT.EstadoOT = "HI" Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPlanOutros" Then
                    With RegPlanManut.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepFMPOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        LerPrepOutrosProxima()
                    End With
                End If

                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps one row forward, with the same save prompt and reload as MoveFirst. On the last row
    ''' (Reg = TotalReg - 1) it beeps, so Reg + 1 never passes the end of the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Prosseguir As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Prosseguir = False
                    Case MsgBoxResult.No
                        Prosseguir = True
                        Me.Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Prosseguir = False

                        If Me.Tag = "AbrirFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPlanOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                                If GravarPlanOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarPrepFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutrosProxima() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Prosseguir Then
                ' Reg moves only after the prompt has allowed the move, so a cancelled or failed
                ' save leaves the position unchanged.
                Reg = Reg + 1

                If Me.Tag = "AbrirFMPOutros" Then
                    With RegFMP.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirOTOutros" Then
                    With RegOT.LV5.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        ElseIf Me.OT.EstadoOT = "HI" Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPlanOutros" Then
                    With RegPlanManut.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepFMPOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        LerPrepOutrosProxima()
                    End With
                End If

                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps one row back; at Reg 0 it beeps instead, so the index never goes below zero.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Prosseguir As Boolean = True

        If Reg <> 0 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Prosseguir = False
                    Case MsgBoxResult.No
                        Prosseguir = True
                        Me.Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Prosseguir = False

                        If Me.Tag = "AbrirFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPlanOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                                If GravarPlanOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepFMPOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                                If GravarPrepFMPOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutros" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutros() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If

                        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarPrepOTOutrosProxima() Then
                                    Prosseguir = True
                                    Me.Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Prosseguir Then
                ' Reg is decreased only after the prompt has allowed the move.
                Reg = Reg - 1

                If Me.Tag = "AbrirFMPOutros" Then
                    With RegFMP.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirOTOutros" Then
                    With RegOT.LV5.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()

                        If .ForeColor = Color.Gray Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        ElseIf Me.OT.EstadoOT = "HI" Then
                            RegBloqueado = True
                            Me.OK.Enabled = False
                        Else
                            RegBloqueado = False
                            Me.OK.Enabled = True
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPlanOutros" Then
                    With RegPlanManut.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepFMPOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodReg = CInt(.Tag)
                        LerFMPOutros()
                    End With
                End If

                If Me.Tag = "AbrirPrepOTOutrosProxima" Then
                    With RegPrep.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        LerPrepOutrosProxima()
                    End With
                End If

                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' When OK is fired with Enter as the AcceptButton, focus is still in a text box. Moving focus
    ''' to OK raises that box's LostFocus, so a typed supplier or rubric code is resolved and the
    ''' cost reformatted before anything is saved.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.OK.Focus()

        ' Open modes save only when Aplicar shows pending edits and otherwise close with OK at
        ' once; a denied access check keeps the dialog open in both cases.
        If Me.Tag = "AbrirFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If Me.Aplicar.Enabled Then
                    If GravarFMPOutros() Then
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If Me.Aplicar.Enabled Then
                    If GravarOTOutros() Then
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirPlanOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If Me.Aplicar.Enabled Then
                    If GravarPlanOutros() Then
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirPrepFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If Me.Aplicar.Enabled Then
                    If GravarPrepFMPOutros() Then
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirPrepOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If Me.Aplicar.Enabled Then
                    If GravarPrepOTOutros() Then
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirPrepOTOutrosProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If Me.Aplicar.Enabled Then
                    If GravarPrepOTOutrosProxima() Then
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' Insert modes always save, because the placeholder row was created with only its keys and
        ' code.
        If Me.Tag = "IncluirFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMPOutros() Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarOTOutros() Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirPlanOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If GravarPlanOutros() Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirPrepFMPOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarPrepFMPOutros() Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirPrepOTOutros" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOTOutros() Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' Confirming this mode appends the note and list item through IncluirPrepOTOutrosProxima.
        If Me.Tag = "IncluirPrepOTOutrosProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If IncluirPrepOTOutrosProxima() Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        Me.CodRubrica.Focus()
    End Sub

#End Region

#Region "Funções"
    ''' <summary>
    ''' Needs an item selected in RegFMP.LV3: its index becomes Reg, the item count becomes
    ''' TotalReg, and its Tag, converted with CInt, becomes the key of the row to read.
    ''' </summary>
    Public Sub AbrirFMPOutros()
        With RegFMP.LV3
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            CodReg = CInt(.SelectedItems(0).Tag)
            LerFMPOutros()
        End With

    End Sub

    ''' <summary>
    ''' Same as AbrirFMPOutros, over RegOT.LV5.
    ''' </summary>
    Public Sub AbrirOTOutros()
        With RegOT.LV5
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            CodReg = CInt(.SelectedItems(0).Tag)
            LerFMPOutros()
        End With

    End Sub

    ''' <summary>
    ''' Same as AbrirFMPOutros, over RegPlanManut.LV3; it also serves the AbrirPlanOutrosOT tag.
    ''' </summary>
    Public Sub AbrirPlanOutros()
        With RegPlanManut.LV3
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            CodReg = CInt(.SelectedItems(0).Tag)
            LerFMPOutros()
        End With

    End Sub

    ''' <summary>
    ''' Same as AbrirFMPOutros, over RegPrep.LV3.
    ''' </summary>
    Public Sub AbrirPrepFMPOutros()
        With RegPrep.LV3
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            CodReg = CInt(.SelectedItems(0).Tag)
            LerFMPOutros()
        End With

    End Sub

    ''' <summary>
    ''' Same list and steps as AbrirPrepFMPOutros; the Tag decides which table LerFMPOutros queries.
    ''' </summary>
    Public Sub AbrirPrepOTOutros()
        With RegPrep.LV3
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            CodReg = CInt(.SelectedItems(0).Tag)
            LerFMPOutros()
        End With

    End Sub

    ''' <summary>
    ''' Positions on the selected RegPrep.LV3 item but reads from the in-memory notes, so no key is
    ''' taken from the Tag.
    ''' </summary>
    Public Sub AbrirPrepOTOutrosProxima()
        With RegPrep.LV3
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            LerPrepOutrosProxima()
        End With

    End Sub

    ''' <summary>
    ''' Deletes the placeholder PrevisaoFicha row by its key and CodFicha; the result of
    ''' Funções.BDDelete is returned, and Cancelar_Click uses it to decide whether to close.
    ''' </summary>
    Public Function ApagarFMPOutros() As Boolean
        Dim InstSQL As String = String.Empty

        InstSQL = "DELETE FROM PrevisaoFicha" & " " & _
                  "WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha

        If Funções.BDDelete(InstSQL) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' PrevisaoPlan rows are matched by key alone.
    ''' </summary>
    Public Function ApagarOTOutros() As Boolean
        Dim InstSQL As String = String.Empty

        InstSQL = "DELETE FROM PrevisaoPlan" & " " & _
                  "WHERE UltAptPrv = " & CodReg

        If Funções.BDDelete(InstSQL) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' PrevisaoBiblio rows are matched by key and by CodFicha in UltPlnMan.
    ''' </summary>
    Public Function ApagarPlanOutros() As Boolean
        Dim InstSQL As String = String.Empty

        InstSQL = "DELETE FROM PrevisaoBiblio" & " " & _
                  "WHERE UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha

        If Funções.BDDelete(InstSQL) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Adds UltAptTrf = CodPrep to the PrevisaoFicha condition.
    ''' </summary>
    Public Function ApagarPrepFMPOutros() As Boolean
        Dim InstSQL As String = String.Empty

        InstSQL = "DELETE FROM PrevisaoFicha" & " " & _
                  "WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep & " "

        If Funções.BDDelete(InstSQL) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Matches the key, CodPrep and the order code, with FixString applied to the quoted CodOT.
    ''' </summary>
    Public Function ApagarPrepOTOutros() As Boolean
        Dim InstSQL As String = String.Empty

        InstSQL = "DELETE FROM PrevisaoPlan" & " " & _
                  "WHERE UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & _
                  " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'"

        If Funções.BDDelete(InstSQL) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Finds the lowest three-digit service code not yet used by "O" rows of the same parent, so
    ''' gaps are reused. Example: with "001", "002" and "004" present, 1 and 2 are taken and 3 is
    ''' free, so Código shows "003". With no rows, Cód stays 0 and "001" is shown.
    ''' </summary>
    Public Sub CalcularCódigo()
        Dim Cód As Integer = 0
        Dim InstSQL As String = String.Empty
        Dim Válido As Boolean = True

        ' The Proxima insert mode has no table to scan, so it numbers by list position instead.
        If Me.Tag <> "IncluirPrepOTOutrosProxima" Then
            If Me.Tag = "IncluirFMPOutros" Then
                ' CodTipReg is matched in both upper and lower case.
                InstSQL = "SELECT CodSrvico" & " " & _
                          "FROM PrevisaoFicha WHERE UltAptFic = " & CodFicha & " AND (CodTipReg = 'O' OR CodTipReg = 'o')" & " " & _
                          "ORDER BY CodSrvico"
            ElseIf Me.Tag = "IncluirOTOutros" Then
                InstSQL = "SELECT CodSrvico" & " " & _
                          "FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'AND (CodTipReg = 'O' OR CodTipReg = 'o')" & " " & _
                          "ORDER BY CodSrvico"
            ElseIf Me.Tag = "IncluirPlanOutros" Then
                InstSQL = "SELECT CodSrvico" & " " & _
                          "FROM PrevisaoBiblio WHERE UltPlnMan = " & CodFicha & " AND (CodTipReg = 'O' OR CodTipReg = 'o')" & " " & _
                          "ORDER BY CodSrvico"
            ElseIf Me.Tag = "IncluirPrepFMPOutros" Then
                InstSQL = "SELECT CodSrvico" & " " & _
                          "FROM PrevisaoFicha WHERE UltAptTrf = " & CodPrep & " AND (CodTipReg = 'O' OR CodTipReg = 'o')" & " " & _
                          "ORDER BY CodSrvico"
            ElseIf Me.Tag = "IncluirPrepOTOutros" Then
                InstSQL = "SELECT CodSrvico" & " " & _
                          "FROM PrevisaoPlan WHERE UltAptTrf = " & CodPrep & " AND (CodTipReg = 'O' OR CodTipReg = 'o')" & " " & _
                          "ORDER BY CodSrvico"
            End If

            DS = Funções.BDSelect(InstSQL)

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                With DS.Tables(0)
                    ' Each pass tries the next integer, formatted with "000" as stored in
                    ' CodSrvico, and stops at the first one not in the result set.
                    Do
                        Válido = True
                        Cód = Cód + 1

                        Try
                            ' If the Select throws, Válido stays True, which ends the loop with
                            ' the current number.
                            If DS.Tables(0).Select("CodSrvico = '" & Funções.FixString(Cód.ToString("000")) & "'").Length <> 0 Then Válido = False
                        Catch ex As Exception
                            'Se o Select falhar
                        End Try
                    Loop Until Válido
                End With
            End If

            ' The scanned rows are discarded once the code is chosen.
            DS.Clear()
        Else
            ' Example: with 4 items in RegPrep.LV3 the new entry gets 5, shown as "005".
            Cód = RegPrep.LV3.Items.Count + 1
        End If

        ' The "000" format pads to at least three digits; 1000 and above are shown in full.
        If Cód <> 0 Then
            Código.Text = (Cód).ToString("000")
        Else
            Código.Text = "001"
        End If

    End Sub

    ''' <summary>
    ''' Resolves the code in CodFornecedor.Tag through Funções.CarregarFornecedor and writes back
    ''' both the code and the upper-cased text. Tag is written before Text, so when TextChanged
    ''' fires it compares the new text with the resolved code.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegFornecedor
            .CodFornecedor = CodFornecedor.Tag

            Funções.CarregarFornecedor(RegFornecedor)

            CodFornecedor.Tag = .CodFornecedor
            Me.CodFornecedor.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Same resolve-and-write-back step for the rubric, through Parametros.CarregarRubrica with
    ''' True as its second argument.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag

            Parametros.CarregarRubrica(RegRubrica, True)

            CodRubrica.Tag = .CodRubrica
            Me.CodRubrica.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Validates the form, writes seven columns to the PrevisaoFicha row chosen by key and CodFicha
    ''' with Funções.BDActualizar, then copies the saved values into RegFMP.LV3. In Abrir mode the
    ''' current item is overwritten; in Incluir mode a new item is appended and then located.
    ''' RegAlterado tells the parent form that its data changed.
    ''' </summary>
    Public Function GravarFMPOutros() As Boolean
        Dim PesqReg As Integer = 0
        Dim Sair As Boolean = False
        Dim Param(6) As Functions.Param

        If ValidarDados() Then
            ' Abrir and Incluir both go through an update, because in Incluir mode the row already
            ' exists as a placeholder.
            Param(0).Campo = "UltAptFic" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFicha
            Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "O"
            Param(2).Campo = "CodForNcd" : Param(2).Tipo = DbType.String : Param(2).Valor = CodFornecedor.Tag
            Param(3).Campo = "CodSrvico" : Param(3).Tipo = DbType.String : Param(3).Valor = Código.Text
            ' The cost is passed as the box text with DbType.Double; ValidarDados has already
            ' confirmed that it is numeric.
            Param(4).Campo = "ValAptPrv" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoPrevisto.Text
            Param(5).Campo = "DscSrvico" : Param(5).Tipo = DbType.String : Param(5).Valor = Descrição.Text
            Param(6).Campo = "CodConta_" : Param(6).Tipo = DbType.String : Param(6).Valor = CodRubrica.Tag

            ' The WHERE clause names the key and CodFicha, so only this dialog's row is touched.
            If Funções.BDActualizar("PrevisaoFicha", Param, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha) Then
                If Me.Tag = "AbrirFMPOutros" Then
                    With RegFMP.LV3.Items(Reg)
                        ' In this list column 0 stays blank and the fields start at subitem 1; the
                        ' RegPlanManut and RegPrep lists put the code in column 0 instead.
                        .SubItems(1).Text = Me.Código.Text
                        .SubItems(2).Text = CodFornecedor.Tag
                        .SubItems(3).Text = Me.Descrição.Text
                        ' The list shows the cost with two decimals, e.g. 12.5 as "12.50".
                        .SubItems(4).Text = CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(5).Text = CodRubrica.Tag
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "IncluirFMPOutros" Then
                    ' The Tag holds the key, so navigation and the search below can find this row
                    ' again.
                    Dim item As New ListViewItem With {.Tag = CodReg, .Text = ""}

                    With item
                        .SubItems.Add(Me.Código.Text)
                        .SubItems.Add(CodFornecedor.Tag)
                        .SubItems.Add(Descrição.Text)
                        .SubItems.Add(CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegFMP.LV3.Items.Add(item)

                    ' FindItemWithText matches by prefix and, with True, also looks in subitems,
                    ' so another item may be found first. The search restarts after each wrong hit
                    ' until it reaches the item whose Tag is the new key.
                    Do
                        item = RegFMP.LV3.FindItemWithText(Me.Código.Text, True, PesqReg)

                        If item.Tag = CodReg Then
                            item.Selected = True
                            item.Focused = True
                            item.EnsureVisible()

                            Sair = True
                        Else
                            PesqReg = item.Index + 1
                        End If
                    Loop Until Sair
                End If

                RegFMP.RegAlterado = True
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Updates the PrevisaoPlan row chosen by key alone, writing the order code and a record type
    ''' of "U" or "O" as values, then copies the result into RegOT.LV5.
    ''' </summary>
    Public Function GravarOTOutros() As Boolean
        Dim Param(6) As Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "CodOrdClb" : Param(0).Tipo = DbType.String : Param(0).Valor = OT.CodOT
            ' CodTipoRegisto "U" is kept; any other value, Nothing included, is saved as "O".
            Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : If CodTipoRegisto = "U" Then Param(1).Valor = "U" Else Param(1).Valor = "O"
            Param(2).Campo = "CodForNcd" : Param(2).Tipo = DbType.String : Param(2).Valor = CodFornecedor.Tag
            Param(3).Campo = "CodSrvico" : Param(3).Tipo = DbType.String : Param(3).Valor = Código.Text
            Param(4).Campo = "ValAptPrv" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoPrevisto.Text
            Param(5).Campo = "DscSrvico" : Param(5).Tipo = DbType.String : Param(5).Valor = Descrição.Text
            Param(6).Campo = "CodConta_" : Param(6).Tipo = DbType.String : Param(6).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoPlan", Param, "UltAptPrv = " & CodReg) Then
                If Me.Tag = "AbrirOTOutros" Then
                    With RegOT.LV5.Items(Reg)
                        .SubItems(1).Text = Me.Código.Text
                        .SubItems(2).Text = CodFornecedor.Tag
                        .SubItems(3).Text = Me.Descrição.Text
                        .SubItems(4).Text = CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(5).Text = CodRubrica.Tag

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "IncluirOTOutros" Then
                    Dim item As New ListViewItem With {.Tag = CodReg, .Text = ""}

                    With item
                        .SubItems.Add(Me.Código.Text)
                        .SubItems.Add(CodFornecedor.Tag)
                        .SubItems.Add(Descrição.Text)
                        .SubItems.Add(CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegOT.LV5.Items.Add(item)

                    ' The new item is found by comparing each Tag with CodReg rather than by a
                    ' text search.
                    For Each LVItem As ListViewItem In RegOT.LV5.Items
                        If LVItem.Tag = CodReg Then
                            LVItem.Selected = True
                            LVItem.Focused = True
                            item.EnsureVisible()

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
    ''' PrevisaoBiblio version of GravarFMPOutros. The list keeps the code as item text and the
    ''' other fields in subitems 1 to 4.
    ''' </summary>
    Public Function GravarPlanOutros() As Boolean
        Dim PesqReg As Integer = 0
        Dim Sair As Boolean = False
        Dim Param(6) As Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "UltPlnMan" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFicha
            Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "O"
            Param(2).Campo = "CodForNcd" : Param(2).Tipo = DbType.String : Param(2).Valor = CodFornecedor.Tag
            Param(3).Campo = "CodSrvico" : Param(3).Tipo = DbType.String : Param(3).Valor = Código.Text
            Param(4).Campo = "ValAptPrv" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoPrevisto.Text
            Param(5).Campo = "DscSrvico" : Param(5).Tipo = DbType.String : Param(5).Valor = Descrição.Text
            Param(6).Campo = "CodConta_" : Param(6).Tipo = DbType.String : Param(6).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoBiblio", Param, "UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha) Then
                If Me.Tag = "AbrirPlanOutros" Then
                    With RegPlanManut.LV3.Items(Reg)
                        ' Column 0 holds the code here, so the columns are shifted one to the left
                        ' compared with RegFMP.LV3.
                        .Text = Me.Código.Text
                        .SubItems(1).Text = CodFornecedor.Tag
                        .SubItems(2).Text = Me.Descrição.Text
                        .SubItems(3).Text = CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00")

                        .SubItems(4).Text = Me.CodRubrica.Tag

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "IncluirPlanOutros" Then
                    Dim Item As New ListViewItem With {.Tag = CodReg, .Text = Código.Text}

                    With Item
                        .SubItems.Add(Me.CodFornecedor.Tag)
                        .SubItems.Add(Descrição.Text)
                        .SubItems.Add(CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(Me.CodRubrica.Tag)
                    End With

                    RegPlanManut.LV3.Items.Add(Item)

                    Do
                        ' Only the item text is searched (False), since that is where this list
                        ' keeps the code.
                        Item = RegPlanManut.LV3.FindItemWithText(Me.Código.Text, False, PesqReg)

                        If Item.Tag = CodReg Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()

                            Sair = True
                        Else
                            PesqReg = Item.Index + 1
                        End If
                    Loop Until Sair
                End If

                RegPlanManut.RegAlterado = True
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Unlike GravarFMPOutros, UltAptFic is not sent as a value; the row is chosen by key, CodFicha
    ''' and CodPrep, and the list keeps the code in column 0.
    ''' </summary>
    Public Function GravarPrepFMPOutros() As Boolean
        Dim PesqReg As Integer = 0
        Dim Sair As Boolean = False
        Dim Param(5) As Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "CodTipReg" : Param(0).Tipo = DbType.String : Param(0).Valor = "O"
            Param(1).Campo = "CodForNcd" : Param(1).Tipo = DbType.String : Param(1).Valor = CodFornecedor.Tag
            Param(2).Campo = "CodSrvico" : Param(2).Tipo = DbType.String : Param(2).Valor = Código.Text
            Param(3).Campo = "ValAptPrv" : Param(3).Tipo = DbType.Double : Param(3).Valor = CustoPrevisto.Text
            Param(4).Campo = "DscSrvico" : Param(4).Tipo = DbType.String : Param(4).Valor = Descrição.Text
            Param(5).Campo = "CodConta_" : Param(5).Tipo = DbType.String : Param(5).Valor = CodRubrica.Tag

            If Funções.BDActualizar("PrevisaoFicha", Param, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep) Then
                If Me.Tag = "AbrirPrepFMPOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Text = Me.Código.Text
                        .SubItems(1).Text = CodFornecedor.Tag
                        .SubItems(2).Text = Me.Descrição.Text
                        .SubItems(3).Text = CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00")

                        .SubItems(4).Text = CodRubrica.Tag

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "IncluirPrepFMPOutros" Then
                    Dim Item As New ListViewItem With {.Tag = CodReg, .Text = Código.Text}

                    With Item
                        .SubItems.Add(CodFornecedor.Tag)
                        .SubItems.Add(Descrição.Text)
                        .SubItems.Add(CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegPrep.LV3.Items.Add(Item)

                    Do
                        Item = RegPrep.LV3.FindItemWithText(Me.Código.Text, True, PesqReg)

                        If Item.Tag = CodReg Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()

                            Sair = True
                        Else
                            PesqReg = Item.Index + 1
                        End If
                    Loop Until Sair
                End If

                RegPrep.RegAlterado = True
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Updates the PrevisaoPlan row identified by key, CodPrep and order code, then copies it into
    ''' RegPrep.LV3 with the code in column 0.
    ''' </summary>
    Public Function GravarPrepOTOutros() As Boolean
        Dim PesqReg As Integer = 0
        Dim Sair As Boolean = False
        Dim Param(5) As Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "CodTipReg" : Param(0).Tipo = DbType.String : Param(0).Valor = "O"
            Param(1).Campo = "CodForNcd" : Param(1).Tipo = DbType.String : Param(1).Valor = CodFornecedor.Tag
            Param(2).Campo = "CodSrvico" : Param(2).Tipo = DbType.String : Param(2).Valor = Código.Text
            Param(3).Campo = "ValAptPrv" : Param(3).Tipo = DbType.Double : Param(3).Valor = CustoPrevisto.Text
            Param(4).Campo = "DscSrvico" : Param(4).Tipo = DbType.String : Param(4).Valor = Descrição.Text
            Param(5).Campo = "CodConta_" : Param(5).Tipo = DbType.String : Param(5).Valor = CodRubrica.Tag

            ' FixString is applied to the order code before it is quoted into the condition.
            If Funções.BDActualizar("PrevisaoPlan", Param, "UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & _
                                    " AND CodOrdClb = '" & Funções.FixString(Me.OT.CodOT) & "'") Then
                If Me.Tag = "AbrirPrepOTOutros" Then
                    With RegPrep.LV3.Items(Reg)
                        .Text = Me.Código.Text
                        .SubItems(1).Text = CodFornecedor.Tag
                        .SubItems(2).Text = Me.Descrição.Text
                        .SubItems(3).Text = CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00")

                        .SubItems(4).Text = CodRubrica.Tag

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "IncluirPrepOTOutros" Then
                    Dim Item As New ListViewItem With {.Tag = CodReg, .Text = Código.Text}

                    With Item
                        .SubItems.Add(CodFornecedor.Tag)
                        .SubItems.Add(Descrição.Text)
                        .SubItems.Add(CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00"))
                        .SubItems.Add(CodRubrica.Tag)
                    End With

                    RegPrep.LV3.Items.Add(Item)

                    Do
                        Item = RegPrep.LV3.FindItemWithText(Me.Código.Text, True, PesqReg)

                        If Item.Tag = CodReg Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()

                            Sair = True
                        Else
                            PesqReg = Item.Index + 1
                        End If
                    Loop Until Sair
                End If

                RegPrep.RegAlterado = True
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Saves to memory only. Each "O" note whose CodServico equals the numeric value of the current
    ''' RegPrep.LV3 item text gets the form's values, then the list item is rewritten. Example: item
    ''' text "007" matches a note with CodServico 7; non-numeric item text updates no note.
    ''' </summary>
    Public Function GravarPrepOTOutrosProxima() As Boolean

        If ValidarDados() Then
            For Each Nota As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
                If Nota.TipoPrevisao = "O" AndAlso IsNumeric(RegPrep.LV3.Items(Reg).Text) AndAlso Nota.CodServico = CInt(RegPrep.LV3.Items(Reg).Text) Then
                    Nota.CodFornecedor = Me.CodFornecedor.Tag
                    Nota.DscServico = Me.Descrição.Text
                    Nota.CstPrevisto = CDbl(Me.CustoPrevisto.Text)
                    Nota.CodRubrica = CodRubrica.Tag
                End If
            Next

            With RegPrep.LV3.Items(Reg)
                ' The code goes through CInt and "000", so "7" is shown as "007".
                .Text = (CInt(Me.Código.Text)).ToString("000")
                .SubItems(1).Text = RegFornecedor.CodFornecedor
                .SubItems(2).Text = Me.Descrição.Text
                .SubItems(3).Text = CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00")
                .SubItems(4).Text = CodRubrica.Tag
                .Selected = True
                .Focused = True
                .EnsureVisible()
            End With

            RegPrep.RegAlterado = True
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Creates the placeholder PrevisaoFicha row with only its key, CodFicha and the computed
    ''' service code. Returns False without touching the database when the key is -1, and also when
    ''' the insert fails.
    ''' </summary>
    Public Function IncluirFMPOutros() As Boolean
        Dim Param(2) As Functions.Param

        ' A value of -1 from the CalcularCódigoPrevisão… call means that no key was produced.
        If CodReg <> -1 Then
            ' Numeric keys are sent as DbType.Double.
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltAptFic" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodFicha
            Param(2).Campo = "CodSrvico" : Param(2).Tipo = DbType.String : Param(2).Valor = Código.Text

            If Funções.BDInserir("PrevisaoFicha", Param) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' The PrevisaoPlan placeholder holds only key and code; GravarOTOutros supplies CodOrdClb
    ''' later.
    ''' </summary>
    Public Function IncluirOTOutros() As Boolean
        Dim Param(1) As Functions.Param

        If CodReg <> -1 Then
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "CodSrvico" : Param(1).Tipo = DbType.String : Param(1).Valor = Código.Text

            If Funções.BDInserir("PrevisaoPlan", Param) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' The PrevisaoBiblio placeholder holds the key, CodFicha as UltPlnMan, and the code.
    ''' </summary>
    Public Function IncluirPlanOutros() As Boolean
        Dim Param(2) As Functions.Param

        If CodReg <> -1 Then
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltPlnMan" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodFicha
            Param(2).Campo = "CodSrvico" : Param(2).Tipo = DbType.String : Param(2).Valor = Código.Text

            If Funções.BDInserir("PrevisaoBiblio", Param) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' The placeholder also stores CodPrep as UltAptTrf, to match the three-part condition used by
    ''' GravarPrepFMPOutros and ApagarPrepFMPOutros.
    ''' </summary>
    Public Function IncluirPrepFMPOutros() As Boolean
        Dim Param(3) As Functions.Param

        If CodReg <> -1 Then
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltAptFic" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodFicha
            Param(2).Campo = "UltAptTrf" : Param(2).Tipo = DbType.Double : Param(2).Valor = CodPrep
            Param(3).Campo = "CodSrvico" : Param(3).Tipo = DbType.String : Param(3).Valor = Código.Text

            If Funções.BDInserir("PrevisaoFicha", Param) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' The placeholder stores key, CodPrep and the order code, the same three values later used to
    ''' find, update or delete it.
    ''' </summary>
    Public Function IncluirPrepOTOutros() As Boolean
        Dim Param(3) As Functions.Param

        If CodReg <> -1 Then
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltAptTrf" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodPrep
            Param(2).Campo = "CodOrdClb" : Param(2).Tipo = DbType.String : Param(2).Valor = OT.CodOT
            Param(3).Campo = "CodSrvico" : Param(3).Tipo = DbType.String : Param(3).Valor = Código.Text

            If Funções.BDInserir("PrevisaoPlan", Param) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' After validation, builds a type "O" note from the form, appends it to RegOT.NotasPrevisoes
    ''' and adds a matching RegPrep.LV3 item with the code as its text; nothing is written to the
    ''' database.
    ''' </summary>
    Public Function IncluirPrepOTOutrosProxima() As Boolean

        If ValidarDados() Then
            Dim Nota As New Trabalhos.NotasPrevisao
            Nota.TipoPrevisao = "O"
            ' CInt drops the padding, so "005" is stored as 5; LerPrepOutrosProxima and
            ' GravarPrepOTOutrosProxima compare against that number.
            Nota.CodServico = CInt(Me.Código.Text)
            Nota.CodFornecedor = Me.CodFornecedor.Tag
            Nota.DscServico = Me.Descrição.Text
            Nota.CstPrevisto = CDbl(Me.CustoPrevisto.Text)
            Nota.CodRubrica = CodRubrica.Tag

            RegOT.NotasPrevisoes.Add(Nota)

            Dim Item As New ListViewItem

            With Item
                .Text = Código.Text
                .SubItems.Add(CodFornecedor.Tag)
                .SubItems.Add(Descrição.Text)
                .SubItems.Add(CDbl(Me.CustoPrevisto.Text).ToString("#,##0.00"))
                .SubItems.Add(CodRubrica.Tag)
            End With

            RegPrep.LV3.Items.Add(Item)

            ' The first item whose text starts with the code, if there is one, is selected.
            Item = RegPrep.LV3.FindItemWithText(Me.Código.Text, False, 0)

            If Item IsNot Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If

            RegPrep.RegAlterado = True

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Fills the form from the first row returned for the current key and the parent values of the
    ''' active Tag. Null columns become empty text or a zero cost. An exception while filling is
    ''' shown in an Erro dialog with its message, and the fields not yet reached keep their previous
    ''' values.
    ''' </summary>
    Public Sub LerFMPOutros()
        Dim InstSQL As String = String.Empty

        ' Alterar stays off for the whole read so the refilled boxes do not enable Aplicar; it is
        ' switched back on at the end, even after an error.
        Alterar = False

        If Me.Tag = "AbrirFMPOutros" Then
            InstSQL = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, CodConta_" & " " & _
                      "FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha
        ElseIf Me.Tag = "AbrirOTOutros" Then
            InstSQL = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, CodConta_" & " " & _
                      "FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg
        ElseIf Me.Tag = "AbrirPlanOutros" Then
            InstSQL = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, CodConta_" & " " & _
                      "FROM PrevisaoBiblio WHERE UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha
        ElseIf Me.Tag = "AbrirPlanOutrosOT" Then
            InstSQL = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, CodConta_" & " " & _
                      "FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg
        ElseIf Me.Tag = "AbrirPrepFMPOutros" Then
            InstSQL = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, CodConta_" & " " & _
                      "FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep
        ElseIf Me.Tag = "AbrirPrepOTOutros" Then
            InstSQL = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, CodConta_" & " " & _
                      "FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(Me.OT.CodOT) & "'"
        End If

        DS = Funções.BDSelect(InstSQL)

        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            With DS.Tables(0).Rows(0)
                Try
                    ' The code goes into Tag first, and CarregarFornecedor then derives the shown
                    ' text from it.
                    CodFornecedor.Tag = IIf(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                    CarregarFornecedor()
                    Código.Text = IIf(Not .IsNull("CodSrvico"), .Item("CodSrvico"), "")
                    ' A null cost is shown as 0.00 instead of blank, so that ValidarDados later
                    ' sees a number.
                    If Not .IsNull("ValAptPrv") Then CustoPrevisto.Text = CDbl(.Item("ValAptPrv")).ToString("#,##0.00") Else CustoPrevisto.Text = (0).ToString("#,##0.00")
                    Descrição.Text = IIf(Not .IsNull("DscSrvico"), .Item("DscSrvico"), "")
                    CodRubrica.Tag = IIf(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                    CarregarRubrica()
                Catch ex As Exception
                    ' The error dialog gets the product and the exception message before it is
                    ' shown modally.
                    Dim erro As New Erro
                    erro.Produto = Principal.Produto
                    erro.CodErro.Text = ex.Message
                    erro.ShowDialog()
                End Try
            End With
        End If

        DS.Clear()

        Alterar = True
    End Sub

    ''' <summary>
    ''' Fills the form from the in-memory note of type "O" whose CodServico equals the numeric text
    ''' of the current RegPrep.LV3 item. If several notes match, the last one wins; if none match,
    ''' the fields are left unchanged.
    ''' </summary>
    Public Sub LerPrepOutrosProxima()

        Alterar = False

        For Each Nota As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
            If Nota.TipoPrevisao = "O" AndAlso IsNumeric(RegPrep.LV3.Items(Reg).Text) AndAlso Nota.CodServico = CInt(RegPrep.LV3.Items(Reg).Text) Then
                ' CodServico is formatted back to three digits, e.g. 5 becomes "005".
                Me.Código.Text = CInt(Nota.CodServico).ToString("000")
                Me.CodFornecedor.Tag = Nota.CodFornecedor
                CarregarFornecedor()
                Me.Descrição.Text = Nota.DscServico
                Me.CustoPrevisto.Text = Nota.CstPrevisto.ToString("#,##0.00")
                Me.CodRubrica.Tag = Nota.CodRubrica
                CarregarRubrica()
            End If
        Next

        Alterar = True
    End Sub

    ''' <summary>
    ''' Opens the shared supplier picker on Principal for a single supplier, with the current code
    ''' preselected. On OK the code is the text of the item selected in its LVParam list, and it is
    ''' resolved at once.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            If Me.CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            .ShowDialog()
            ' DoEvents lets pending window messages run before the dialog's result is read.
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same pattern for the rubric picker, with RubApontamento set to True. On OK the code comes
    ''' from the Tag of the selected tree node.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarRubrica()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, showing its message and
    ''' focusing that field. The cost must be numeric and not negative, and the rubric text must be
    ''' neither blank nor "&lt;--&gt;". A missing supplier is allowed. Example: a cost of "-5"
    ''' passes the numeric test but fails the second one.
    ''' </summary>
    Public Function ValidarDados()

        ' A Nothing or empty Tag becomes "", so the Gravar… methods and note builders pass an
        ' empty string as the supplier code.
        If String.IsNullOrEmpty(CodFornecedor.Tag) Then CodFornecedor.Tag = ""

        ' IsNumeric rejects empty or non-numeric text before CDbl is tried, so the conversion in
        ' the next test does not fail.
        If Not IsNumeric(CustoPrevisto.Text) Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoPrevisto.Focus()
            Return False
        ElseIf CDbl(CustoPrevisto.Text) < 0 Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoPrevisto.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodRubrica.Text.Trim) Or CodRubrica.Text.Trim = "<-->" Then
            ' Both sides of the Or are evaluated; a rubric box left empty or showing "<-->" blocks
            ' the save.
            MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRubrica.Focus()
            Return False
        Else
            Return True

        End If
    End Function
#End Region

End Class
