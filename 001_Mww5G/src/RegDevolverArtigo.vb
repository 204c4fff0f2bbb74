' Lets the user return part of the quantity of one stock movement, picked in the ListView of
' RegEntrada or MovArmazem, and records that return as a new movement. The form's Tag selects one
' of four modes: two work on receipt movements through LerEntradaArtigo and GravarDevolverEntrada,
' and two work on issue movements through LerSaidaArtigo and GravarDevolverSaida. Load calls an
' Abrir routine, which reads the selected row's Tag into CodIntMovimento and fills the fields; the
' navigation buttons walk the same list with Reg and TotalReg. Saving runs licence and access
' checks, then ValidarDados, then an insert, then updates to the original movement, lot and Cadap
' rows, followed by consolidation and balance refresh. Alterar and RegAlterado are shared by every
' handler, so loading never marks the record as edited.
Imports ObsaRen

Public Class RegDevolverArtigo

    '  Eventos NOVOS

    Private Sub RegDevolverArtigo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fills every label and both buttons with localized text from LoadString, adding a colon
        ' to the field captions; the string keys are used exactly as written.
        With Funções
            Me.LBArtigo.Text = .LoadString("F0045")
            Me.LBLote.Text = .LoadString("F3373") & ":"
            Me.LBData.Text = .LoadString("F0984") & ":"
            Me.LBQtdArtigo.Text = .LoadString("F0117") & ":"
            Me.LBDevolver.Text = .LoadString("F2117") & ":"
            Me.LBUndArtigo.Text = .LoadString("F0166") & ":"
            Me.LBCustoArtigo.Text = .LoadString("F0200") & ":"
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With

        ' The four Tag checks are separate If blocks, so any other Tag leaves the form with no
        ' record loaded. Both receipt modes use the same title and read through LerEntradaArtigo,
        ' and both issue modes share AbrirSaidaArtigo; each then puts the cursor in the
        ' quantity-to-return box.
        If Me.Tag = "DevolverEntrada" Then
            Me.Text = Funções.LoadString("F2118")
            AbrirEntrada()
            Me.ActiveControl = Me.Devolver
        End If
        If Me.Tag = "DevolverEntradaArtigo" Then
            Me.Text = Funções.LoadString("F2118")
            AbrirEntradaArtigo()
            Me.ActiveControl = Me.Devolver
        End If
        If Me.Tag = "DevolverSaidaAbastecimento" Then
            Me.Text = Funções.LoadString("F2130")
            AbrirSaidaArtigo()
            Me.ActiveControl = Me.Devolver
        End If
        If Me.Tag = "DevolverSaidaArtigo" Then
            Me.Text = Funções.LoadString("F2130")
            AbrirSaidaArtigo()
            Me.ActiveControl = Me.Devolver
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue frame around each display field. DrawRectangle covers width+1 by
    ''' height+1 pixels, so taking one off each size keeps the right and bottom edges inside the
    ''' control; sender is used late-bound for its size.
    ''' </summary>
    Private Sub Artigo_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles LBArtigo.Paint, UndArtigo.Paint, CustoArtigo.Paint, Artigo.Paint, QtdArtigo.Paint, Lote.Paint
        Dim Rect As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    ''' <summary>
    ''' On a modal form, setting DialogResult closes it, and nothing is saved.
    ''' </summary>
    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The date control is filled during loading, so it marks the record as changed only while
    ''' Alterar is True, that is, only after a load has finished.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then RegAlterado = True
    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets a new value replace the old one as soon as the user
    ''' types.
    ''' </summary>
    Private Sub Devolver_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Devolver.GotFocus
        Me.Devolver.SelectAll()
    End Sub

    Private Sub Devolver_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Devolver.KeyPress

        ' The key is replaced by whatever ValidarNumero returns for it, so the box only receives
        ' what that helper lets through.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)

    End Sub

    Private Sub Devolver_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Devolver.LostFocus
        ' Tag holds the last raw text saved by TextChanged. Reformatting it through ToDecimal sets
        ' Text, which fires TextChanged again and copies the formatted text back into Tag, marking
        ' the record as changed while Alterar is True.
        If IsNumeric(Devolver.Tag) Then Devolver.Text = CDbl(Devolver.Tag).ToDecimal()
    End Sub

    Private Sub Devolver_TextChanged(sender As System.Object, e As System.EventArgs) Handles Devolver.TextChanged
        ' During LerEntradaArtigo and LerSaidaArtigo Alterar is False, so values set by code are
        ' neither flagged nor copied into Tag.
        If Not Alterar Then Exit Sub
        RegAlterado = True
        Devolver.Tag = Devolver.Text
    End Sub

    Private Sub Hora_GotFocus(sender As System.Object, e As System.EventArgs) Handles Hora.GotFocus
        Me.Hora.SelectAll()
    End Sub

    Private Sub Hora_TextChanged(sender As System.Object, e As System.EventArgs) Handles Hora.TextChanged
        ' Same rule as the quantity box: only edits made after loading count as a change.
        If Not Alterar Then Exit Sub
        RegAlterado = True
    End Sub

    ''' <summary>
    ''' Moves to the first row of the source list. MoveLast, MoveNext and MovePrevious repeat the
    ''' same prompt-and-save sequence and differ only in the target index and in the boundary that
    ''' triggers a beep.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Gravar means "go ahead and move". It stays True unless the user cancels or an attempted
        ' save does not succeed.
        Dim Gravar As Boolean = True

        ' At the first row there is nowhere to go, so the click only beeps.
        If Me.Reg <> 0 Then
            If RegAlterado Then
                ' Cancel stays on the record, No drops the edits and moves, and Yes moves only if
                ' saving works. Gravar is set to False first and becomes True again only when the
                ' licence check, the access check and the save all return True.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Gravar = False
                    Case MsgBoxResult.No
                        Gravar = True
                    Case MsgBoxResult.Yes
                        Gravar = False
                        ' Receipt modes save with access code MAT016 through
                        ' GravarDevolverEntrada, and issue modes use MAT017 through
                        ' GravarDevolverSaida; the codes are passed through as written.
                        If Me.Tag = "DevolverEntrada" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverEntradaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaAbastecimento" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                End Select
                ' The flag is cleared after every answer, including Cancel and a save that did not
                ' succeed, so the next navigation click moves without asking.
                RegAlterado = False
            End If

            If Gravar Then
                ' Reg is the zero-based index of the row shown, in the same list the form was
                ' opened from.
                Me.Reg = 0

                If Me.Tag = "DevolverEntrada" Then
                    ' DevolverEntrada reads RegEntrada's list and the other modes read
                    ' MovArmazem's. Selecting and focusing the row keeps the list in step with the
                    ' form, and the row's Tag supplies the movement code that LerEntradaArtigo
                    ' reads.
                    With RegEntrada.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                ' The issue modes select the row but do not scroll it into view with
                ' EnsureVisible, unlike the receipt modes.
                If Me.Tag = "DevolverSaidaAbastecimento" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                ' The counter is one-based; for example, Reg 0 in a list of 5 rows shows "1 / 5".
                Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg

            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Jumps to the last row of the source list after the same unsaved-changes prompt as MoveFirst.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Gravar As Boolean = True

        ' Already on the last row (index TotalReg - 1), so the click only beeps.
        If Me.Reg <> Me.TotalReg - 1 Then

            If RegAlterado Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Gravar = False
                    Case MsgBoxResult.No
                        Gravar = True
                    Case MsgBoxResult.Yes
                        Gravar = False
                        If Me.Tag = "DevolverEntrada" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverEntradaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaAbastecimento" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                End Select
                ' Cleared whatever the answer was, as in MoveFirst.
                RegAlterado = False
            End If

            If Gravar Then

                ' For example, with 8 rows the target index is 7 and the counter then shows "8 /
                ' 8".
                Me.Reg = Me.TotalReg - 1

                If Me.Tag = "DevolverEntrada" Then
                    With RegEntrada.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaAbastecimento" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moves one row forward after the same unsaved-changes prompt as MoveFirst.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Gravar As Boolean = True

        ' The bound check is the same as in MoveLast; at the last row the click beeps instead of
        ' going past the end of the list.
        If Me.Reg <> Me.TotalReg - 1 Then

            If RegAlterado Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Gravar = False
                    Case MsgBoxResult.No
                        Gravar = True
                    Case MsgBoxResult.Yes
                        Gravar = False
                        If Me.Tag = "DevolverEntrada" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverEntradaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaAbastecimento" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                End Select
                RegAlterado = False
            End If

            If Gravar Then

                ' Only runs when Gravar is True, so a cancelled prompt or a save that did not
                ' succeed leaves Reg where it was.
                Me.Reg += 1

                If Me.Tag = "DevolverEntrada" Then
                    With RegEntrada.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaAbastecimento" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moves one row back after the same unsaved-changes prompt as MoveFirst.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Gravar As Boolean = True

        ' At index 0 the click beeps instead of going to -1.
        If Me.Reg <> 0 Then
            If RegAlterado Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Gravar = False
                    Case MsgBoxResult.No
                        Gravar = True
                    Case MsgBoxResult.Yes
                        Gravar = False
                        If Me.Tag = "DevolverEntrada" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverEntradaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                                    If GravarDevolverEntrada() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaAbastecimento" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "DevolverSaidaArtigo" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                                    If GravarDevolverSaida() Then Gravar = True
                                End If
                            End If
                        End If
                End Select
                RegAlterado = False
            End If

            If Gravar Then

                ' Decremented only after the prompt allows the move, so Reg and the highlighted
                ' row stay in step.
                Me.Reg -= 1

                If Me.Tag = "DevolverEntrada" Then
                    With RegEntrada.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        Me.CodIntMovimento = .Tag : LerEntradaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaAbastecimento" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                If Me.Tag = "DevolverSaidaArtigo" Then
                    With MovArmazem.ListView.Items(Me.Reg)
                        .Selected = True : .Focused = True
                        Me.CodIntMovimento = .Tag : LerSaidaArtigo()
                    End With
                End If

                Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg

            End If
        Else
            Beep()
        End If


    End Sub

    ''' <summary>
    ''' The dialog closes with OK only when the mode's save returns True; a failed check or a
    ''' declined confirmation leaves it open with the values still in place.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click

        If Me.Tag = "DevolverEntrada" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                    If GravarDevolverEntrada() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "DevolverEntradaArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then
                    If GravarDevolverEntrada() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "DevolverSaidaAbastecimento" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                    If GravarDevolverSaida() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "DevolverSaidaArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT017", True) Then
                    If GravarDevolverSaida() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    '  Fim dos Eventos NOVOS

    Private ReadOnly Encomendas As ObsaRen.Encomendas = New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Every helper object is created with Principal.Produto, and all database access, strings and
    ''' checks in this form go through them.
    ''' </summary>
    Private ReadOnly Funções As ObsaRen.Functions = New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As ObsaRen.License = New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Materiais As ObsaRen.Materiais = New ObsaRen.Materiais With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As ObsaRen.Properties = New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Reg is the zero-based position in the source list and TotalReg is its row count; both are
    ''' set by the Abrir routines.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

    Private Alterar As Boolean = True   '  Alterar a True permite que seja detectada uma alteração da parte do utilizador
    Private ArtigoConsolidado As Boolean = False
    ''' <summary>
    ''' -1 means "none": the order, entry, trial movement, request and register codes are used only
    ''' when they hold another value.
    ''' </summary>
    Private CodIntEncomenda As Integer = -1
    Private CodIntEntrada As Integer = -1
    ''' <summary>
    ''' Code of the trial movement inserted by VerificarDevolucaoFornecedor; ApagarMovimento and
    ''' ApagarMovimentoLote delete rows with this code.
    ''' </summary>
    Private CodIntMovimentoVal As Integer = -1
    Private CodIntPedido As Integer = -1
    Private CodIntRegArtigo As Integer = -1
    ''' <summary>
    ''' Date of the movement being returned. ValidarDados rejects any return dated before it.
    ''' </summary>
    Private DataMovimento As Date = Nothing
    ''' <summary>
    ''' Percentage read from CodTaxIva. The value formulas divide it by 100, so 23 adds 23% of the
    ''' net amount.
    ''' </summary>
    Private IVA As Double = 0
    ''' <summary>
    ''' Stock balance read by ValidarDados in the receipt modes and written into QtdTotArt by both
    ''' saves.
    ''' </summary>
    Private QtdArmazem As Double = 0
    Private RegAlterado As Boolean = False  '  Variável que detecta se algum controlo foi alterado no Registo e se deve perguntar ao utilizador se pretende guardar as alterações

    ''' <summary>
    ''' Item and lot details, filled by CarregarArtigo and CarregarLote; Lotes, Inactivo and the lot
    ''' dates drive the validation rules.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    Private RegLote As Functions.Lote

    ''' <summary>
    ''' Warehouse code, set by the caller before the form loads; it is used in every stock query and
    ''' consolidation.
    ''' </summary>
    Public Armazem As String
    Public CodIntMovimento As Integer

    '  Funções

    Public Sub AbrirEntrada()
        ' A selected row is required, since SelectedItems(0) has no item to return otherwise. Reg
        ' comes from that row's index, and its Tag becomes the movement to load.
        With RegEntrada.ListView
            Me.Reg = .SelectedItems(0).Index
            Me.TotalReg = .Items.Count
            Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg
            Me.CodIntMovimento = .SelectedItems(0).Tag : LerEntradaArtigo()
        End With
    End Sub

    ''' <summary>
    ''' Same as AbrirEntrada, but reads MovArmazem's list.
    ''' </summary>
    Public Sub AbrirEntradaArtigo()
        With MovArmazem.ListView
            Me.Reg = .SelectedItems(0).Index
            Me.TotalReg = .Items.Count
            Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg
            Me.CodIntMovimento = .SelectedItems(0).Tag : LerEntradaArtigo()
        End With
    End Sub

    ''' <summary>
    ''' Same as AbrirEntradaArtigo, but loads through LerSaidaArtigo, as both issue modes do.
    ''' </summary>
    Public Sub AbrirSaidaArtigo()
        With MovArmazem.ListView
            Me.Reg = .SelectedItems(0).Index
            Me.TotalReg = .Items.Count
            Me.Registo.Text = Me.Reg + 1 & " / " & Me.TotalReg
            Me.CodIntMovimento = .SelectedItems(0).Tag : LerSaidaArtigo()
        End With
    End Sub

    ''' <summary>
    ''' Recalculates PrcAptReg on the Cadap row as (QtdArtigo - QtdArtDev) * CstArtigo * (1 +
    ''' PctAptReg / 100). For example, 10 issued, 2 returned, cost 5 and 20% give 8 * 5 * 1.2 = 48.
    ''' </summary>
    Public Sub ActualizarValorFacturado(ByVal CodIntRegisto As Integer)
        Dim Inserir(0) As Functions.Param
        Dim StrSql As String = String.Empty

        StrSql = "SELECT QtdArtigo, QtdArtDev, CstArtigo, PctAptReg FROM Cadap WHERE UltAptReg = " & CodIntRegisto

        Using DS As DataSet = Funções.BDSelect(StrSql)
            With DS
                ' An empty result, any null among the four columns, or an error while converting
                ' leaves the row as it was; the exception is swallowed.
                If .Tables.Count <> 0 AndAlso .Tables.Item(0).Rows.Count <> 0 Then
                    Try
                        With .Tables.Item(0).Rows(0)
                            If Not .IsNull("QtdArtigo") AndAlso Not .IsNull("QtdArtDev") _
                            AndAlso Not .IsNull("CstArtigo") AndAlso Not .IsNull("PctAptReg") Then
                                Inserir(0).Campo = "PrcAptReg" : Inserir(0).Tipo = DbType.Double
                                Inserir(0).Valor = (CDbl(.Item("QtdArtigo")) - CDbl(.Item("QtdArtDev"))) * CDbl(.Item("CstArtigo")) * (1 + CDbl(.Item("PctAptReg")) / 100)
                                Funções.BDActualizar("Cadap", Inserir, "UltAptReg = " & CodIntRegisto)
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Removes the trial movement from Movimentos. The -1 guard skips the call when no trial row
    ''' has been inserted.
    ''' </summary>
    Public Sub ApagarMovimento()
        If CodIntMovimentoVal <> -1 Then
            Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & CodIntMovimentoVal)
        End If
    End Sub

    ''' <summary>
    ''' Removes the trial movement's lot row from MovLotes, with the same -1 guard.
    ''' </summary>
    Public Sub ApagarMovimentoLote()
        If CodIntMovimentoVal <> -1 Then
            Funções.BDDelete("DELETE FROM MovLotes WHERE UltMovMto = " & CodIntMovimentoVal)
        End If
    End Sub

    ''' <summary>
    ''' Loads the item whose code is in Artigo.Tag, so that Tag has to be set before this is called.
    ''' CarregarArtigoArmazem fills RegArtigo for the warehouse and user.
    ''' </summary>
    Public Sub CarregarArtigo()
        With Me.RegArtigo
            .CodArtigo = Artigo.Tag

            Funções.CarregarArtigoArmazem(Me.RegArtigo, Me.Armazem, Principal.Utilizador)

            ' The description, unit and cost are rewritten only when the shown text differs from
            ' the upper-cased description; cost is shown with three decimals, for example 1234.5
            ' as "1,234.500".
            If Artigo.Text <> .Texto.ToUpper() Then
                Artigo.Tag = .CodArtigo : Artigo.Text = .Texto.ToUpper()
                UndArtigo.Text = .UndArtigo
                CustoArtigo.Tag = .CstArtigo : CustoArtigo.Text = .CstArtigo.ToString("#,##0.000")
            End If

            ' Caso o artigo esteja inactivo
            Artigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.ControlText)
            ' Caso tenha lotes
            LBLote.Font = New Font(LBLote.Font.Name, LBLote.Font.Size, If(.Lotes, FontStyle.Bold, FontStyle.Regular))
            ' For items with lots, the lot caption turns brown and bold and the lot box turns
            ' white, which is a visual cue only.
            LBLote.ForeColor = If(.Lotes, Color.Brown, SystemColors.ControlText)
            Lote.BackColor = If(.Lotes, Color.White, SystemColors.Control)
        End With
    End Sub

    ''' <summary>
    ''' Loads the lot for the current warehouse, item and lot code into RegLote, then shows the code
    ''' that CarregarLote leaves in it.
    ''' </summary>
    Public Sub CarregarLote()
        With Me.RegLote
            .CodArmazem = Me.Armazem
            .CodArtigo = Artigo.Tag
            .CodLote = Lote.Tag

            Funções.CarregarLote(Me.RegLote)

            Lote.Tag = .CodLote
            Lote.Text = .CodLote
        End With
    End Sub

    ''' <summary>
    ''' Saves a return of received goods. It validates, asks for confirmation, inserts the return
    ''' movement, then rewrites the returned quantity and values on the original receipt and, for
    ''' items with lots, on its lot row. It returns True only when the original movement update
    ''' succeeds.
    ''' </summary>
    Public Function GravarDevolverEntrada() As Boolean
        Dim Inserir(13) As Functions.Param
        Dim StrSql As String = String.Empty
        Dim ValorUpdate(3) As Functions.Param
        Dim QtdDev As Double = 0

        ' In the receipt modes ValidarDados also inserts and then deletes a trial movement, so it
        ' has to run before the real insert below.
        If Not ValidarDados() Then Return False

        ' DefaultButton2 makes No the default answer, so pressing Enter does not save.
        If MsgBox(Funções.LoadString("F2127") & " " & Devolver.Text & " " & UndArtigo.Text & " " & Funções.LoadString("F1788") & _
        " " & Artigo.Text & " " & Funções.LoadString("F2128"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
        Funções.LoadString("F0020")) = MsgBoxResult.No Then
            Return False
        End If

        '  Guardar um movimento negativo

        Dim CodIntMovimentoNeg As Integer = Funções.CalcularCódigoMovimento()

        ' The return is stored as a negative quantity with code "F", linked to the receipt by
        ' UltEntrda and to the order by UltRqcEnc. For example, returning 3 with a balance of 10
        ' gives QtdMovMto -3 and QtdTotArt 7.
        Inserir(0).Campo = "UltMovMto" : Inserir(0).Tipo = DbType.Double : Inserir(0).Valor = CodIntMovimentoNeg
        Inserir(1).Campo = "CodMovMto" : Inserir(1).Tipo = DbType.String : Inserir(1).Valor = "F"
        ' The date and time texts are joined into one string, the same form ValidarDados checks
        ' with IsDate.
        Inserir(2).Campo = "DatMovMto" : Inserir(2).Tipo = DbType.DateTime : Inserir(2).Valor = Me.Data.DateValue & " " & Me.Hora.Text
        Inserir(3).Campo = "UltEntrda" : Inserir(3).Tipo = DbType.Double : Inserir(3).Valor = CodIntEntrada
        Inserir(4).Campo = "CodArmaze" : Inserir(4).Tipo = DbType.String : Inserir(4).Valor = Me.Armazem
        Inserir(5).Campo = "CodArtigo" : Inserir(5).Tipo = DbType.String : Inserir(5).Valor = Artigo.Tag
        Inserir(6).Campo = "CodLotArt" : Inserir(6).Tipo = DbType.String : Inserir(6).Valor = Lote.Tag
        Inserir(7).Campo = "QtdMovMto" : Inserir(7).Tipo = DbType.Double : Inserir(7).Valor = -CDbl(Devolver.Text)
        Inserir(8).Campo = "CstMovMto" : Inserir(8).Tipo = DbType.Double : Inserir(8).Valor = CustoArtigo.Tag
        Inserir(9).Campo = "QtdTotArt" : Inserir(9).Tipo = DbType.Double : Inserir(9).Valor = Me.QtdArmazem - CDbl(Devolver.Text)
        Inserir(10).Campo = "FlgCnsLid" : Inserir(10).Tipo = DbType.Boolean : Inserir(10).Valor = True
        Inserir(11).Campo = "UltRqcEnc" : Inserir(11).Tipo = DbType.Double : Inserir(11).Valor = CodIntEncomenda
        Inserir(12).Campo = "CodFunCri" : Inserir(12).Tipo = DbType.String : Inserir(12).Valor = Principal.Utilizador.CodFuncionario
        Inserir(13).Campo = "DatCriado" : Inserir(13).Tipo = DbType.DateTime : Inserir(13).Valor = Now

        ' If the insert fails, nothing else runs and the function returns False.
        If Funções.BDInserir("Movimentos", Inserir) Then
            ' For items with lots, a lot movement is created from the movement just inserted.
            If RegArtigo.Lotes Then Funções.CriarMovimentoLote(CodIntMovimentoNeg)
            '  Adicionar o valor Negativo à QtdArtDev
            '  Na QtdArtDev apenas é Guardado o valor Positivo
            StrSql = "SELECT QtdMovMto FROM Movimentos WHERE UltEntrda = " & CodIntEntrada & " AND CodMovMto = 'F' " & _
            "AND CodArtigo = '" & Funções.FixString(Artigo.Tag) & "' " & If(RegArtigo.Lotes, "AND CodLotArt = '" & Funções.FixString(Lote.Tag) & "' ", "") & _
            "ORDER BY DatMovMto"

            ' The sum includes the movement just inserted, so QtdDev is the total returned against
            ' this receipt. For example, an earlier -2 plus the new -3 gives 5.
            Using DS As DataSet = Funções.BDSelect(StrSql)
                With DS
                    If .Tables.Count <> 0 Then
                        Try
                            For Each Linha As DataRow In .Tables.Item(0).Rows
                                If Not Linha.IsNull("QtdMovMto") Then QtdDev += Math.Abs(CDbl(Linha.Item("QtdMovMto")))
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    .Clear()
                End With
            End Using

            ' The values use QtdArtigo.Text, which already excludes earlier returns, minus this
            ' return. For example, 10 - 3 = 7 at cost 2 with IVA 23 gives ValMovMto 14, ValIvaMov
            ' 17.22 and ValVliMov 3.22.
            ValorUpdate(0).Campo = "QtdArtDev" : ValorUpdate(0).Tipo = DbType.Double : ValorUpdate(0).Valor = QtdDev
            ValorUpdate(1).Campo = "ValMovMto" : ValorUpdate(1).Tipo = DbType.Double : ValorUpdate(1).Valor = _
            (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag)
            ValorUpdate(2).Campo = "ValIvaMov" : ValorUpdate(2).Tipo = DbType.Double : ValorUpdate(2).Valor = _
            (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (1 + Me.IVA / 100)
            ValorUpdate(3).Campo = "ValVliMov" : ValorUpdate(3).Tipo = DbType.Double : ValorUpdate(3).Valor = _
            (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (Me.IVA / 100)

            ' The update targets the original receipt movement, not the new return row.
            If Funções.BDActualizar("Movimentos", ValorUpdate, "UltMovMto = " & Me.CodIntMovimento) Then
                Funções.ConsolidarArtigo(Armazem, Artigo.Tag)
                Main.ActualizarSaldoArtigo(Armazem, Artigo.Tag)

                ' The order is refreshed only when the receipt carried an order code.
                If Me.CodIntEncomenda <> -1 Then
                    Encomendas.ActualizarRecepcaoEncomenda(Me.CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                    Main.ActualizarEncomenda(Me.CodIntEncomenda)
                End If

                ' Repeats the total and the value update on the lot rows in MovLotes, then
                ' consolidates that lot.
                If RegArtigo.Lotes Then
                    QtdDev = 0
                    StrSql = "SELECT QtdMovMto FROM MovLotes WHERE UltEntrda = " & CodIntEntrada & _
                    " AND CodMovMto = 'F' AND CodArtigo = '" & Funções.FixString(Artigo.Tag) & "' AND CodLotArt = '" & Funções.FixString(Lote.Tag) & "' ORDER BY DatMovMto"

                    Using DS As DataSet = Funções.BDSelect(StrSql)
                        With DS
                            If .Tables.Count <> 0 Then
                                Try
                                    For Each Linha As DataRow In .Tables.Item(0).Rows
                                        If Not Linha.IsNull("QtdMovMto") Then QtdDev += Math.Abs(CDbl(Linha.Item("QtdMovMto")))
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            .Clear()
                        End With
                    End Using

                    ValorUpdate(0).Campo = "QtdArtDev" : ValorUpdate(0).Tipo = DbType.Double : ValorUpdate(0).Valor = QtdDev
                    ValorUpdate(1).Campo = "ValMovMto" : ValorUpdate(1).Tipo = DbType.Double : ValorUpdate(1).Valor = _
                    (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag)
                    ValorUpdate(2).Campo = "ValIvaMov" : ValorUpdate(2).Tipo = DbType.Double : ValorUpdate(2).Valor = _
                    (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (1 + Me.IVA / 100)
                    ValorUpdate(3).Campo = "ValVliMov" : ValorUpdate(3).Tipo = DbType.Double : ValorUpdate(3).Valor = _
                    (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (Me.IVA / 100)

                    If Funções.BDActualizar("MovLotes", ValorUpdate, "UltMovMto = " & Me.CodIntMovimento) Then
                        Funções.ConsolidarArtigoLote(Me.Armazem, Me.Artigo.Tag, Me.Lote.Tag)
                    End If
                End If

                ' Marks RegEntrada as changed in every receipt mode, including
                ' DevolverEntradaArtigo.
                RegEntrada.RegAlterado = True
                Return True
            End If
        End If

        ' Reached when the insert or the update of the original movement fails. After a failed
        ' update, the inserted return row stays in place.
        Return False

    End Function

    ''' <summary>
    ''' Saves a return of issued goods as a positive movement linked to the Cadap record. It updates
    ''' the original issue, Cadap, the lot, the cost document, cost indicators, the item balance,
    ''' any linked request and the cost item.
    ''' </summary>
    Public Function GravarDevolverSaida() As Boolean
        Dim StrSql As String = String.Empty
        Dim CodGastos As String = String.Empty
        Dim CodOrdClb As String = String.Empty
        Dim Inputind As New ObsaRen.InputIndicador
        Dim Indicador(5) As Functions.Param
        Dim Inserir(12) As Functions.Param
        Dim ValorUpdate(3) As Functions.Param
        Dim QtdDev As Double = 0

        '  Esta função serve para gravar as devoluções das Saídas de Artigos e a diferença entre GravarDevolverEntrada é a confirmação da pergunta para saber
        '  se quer devolver o artigo ao Fornecedor.

        '  GUARDAR

        If Not ValidarDados() Then Return False

        ' Same confirmation as for receipts but with a different closing text; No is again the
        ' default.
        If MsgBox(Funções.LoadString("F2127") & " " & Devolver.Text & " " & UndArtigo.Text & " " & Funções.LoadString("F1788") & _
               " " & Artigo.Text & " " & Funções.LoadString("F2132"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
               Funções.LoadString("F0020")) = MsgBoxResult.No Then
            Return False
        End If

        ' The return carries code "A" and a positive quantity and is linked by UltAptReg.
        ' QtdTotArt adds it to QtdArmazem, which the issue modes never read in ValidarDados; for
        ' example, 10 + 3 gives 13.
        Dim CodIntMovimentoPos As Integer = Funções.CalcularCódigoMovimento()

        Inserir(0).Campo = "UltMovMto" : Inserir(0).Tipo = DbType.Double : Inserir(0).Valor = CodIntMovimentoPos
        Inserir(1).Campo = "CodMovMto" : Inserir(1).Tipo = DbType.String : Inserir(1).Valor = "A"
        Inserir(2).Campo = "DatMovMto" : Inserir(2).Tipo = DbType.DateTime : Inserir(2).Valor = Me.Data.DateValue & " " & Me.Hora.Text
        Inserir(3).Campo = "UltAptReg" : Inserir(3).Tipo = DbType.Double : Inserir(3).Valor = CodIntRegArtigo
        Inserir(4).Campo = "CodArmaze" : Inserir(4).Tipo = DbType.String : Inserir(4).Valor = Me.Armazem
        Inserir(5).Campo = "CodArtigo" : Inserir(5).Tipo = DbType.String : Inserir(5).Valor = Artigo.Tag
        Inserir(6).Campo = "CodLotArt" : Inserir(6).Tipo = DbType.String : Inserir(6).Valor = Lote.Tag
        Inserir(7).Campo = "QtdMovMto" : Inserir(7).Tipo = DbType.Double : Inserir(7).Valor = Devolver.Text
        Inserir(8).Campo = "CstMovMto" : Inserir(8).Tipo = DbType.Double : Inserir(8).Valor = CustoArtigo.Tag
        Inserir(9).Campo = "QtdTotArt" : Inserir(9).Tipo = DbType.Double : Inserir(9).Valor = Me.QtdArmazem + CDbl(Devolver.Text)
        Inserir(10).Campo = "FlgCnsLid" : Inserir(10).Tipo = DbType.Boolean : Inserir(10).Valor = True
        Inserir(11).Campo = "CodFunCri" : Inserir(11).Tipo = DbType.String : Inserir(11).Valor = Principal.Utilizador.CodFuncionario
        Inserir(12).Campo = "DatCriado" : Inserir(12).Tipo = DbType.DateTime : Inserir(12).Valor = Now

        ' If the insert fails, the function returns False at its end.
        If Funções.BDInserir("Movimentos", Inserir) Then
            If RegArtigo.Lotes Then Funções.CriarMovimentoLote(CodIntMovimentoPos)

            '  Adicionar o Sinal Positivo à QtdArtDev
            StrSql = "SELECT QtdMovMto FROM Movimentos WHERE UltAptReg = " & CodIntRegArtigo & " AND CodMovMto = 'A' " & _
            "AND CodArtigo = '" & Funções.FixString(Artigo.Tag) & "' " & If(RegArtigo.Lotes, "AND CodLotArt = '" & Funções.FixString(Lote.Tag) & "' ", "") & _
            "ORDER BY DatMovMto"

            ' Adds the signed quantities of every "A" movement on this register, including the new
            ' one, so QtdDev is the total returned so far.
            Using DS As DataSet = Funções.BDSelect(StrSql)
                With DS
                    If .Tables.Count <> 0 Then
                        Try
                            For Each Linha As DataRow In .Tables.Item(0).Rows
                                If Not Linha.IsNull("QtdMovMto") Then QtdDev += CDbl(Linha.Item("QtdMovMto"))
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    .Clear()
                End With
            End Using

            ' Same formulas as the receipt save: the remaining issued quantity times cost, gross
            ' of IVA, and IVA alone.
            ValorUpdate(0).Campo = "QtdArtDev" : ValorUpdate(0).Tipo = DbType.Double : ValorUpdate(0).Valor = QtdDev
            ValorUpdate(1).Campo = "ValMovMto" : ValorUpdate(1).Tipo = DbType.Double : ValorUpdate(1).Valor = _
            (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag)
            ValorUpdate(2).Campo = "ValIvaMov" : ValorUpdate(2).Tipo = DbType.Double : ValorUpdate(2).Valor = _
            (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (1 + Me.IVA / 100)
            ValorUpdate(3).Campo = "ValVliMov" : ValorUpdate(3).Tipo = DbType.Double : ValorUpdate(3).Valor = _
            (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (Me.IVA / 100)

            ' The update targets the original issue movement; all later steps depend on it
            ' succeeding.
            If Funções.BDActualizar("Movimentos", ValorUpdate, "UltMovMto = " & Me.CodIntMovimento) Then
                ' Writes the same returned total and values into the Cadap row, together with who
                ' changed it and when.
                Indicador(0).Campo = "QtdArtDev" : Indicador(0).Tipo = DbType.Double : Indicador(0).Valor = QtdDev
                Indicador(1).Campo = "ValAptReg" : Indicador(1).Tipo = DbType.Double : Indicador(1).Valor = _
                (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag)
                Indicador(2).Campo = "ValIvaReg" : Indicador(2).Tipo = DbType.Double : Indicador(2).Valor = _
                (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (1 + Me.IVA / 100)
                Indicador(3).Campo = "ValVliReg" : Indicador(3).Tipo = DbType.Double : Indicador(3).Valor = _
                (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (Me.IVA / 100)
                Indicador(4).Campo = "CodUpdFun" : Indicador(4).Tipo = DbType.String : Indicador(4).Valor = Principal.Utilizador.CodFuncionario
                Indicador(5).Campo = "DatUpdFun" : Indicador(5).Tipo = DbType.DateTime : Indicador(5).Valor = Now

                If Funções.BDActualizar("Cadap", Indicador, "UltAptReg = " & Me.CodIntRegArtigo) Then
                    ' The billed value is recalculated only in DevolverSaidaArtigo mode.
                    If Me.Tag = "DevolverSaidaArtigo" Then ActualizarValorFacturado(Me.CodIntRegArtigo)

                    '  Obter os Códigos de Gastos, Objecto para o Actualizar valor do Documento de Custos
                    StrSql = "SELECT CodGastos, DatAptReg, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte " & _
                    "FROM Cadap WHERE UltAptReg = " & Me.CodIntRegArtigo

                    ' Reads the cost codes from the Cadap row. InputIndicador is filled only when
                    ' CodOrdClb is not empty; an error while reading leaves the codes blank.
                    Using DS As DataSet = Funções.BDSelect(StrSql)
                        With DS
                            If .Tables.Count <> 0 AndAlso .Tables.Item(0).Rows.Count <> 0 Then
                                Try
                                    With .Tables.Item(0).Rows(0)
                                        CodGastos = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                                        CodOrdClb = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                                        If CodOrdClb <> "" Then
                                            '  Carrega as variáveis para preencher o InputIndicador
                                            If Not .IsNull("DatAptReg") Then Inputind.Ano = CDate(.Item("DatAptReg")).Year
                                            '  ECR
                                            Inputind.CodObjeto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                            Inputind.CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                                            Inputind.FlgTipEntidade = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                                            ' The entity comes from CodCenCst for "I", from
                                            ' CodCliNte for "E", and from CodCenCst for any other
                                            ' value.
                                            If Inputind.FlgTipEntidade = "I" Then '  Interno
                                                Inputind.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                            ElseIf Inputind.FlgTipEntidade = "E" Then    '  Externo
                                                Inputind.CodEntidade = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                            Else
                                                Inputind.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                            End If
                                        End If
                                    End With
                                Catch ex As Exception
                                End Try
                            End If
                            .Clear()
                        End With
                    End Using

                    '  Actualizar Lote
                    If RegArtigo.Lotes Then
                        '  Adicionar o Sinal Positivo à QtdArtDev
                        ValorUpdate(0).Campo = "QtdArtDev" : ValorUpdate(0).Tipo = DbType.Double : ValorUpdate(0).Valor = QtdDev
                        ' For items with lots, the lot row of the original movement gets the same
                        ' quantity and values, and then the lot is consolidated.
                        ValorUpdate(1).Campo = "ValMovMto" : ValorUpdate(1).Tipo = DbType.Double : ValorUpdate(1).Valor = _
                        (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag)
                        ValorUpdate(2).Campo = "ValIvaMov" : ValorUpdate(2).Tipo = DbType.Double : ValorUpdate(2).Valor = _
                        (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (1 + Me.IVA / 100)
                        ValorUpdate(3).Campo = "ValVliMov" : ValorUpdate(3).Tipo = DbType.Double : ValorUpdate(3).Valor = _
                        (CDbl(Me.QtdArtigo.Text) - CDbl(Me.Devolver.Text)) * CDbl(Me.CustoArtigo.Tag) * (Me.IVA / 100)

                        If Funções.BDActualizar("MovLotes", ValorUpdate, "UltMovMto = " & Me.CodIntMovimento) Then
                            Funções.ConsolidarArtigoLote(Me.Armazem, Me.Artigo.Tag, Me.Lote.Tag)
                        End If
                    End If

                    '  Actualiza o documento de Custo
                    If Not String.IsNullOrEmpty(CodGastos) Then Main.ActualizarValorDocumentoCusto(CodGastos)

                    '  Actualiza o objecto
                    If CodOrdClb <> "" Then
                        '  Objectos de Custo
                        Principal.FAguardarIndicadores.InputIndCustos.Add(Inputind)
                        ' The indicator is added to the shared list, and the background worker is
                        ' started only if it is idle; while it is busy, the item is only added to
                        ' the list.
                        If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If

                    Funções.ConsolidarArtigo(Armazem, Artigo.Tag)
                    Main.ActualizarSaldoArtigo(Armazem, Artigo.Tag)

                    ' The linked request is updated only when LerSaidaArtigo found one.
                    If Me.CodIntPedido <> -1 Then
                        Materiais.ActualizarRecepcaoPedidoMat(Me.CodIntPedido, True)
                    End If

                    '  Actualizar a Ficha Técnica Ficha de Custo. (Saída de Artigo)
                    Main.ActualizarValorItemCusto(Me.CodIntRegArtigo)

                    Return True
                End If
            End If
        End If

        ' Reached when the insert, the movement update or the Cadap update fails; any earlier
        ' writes stay in place.
        Return False

    End Function

    ''' <summary>
    ''' Loads a receipt movement into the form and works out how much of it can still be returned.
    ''' </summary>
    Public Sub LerEntradaArtigo()
        Dim StrSql As String = String.Empty
        Dim Qtd As Double = 0
        Dim Row As DataRow

        ' Turned off first, so that filling the controls does not mark the record as changed.
        Alterar = False

        StrSql = "SELECT DatMovMto, CodArtigo, CodLotArt, QtdMovMto, CstMovMto, CodTaxIva, FlgCnsLid, UltEntrda, UltRqcEnc " & _
        "FROM Movimentos WHERE UltMovMto = " & Me.CodIntMovimento

        Using DS As DataSet = Funções.BDSelect(StrSql)
            With DS
                If .Tables.Count <> 0 AndAlso .Tables.Item(0).Rows.Count <> 0 Then
                    Try
                        ' Errors while reading the row are swallowed, leaving whatever was already
                        ' set, including the codes from a previous record.
                        Row = .Tables.Item(0).Rows(0)

                        Me.DataMovimento = If(Not Row.IsNull("DatMovMto"), CDate(Row.Item("DatMovMto")), Nothing)

                        ' The item and lot codes have to be in the Tags before CarregarArtigo and
                        ' CarregarLote run, because both read them from there.
                        Me.Artigo.Tag = If(Not Row.IsNull("CodArtigo"), Row.Item("CodArtigo"), "")
                        Me.CarregarArtigo()

                        Me.Lote.Tag = If(Not Row.IsNull("CodLotArt"), Row.Item("CodLotArt"), "")
                        Me.CarregarLote()

                        ' The quantity starts from the movement's own amount, and the second query
                        ' adds the other movements.
                        Qtd = If(Not Row.IsNull("QtdMovMto"), CDbl(Row.Item("QtdMovMto")), 0)

                        Me.CustoArtigo.Tag = If(Not Row.IsNull("CstMovMto"), Row.Item("CstMovMto"), 0)
                        Me.CustoArtigo.Text = CDbl(Me.CustoArtigo.Tag).ToString("#,##0.000")

                        ' The VAT percentage comes from the CodTaxIva column and is used as is in
                        ' the value formulas.
                        Me.IVA = If(Not Row.IsNull("CodTaxIva"), Row.Item("CodTaxIva"), 0)

                        Me.ArtigoConsolidado = If(Not Row.IsNull("FlgCnsLid"), Row.Item("FlgCnsLid"), False)

                        ' Date, time and quantity can be edited only when the movement is
                        ' consolidated. In that case the current date and time are offered;
                        ' otherwise the movement's own date and time are shown.
                        Me.Data.Enabled = Me.ArtigoConsolidado
                        Me.Data.DateValue = If(Me.ArtigoConsolidado, Now, Me.DataMovimento).ToString(Me.Propriedades.DateFormat)
                        Me.Hora.Enabled = Me.ArtigoConsolidado
                        Me.Hora.Text = If(Me.ArtigoConsolidado, Now, Me.DataMovimento).ToString("HH:mm")

                        Me.Devolver.Enabled = Me.ArtigoConsolidado

                        ' -1 when the column is null; GravarDevolverEntrada skips the order update
                        ' on -1.
                        Me.CodIntEntrada = If(Not Row.IsNull("UltEntrda"), Row.Item("UltEntrda"), -1)
                        Me.CodIntEncomenda = If(Not Row.IsNull("UltRqcEnc"), Row.Item("UltRqcEnc"), -1)

                    Catch ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Adds every other movement on the same receipt, item and, for items with lots, lot,
        ' whatever its code. For example, 10 received with returns of -2 and -1 shows 7.
        StrSql = "SELECT QtdMovMto FROM Movimentos WHERE UltEntrda = " & Me.CodIntEntrada & _
        " AND UltMovMto <> " & Me.CodIntMovimento & " AND CodArtigo = '" & Funções.FixString(Artigo.Tag) & "' " & _
        If(RegArtigo.Lotes, "AND CodLotArt = '" & Funções.FixString(Lote.Tag) & "' ", "") & "ORDER BY DatMovMto"

        Using DS As DataSet = Funções.BDSelect(StrSql)
            With DS
                If .Tables.Count <> 0 Then
                    Try
                        For Each Linha As DataRow In .Tables.Item(0).Rows
                            Qtd += If(Not Linha.IsNull("QtdMovMto"), CDbl(Linha.Item("QtdMovMto")), 0)
                        Next
                    Catch ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Tag keeps the raw number and Text shows it formatted; ValidarDados compares against
        ' Text.
        Me.QtdArtigo.Tag = Qtd
        Me.QtdArtigo.Text = Qtd.ToDecimal()

        Me.Devolver.Focus()

        ' Turned back on last, after every control has been filled.
        Me.Alterar = True

    End Sub

    ''' <summary>
    ''' Loads an issue movement and works out how much of it has not yet been returned.
    ''' </summary>
    Public Sub LerSaidaArtigo()
        Dim StrSql As String = String.Empty
        Dim Qtd As Double = 0

        Alterar = False

        ' The left join brings in UltReqInt from Cadap when there is one; a movement with no Cadap
        ' row still loads.
        StrSql = "SELECT Movimentos.UltAptReg, Movimentos.DatMovMto, Movimentos.CodArtigo, Movimentos.CodLotArt, " & _
        "Movimentos.QtdMovMto, Movimentos.CstMovMto, Movimentos.CodTaxIva, Movimentos.FlgCnsLid, Cadap.UltReqInt FROM " & _
        "(Movimentos LEFT JOIN Cadap ON Movimentos.UltMovMto = Cadap.UltMovMto) " & _
        "WHERE Movimentos.UltMovMto = " & Me.CodIntMovimento

        Using DS As DataSet = Funções.BDSelect(StrSql)
            With DS
                If .Tables.Count <> 0 AndAlso .Tables.Item(0).Rows.Count <> 0 Then
                    Try
                        With .Tables.Item(0).Rows(0)
                            ' The register code links this issue to later returns with code "A";
                            ' -1 when the column is null.
                            Me.CodIntRegArtigo = If(Not .IsNull("UltAptReg"), .Item("UltAptReg"), -1)

                            Me.DataMovimento = If(Not .IsNull("DatMovMto"), CDate(.Item("DatMovMto")), Nothing)

                            Me.Artigo.Tag = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")
                            Me.CarregarArtigo()

                            Me.Lote.Tag = If(Not .IsNull("CodLotArt"), .Item("CodLotArt"), "")
                            Me.CarregarLote()

                            ' Issue quantities are compared as positive values, so -10 is treated
                            ' as 10.
                            Qtd = If(Not .IsNull("QtdMovMto"), Math.Abs(CDbl(.Item("QtdMovMto"))), 0)

                            Me.CustoArtigo.Tag = If(Not .IsNull("CstMovMto"), .Item("CstMovMto"), 0)
                            Me.CustoArtigo.Text = CDbl(Me.CustoArtigo.Tag).ToString("#,##0.000")

                            Me.IVA = If(Not .IsNull("CodTaxIva"), .Item("CodTaxIva"), 0)

                            Me.ArtigoConsolidado = If(Not .IsNull("FlgCnsLid"), .Item("FlgCnsLid"), False)

                            Me.Data.Enabled = Me.ArtigoConsolidado
                            Me.Data.DateValue = If(Me.ArtigoConsolidado, Now, Me.DataMovimento).ToString(Me.Propriedades.DateFormat)
                            Me.Hora.Enabled = Me.ArtigoConsolidado
                            Me.Hora.Text = If(Me.ArtigoConsolidado, Now, Me.DataMovimento).ToString("HH:mm")

                            Me.Devolver.Enabled = Me.ArtigoConsolidado

                            ' -1 means no linked request, and GravarDevolverSaida then skips the
                            ' request update.
                            Me.CodIntPedido = If(Not .IsNull("UltReqInt"), .Item("UltReqInt"), -1)
                        End With
                    Catch ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Subtracts the returns already recorded with code "A" on this register; for example, 10
        ' issued less returns of 4 leaves 6.
        StrSql = "SELECT QtdMovMto FROM Movimentos WHERE UltAptReg = " & Me.CodIntRegArtigo & " AND CodMovMto = 'A' AND CodArtigo = '" & _
        Funções.FixString(Artigo.Tag) & "' " & If(RegArtigo.Lotes, "AND CodLotArt = '" & Funções.FixString(Lote.Tag) & "' ", "") & "ORDER BY DatMovMto"

        Using DS As DataSet = Funções.BDSelect(StrSql)
            With DS
                If .Tables.Count <> 0 Then
                    Try
                        For Each Linha As DataRow In .Tables.Item(0).Rows
                            If Not Linha.IsNull("QtdMovMto") Then Qtd -= CDbl(Linha.Item("QtdMovMto"))
                        Next
                    Catch ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Same display rule as LerEntradaArtigo: raw value in Tag, formatted value in Text.
        Me.QtdArtigo.Tag = Qtd
        Me.QtdArtigo.Text = Qtd.ToDecimal()

        Me.Devolver.Focus()

        Me.Alterar = True

    End Sub

    ''' <summary>
    ''' Checks the form in a fixed order and shows a message at the first failure. In the receipt
    ''' modes it also checks stock and runs the trial movement check, which writes to and deletes
    ''' from the database.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Sql As String = String.Empty
        Dim FConsolidar As New ConsolidarArtigo
        Dim Result As Boolean = False

        ' Returns for inactive items are rejected before anything else is checked.
        If RegArtigo.Inactivo Then
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Return False
        End If

        ' The date checks run in order: empty, invalid, time empty, date and time together
        ' invalid, then in the future.
        If Data.DateValue = String.Empty Or Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F2119"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F2120"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(Hora.Text.Trim()) Then
            MsgBox(Funções.LoadString("F2121"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F2122"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2123"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If

        ' For items with lots, a date before the lot's creation is rejected. A date after the end
        ' of the validity day only asks for confirmation, with No as the default.
        If RegArtigo.Lotes Then
            If CDate(Data.DateValue & " " & Hora.Text) < RegLote.DataCriacao Then
                MsgBox(Funções.LoadString("F3385") & " (" & RegLote.DataCriacao.ToString(Propriedades.DateFormat) & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            End If

            ' A DataValidacao of Nothing means the lot has no end date, so this check is skipped.
            If RegLote.DataValidacao <> Nothing AndAlso CDate(Data.DateValue & " " & Hora.Text) > Funções.DiaCompleto(RegLote.DataValidacao) Then
                If MsgBox(Funções.LoadString("F3386") & " (" & RegLote.DataValidacao.ToString(Propriedades.DateFormat) & ")" & Environment.NewLine & Environment.NewLine & _
                Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                    Data.Focus() : Return False
                End If
            End If
        End If

        ' The quantity must be present, numeric and not zero.
        If String.IsNullOrEmpty(Devolver.Text) Then
            MsgBox(Funções.LoadString("F2124"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Devolver.Focus()
            Return False
        ElseIf Not IsNumeric(Devolver.Text) Then
            MsgBox(Funções.LoadString("F2125"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Devolver.Focus()
            Return False
        ElseIf CDbl(Devolver.Text) = 0 Then
            MsgBox(Funções.LoadString("F2125"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Devolver.Focus()
            Return False
        Else
            '  Entrada
            If Me.Tag = "DevolverEntrada" Or Me.Tag = "DevolverEntradaArtigo" Then
                '  GUARDAR
                If DataMovimento > CDate(Data.DateValue & " " & Hora.Text) Then
                    ' A return cannot be dated before the movement it returns; the message shows
                    ' the movement's date and time.
                    MsgBox(Funções.LoadString("F2955") & " (" & DataMovimento.ToString(Propriedades.DateFormat & " HH:mm") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Data.Focus()
                    Return False
                End If

                ' Compared against the shown remaining quantity, so returning 8 when 7 remain is
                ' rejected.
                If CDbl(Devolver.Text) > CDbl(QtdArtigo.Text) Then
                    MsgBox(Funções.LoadString("F2126"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Devolver.Focus()
                    Return False
                End If

                ' QtdArmazem is read from Lotes for items with lots and from Artigos otherwise.
                ' Result stays False when no row is found or the read fails, so that case counts
                ' as not enough stock.
                If RegArtigo.Lotes Then
                    Sql = "SELECT SldExsArt FROM Lotes WHERE CodArtigo = '" & Funções.FixString(Artigo.Tag) & "' AND CodArmaze = '" & _
                    Funções.FixString(Armazem) & "' AND CodLotArt = '" & Funções.FixString(Lote.Tag) & "'"

                    Using DS As DataSet = Funções.BDSelect(Sql)
                        With DS
                            If .Tables.Count <> 0 AndAlso .Tables.Item(0).Rows.Count <> 0 Then
                                Try
                                    With .Tables.Item(0).Rows(0)
                                        QtdArmazem = If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)

                                        ' The stock must cover the return; for example, a balance
                                        ' of 2 rejects a return of 3.
                                        If QtdArmazem >= CDbl(Devolver.Text) Then
                                            Result = True
                                        End If
                                    End With
                                Catch ex As Exception
                                    Result = False
                                End Try
                            End If
                            .Clear()
                        End With
                    End Using

                    '  Caso não tenha stock neste Lote deve sair da Função
                    If Not Result Then
                        MsgBox(Funções.LoadString("F1984") & " " & QtdArmazem & " " & UndArtigo.Text & " " & Funções.LoadString("F3390"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Devolver.Focus()
                        Return False
                    End If
                Else
                    Sql = "SELECT SldExsArt FROM Artigos WHERE CodArtigo = '" & Funções.FixString(Artigo.Tag) & "' AND CodArmaze = '" & _
                    Funções.FixString(Armazem) & "'"

                    Using DS As DataSet = Funções.BDSelect(Sql)
                        With DS
                            If .Tables.Count <> 0 AndAlso .Tables.Item(0).Rows.Count <> 0 Then
                                Try
                                    With .Tables.Item(0).Rows(0)
                                        QtdArmazem = If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)

                                        If QtdArmazem >= CDbl(Devolver.Text) Then
                                            Result = True
                                        End If
                                    End With
                                Catch ex As Exception
                                    Result = False
                                End Try
                            End If
                            .Clear()
                        End With
                    End Using

                    '  Caso não tenha stock neste Armazém deve sair da Função
                    If Not Result Then
                        MsgBox(Funções.LoadString("F1984") & " " & QtdArmazem & " " & UndArtigo.Text & " " & Funções.LoadString("F2009"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Devolver.Focus()
                        Return False
                    End If
                End If

                ' Inserts the trial movement and asks VerificarMovArtigo about it. On failure, the
                ' ConsolidarArtigo form shows the error, and the trial row is deleted only if that
                ' form returns OK.
                If Not VerificarDevolucaoFornecedor() Then
                    FConsolidar.CodArmazem = Armazem : FConsolidar.CodArtigo = Artigo.Tag
                    With FConsolidar
                        .LBErro.Text = Funções.LoadString("F2956") & Environment.NewLine & Environment.NewLine & RegArtigo.Texto
                        If .ShowDialog() = DialogResult.OK Then ApagarMovimento()
                    End With
                    Return False
                End If

                If RegArtigo.Lotes Then
                    ' Same check for the lot. An OK from the form deletes both the lot trial row
                    ' and the main trial row.
                    If Not VerificarDevolucaoFornecedorLote() Then
                        FConsolidar.CodArmazem = Armazem : FConsolidar.CodArtigo = Artigo.Tag : FConsolidar.CodLote = Lote.Tag
                        With FConsolidar
                            .LBErro.Text = Funções.LoadString("F3396") & Environment.NewLine & Environment.NewLine & RegArtigo.Texto
                            If .ShowDialog() = DialogResult.OK Then ApagarMovimentoLote() : ApagarMovimento()
                        End With
                        Return False
                    End If
                End If

                ' Both checks passed, so the trial rows are removed and only the real save's
                ' insert remains.
                ApagarMovimentoLote()
                ApagarMovimento()
            End If

            '  Saída
            If Me.Tag = "DevolverSaidaAbastecimento" Or Me.Tag = "DevolverSaidaArtigo" Then
                '  GUARDAR

                If DataMovimento > CDate(Data.DateValue & " " & Hora.Text) Then
                    ' The issue modes check only the date and the quantity; they run no stock
                    ' check and no trial movement.
                    MsgBox(Funções.LoadString("F2954") & " (" & DataMovimento.ToString(Propriedades.DateFormat & " HH:mm") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Data.Focus()
                    Return False
                End If

                If CDbl(Devolver.Text) > CDbl(QtdArtigo.Text) Then
                    MsgBox(Funções.LoadString("F2131"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Devolver.Focus()
                    Return False
                End If
            End If

            ' Reached only when every check for the current mode has passed.
            Return True
        End If

    End Function

    ''' <summary>
    ''' Inserts a trial return movement with the same item, lot, quantity and cost as the real save,
    ''' but with FlgCnsLid False. It keeps its code in CodIntMovimentoVal and returns
    ''' VerificarMovArtigo's verdict for the warehouse and item, or False if the insert fails.
    ''' </summary>
    Public Function VerificarDevolucaoFornecedor() As Boolean
        Dim Inserir(10) As Functions.Param

        '  Inserir
        CodIntMovimentoVal = Funções.CalcularCódigoMovimento()

        Inserir(0).Campo = "UltMovMto" : Inserir(0).Tipo = DbType.Double : Inserir(0).Valor = CodIntMovimentoVal
        Inserir(1).Campo = "CodMovMto" : Inserir(1).Tipo = DbType.String : Inserir(1).Valor = "F"
        Inserir(2).Campo = "DatMovMto" : Inserir(2).Tipo = DbType.DateTime : Inserir(2).Valor = Me.Data.DateValue & " " & Me.Hora.Text
        Inserir(3).Campo = "UltEntrda" : Inserir(3).Tipo = DbType.Double : Inserir(3).Valor = CodIntEntrada
        Inserir(4).Campo = "CodArmaze" : Inserir(4).Tipo = DbType.String : Inserir(4).Valor = Me.Armazem
        Inserir(5).Campo = "CodArtigo" : Inserir(5).Tipo = DbType.String : Inserir(5).Valor = Artigo.Tag
        Inserir(6).Campo = "CodLotArt" : Inserir(6).Tipo = DbType.String : Inserir(6).Valor = Lote.Tag
        Inserir(7).Campo = "QtdMovMto" : Inserir(7).Tipo = DbType.Double : Inserir(7).Valor = -CDbl(Me.Devolver.Text)
        Inserir(8).Campo = "CstMovMto" : Inserir(8).Tipo = DbType.Double : Inserir(8).Valor = CustoArtigo.Tag
        Inserir(9).Campo = "QtdTotArt" : Inserir(9).Tipo = DbType.Double : Inserir(9).Valor = Me.QtdArmazem - CDbl(Me.Devolver.Text)
        Inserir(10).Campo = "FlgCnsLid" : Inserir(10).Tipo = DbType.Boolean : Inserir(10).Valor = False

        ' Checking is done on the item's movements with the trial row already in place.
        If Funções.BDInserir("Movimentos", Inserir) Then
            Return Funções.VerificarMovArtigo(Me.Armazem, Artigo.Tag)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Creates the lot row for the trial movement, so it has to run after
    ''' VerificarDevolucaoFornecedor, then returns VerificarMovArtigoLote's verdict for the
    ''' warehouse, item and lot.
    ''' </summary>
    Public Function VerificarDevolucaoFornecedorLote() As Boolean
        Funções.CriarMovimentoLote(CodIntMovimentoVal)
        Return Funções.VerificarMovArtigoLote(Me.Armazem, Me.Artigo.Tag, Me.Lote.Tag)
    End Function

End Class
