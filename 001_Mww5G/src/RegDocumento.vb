' Edits one document record attached either to an article (table DocsArtigos) or to an object
' (table DocsAuto), in a dialog whose Tag selects one of four modes: open an existing row or add a
' new one, for each kind. In the open modes the dialog steps through the rows of
' Documentos.ListView by index. It reads each row through LerDocumentoArtigo or
' LerDocumentoObjecto and saves through GravarDocumentoArtigo or GravarDocumentoObjecto, which
' also refresh that list row. The add modes insert through IncluirDocumentoArtigo or
' IncluirDocumentoObjecto, then append a list row and print-filter text to Documentos. The enabled
' state of Aplicar doubles as the unsaved-changes flag; field handlers set it only while Alterar
' is True, and ValidarDados must pass before any database write. CodObjecto.Tag holds the key of
' the article or object, while CodObjecto.Text shows the upper-cased text returned by the loader.
Imports Mww5G
Imports System.Data
Imports System.IO
Imports System.Threading
Imports ObsaRen
Imports ObsaRen.ConstantesGlobais
Namespace Global.Mww5G
Public Class RegDocumento

    ''' <summary>
    ''' While False, the field change handlers leave Aplicar alone. It is switched off around
    ''' programmatic fills, such as record reads and the reset after an insert, so that loading
    ''' values does not count as a user edit.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Helper used for resource strings, access checks and every database call in this dialog,
    ''' bound to the current product.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Supplies the date format used for list and field dates, and the file settings copied into
    ''' Ficheiros on load.
    ''' </summary>
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index of the current row in Documentos.ListView; the four Move handlers keep it
    ''' between 0 and TotalReg - 1.
    ''' </summary>
    Private Reg As Integer
    ''' <summary>
    ''' Row count of Documentos.ListView, captured once when an existing document is opened and used
    ''' as the upper navigation bound.
    ''' </summary>
    Private TotalReg As Integer
    ''' <summary>
    ''' Record filled by CarregarArtigo; its CodArtigo and Texto are written back into CodObjecto.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    ''' <summary>
    ''' Record filled by CarregarObjecto; ValidarDados reads its Activo flag to refuse documents for
    ''' inactive objects.
    ''' </summary>
    Private RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Set by the caller; read only when TipoMaterial is "Armazem", to load the article within that
    ''' warehouse.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' Document code of the row being edited, taken from the second list column and used as the
    ''' CodDocAss key when reading.
    ''' </summary>
    Private Documento As String = String.Empty
    ''' <summary>
    ''' Replaced on load by Propriedades.Ficheiros; its CopiarDocumentos and PastaDocumentos
    ''' settings decide whether chosen files are copied into the documents folder.
    ''' </summary>
    Private Ficheiros As New Ficheiro

#Region "EventHandlers"

    ''' <summary>
    ''' Sets captions from the kind and mode, then loads data. The Tag suffix Artigo or Objecto
    ''' picks the object label and the code length limit (40 or 20 characters). The full Tag value
    ''' picks the mode; any other value leaves the form with captions only and no data loaded.
    ''' </summary>
    Private Sub RegDocumento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Idioma As Functions = Funções

        Ficheiros = Propriedades.Ficheiros

        If Me.Tag.ToString.EndsWith("Artigo") Then
            Objecto.Text = Idioma.LoadString("F0045")
            CodObjecto.MaxLength = 40
        End If
        If Me.Tag.ToString.EndsWith("Objecto") Then
            ' The AWW and AWWE products use a different resource string for the object label than
            ' the other products.
            If Produto = "AWW" Or Produto = "AWWE" Then
                Objecto.Text = Idioma.LoadString("F0617")
            Else
                Objecto.Text = Idioma.LoadString("F0051")
            End If

            CodObjecto.MaxLength = 20
        End If
        LBCodDocumento.Text = Idioma.LoadString("F0181") + ":"
        LBDataValidade.Text = Idioma.LoadString("F0254") + ":"
        CBEstadoDoc.Text = Idioma.LoadString("F0255")
        LBDscDocumento.Text = Idioma.LoadString("F0137") + ":"
        LBObsDocumento.Text = Idioma.LoadString("F0134") + ":"
        LBFicheiro.Text = Idioma.LoadString("F0256") + ":"

        OK.Text = Idioma.LoadString("F0075")
        Cancelar.Text = Idioma.LoadString("F0076")
        Aplicar.Text = Idioma.LoadString("F0011")

        VerMenuItem.Text = Idioma.LoadString("F0508")
        IncluirMenuItem.Text = Idioma.LoadString("F0047")
        ExcluirMenuItem.Text = Idioma.LoadString("F0089")

        Idioma = Nothing

        ' When copying is on but the documents folder is missing, file selection is disabled
        ' because SeleccionarFicheiro would have nowhere to copy to. With copying off, these two
        ' controls are not touched here.
        If Ficheiros.CopiarDocumentos Then
            If Directory.Exists(Ficheiros.PastaDocumentos) Then
                Abrir.Enabled = True
                IncluirMenuItem.Enabled = True
            Else
                Abrir.Enabled = False
                IncluirMenuItem.Enabled = False
            End If
        End If

        With ToolTip
            .SetToolTip(Abrir, Funções.LoadString("F0813")) 'Seleccionar Documento
            .SetToolTip(Ficheiro, Funções.LoadString("F0814")) 'Ficheiro Assoc. Clique Botão Direito do Rato para Acções
        End With

        ' Each mode loads the article or object from CodObjecto.Tag so its text is shown, and the
        ' open modes then read the document row. Aplicar is disabled last because setting
        ' CodObjecto.Text fires its change handler while Alterar is True, which would otherwise
        ' mark a freshly loaded form as edited.
        Select Case Me.Tag
            Case "AbrirDocumentoArtigo"
                Me.Text = Funções.LoadString("F0659") 'Actualizar Documento
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                CarregarArtigo()
                ' Read-only because the document code is part of the WHERE key in
                ' GravarDocumentoArtigo and GravarDocumentoObjecto, so editing it would aim the
                ' update at another row.
                CodDocumento.ReadOnly = True
                AbrirDocumentoArtigo()
                Aplicar.Enabled = False
            Case "AbrirDocumentoObjecto"
                Me.Text = Funções.LoadString("F0659") 'Actualizar Documento
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                CarregarObjecto()
                CodDocumento.ReadOnly = True
                AbrirDocumentoObjecto()
                Aplicar.Enabled = False
            Case "IncluirDocumentoArtigo"
                Me.Text = Funções.LoadString("F0815") 'Incluir Documento
                MoveFirst.Visible = False
                MoveLast.Visible = False
                MoveNext.Visible = False
                MovePrevious.Visible = False
                Registo.Visible = False
                CarregarArtigo()
                Aplicar.Enabled = False
            Case "IncluirDocumentoObjecto"
                Me.Text = Funções.LoadString("F0815") 'Incluir Documento
                MoveFirst.Visible = False
                MoveLast.Visible = False
                MoveNext.Visible = False
                MovePrevious.Visible = False
                Registo.Visible = False
                CarregarObjecto()
                Aplicar.Enabled = False
        End Select
    End Sub
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click
        Me.SeleccionarFicheiro()
    End Sub
    ''' <summary>
    ''' Saves without closing. Articles need access right MAT003 and objects need PAR004. If the
    ''' access check or the save fails, Aplicar stays enabled, so the edits still count as unsaved.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirDocumentoArtigo" Then
            If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                If Me.GravarDocumentoArtigo Then
                    Me.Aplicar.Enabled = False
                End If
            End If
        End If
        If Me.Tag = "AbrirDocumentoObjecto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                If Me.GravarDocumentoObjecto Then
                    Me.Aplicar.Enabled = False
                End If
            End If
        End If
        If Me.Tag = "IncluirDocumentoArtigo" Then
            If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                ' After a successful insert the document fields are cleared so another document
                ' can be added for the same article or object, which stays in CodObjecto. Alterar
                ' is off during the clearing so the change handlers do not re-enable Aplicar.
                If Me.IncluirDocumentoArtigo Then
                    Me.Alterar = False
                    Me.CodDocumento.Text = ""
                    Me.DataValidade.DateValue = ""
                    Me.CBEstadoDoc.Checked = False
                    Me.DscDocumento.Text = ""
                    Me.ObsDocumento.Text = ""
                    Me.Ficheiro.Text = ""
                    Me.Aplicar.Enabled = False
                    Me.Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirDocumentoObjecto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                If Me.IncluirDocumentoObjecto Then
                    Me.Alterar = False
                    Me.CodDocumento.Text = ""
                    Me.DataValidade.DateValue = ""
                    Me.CBEstadoDoc.Checked = False
                    Me.DscDocumento.Text = ""
                    Me.ObsDocumento.Text = ""
                    Me.Ficheiro.Text = ""
                    Me.Aplicar.Enabled = False
                    Me.Alterar = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes without saving; nothing already written by Aplicar is undone.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub CBEstadoDoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBEstadoDoc.CheckedChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Shared by four text fields: any user edit marks the form dirty, except during programmatic
    ''' fills while Alterar is False.
    ''' </summary>
    Private Sub CodDocumento_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodDocumento.TextChanged, DscDocumento.TextChanged, ObsDocumento.TextChanged, Ficheiro.TextChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text on focus so typing replaces the value. The cast assumes every control
    ''' wired to this handler is a TextBox.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, Ficheiro.GotFocus, ObsDocumento.GotFocus, DscDocumento.GotFocus, CodDocumento.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' F4 opens the picker that matches the Tag suffix, like clicking the Objecto button.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If Me.Tag.ToString.EndsWith("Artigo") Then
                Me.SeleccionarArtigo()
            Else
                If Me.Tag.ToString.EndsWith("Objecto") Then
                    Me.SeleccionarObjecto()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' In article mode, typing a dot clears the stored code, so LostFocus takes the whole typed
    ''' text as the new code to look up.
    ''' </summary>
    Private Sub CodObjecto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodObjecto.KeyPress
        If Me.Tag.ToString.EndsWith("Artigo") Then
            If e.KeyChar = "." Then
                CodObjecto.Tag = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Decides which code to look up, then reloads. Empty text clears the code. Text that still
    ''' starts with the stored code keeps it; any other text becomes the code. Example: with Tag
    ''' "B12", the text "B12 PUMP" keeps "B12", while the text "C7" sets Tag to "C7". CarregarArtigo
    ''' or CarregarObjecto then refreshes both Tag and Text from the database.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If

        If Me.Tag.ToString.EndsWith("Artigo") Then
            Me.CarregarArtigo()
        Else
            If Me.Tag.ToString.EndsWith("Objecto") Then
                Me.CarregarObjecto()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Editing the text so that it no longer starts with the stored code drops the code. An empty
    ''' Tag always passes StartsWith, so once cleared it stays empty until LostFocus or a picker
    ''' sets it again.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
        End If

        If Not CodObjecto.Tag Is Nothing Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                CodObjecto.Tag = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' A date change marks the form dirty, subject to Alterar like the other fields.
    ''' </summary>
    Private Sub DataValidade_DateValueChanged() Handles DataValidade.DateValueChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Removing the file link enables Aplicar directly, whatever Alterar is; only the link is
    ''' cleared and the file on disk is not touched.
    ''' </summary>
    Private Sub ExcluirMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirMenuItem.Click
        Me.Ficheiro.Text = ""
        Me.Aplicar.Enabled = True
    End Sub
    Private Sub IncluirMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirMenuItem.Click
        Me.SeleccionarFicheiro()
    End Sub
    ''' <summary>
    ''' All four Move handlers share one pattern. At the boundary they beep. Otherwise they offer to
    ''' save pending edits, then select the target row in Documentos.ListView and reload the form
    ''' from that row.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Resposta As MsgBoxResult

        If Me.Reg <> 0 Then
            If Me.Aplicar.Enabled Then
                ' The style sum is AbortRetryIgnore (2) + OkCancel (1) + Question (32) = 35, the
                ' same as YesNoCancel with Question, so the answers are Yes, No or Cancel. Cancel
                ' stays on the current row. Yes saves first and stays if the save fails. No
                ' discards the edits.
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' When Yes is chosen but the access check fails, no save is attempted and the
                    ' move still goes ahead, dropping the edits.
                    If Me.Tag.ToString.EndsWith("Artigo") Then
                        If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                            If Not Me.GravarDocumentoArtigo Then
                                Exit Sub
                            End If
                        End If
                    End If

                    If Me.Tag.ToString.EndsWith("Objecto") Then
                        If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                            If Not Me.GravarDocumentoObjecto Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' Clearing Aplicar here is what resets the dirty state, because the read that
                ' follows runs with Alterar off and does not touch Aplicar.
                Me.Aplicar.Enabled = False
            End If
            Me.Reg = 0
            With Documentos.ListView
                .Items.Item(Me.Reg).Selected = True
                .Items.Item(Me.Reg).Focused = True
                .Items.Item(Me.Reg).EnsureVisible()
                ' Each list row carries its own object code in the item text and its document code
                ' in the second column. Both keys are taken from the target row before reading it.
                Me.CodObjecto.Tag = .Items.Item(Me.Reg).Text
                Me.Documento = .Items(Me.Reg).SubItems(1).Text
            End With

            If Me.Tag.ToString.EndsWith("Artigo") Then
                Me.LerDocumentoArtigo()
            End If
            If Me.Tag.ToString.EndsWith("Objecto") Then
                Me.LerDocumentoObjecto()
            End If

            ' The position is shown one-based; for example Reg 0 in a five-row list reads "1 / 5".
            Me.Registo.Text = (Me.Reg + 1).ToString + " / " + Me.TotalReg.ToString
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Resposta As MsgBoxResult

        ' At the last index (Reg = TotalReg - 1) the move is refused with a beep; otherwise it
        ' jumps to that index.
        If Me.Reg <> (Me.TotalReg - 1) Then
            If Me.Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf Resposta = MsgBoxResult.Yes Then
                    If Me.Tag.ToString.EndsWith("Artigo") Then
                        If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                            If Not Me.GravarDocumentoArtigo Then
                                Exit Sub
                            End If
                        End If
                    End If
                    If Me.Tag.ToString.EndsWith("Objecto") Then
                        If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                            If Not Me.GravarDocumentoObjecto Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                Me.Aplicar.Enabled = False
            End If
            Me.Reg = Me.TotalReg - 1
            With Documentos.ListView
                .Items.Item(Me.Reg).Selected = True
                .Items.Item(Me.Reg).Focused = True
                .Items.Item(Me.Reg).EnsureVisible()
                Me.CodObjecto.Tag = .Items.Item(Me.Reg).Text
                Me.Documento = .Items(Me.Reg).SubItems(1).Text
            End With
            If Me.Tag.ToString.EndsWith("Artigo") Then
                Me.LerDocumentoArtigo()
            End If
            If Me.Tag.ToString.EndsWith("Objecto") Then
                Me.LerDocumentoObjecto()
            End If

            Me.Registo.Text = (Me.Reg + 1).ToString + " / " + Me.TotalReg.ToString
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Resposta As MsgBoxResult

        ' Refused at the last index; otherwise it advances one row, for example from "3 / 5" to "4
        ' / 5".
        If Me.Reg <> (Me.TotalReg - 1) Then
            If Me.Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf Resposta = MsgBoxResult.Yes Then
                    If Me.Tag.ToString.EndsWith("Artigo") Then
                        If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                            If Not Me.GravarDocumentoArtigo Then
                                Exit Sub
                            End If
                        End If
                    End If
                    If Me.Tag.ToString.EndsWith("Objecto") Then
                        If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                            If Not Me.GravarDocumentoObjecto Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                Me.Aplicar.Enabled = False
            End If
            Me.Reg = Me.Reg + 1
            With Documentos.ListView
                .Items.Item(Me.Reg).Selected = True
                .Items.Item(Me.Reg).Focused = True
                .Items.Item(Me.Reg).EnsureVisible()
                Me.CodObjecto.Tag = .Items.Item(Me.Reg).Text
                Me.Documento = .Items(Me.Reg).SubItems(1).Text
            End With
            If Me.Tag.ToString.EndsWith("Artigo") Then
                Me.LerDocumentoArtigo()
            End If
            If Me.Tag.ToString.EndsWith("Objecto") Then
                Me.LerDocumentoObjecto()
            End If

            Me.Registo.Text = (Me.Reg + 1).ToString + " / " + Me.TotalReg.ToString
        Else
            Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Resposta As MsgBoxResult

        ' Refused at index 0; otherwise it steps back one row, for example from "2 / 5" to "1 /
        ' 5".
        If Me.Reg <> 0 Then
            If Me.Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf Resposta = MsgBoxResult.Yes Then
                    If Me.Tag.ToString.EndsWith("Artigo") Then
                        If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                            If Not Me.GravarDocumentoArtigo Then
                                Exit Sub
                            End If
                        End If
                    End If
                    If Me.Tag.ToString.EndsWith("Objecto") Then
                        If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                            If Not Me.GravarDocumentoObjecto Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                Me.Aplicar.Enabled = False
            End If
            Me.Reg = Me.Reg - 1
            With Documentos.ListView
                .Items.Item(Me.Reg).Selected = True
                .Items.Item(Me.Reg).Focused = True
                .Items.Item(Me.Reg).EnsureVisible()
                Me.CodObjecto.Tag = .Items.Item(Me.Reg).Text
                Me.Documento = .Items.Item(Me.Reg).SubItems(1).Text
            End With

            If Me.Tag.ToString.EndsWith("Artigo") Then
                Me.LerDocumentoArtigo()
            End If
            If Me.Tag.ToString.EndsWith("Objecto") Then
                Me.LerDocumentoObjecto()
            End If

            Me.Registo.Text = (Me.Reg + 1).ToString + " / " + Me.TotalReg.ToString
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Focus goes back to CodObjecto after the picker, so leaving the box later runs LostFocus and
    ''' reloads the chosen record once more.
    ''' </summary>
    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        If Me.Tag.ToString.EndsWith("Artigo") Then
            Me.SeleccionarArtigo()
        Else
            If Me.Tag.ToString.EndsWith("Objecto") Then
                Me.SeleccionarObjecto()
            End If
        End If
        Me.CodObjecto.Focus()
    End Sub
    ''' <summary>
    ''' Closes only after a successful write. In the open modes the save runs only when Aplicar
    ''' shows unsaved edits, so OK on an untouched form just closes. In the add modes the insert
    ''' always runs, so OK needs valid data. If access is denied, the dialog stays open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AbrirDocumentoArtigo" Then
            If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                If Me.Aplicar.Enabled Then
                    If Not Me.GravarDocumentoArtigo Then
                        Exit Sub
                    End If
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        If Me.Tag = "AbrirDocumentoObjecto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                If Me.Aplicar.Enabled Then
                    If Not Me.GravarDocumentoObjecto Then
                        Exit Sub
                    End If
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        If Me.Tag = "IncluirDocumentoArtigo" Then
            If Funções.VerificarAcesso(Utilizador, "MAT003", True) Then
                If Me.IncluirDocumentoArtigo Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "IncluirDocumentoObjecto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR004", True) Then
                If Me.IncluirDocumentoObjecto Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the linked file with its associated application through the shell. A missing file
    ''' gives a message, and a launch failure shows the Erro dialog with the exception text.
    ''' </summary>
    Private Sub VerMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerMenuItem.Click
        If File.Exists(Ficheiro.Text) Then
            Try
                Process.Start(Ficheiro.Text)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        Else
            MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
        End If
    End Sub

#End Region

#Region "Métodos e Funções"

    ''' <summary>
    ''' Takes the position and document code from the selected row of Documentos.ListView, so a row
    ''' must be selected before the dialog opens, or SelectedItems(0) throws. TotalReg is fixed here
    ''' as the navigation bound.
    ''' </summary>
    Public Sub AbrirDocumentoArtigo()
        With Documentos.ListView
            Me.Reg = .SelectedItems(0).Index
            Me.TotalReg = .Items.Count
            Me.Registo.Text = (Me.Reg + 1).ToString + " / " + Me.TotalReg.ToString
            Me.Documento = .SelectedItems(0).SubItems(1).Text
        End With
        LerDocumentoArtigo()
    End Sub
    ''' <summary>
    ''' Same as AbrirDocumentoArtigo, but reads the row through LerDocumentoObjecto.
    ''' </summary>
    Public Sub AbrirDocumentoObjecto()
        With Documentos.ListView
            Me.Reg = .SelectedItems(0).Index
            Me.TotalReg = .Items.Count
            Me.Registo.Text = (Me.Reg + 1).ToString + " / " + Me.TotalReg.ToString
            Me.Documento = .SelectedItems(0).SubItems(1).Text
        End With
        LerDocumentoObjecto()
    End Sub
    ''' <summary>
    ''' Looks up the article whose code is in CodObjecto.Tag and writes the resulting code and
    ''' upper-cased text back to the box. TipoMaterial selects a warehouse lookup, using Armazem, or
    ''' a master-list lookup. For any other value no lookup runs, and the record's current fields
    ''' are written back.
    ''' </summary>
    Public Sub CarregarArtigo()
        With Me.RegArtigo
            .CodArtigo = CodObjecto.Tag
            If TipoMaterial = "Armazem" Then
                Funções.CarregarArtigoArmazem(RegArtigo, Me.Armazem, Utilizador)
            Else
                If TipoMaterial = "MestreArtigos" Then
                    Funções.CarregarArtigo(RegArtigo, Utilizador)
                End If
            End If
            ' Setting Text fires CodObjecto_TextChanged, which enables Aplicar whenever Alterar is
            ' on.
            CodObjecto.Tag = .CodArtigo
            CodObjecto.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Loads the object named by CodObjecto.Tag, scoped by the logged-in entity. LoginEntidade with
    ''' Tag "CenCusto" passes "I" and its code, Tag "Cliente" passes "E" and its code, and otherwise
    ''' the lookup uses Utilizador. An empty entity code also falls back to Utilizador. Inactive
    ''' objects are drawn in gray.
    ''' </summary>
    Public Sub CarregarObjecto()
        With Me.RegObjecto
            .CodObjecto = CodObjecto.Tag

            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
            Else
                If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Utilizador)
                End If
            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            If .Activo Then
                CodObjecto.ForeColor = Drawing.SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
        End With
    End Sub
    ''' <summary>
    ''' Updates the row matching the object code in CodObjecto.Tag and the document code, then
    ''' mirrors the new values into the current list row at index Reg. FlgActivo is stored inverted
    ''' from CBEstadoDoc, so a checked box saves False. Returns False when validation or the update
    ''' fails, and the list is then left as it was.
    ''' </summary>
    Public Function GravarDocumentoArtigo() As Boolean
        ' Seven parameters, indexes 0 to 6, one per column written.
        Dim Campos(6) As Functions.Param

        If Me.ValidarDados Then
            Campos(0).Campo = "CodArtigo"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodObjecto.Tag

            Campos(1).Campo = "CodDocAss"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = Me.CodDocumento.Text

            Campos(2).Campo = "DatDocAss"
            Campos(2).Tipo = DbType.DateTime
            Campos(2).Valor = Me.DataValidade.DateValue

            Campos(3).Campo = "FlgActivo"
            Campos(3).Tipo = DbType.Boolean
            Campos(3).Valor = Not Me.CBEstadoDoc.Checked

            Campos(4).Campo = "DscDocAss"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = Me.DscDocumento.Text

            Campos(5).Campo = "ObsDocAss"
            Campos(5).Tipo = DbType.String
            Campos(5).Valor = Me.ObsDocumento.Text

            Campos(6).Campo = "LnkDocAss"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = Me.Ficheiro.Text

            ' The key columns are also written, with the same values as the WHERE clause, so they
            ' are rewritten unchanged. Values placed inside the condition go through FixString.
            If Funções.BDActualizar("DocsArtigos", Campos, "CodArtigo = '" + Funções.FixString(CodObjecto.Tag) + "' AND CodDocAss = '" + Funções.FixString(Me.CodDocumento.Text) + "'") Then
                With Documentos.ListView
                    .Items.Item(Me.Reg).SubItems(2).Text = Me.DscDocumento.Text.Trim
                    ' The icon depends on the validity date relative to today. More than 30 days
                    ' ahead gives 0, from today up to 30 days ahead gives 1, and a past date gives
                    ' 2. No date shows "N/A" with icon 3. Example: 45 days ahead gives 0, exactly
                    ' 30 days ahead gives 1, and yesterday gives 2.
                    If Not String.IsNullOrEmpty(Me.DataValidade.DateValue) Then
                        .Items.Item(Me.Reg).SubItems(3).Text = CDate(Me.DataValidade.DateValue).ToString(Propriedades.DateFormat)
                        If CDate(Me.DataValidade.DateValue) > Now.Date.AddDays(30) Then
                            .Items.Item(Me.Reg).ImageIndex = 0
                        Else
                            If CDate(Me.DataValidade.DateValue) <= Now.Date.AddDays(30) And CDate(Me.DataValidade.DateValue) >= Now.Date Then
                                .Items.Item(Me.Reg).ImageIndex = 1
                            Else
                                .Items.Item(Me.Reg).ImageIndex = 2
                            End If
                        End If
                    Else
                        .Items.Item(Me.Reg).SubItems(3).Text = "N/A"
                        .Items.Item(Me.Reg).ImageIndex = 3
                    End If
                    ' An inactive document is grayed and gets icon 4, which overrides the date
                    ' icon chosen above.
                    If Me.CBEstadoDoc.Checked Then
                        .Items.Item(Me.Reg).ForeColor = Color.Gray
                        .Items.Item(Me.Reg).ImageIndex = 4
                    Else
                        .Items.Item(Me.Reg).ForeColor = SystemColors.WindowText
                    End If
                    .Items.Item(Me.Reg).Selected = True
                    .Items.Item(Me.Reg).Focused = True
                    .Items.Item(Me.Reg).EnsureVisible()
                End With

                ' Documentos.Doc takes the file link of the document just saved.
                Documentos.Doc.Text = Me.Ficheiro.Text.Trim
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same steps as GravarDocumentoArtigo, against DocsAuto and keyed by CodObjeto.
    ''' </summary>
    Public Function GravarDocumentoObjecto() As Boolean
        Dim Campos(6) As Functions.Param

        If Me.ValidarDados Then
            Campos(0).Campo = "CodObjeto"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodObjecto.Tag

            Campos(1).Campo = "CodDocAss"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = Me.CodDocumento.Text

            Campos(2).Campo = "DatDocAss"
            Campos(2).Tipo = DbType.DateTime
            Campos(2).Valor = Me.DataValidade.DateValue

            Campos(3).Campo = "FlgActivo"
            Campos(3).Tipo = DbType.Boolean
            Campos(3).Valor = Not Me.CBEstadoDoc.Checked

            Campos(4).Campo = "DscDocAss"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = Me.DscDocumento.Text

            Campos(5).Campo = "ObsDocAss"
            Campos(5).Tipo = DbType.String
            Campos(5).Valor = Me.ObsDocumento.Text

            Campos(6).Campo = "LnkDocAss"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = Me.Ficheiro.Text

            If Funções.BDActualizar("DocsAuto", Campos, "CodObjeto = '" + Funções.FixString(CodObjecto.Tag) + "' AND CodDocAss = '" + Funções.FixString(Me.CodDocumento.Text) + "'") Then
                With Documentos.ListView
                    .Items.Item(Me.Reg).SubItems(2).Text = Me.DscDocumento.Text.Trim
                    If Not String.IsNullOrEmpty(Me.DataValidade.DateValue) Then
                        .Items.Item(Me.Reg).SubItems(3).Text = CDate(Me.DataValidade.DateValue).ToString(Propriedades.DateFormat)
                        If CDate(Me.DataValidade.DateValue) > Now.Date.AddDays(30) Then
                            .Items.Item(Me.Reg).ImageIndex = 0
                        Else
                            If CDate(Me.DataValidade.DateValue) <= Now.Date.AddDays(30) And CDate(Me.DataValidade.DateValue) >= Now.Date Then
                                .Items.Item(Me.Reg).ImageIndex = 1
                            Else
                                .Items.Item(Me.Reg).ImageIndex = 2
                            End If
                        End If
                    Else
                        .Items.Item(Me.Reg).SubItems(3).Text = "N/A"
                        .Items.Item(Me.Reg).ImageIndex = 3
                    End If
                    If Me.CBEstadoDoc.Checked Then
                        .Items.Item(Me.Reg).ForeColor = Color.Gray
                        .Items.Item(Me.Reg).ImageIndex = 4
                    Else
                        .Items.Item(Me.Reg).ForeColor = SystemColors.WindowText
                    End If
                    .Items.Item(Me.Reg).Selected = True
                    .Items.Item(Me.Reg).Focused = True
                    .Items.Item(Me.Reg).EnsureVisible()
                End With

                Documentos.Doc.Text = Me.Ficheiro.Text.Trim
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Inserts a new document row for the current article and appends a matching item to
    ''' Documentos.ListView. The item's columns are object code, document code, description and date
    ''' text. It also extends Documentos.CondImprimir and FiltroDocumentos so that they cover every
    ''' document added while those fields were building up. Duplicate keys are refused earlier, by
    ''' ValidarDados.
    ''' </summary>
    Public Function IncluirDocumentoArtigo() As Boolean
        Dim Campos(6) As Functions.Param
        Dim RegDoc As ListViewItem
        Dim Constx As String
        Dim Consty As String

        If Me.ValidarDados Then
            Campos(0).Campo = "CodArtigo"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodObjecto.Tag

            Campos(1).Campo = "CodDocAss"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = Me.CodDocumento.Text

            Campos(2).Campo = "DatDocAss"
            Campos(2).Tipo = DbType.DateTime
            Campos(2).Valor = Me.DataValidade.DateValue

            Campos(3).Campo = "FlgActivo"
            Campos(3).Tipo = DbType.Boolean
            Campos(3).Valor = Not Me.CBEstadoDoc.Checked

            Campos(4).Campo = "DscDocAss"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = Me.DscDocumento.Text

            Campos(5).Campo = "ObsDocAss"
            Campos(5).Tipo = DbType.String
            Campos(5).Valor = Me.ObsDocumento.Text

            Campos(6).Campo = "LnkDocAss"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = Me.Ficheiro.Text

            If Funções.BDInserir("DocsArtigos", Campos) Then
                RegDoc = New ListViewItem With {.Text = CodObjecto.Tag}
                RegDoc.SubItems.Add(Me.CodDocumento.Text.Trim)
                RegDoc.SubItems.Add(Me.DscDocumento.Text.Trim)
                If Not String.IsNullOrEmpty(Me.DataValidade.DateValue) Then
                    RegDoc.SubItems.Add(CDate(Me.DataValidade.DateValue).ToString(Propriedades.DateFormat))
                    If CDate(Me.DataValidade.DateValue) > Now.Date.AddDays(30) Then
                        RegDoc.ImageIndex = 0
                    Else
                        If CDate(Me.DataValidade.DateValue) <= Now.Date.AddDays(30) And CDate(Me.DataValidade.DateValue) >= Now.Date Then
                            RegDoc.ImageIndex = 1
                        Else
                            RegDoc.ImageIndex = 2
                        End If
                    End If
                Else
                    RegDoc.SubItems.Add("N/A")
                    RegDoc.ImageIndex = 3
                End If

                If Me.CBEstadoDoc.Checked Then
                    RegDoc.ForeColor = Color.Gray
                    RegDoc.ImageIndex = 4
                Else
                    RegDoc.ForeColor = SystemColors.WindowText
                End If

                ' Items.Add returns the item it added; that item is then selected, focused and
                ' scrolled into view.
                RegDoc = Documentos.ListView.Items.Add(RegDoc)

                If Not RegDoc Is Nothing Then
                    RegDoc.Selected = True
                    RegDoc.Focused = True
                    RegDoc.EnsureVisible()
                End If

                Documentos.Doc.Text = Me.Ficheiro.Text.Trim
                ' The first insert starts the condition with one parenthesised pair of equality
                ' tests, and each later insert appends OR with another pair; after two inserts it
                ' reads (A AND B) OR (C AND D). FiltroDocumentos gains one readable line per
                ' insert, joined by newlines.
                If Documentos.CondImprimir = "" Then
                    Documentos.CondImprimir = "({DocsArtigos.CodArtigo} = '" + Funções.FixString(CodObjecto.Tag) + "' AND {DocsArtigos.CodDocAss} = '" + Funções.FixString(Me.CodDocumento.Text) + "') "
                    Documentos.FiltroDocumentos = Funções.LoadString("F0178") + " " + CodObjecto.Text + " " + Funções.LoadString("F0816") + " " + CodDocumento.Text
                Else
                    Documentos.CondImprimir = Documentos.CondImprimir + "OR ({DocsArtigos.CodArtigo} = '" + Funções.FixString(CodObjecto.Tag) + "' AND {DocsArtigos.CodDocAss} = '" + Funções.FixString(Me.CodDocumento.Text) + "') "
                    Constx = Documentos.FiltroDocumentos
                    Consty = Funções.LoadString("F0178") + " " + CodObjecto.Text + " " + Funções.LoadString("F0816") + " " + CodDocumento.Text
                    Documentos.FiltroDocumentos = Constx + Environment.NewLine + Consty
                End If
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same steps as IncluirDocumentoArtigo, against DocsAuto. Here the first print clause is
    ''' prefixed with AND, and AWW/AWWE use another label string in the filter text.
    ''' </summary>
    Public Function IncluirDocumentoObjecto() As Boolean
        Dim Campos(6) As Functions.Param
        ' This local ListViewItem hides the RegObjecto field of the same name for the whole
        ' function.
        Dim RegObjecto As ListViewItem
        Dim Constx As String
        Dim Consty As String

        If Me.ValidarDados Then
            Campos(0).Campo = "CodObjeto"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodObjecto.Tag

            Campos(1).Campo = "CodDocAss"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = Me.CodDocumento.Text

            Campos(2).Campo = "DatDocAss"
            Campos(2).Tipo = DbType.DateTime
            Campos(2).Valor = Me.DataValidade.DateValue

            Campos(3).Campo = "FlgActivo"
            Campos(3).Tipo = DbType.Boolean
            Campos(3).Valor = Not Me.CBEstadoDoc.Checked

            Campos(4).Campo = "DscDocAss"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = Me.DscDocumento.Text

            Campos(5).Campo = "ObsDocAss"
            Campos(5).Tipo = DbType.String
            Campos(5).Valor = Me.ObsDocumento.Text

            Campos(6).Campo = "LnkDocAss"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = Me.Ficheiro.Text

            If Funções.BDInserir("DocsAuto", Campos) Then
                RegObjecto = New ListViewItem
                With RegObjecto
                    .Text = CodObjecto.Tag
                    .SubItems.Add(Me.CodDocumento.Text.Trim)
                    .SubItems.Add(Me.DscDocumento.Text.Trim)
                    If Not String.IsNullOrEmpty(Me.DataValidade.DateValue) Then
                        .SubItems.Add(CDate(Me.DataValidade.DateValue).ToString(Propriedades.DateFormat))
                        If CDate(Me.DataValidade.DateValue) > Now.Date.AddDays(30) Then
                            .ImageIndex = 0
                        Else
                            If CDate(Me.DataValidade.DateValue) <= Now.Date.AddDays(30) And CDate(Me.DataValidade.DateValue) >= Now.Date Then
                                .ImageIndex = 1
                            Else
                                .ImageIndex = 2
                            End If
                        End If
                    Else
                        .SubItems.Add("N/A")
                        .ImageIndex = 3
                    End If

                    If Me.CBEstadoDoc.Checked Then
                        .ForeColor = Color.Gray
                        .ImageIndex = 4
                    Else
                        .ForeColor = SystemColors.WindowText
                    End If

                    RegObjecto = Documentos.ListView.Items.Add(RegObjecto)
                    If Not RegObjecto Is Nothing Then
                        RegObjecto.Selected = True
                        RegObjecto.Focused = True
                        RegObjecto.EnsureVisible()
                    End If
                    Documentos.Doc.Text = Me.Ficheiro.Text.Trim
                    If Documentos.CondImprimir = "" Then
                        Documentos.CondImprimir = "AND ({DocsAuto.CodObjeto} = '" + Funções.FixString(CodObjecto.Tag) + "' AND {DocsAuto.CodDocAss} = '" + Funções.FixString(Me.CodDocumento.Text) + "') "
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            Documentos.FiltroDocumentos = Funções.LoadString("F1534") + " " + CodObjecto.Text + " " + Funções.LoadString("F0816") + " " + CodDocumento.Text
                        Else
                            Documentos.FiltroDocumentos = Funções.LoadString("F0061") + " " + CodObjecto.Text + " " + Funções.LoadString("F0816") + " " + CodDocumento.Text
                        End If
                    Else
                        Documentos.CondImprimir = Documentos.CondImprimir + "OR ({DocsAuto.CodObjeto} = '" + Funções.FixString(CodObjecto.Tag) + "' AND {DocsAuto.CodDocAss} = '" + Funções.FixString(Me.CodDocumento.Text) + "') "
                        Constx = Documentos.FiltroDocumentos
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            Consty = Funções.LoadString("F1534") + " " + CodObjecto.Text + " " + Funções.LoadString("F0816") + " " + CodDocumento.Text
                        Else
                            Consty = Funções.LoadString("F0061") + " " + CodObjecto.Text + " " + Funções.LoadString("F0816") + " " + CodDocumento.Text
                        End If
                        Documentos.FiltroDocumentos = Constx + Environment.NewLine + Consty
                    End If
                    Return True
                End With
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Reads the document row keyed by CodObjecto.Tag and Documento into the fields. Alterar is off
    ''' throughout, so filling the controls does not mark the form dirty. If no row is found, the
    ''' fields keep their previous values. A null column becomes an empty value, and a null
    ''' FlgActivo leaves the box unchecked.
    ''' </summary>
    Public Sub LerDocumentoArtigo()
        Dim Ordem As String = String.Empty
        Dim Registo As DataRow

        Me.Alterar = False
        Ordem = "SELECT DatDocAss, FlgActivo, DscDocAss, ObsDocAss, LnkDocAss FROM DocsArtigos WHERE CodArtigo = '" + Funções.FixString(CodObjecto.Tag) + "' AND CodDocAss = '" + Funções.FixString(Documento) + "'"
        Using Ds As DataSet = Funções.BDSelect(Ordem)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        Registo = Ds.Tables(0).Rows(0)
                        Me.CodDocumento.Text = Me.Documento.ToUpper
                        ' The date is formatted as text in the application date format, because
                        ' DataValue holds its value as a string.
                        Me.DataValidade.DateValue = If(Not Registo.IsNull("DatDocAss"), CDate(Registo.Item("DatDocAss")).ToString(Propriedades.DateFormat), "")
                        ' The stored FlgActivo is inverted for the checkbox, matching the
                        ' inversion on save.
                        Me.CBEstadoDoc.Checked = If(Not Registo.IsNull("FlgActivo"), Not Registo.Item("FlgActivo"), False)
                        Me.DscDocumento.Text = If(Not Registo.IsNull("DscDocAss"), Registo.Item("DscDocAss"), "")
                        Me.ObsDocumento.Text = If(Not Registo.IsNull("ObsDocAss"), Registo.Item("ObsDocAss"), "")
                        Me.Ficheiro.Text = If(Not Registo.IsNull("LnkDocAss"), Registo.Item("LnkDocAss"), "")
                        Registo = Nothing
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        Me.Alterar = True
    End Sub
    ''' <summary>
    ''' Same steps as LerDocumentoArtigo, against DocsAuto and keyed by CodObjeto.
    ''' </summary>
    Public Sub LerDocumentoObjecto()
        Dim Ordem As String = String.Empty
        Dim Registo As DataRow

        Me.Alterar = False
        Ordem = "SELECT DatDocAss, FlgActivo, DscDocAss, ObsDocAss, LnkDocAss FROM DocsAuto WHERE CodObjeto = '" + Funções.FixString(CodObjecto.Tag) + "' AND CodDocAss = '" + Funções.FixString(Me.Documento) + "'"
        Using Ds As DataSet = Funções.BDSelect(Ordem)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        Registo = Ds.Tables(0).Rows(0)
                        Me.CodDocumento.Text = Me.Documento.ToUpper
                        Me.DataValidade.DateValue = If(Not Registo.IsNull("DatDocAss"), CDate(Registo.Item("DatDocAss")).ToString(Propriedades.DateFormat), "")
                        Me.CBEstadoDoc.Checked = If(Not Registo.IsNull("FlgActivo"), Not Registo.Item("FlgActivo"), False)
                        Me.DscDocumento.Text = If(Not Registo.IsNull("DscDocAss"), Registo.Item("DscDocAss"), "")
                        Me.ObsDocumento.Text = If(Not Registo.IsNull("ObsDocAss"), Registo.Item("ObsDocAss"), "")
                        Me.Ficheiro.Text = If(Not Registo.IsNull("LnkDocAss"), Registo.Item("LnkDocAss"), "")
                        Registo = Nothing
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        Me.Alterar = True
    End Sub
    ''' <summary>
    ''' Lets the user pick one file and puts its path in Ficheiro. With copying on, a file outside
    ''' the documents folder is copied in under a free name and the copy's path is linked; a file
    ''' already inside the folder is linked in place. Paths over 255 characters or containing an
    ''' apostrophe are refused with a message, the same limits ValidarDados applies.
    ''' </summary>
    Public Sub SeleccionarFicheiro()
        Dim PastaDest As String = String.Empty
        Dim FicheiroDest As String
        Dim Obter As New OpenFileDialog
        Dim Raiz As Integer = 0

        With Obter
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funções.LoadString("F0817") + " (*.*)|*.*" 'Outros Ficheiros
            .Multiselect = False
            .Title = Funções.LoadString("F0813") 'Seleccionar Documento

            If .ShowDialog = DialogResult.OK Then
                Application.DoEvents()
                If Ficheiros.CopiarDocumentos Then
                    If Directory.Exists(Ficheiros.PastaDocumentos) Then
                        ' These first length and apostrophe checks apply to the would-be
                        ' destination path, before it is known whether a copy is needed.
                        PastaDest = Ficheiros.PastaDocumentos + "\" + Path.GetFileName(.FileName)
                        If PastaDest.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Nome do Caminho excede 255 caracteres
                        Else
                            If PastaDest.Contains("'") Then
                                MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Else
                                ' NaPastaDocumentos decides whether the file already lives in the
                                ' documents folder; only files outside it are copied.
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    PastaDest = Ficheiros.PastaDocumentos + "\" + Path.GetFileName(.FileName)
                                    ' If the destination equals the source path, no copy is made
                                    ' and the source is linked directly.
                                    If PastaDest <> .FileName Then
                                        ' Appends _1, _2 and so on until no file has the name: if
                                        ' report.pdf and report_1.pdf exist, the copy becomes
                                        ' report_2.pdf. Each try rebuilds the name from the
                                        ' original base, so suffixes do not stack.
                                        While File.Exists(PastaDest)
                                            FicheiroDest = Path.GetFileNameWithoutExtension(.FileName)
                                            Raiz += 1
                                            FicheiroDest += "_" + Raiz.ToString
                                            PastaDest = Ficheiros.PastaDocumentos + "\" + FicheiroDest + Path.GetExtension(.FileName)
                                        End While

                                        ' A renamed path longer than 255 characters is skipped
                                        ' with no message, and Ficheiro is not changed.
                                        If PastaDest.Length <= 255 Then
                                            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                                            Thread.Sleep(200)

                                            Try
                                                ' File.Copy does not overwrite, and the loop above
                                                ' has already picked a free name. A copy failure
                                                ' shows the Erro dialog and leaves Ficheiro
                                                ' unchanged.
                                                File.Copy(.FileName, PastaDest)
                                                Ficheiro.Text = PastaDest
                                                Aplicar.Enabled = True
                                            Catch Ex As Exception
                                                With New Erro
                                                    .Produto = Principal.Produto
                                                    .CodErro.Text = Ex.Message
                                                    .ShowDialog()
                                                End With
                                            End Try

                                            Me.Cursor = System.Windows.Forms.Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        Ficheiro.Text = .FileName
                                        Aplicar.Enabled = True
                                    End If
                                ' For a file already inside the folder, the source path itself is
                                ' checked for length and apostrophes.
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Nome do Caminho excede 255 caracteres
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    Ficheiro.Text = .FileName
                                    Aplicar.Enabled = True
                                End If
                            End If
                        End If
                    Else
                        ' Copying is on but the documents folder does not exist, so nothing is
                        ' linked.
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    ' With copying off, the chosen path is linked as it is, after the same length
                    ' and apostrophe checks.
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Nome do Caminho excede 255 caracteres
                    Else
                        If .FileName.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            Ficheiro.Text = .FileName
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the shared article picker in single-selection mode with its search fields cleared. On
    ''' OK the key comes from the chosen row's Tag and the article is reloaded; on Cancel the
    ''' current article stays.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""
            If .ShowDialog = DialogResult.OK Then
                Me.CodObjecto.Tag = .LVParam.SelectedItems(0).Tag

                Me.CarregarArtigo()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single-selection object picker. The key comes from the chosen row's Text, whereas the
    ''' article picker uses Tag.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With SelObjectos
            .MultiObjectos = False
            If .ShowDialog = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text

                Me.CarregarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows a message and focuses
    ''' the control at fault. The order is: article or object present, object active, document code
    ''' present and, in add modes, not already used, description present, date valid if given, and
    ''' file path of at most 255 characters with no apostrophe.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim RegX As String = String.Empty

        If Me.Tag.ToString.EndsWith("Artigo") Then
            ' The text "<-->" counts as no selection, the same as a blank box.
            If String.IsNullOrEmpty(CodObjecto.Text.Trim) Or CodObjecto.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodObjecto.Focus()
                Return False
            End If
        Else
            If Me.Tag.ToString.EndsWith("Objecto") Then

                If String.IsNullOrEmpty(CodObjecto.Text.Trim) Or CodObjecto.Text.Trim = "<-->" Then
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                    CodObjecto.Focus()
                    Return False
                Else
                    ' The active check runs only while CodObjecto is enabled, which the open modes
                    ' switch off, and only when a code is set; documents of an inactive object can
                    ' still be updated in the open modes.
                    If CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            MsgBox(Funções.LoadString("F3141"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            MsgBox(Funções.LoadString("F3140"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If
                        CodObjecto.Focus()
                        Return False
                    End If
                End If
            End If
        End If

        If String.IsNullOrEmpty(CodDocumento.Text.Trim) Then
            MsgBox(Funções.LoadString("F0818"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Tem de indicar o código do documento
            CodDocumento.Focus()
            Return False
        Else
            ' Duplicate check for the add modes: an existing row with the same object and document
            ' codes blocks the insert. The open modes skip it because they update their own row.
            If Me.Tag = "IncluirDocumentoArtigo" Then
                RegX = "SELECT CodDocAss FROM DocsArtigos WHERE CodArtigo = '" + Funções.FixString(CodObjecto.Tag) + "' AND CodDocAss = '" + Funções.FixString(Me.CodDocumento.Text) + "'"
                Using Ds As DataSet = Funções.BDSelect(RegX)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F1787"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                            CodDocumento.Focus()
                            Ds.Clear()
                            Return False
                        End If
                        Ds.Clear()
                    End If
                End Using
            End If
            If Me.Tag = "IncluirDocumentoObjecto" Then
                RegX = "SELECT CodDocAss FROM DocsAuto WHERE CodObjeto = '" + Funções.FixString(CodObjecto.Tag) + "' AND CodDocAss = '" + Funções.FixString(Me.CodDocumento.Text) + "'"
                Using Ds As DataSet = Funções.BDSelect(RegX)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                MsgBox(Funções.LoadString("F1580"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                            Else
                                MsgBox(Funções.LoadString("F0819"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                            End If
                            CodDocumento.Focus()
                            Ds.Clear()
                            Return False
                        End If
                        Ds.Clear()
                    End If
                End Using
            End If
            If String.IsNullOrEmpty(DscDocumento.Text.Trim) Then
                MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Tem de indicar a descrição do documento
                DscDocumento.Focus()
                Return False
            Else
                ' The date is optional; when given, it must pass IsDate.
                If Not String.IsNullOrEmpty(Me.DataValidade.DateValue) Then
                    If Not IsDate(Me.DataValidade.DateValue) Then
                        MsgBox(Funções.LoadString("F0820"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'A Data de Validade não está correcta
                        Me.DataValidade.Focus()
                        Return False
                    End If
                End If
                ' These path limits match those of SeleccionarFicheiro and are checked again here,
                ' so that a saved path meets them however it got into the field.
                If Me.Ficheiro.Text.Length > 255 Then
                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Nome do Caminho excede 255 caracteres
                    Ficheiro.Focus()
                    Return False
                Else
                    If Me.Ficheiro.Text.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Ficheiro.Focus()
                        Return False
                    End If
                End If
                Return True
            End If
        End If
    End Function

#End Region

End Class
End Namespace
