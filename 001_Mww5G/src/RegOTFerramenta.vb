' Edits one tool record of a work order: a FerrOT row keyed by UltAptPrv and tied to CodOT. The
' form's Tag picks one of two modes. With "AbrirOTFerramenta" it reads the row selected in
' RegOT.LV13, lets the user step through that list, and writes edits back to the database and to
' the list item. With "IncluirOTFerramenta" it first inserts a bare placeholder row under a fresh
' code, fills that row in on save, and deletes it again on cancel or user close. The operator and
' tool text boxes keep the chosen code in Tag and a display text in Text; loading an operator
' enables the tool fields, and loading a tool can pull in and lock its operator. The Alterar flag
' mutes change tracking while code fills the fields, so Aplicar lights up only for user edits.
Imports ObsaRen
Imports WindowsControl

Public Class RegOTFerramenta

    ''' <summary>
    ''' Set to False while code fills the fields so the change handlers do not enable Aplicar; it
    ''' must be set back to True afterwards or user edits stop being tracked.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Name of the code box that had focus at the last key press; CarregarOperador reads it to
    ''' decide whether to move focus on.
    ''' </summary>
    Private ControlFocus As String = String.Empty
    Private DS As New DataSet
    Private Funções As New Functions
    ''' <summary>
    ''' Last key data seen by ProcessCmdKey; A Xor A is zero, so it starts as Keys.None.
    ''' </summary>
    Private Key As Keys = Keys.A Xor Keys.A
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    ''' <summary>
    ''' Index in RegOT.LV13 of the record shown, with TotalReg as that list's item count;
    ''' AbrirFerramenta sets both and the navigation buttons use them.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' UltAptPrv value of the FerrOT row being edited; the matching list item also holds it in its
    ''' Tag.
    ''' </summary>
    Private CodReg As Integer
    ''' <summary>
    ''' Cached tool and operator lookups; CarregarFerramenta and CarregarOperador reload them only
    ''' when the code in the text box Tag changes.
    ''' </summary>
    Private RegFerramenta As New Parametros.Ferramenta
    Private RegOperador As New Parametros.Funcionario

    ''' <summary>
    ''' Work order code, set before the form is shown; the insert and the read filter both use it.
    ''' </summary>
    Public CodOT As String
    ''' <summary>
    ''' When True, OK is disabled on open and no edit enables Aplicar.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' Runs before the key reaches the focused control, so it records the key and which code box
    ''' had focus before any LostFocus handler runs; CarregarOperador uses both to decide on a focus
    ''' jump.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Key = keyData

        If CodOperador.Focused Then
            ControlFocus = CodOperador.Name
        ElseIf CodFerramenta.Focused Then
            ControlFocus = CodFerramenta.Name
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' In insert mode the placeholder row created on load is deleted when FechadoPeloUtilizador
    ''' reports a user close, so no empty FerrOT row is left behind.
    ''' </summary>
    Private Sub RegOTFerramenta_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirOTFerramenta" Then ApagarFerramenta()
        End If

    End Sub

    Private Sub RegOTFerramenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.AcceptButton = OK
        Me.CancelButton = Cancelar

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções

            Operador.Text = .LoadString("F0300")
            Ferramenta.Text = .LoadString("F4212")
            LBData.Text = .LoadString("F0984") & ":"

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011") 'Aplicar

        End With

        ' Open mode loads the list item selected in RegOT.LV13; Aplicar starts disabled because
        ' nothing has changed yet.
        If Me.Tag = "AbrirOTFerramenta" Then

            Me.Text = Funções.LoadString("F4212") 'Ferramenta

            AbrirFerramenta()

            If RegBloqueado Then OK.Enabled = False

            Aplicar.Enabled = False

        End If

        ' Insert mode hides navigation, reserves a new code and inserts a placeholder row at once,
        ' so every later save is an update keyed by CodReg; a failed insert sets DialogResult to
        ' Cancel, which closes the modal form.
        If Me.Tag = "IncluirOTFerramenta" Then

            Me.Text = Funções.LoadString("F4224") 'Registrar ferramenta

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            CodReg = Funções.CalcularCódigoFerramentaOT

            If IncluirFerramenta() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

            ' Defaults the operator to Principal.Utilizador's employee code, unless a code was
            ' already set or that code is CYBEREN.
            If String.IsNullOrEmpty(CodOperador.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then CodOperador.Tag = Principal.Utilizador.CodFuncionario

            CarregarOperador()


            ' Date and time default to now only when no date is set; Hora gets HH:mm form, which
            ' ValidarDados later joins with the date.
            If String.IsNullOrEmpty(Data.DateValue) Then
                Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                Hora.Text = Now.ToString("HH:mm")
            End If

            Aplicar.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' Saves without closing. In insert mode a successful save then reserves a new code and inserts
    ''' the next placeholder, clearing the tool but keeping the operator, so several tools can be
    ''' registered in a row.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirOTFerramenta" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If GravarFerramenta() = True Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirOTFerramenta" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If GravarFerramenta() = True Then

                    ' Alterar is off while the tool box is cleared so the clearing itself does not
                    ' re-enable Aplicar.
                    Alterar = False

                    CodReg = Funções.CalcularCódigoFerramentaOT

                    If IncluirFerramenta() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    CodFerramenta.Tag = ""
                    CodFerramenta.Text = ""

                    Aplicar.Enabled = False

                    Alterar = True

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' In insert mode the placeholder row must be deleted first; if the delete fails, the form
    ''' stays open.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        If Me.Tag = "AbrirOTFerramenta" Then
            DS.Clear()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "IncluirOTFerramenta" Then
            If ApagarFerramenta() Then
                DS.Clear()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selecting all text on entry lets a typed code replace the displayed code - name text, which
    ''' the TextChanged handler then detects.
    ''' </summary>
    Private Sub CodFerramenta_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOperador.GotFocus, CodFerramenta.GotFocus

        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodFerramenta_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFerramenta.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarFerramenta()

    End Sub

    ''' <summary>
    ''' Keeps Tag when the text still begins with the known code, as with the displayed code - name
    ''' text; otherwise the typed text becomes the code to look up. An empty box clears the code.
    ''' </summary>
    Private Sub CodFerramenta_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFerramenta.LostFocus

        If CodFerramenta.Text = "" Then
            CodFerramenta.Tag = ""
        Else
            If CodFerramenta.Tag <> "" Then
                If Not CodFerramenta.Text.StartsWith(CodFerramenta.Tag) Then CodFerramenta.Tag = CodFerramenta.Text
            Else
                CodFerramenta.Tag = CodFerramenta.Text
            End If
        End If

        CarregarFerramenta()

    End Sub

    ''' <summary>
    ''' Handles both code boxes. Once the user edits the text so it no longer starts with the stored
    ''' code, the Tag is cleared. For example, Tag F01 with text F01 - DRILL edited to F0 leaves Tag
    ''' empty until LostFocus takes F0 as the new code.
    ''' </summary>
    Private Sub CodFerramenta_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOperador.TextChanged, CodFerramenta.TextChanged

        With DirectCast(sender, Windows.Forms.TextBox)

            If Alterar Then

                If Not RegBloqueado Then Aplicar.Enabled = True

                If .Tag IsNot Nothing Then
                    If Not .Text.StartsWith(.Tag) Then .Tag = ""
                End If

            End If

        End With

    End Sub

    Private Sub CodOperador_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOperador.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarOperador()

    End Sub

    Private Sub CodOperador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOperador.LostFocus

        If CodOperador.Text = "" Then
            CodOperador.Tag = ""
        Else
            If CodOperador.Tag <> "" Then
                If Not CodOperador.Text.StartsWith(CodOperador.Tag) Then CodOperador.Tag = CodOperador.Text
            Else
                CodOperador.Tag = CodOperador.Text
            End If
        End If

        CarregarOperador()


    End Sub

    ''' <summary>
    ''' Date and time edits mark the record as changed, unless code is filling the fields or the
    ''' record is locked.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged

        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If

    End Sub

    Private Sub Ferramenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ferramenta.Click

        SeleccionarFerramenta()

        CodFerramenta.Focus()

    End Sub

    Private Sub Hora_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hora.TextChanged

        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Moves to the first list item. With unsaved changes it asks first: Cancel stays put, No
    ''' discards, and Yes moves only if access is granted and GravarFerramenta succeeds. It then
    ''' selects the item in RegOT.LV13 and reads the row whose code is in that item's Tag. At the
    ''' first item already, it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Drec As MsgBoxResult
        Dim Result As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled = True Then
                Drec = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Drec = MsgBoxResult.Cancel Then
                    Result = False
                ElseIf Drec = MsgBoxResult.No Then
                    Result = True
                    Aplicar.Enabled = False
                ElseIf Drec = MsgBoxResult.Yes Then
                    Result = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarFerramenta() Then
                            Result = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            If Result = True Then
                Reg = 0
                ' The list item's Tag carries the FerrOT code, so selecting the item and reloading
                ' keeps the form and the list in step.
                With RegOT.LV13.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Tag
                    LerFerramenta()
                End With
                ' Position is shown one-based: Reg 0 in a list of 5 items reads 1 / 5.
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same prompt and reload as MoveFirst, aimed at index TotalReg - 1; beeps when already there.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Drec As MsgBoxResult
        Dim Result As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then
                Drec = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Drec = MsgBoxResult.Cancel Then
                    Result = False
                ElseIf Drec = MsgBoxResult.No Then
                    Result = True
                    Aplicar.Enabled = False
                ElseIf Drec = MsgBoxResult.Yes Then
                    Result = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarFerramenta() Then
                            Result = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            If Result = True Then
                Reg = TotalReg - 1
                With RegOT.LV13.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Tag
                    LerFerramenta()
                End With
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps one item forward; the check against TotalReg - 1 keeps Reg inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Drec As MsgBoxResult
        Dim Result As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then
                Drec = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Drec = MsgBoxResult.Cancel Then
                    Result = False
                ElseIf Drec = MsgBoxResult.No Then
                    Result = True
                    Aplicar.Enabled = False
                ElseIf Drec = MsgBoxResult.Yes Then
                    Result = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarFerramenta() Then
                            Result = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            If Result = True Then
                Reg += 1
                With RegOT.LV13.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Tag
                    LerFerramenta()
                End With
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps one item back; index 0 is the lower bound.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Drec As MsgBoxResult
        Dim Result As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled = True Then
                Drec = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Drec = MsgBoxResult.Cancel Then
                    Result = False
                ElseIf Drec = MsgBoxResult.No Then
                    Result = True
                    Aplicar.Enabled = False
                ElseIf Drec = MsgBoxResult.Yes Then
                    Result = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarFerramenta() Then
                            Result = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            If Result = True Then
                Reg -= 1
                With RegOT.LV13.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Tag
                    LerFerramenta()
                End With
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moving focus to OK first fires LostFocus on a code box still being edited, as when Enter
    ''' triggers OK through AcceptButton, so its code is resolved before saving.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        OK.Focus()

        If Me.Tag = "AbrirOTFerramenta" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                ' In open mode the row is written only when Aplicar shows pending changes;
                ' otherwise OK just closes. Insert mode saves whenever access is granted, as the
                ' placeholder row has no data yet.
                If Aplicar.Enabled = True Then
                    If GravarFerramenta() Then
                        DS.Clear()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If

        End If

        If Me.Tag = "IncluirOTFerramenta" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarFerramenta() Then
                    DS.Clear()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    Private Sub Operador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Operador.Click

        SeleccionarOperador()

        CodOperador.Focus()

    End Sub

    ''' <summary>
    ''' Needs an item selected in RegOT.LV13; its index, the list count and its Tag set the
    ''' navigation state and the code to read.
    ''' </summary>
    Public Sub AbrirFerramenta()

        Dim LV As ListView = RegOT.LV13

        Reg = LV.SelectedItems(0).Index
        TotalReg = LV.Items.Count

        Registo.Text = (Reg + 1) & " / " & TotalReg

        CodReg = LV.SelectedItems(0).Tag

        LerFerramenta()

    End Sub

    ''' <summary>
    ''' Removes the FerrOT row for the current CodReg and returns whether BDDelete reported success.
    ''' </summary>
    Public Function ApagarFerramenta() As Boolean

        Dim SQL As String = String.Empty

        SQL = "DELETE FROM FerrOT WHERE UltAptPrv = " & CodReg
        If Funções.BDDelete(SQL) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Resolves the tool code in CodFerramenta.Tag. The lookup runs only when the code changed, and
    ''' only then is the tool's operator pushed into the operator box. A tool with an operator locks
    ''' the operator controls and shows its text. A tool without an operator shows &lt;--&gt;, which
    ''' ValidarDados rejects. Any other case clears the box.
    ''' </summary>
    Public Sub CarregarFerramenta()

        Dim CarregarRegOperador As Boolean = False

        With RegFerramenta
            If String.IsNullOrEmpty(.CodFerramenta) OrElse .CodFerramenta <> CodFerramenta.Tag Then
                .CodFerramenta = CodFerramenta.Tag
                Parametros.CarregarFerremanta(RegFerramenta, Principal.Utilizador)
                CarregarRegOperador = True
            End If

            If .CodFerramenta <> "" And .CodOperador <> "" Then
                Operador.Enabled = False
                CodOperador.Enabled = False
                If CarregarRegOperador Then
                    CodOperador.Tag = .CodOperador
                    CarregarOperador()
                End If
                CodFerramenta.Tag = .CodFerramenta
                CodFerramenta.Text = .Texto.ToUpper
            ElseIf .CodFerramenta <> "" And .CodOperador = "" Then
                Operador.Enabled = True
                CodOperador.Enabled = True
                CodFerramenta.Tag = ""
                CodFerramenta.Text = "<-->"
            Else
                Operador.Enabled = True
                CodOperador.Enabled = True
                CodFerramenta.Tag = ""
                CodFerramenta.Text = ""
            End If
        End With

    End Sub

    ''' <summary>
    ''' Resolves the operator code in CodOperador.Tag, reloading only when it changed, then writes
    ''' back the code and the upper-cased text. A non-empty operator code enables the tool fields.
    ''' After a reload, a tool whose operator differs from the new one is cleared.
    ''' </summary>
    Public Sub CarregarOperador()

        Dim CarregarRegFerramenta As Boolean = False

        With RegOperador
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodOperador.Tag Then

                .CodFuncionario = CodOperador.Tag
                Parametros.CarregarFuncionario(RegOperador, Principal.Utilizador)
                CarregarRegFerramenta = True

            End If

            CodOperador.Tag = .CodFuncionario
            CodOperador.Text = .Texto.ToUpper

            If .CodFuncionario <> "" Then
                Ferramenta.Enabled = True
                CodFerramenta.Enabled = True
                ' Shift+Tab means the user is moving backwards, so focus jumps to the tool button
                ' only for other keys and only when the operator box had focus.
                If Key <> (Keys.Shift Or Keys.Tab) Then
                    If ControlFocus = CodOperador.Name Then Ferramenta.Focus()
                End If
            Else
                Ferramenta.Enabled = False
                CodFerramenta.Enabled = False
            End If

            If CarregarRegFerramenta And .CodFuncionario <> RegFerramenta.CodOperador Then

                CodFerramenta.Tag = ""
                CodFerramenta.Text = ""

            End If
        End With

    End Sub

    ''' <summary>
    ''' Validates, then updates the FerrOT row for CodReg with the operator, the tool, and the date
    ''' and time joined into one string. On success it mirrors the values into RegOT.LV13: open mode
    ''' rewrites the item at Reg, and insert mode appends a new item tagged with CodReg and selects
    ''' it. Returns False on failed validation or a failed update.
    ''' </summary>
    Public Function GravarFerramenta() As Boolean

        ' Campo(2) declares three elements, indexes 0 to 2, one per column written.
        Dim Campo(2) As Functions.Param

        If ValidarDados() Then

            Campo(0).Campo = "CodFunCnr"
            Campo(0).Tipo = DbType.String
            Campo(0).Valor = CodOperador.Tag

            Campo(1).Campo = "CodObjeto"
            Campo(1).Tipo = DbType.String
            Campo(1).Valor = CodFerramenta.Tag

            Campo(2).Campo = "DatFermta"
            Campo(2).Tipo = DbType.DateTime
            ' For example, a date text in Propriedades.DateFormat plus 14:30 gives the date text,
            ' a space and 14:30; ValidarDados has already checked that this string parses.
            Campo(2).Valor = Data.DateValue & " " & Hora.Text

            If Funções.BDActualizar("FerrOT", Campo, "UltAptPrv = " & CodReg) Then

                If Me.Tag = "AbrirOTFerramenta" Then

                    With RegOT.LV13.Items(Reg)
                        ' The list shows the date in Propriedades.DateFormat followed by the HH:mm
                        ' time.
                        .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems.Item(1).Text = RegOperador.Texto
                        .SubItems.Item(2).Text = RegFerramenta.Texto
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                End If

                If Me.Tag = "IncluirOTFerramenta" Then

                    Dim LVI As New ListViewItem

                    With LVI

                        .Tag = CodReg

                        .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")

                        With .SubItems

                            .Add(RegOperador.Texto)
                            .Add(RegFerramenta.Texto)

                        End With

                        With RegOT.LV13
                            .Items.Add(LVI)
                            ' Finds the item again by its Tag, matching CodReg, so the one just
                            ' added is selected and scrolled into view.
                            LVI = (From X As ListViewItem In .Items Where X.Tag = CodReg).FirstOrDefault
                            If LVI IsNot Nothing Then
                                LVI.Selected = True
                                LVI.Focused = True
                                LVI.EnsureVisible()
                            End If

                        End With

                    End With

                End If

                ' Raises RegOT.RegAlterado so the caller can tell that a record was written.
                RegOT.RegAlterado = True

                Return True

            Else

                Return False

            End If

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Inserts the placeholder FerrOT row with only its code, the work order and CodTipFer set to
    ''' R; GravarFerramenta writes the operator, tool and date later through an update on UltAptPrv.
    ''' </summary>
    Public Function IncluirFerramenta() As Boolean

        Dim Campo(2) As Functions.Param

        Campo(0).Campo = "UltAptPrv"
        Campo(0).Tipo = DbType.Double
        Campo(0).Valor = CodReg

        Campo(1).Campo = "CodOrdClb"
        Campo(1).Tipo = DbType.String
        Campo(1).Valor = CodOT

        Campo(2).Campo = "CodTipFer"
        Campo(2).Tipo = DbType.String
        Campo(2).Valor = "R"

        If Funções.BDInserir("FerrOT", Campo) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads the FerrOT row for CodReg and CodOT with left joins, so a missing employee or object
    ''' still returns the row, just with null names. Nulls become empty strings, and each display
    ''' text is code - name, or only the code when either part is empty.
    ''' </summary>
    Public Sub LerFerramenta()

        Dim SQL As String = String.Empty

        Alterar = False

        SQL = "SELECT " &
                "FerrOT.CodFunCnr, " &
                "Funcionario.NomFunCnr, " &
                "FerrOT.CodObjeto, " &
                "Objectos.DscObjeto, " &
                "FerrOT.DatFermta " &
              "FROM " &
                "((FerrOT " &
              "LEFT JOIN " &
                "Funcionario " &
              "ON FerrOT.CodFunCnr = Funcionario.CodFunCnr) " &
              "LEFT JOIN " &
                "Objectos " &
              "ON FerrOT.CodObjeto = Objectos.CodObjeto) " &
              "WHERE " &
                "FerrOT.UltAptPrv = " & CodReg & " " &
              "AND " &
                "FerrOT.CodOrdClb = '" & Funções.FixString(CodOT) & "'"

        DS = Funções.BDSelect(SQL)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)

                        RegOperador.CodFuncionario = IIf(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                        RegOperador.NomFuncionario = IIf(Not .IsNull("NomFunCnr"), .Item("NomFunCnr"), "")

                        If RegOperador.CodFuncionario <> "" And RegOperador.NomFuncionario <> "" Then
                            RegOperador.Texto = RegOperador.CodFuncionario & " - " & RegOperador.NomFuncionario
                        Else
                            RegOperador.Texto = RegOperador.CodFuncionario
                        End If

                        CodOperador.Tag = RegOperador.CodFuncionario
                        CodOperador.Text = RegOperador.Texto.ToUpper

                        ' Copies the row's operator into the cached tool so CarregarOperador's
                        ' later comparison sees the two as matching and keeps the tool.
                        RegFerramenta.CodOperador = RegOperador.CodFuncionario

                        'FERRAMENTAS

                        RegFerramenta.CodFerramenta = IIf(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        RegFerramenta.DscFerramenta = IIf(Not .IsNull("DscObjeto"), .Item("DscObjeto"), "")

                        If RegFerramenta.CodFerramenta <> "" And RegFerramenta.DscFerramenta <> "" Then
                            RegFerramenta.Texto = RegFerramenta.CodFerramenta & " - " & RegFerramenta.DscFerramenta
                        Else
                            RegFerramenta.Texto = RegFerramenta.CodFerramenta
                        End If

                        CodFerramenta.Tag = RegFerramenta.CodFerramenta
                        CodFerramenta.Text = RegFerramenta.Texto.ToUpper

                        ' Enabling follows the same rules as CarregarFerramenta and
                        ' CarregarOperador: operator and tool both set locks the operator;
                        ' operator only leaves both editable; no operator disables the tool
                        ' fields.
                        If RegOperador.CodFuncionario <> "" And RegFerramenta.CodFerramenta <> "" Then
                            Operador.Enabled = False
                            CodOperador.Enabled = False
                            Ferramenta.Enabled = True
                            CodFerramenta.Enabled = True
                        ElseIf RegOperador.CodFuncionario <> "" And RegFerramenta.CodFerramenta = "" Then
                            Operador.Enabled = True
                            CodOperador.Enabled = True
                            Ferramenta.Enabled = True
                            CodFerramenta.Enabled = True
                        Else
                            Operador.Enabled = True
                            CodOperador.Enabled = True
                            Ferramenta.Enabled = False
                            CodFerramenta.Enabled = False
                        End If

                        ' The stored date is split into a date text in Propriedades.DateFormat and
                        ' an HH:mm time, the two parts GravarFerramenta joins back.
                        If Not .IsNull("DatFermta") Then
                            Data.DateValue = CDate(.Item("DatFermta")).ToString(Propriedades.DateFormat)
                            Hora.Text = CDate(.Item("DatFermta")).ToString("HH:mm")
                        Else
                            Data.DateValue = ""
                            Hora.Text = ""
                        End If

                    End With
                Catch ex As Exception
                    ' Any error while filling the fields is shown in the Erro form, and the form
                    ' keeps whatever had been filled.
                    Dim Frm As New Erro
                    With Frm
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
        End If

        ' DS is emptied after reading, and Alterar is restored so user edits are tracked again.
        DS.Clear()

        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens the tool picker with the current operator code and text in its CodObjecto box; on OK
    ''' the first selected item's text becomes the tool code and is resolved.
    ''' </summary>
    Public Sub SeleccionarFerramenta()

        With Principal.SelFerramentas

            .CodObjecto.Tag = CodOperador.Tag
            .CodObjecto.Text = CodOperador.Text
            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFerramenta.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFerramenta()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Opens the employee picker in single-selection mode; on OK the first selected item's text
    ''' becomes the operator code and is resolved.
    ''' </summary>
    Public Sub SeleccionarOperador()

        With Principal.SelFuncionarios

            .MultiFuncionarios = False
            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodOperador.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarOperador()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Checks in order: operator set and not &lt;--&gt;; tool set and not &lt;--&gt;; date and time
    ''' both given if either is; the two parse together; and the result is not later than now. Each
    ''' failure shows a message, focuses the field and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        Dim SQL As String = String.Empty

        'VALIDAR CODIGO DO TECNICO

        If String.IsNullOrEmpty(CodOperador.Text.Trim) Or CodOperador.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0880"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodOperador.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodFerramenta.Text.Trim) Or CodFerramenta.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F4225"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodFerramenta.Focus()
            Return False
        ElseIf Data.DateValue <> "" Or Hora.Text <> "" Then

            If Data.DateValue = "" Then
                MsgBox(Funções.LoadString("F4226"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            ElseIf Hora.Text = "" Then
                MsgBox(Funções.LoadString("F4226"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Hora.Focus()
                Return False
            End If

        End If

        ' If both date and time are empty, the joined string is a single space, which IsDate
        ' rejects, so a date and a time are required in effect.
        If Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F4227"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            If Not IsDate(Data.DateValue) Then
                Data.Focus()
            Else
                Hora.Focus()
            End If
            Return False
        ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F1260"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        Else
            Return True
        End If

    End Function

End Class
