' Edits one tool row (a tool type code plus a quantity) that belongs to one of three parent
' tables, FerrFicha, FerrOT or FerrBiblio, and the form's Tag string picks the table, the owning
' list view, the access code and the mode. The "Abrir" tags edit a row that already exists and let
' the user step through the owner list; the "Incluir" tags insert an empty placeholder row as the
' form loads and then fill it in on save. Each save passes the access check and ValidarDados,
' updates the row by its key, then mirrors the change into the owner list view and flags that form
' with RegAlterado. In include mode, cancelling or closing deletes the placeholder row, and the
' Alterar flag stops programmatic field fills from enabling Aplicar.
Imports System.Data
Imports ObsaRen

Public Class RegFMPFerramenta

    ''' <summary>
    ''' Turns a language index into the description column used in LerFerramenta's SELECT, and reads
    ''' that description back from a result row.
    ''' </summary>
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' While False, changes made by code to CodFerramenta and Quantidade do not enable Aplicar;
    ''' LerFerramenta clears it for the time it fills the fields.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Default only; Load replaces it with Propriedades.Idioma before any query uses it.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Zero-based index of the current item in the owner list view, checked against 0 and TotalReg
    ''' - 1 by the navigation buttons.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Key (UltAptPrv) of the row being edited, taken from the list item's Tag in open mode or from
    ''' the CalcularCódigo functions in include mode.
    ''' </summary>
    Private CodReg As Integer
    ''' <summary>
    ''' Cache of the selected tool type: CodTipoObjecto is the code, and Texto is "code -
    ''' description", which is shown and copied into the list views.
    ''' </summary>
    Private RegFerramenta As New ObsaRen.Parametros.TipoObjecto
    ''' <summary>
    ''' Parent key, set by the caller, used as UltAptFic for FerrFicha rows and UltPlnMan for
    ''' FerrBiblio rows.
    ''' </summary>
    Public CodIntRegisto As Integer
    ''' <summary>
    ''' Set by the caller; CodOT is the parent key for FerrOT rows, and EstadoOT "HI" locks editing
    ''' during navigation.
    ''' </summary>
    Public OT As New OrdTrab
    ''' <summary>
    ''' When True, text changes never enable Aplicar and OK stays disabled; the caller sets it
    ''' before Load, and navigation resets it.
    ''' </summary>
    Public RegBloqueado As Boolean
    ''' <summary>
    ''' Holder for the two values of OT used by the FerrOT queries and the lock check.
    ''' </summary>
    Public Class OrdTrab
        Public Property CodOT As String
        Public Property EstadoOT As String
    End Class

    ''' <summary>
    ''' For the include tags, closing through FechadoPeloUtilizador deletes the row keyed by the
    ''' current CodReg, so a placeholder row never saved is not left behind.
    ''' </summary>
    Private Sub RegFMPFerramenta_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Tag = "IncluirFMPFerramenta" Then ApagarFMPFerramenta()
            If Tag = "IncluirOTFerramenta" Then ApagarOTFerramenta()
            If Tag = "IncluirPlanFerramenta" Then ApagarPlanFerramenta()
        End If
    End Sub
    ''' <summary>
    ''' Localises the captions, then branches on Tag: open modes load the selected row, and include
    ''' modes hide navigation and insert a placeholder row at once.
    ''' </summary>
    Private Sub RegFMPFerramenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma = Propriedades.Idioma
        With Funções
            Ferramenta.Text = .LoadString("F4212")
            LBQuantidade.Text = .LoadString("F0192") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        If Tag = "AbrirFMPFerramenta" Then
            Text = Funções.LoadString("F4218")
            AbrirFMPFerramenta()
            ' Aplicar is disabled after the load because nothing has been changed yet; OK stays
            ' enabled unless the caller marked the row locked.
            If RegBloqueado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If
        If Tag = "AbrirOTFerramenta" Then
            Text = Funções.LoadString("F4218")
            AbrirOTFerramenta()
            If RegBloqueado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If
        If Tag = "AbrirPlanFerramenta" Then
            Text = Funções.LoadString("F4218")
            AbrirPlanFerramenta()
            If RegBloqueado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If
        If Tag = "IncluirFMPFerramenta" Then
            Text = Funções.LoadString("F4219")
            ' Navigation is hidden because the new row is not yet in the owner list, so Reg and
            ' TotalReg have no meaning.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' If the placeholder insert fails, setting DialogResult closes the modal form before
            ' anything can be edited.
            If Not IncluirFMPFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
            ' Setting the quantity raises TextChanged with Alterar True, which enables Aplicar, so
            ' Aplicar is disabled again on the next line.
            Quantidade.Text = 0.ToDecimal
            Aplicar.Enabled = False
        End If
        If Tag = "IncluirOTFerramenta" Then
            Text = Funções.LoadString("F4219")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not IncluirOTFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
            Quantidade.Text = 0.ToDecimal
            Aplicar.Enabled = False
        End If
        If Tag = "IncluirPlanFerramenta" Then
            Text = Funções.LoadString("F4219")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not IncluirPlanFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
            Quantidade.Text = 0.ToDecimal
            Aplicar.Enabled = False
        End If
    End Sub

#Region "Botões do Form"

    ''' <summary>
    ''' Saves without closing. In open mode it only disables Aplicar. In include mode a successful
    ''' save is followed by a new placeholder row, so several tools can be added in one session.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' AndAlso stops at the first failure, so no save runs without access, and Aplicar stays
        ' enabled if the access check or GravarFMPFerramenta fails.
        If Tag = "AbrirFMPFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then Aplicar.Enabled = False
        If Tag = "AbrirOTFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then Aplicar.Enabled = False
        If Tag = "AbrirPlanFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then Aplicar.Enabled = False
        If Tag = "IncluirFMPFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then
            ' A new key is computed and inserted for the next entry; the row just saved keeps its
            ' old CodReg, and the owner list view already shows it.
            If Not IncluirFMPFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
            ' Clearing Tag before Text keeps the empty text from being matched against the
            ' previous code in TextChanged.
            CodFerramenta.Tag = ""
            CodFerramenta.Text = ""
            Quantidade.Text = 0.ToDecimal
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Tag = "IncluirOTFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then
            ' Alterar is turned off while the fields are reset so the cleared values do not count
            ' as user edits, then turned back on for the new row.
            Alterar = False
            If Not IncluirOTFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
            CodFerramenta.Tag = ""
            CodFerramenta.Text = ""
            Quantidade.Text = 0.ToDecimal
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Tag = "IncluirPlanFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then
            Alterar = False
            If Not IncluirPlanFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
            CodFerramenta.Tag = ""
            CodFerramenta.Text = ""
            Quantidade.Text = 0.ToDecimal
            Aplicar.Enabled = False
            Alterar = True
        End If
    End Sub
    ''' <summary>
    ''' Open modes close at once. Include modes close only if the placeholder row was deleted, so a
    ''' failed delete keeps the form open.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Tag = "AbrirFMPFerramenta" Then DialogResult = Windows.Forms.DialogResult.Cancel
        If Tag = "AbrirOTFerramenta" Then DialogResult = Windows.Forms.DialogResult.Cancel
        If Tag = "AbrirPlanFerramenta" Then DialogResult = Windows.Forms.DialogResult.Cancel
        If Tag = "IncluirFMPFerramenta" AndAlso ApagarFMPFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
        If Tag = "IncluirOTFerramenta" AndAlso ApagarOTFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
        If Tag = "IncluirPlanFerramenta" AndAlso ApagarPlanFerramenta() Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The four Move handlers share one pattern: refuse at the list boundary with a beep, resolve
    ''' pending edits, then load the list item at the new Reg and recompute the lock state.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Anda As Boolean = True
        Dim LVi As ListViewItem
        Dim Resposta As MsgBoxResult

        ' Already on the first item (Reg = 0), so the else branch only beeps.
        If Reg <> 0 Then
            ' Aplicar enabled means there are unsaved edits, so the user chooses Yes to save, No
            ' to discard, or Cancel to stay.
            If Aplicar.Enabled = True Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Anda = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Anda = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' With Yes, moving is allowed only when both the access check and the save
                    ' succeed; a validation failure keeps the user on the current row.
                    Anda = False
                    If Tag = "AbrirFMPFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirOTFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirPlanFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If
            ' The same list view that opened the form supplies the row, so Reg indexes it directly
            ' and the item's Tag gives the next CodReg.
            If Anda = True Then
                Reg = 0
                If Tag = "AbrirFMPFerramenta" Then
                    ' Selecting and scrolling to the item keeps the owner list in step with the
                    ' record shown here.
                    LVi = RegFMP.LV5.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    ' A gray item marks a locked row: it sets RegBloqueado and disables OK in one
                    ' step.
                    RegBloqueado = LVi.ForeColor = Color.Gray
                    OK.Enabled = LVi.ForeColor <> Color.Gray
                    LVi = Nothing
                End If
                If Tag = "AbrirOTFerramenta" Then
                    LVi = RegOT.LV12.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    ' FerrOT rows are also locked when EstadoOT is "HI", even if the item is not
                    ' gray.
                    If LVi.ForeColor = Color.Gray Then
                        RegBloqueado = True
                        OK.Enabled = False
                    ElseIf OT.EstadoOT = "HI" Then
                        RegBloqueado = True
                        OK.Enabled = False
                    Else
                        RegBloqueado = False
                        OK.Enabled = True
                    End If
                    LVi = Nothing
                End If
                ' Plan rows do not recompute the lock, so RegBloqueado keeps its earlier value.
                If Tag = "AbrirPlanFerramenta" Then
                    LVi = RegPlanManut.LV4.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    LVi = Nothing
                End If
                ' Counter is one-based: with Reg = 0 and TotalReg = 5 it shows "1 / 5".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            ' Beep is the only feedback when there is no record to move to.
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as MoveFirst_Click, but the target is the last index, TotalReg - 1.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Anda As Boolean = True
        Dim LVi As ListViewItem
        Dim Resposta As MsgBoxResult

        ' With 5 items the last index is 4; when Reg is already 4 the handler only beeps.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Anda = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Anda = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Anda = False
                    If Tag = "AbrirFMPFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirOTFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirPlanFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If
            If Anda = True Then
                ' Moves straight to the end, for example from Reg = 1 to Reg = 4 when TotalReg =
                ' 5.
                Reg = TotalReg - 1
                If Tag = "AbrirFMPFerramenta" Then
                    LVi = RegFMP.LV5.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    RegBloqueado = LVi.ForeColor = Color.Gray
                    OK.Enabled = LVi.ForeColor <> Color.Gray
                    LVi = Nothing
                End If
                If Tag = "AbrirOTFerramenta" Then
                    LVi = RegOT.LV12.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    If LVi.ForeColor = Color.Gray Then
                        RegBloqueado = True
                        OK.Enabled = False
                    ElseIf OT.EstadoOT = "HI" Then
                        RegBloqueado = True
                        OK.Enabled = False
                    Else
                        RegBloqueado = False
                        OK.Enabled = True
                    End If
                    LVi = Nothing
                End If
                If Tag = "AbrirPlanFerramenta" Then
                    LVi = RegPlanManut.LV4.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    LVi = Nothing
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as MoveFirst_Click, stepping one item forward.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Anda As Boolean = True
        Dim LVi As ListViewItem
        Dim Resposta As MsgBoxResult

        ' The upper bound check keeps Reg + 1 within the list: with TotalReg = 5, Reg 4 beeps
        ' instead of indexing item 5.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Anda = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Anda = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Anda = False
                    If Tag = "AbrirFMPFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirOTFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirPlanFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If
            If Anda = True Then
                ' Incremented only after any pending save or discard has been resolved.
                Reg += 1
                If Tag = "AbrirFMPFerramenta" Then
                    LVi = RegFMP.LV5.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    RegBloqueado = LVi.ForeColor = Color.Gray
                    OK.Enabled = LVi.ForeColor <> Color.Gray
                    LVi = Nothing
                End If
                If Tag = "AbrirOTFerramenta" Then
                    LVi = RegOT.LV12.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    If LVi.ForeColor = Color.Gray Then
                        RegBloqueado = True
                        OK.Enabled = False
                    ElseIf OT.EstadoOT = "HI" Then
                        RegBloqueado = True
                        OK.Enabled = False
                    Else
                        RegBloqueado = False
                        OK.Enabled = True
                    End If
                    LVi = Nothing
                End If
                If Tag = "AbrirPlanFerramenta" Then
                    LVi = RegPlanManut.LV4.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    LVi = Nothing
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as MoveFirst_Click, stepping one item back.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Anda As Boolean = True
        Dim LVi As ListViewItem
        Dim Resposta As MsgBoxResult

        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Anda = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Anda = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Anda = False
                    If Tag = "AbrirFMPFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirOTFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    ElseIf Tag = "AbrirPlanFerramenta" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then
                            Anda = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If
            If Anda = True Then
                ' Decremented only when Reg is above 0, so the index never goes below 0.
                Reg -= 1
                If Tag = "AbrirFMPFerramenta" Then
                    LVi = RegFMP.LV5.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    RegBloqueado = LVi.ForeColor = Color.Gray
                    OK.Enabled = LVi.ForeColor <> Color.Gray
                    LVi = Nothing
                End If
                If Tag = "AbrirOTFerramenta" Then
                    LVi = RegOT.LV12.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    If LVi.ForeColor = Color.Gray Then
                        RegBloqueado = True
                        OK.Enabled = False
                    ElseIf OT.EstadoOT = "HI" Then
                        RegBloqueado = True
                        OK.Enabled = False
                    Else
                        RegBloqueado = False
                        OK.Enabled = True
                    End If
                    LVi = Nothing
                End If
                If Tag = "AbrirPlanFerramenta" Then
                    LVi = RegPlanManut.LV4.Items(Reg)
                    LVi.Selected = True
                    LVi.Focused = True
                    LVi.EnsureVisible()
                    CodReg = CInt(LVi.Tag)
                    LerFerramenta()
                    LVi = Nothing
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Closes with OK after a save where one is needed; any failed access check or save leaves the
    ''' form open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Moving focus to OK first raises LostFocus on the field being edited, so the tool code is
        ' resolved and the quantity formatted before the save reads them.
        OK.Focus()
        If Tag = "AbrirFMPFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' In open mode, a save runs only when there are pending edits (Aplicar enabled);
            ' otherwise the form simply closes.
            If Aplicar.Enabled = True Then
                If GravarFMPFerramenta() Then DialogResult = Windows.Forms.DialogResult.OK
            Else
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        If Tag = "AbrirOTFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If Aplicar.Enabled = True Then
                If GravarOTFerramenta() Then DialogResult = Windows.Forms.DialogResult.OK
            Else
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        If Tag = "AbrirPlanFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            If Aplicar.Enabled = True Then
                If GravarPlanFerramenta() Then DialogResult = Windows.Forms.DialogResult.OK
            Else
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        ' Include mode always saves, because the placeholder row inserted at load still has no
        ' tool or quantity.
        If Tag = "IncluirFMPFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) AndAlso GravarFMPFerramenta() Then DialogResult = Windows.Forms.DialogResult.OK
        If Tag = "IncluirOTFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) AndAlso GravarOTFerramenta() Then DialogResult = Windows.Forms.DialogResult.OK
        If Tag = "IncluirPlanFerramenta" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) AndAlso GravarPlanFerramenta() Then DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

#Region "Controlos do Form"

    Private Sub CodFerramenta_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFerramenta.GotFocus
        CodFerramenta.SelectAll()
    End Sub
    ''' <summary>
    ''' F4 opens the same tool picker as the Ferramenta button.
    ''' </summary>
    Private Sub CodFerramenta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFerramenta.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFerramenta()
    End Sub
    ''' <summary>
    ''' Syncs Tag, which holds the code, with what the user typed, then resolves it. Example: with
    ''' Tag "F01", typing "X9" clears Tag in TextChanged, then Tag becomes "X9" here and
    ''' CarregarFerramenta looks it up.
    ''' </summary>
    Private Sub CodFerramenta_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFerramenta.LostFocus
        If CodFerramenta.Text = "" Then
            CodFerramenta.Tag = ""
        Else
            ' Text that still begins with the known code, such as "F01 - HAMMER" for Tag "F01",
            ' keeps that code; any other text becomes the code itself.
            If CodFerramenta.Tag <> "" Then
                If CodFerramenta.Text.StartsWith(CStr(CodFerramenta.Tag)) = False Then CodFerramenta.Tag = CodFerramenta.Text
            Else
                CodFerramenta.Tag = CodFerramenta.Text
            End If
        End If
        ' Always runs, so the text is rewritten from RegFerramenta.Texto even when the code has
        ' not changed.
        CarregarFerramenta()
    End Sub
    ''' <summary>
    ''' Marks the record dirty on user edits, and drops the stored code as soon as the text no
    ''' longer begins with it, so that LostFocus will resolve a new one.
    ''' </summary>
    Private Sub CodFerramenta_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFerramenta.TextChanged
        If Alterar Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            If CodFerramenta.Tag IsNot Nothing Then
                ' An empty Tag matches any text with StartsWith, so once cleared it stays cleared
                ' until LostFocus or the picker sets it.
                If CodFerramenta.Text.StartsWith(CType(CodFerramenta.Tag, String)) = False Then
                    CodFerramenta.Tag = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus goes back to the code field afterwards, so leaving it later raises LostFocus again.
    ''' </summary>
    Private Sub Ferramenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ferramenta.Click
        SeleccionarFerramenta()
        CodFerramenta.Focus()
    End Sub

    Private Sub Quantidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Quantidade.GotFocus
        Quantidade.SelectAll()
    End Sub
    ''' <summary>
    ''' Each typed character is replaced with whatever ValidarNumero returns for it, which filters
    ''' what can reach the quantity box.
    ''' </summary>
    Private Sub Quantidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Quantidade.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Non-numeric text is left as typed, so ValidarDados can reject it with its own message.
    ''' </summary>
    Private Sub Quantidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Quantidade.LostFocus
        If IsNumeric(Quantidade.Text) Then Quantidade.Text = CDbl(Quantidade.Text).ToDecimal
    End Sub
    ''' <summary>
    ''' Plain And evaluates both sides, which is harmless here because both are simple Boolean
    ''' fields.
    ''' </summary>
    Private Sub Quantidade_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Quantidade.TextChanged
        If Alterar = True And RegBloqueado = False Then Aplicar.Enabled = True
    End Sub

#End Region

#Region "Métodos Privados do Form"

    'Abrir
    Public Sub AbrirFMPFerramenta()
        ' Starts from the item selected in the owner list; at least one item must be selected, or
        ' SelectedItems.Item(0) throws.
        With RegFMP.LV5
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodReg = CInt(.SelectedItems.Item(0).Tag)
            LerFerramenta()
        End With
    End Sub
    ''' <summary>
    ''' Same as AbrirFMPFerramenta, reading from RegOT.LV12; LerFerramenta also filters by OT.CodOT,
    ''' so OT must be set beforehand.
    ''' </summary>
    Public Sub AbrirOTFerramenta()
        With RegOT.LV12
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodReg = CInt(.SelectedItems.Item(0).Tag)
            LerFerramenta()
        End With
    End Sub
    ''' <summary>
    ''' Same as AbrirFMPFerramenta, reading from RegPlanManut.LV4, with CodIntRegisto as the plan
    ''' key.
    ''' </summary>
    Public Sub AbrirPlanFerramenta()
        With RegPlanManut.LV4
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodReg = CInt(.SelectedItems.Item(0).Tag)
            LerFerramenta()
        End With
    End Sub

    'Apagar
    Public Function ApagarFMPFerramenta() As Boolean
        ' Deletes the row for this CodReg under parent CodIntRegisto and returns BDDelete's
        ' success.
        If Funções.BDDelete("DELETE FROM FerrFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodIntRegisto) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' FerrOT rows are deleted by their own key alone, without the OT code.
    ''' </summary>
    Public Function ApagarOTFerramenta() As Boolean
        If Funções.BDDelete("DELETE FROM FerrOT WHERE UltAptPrv = " & CodReg) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Deletes the FerrBiblio row for this CodReg within plan CodIntRegisto.
    ''' </summary>
    Public Function ApagarPlanFerramenta() As Boolean
        If Funções.BDDelete("DELETE FROM FerrBiblio WHERE UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodIntRegisto) Then
            Return True
        Else
            Return False
        End If
    End Function

    'Outras Funções
    Public Overloads Sub CarregarFerramenta()
        ' Reloads from the database only when the cache is empty or holds a different code, then
        ' writes the cached code and upper-cased text back to the field.
        With RegFerramenta
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse .CodTipoObjecto <> CType(CodFerramenta.Tag, String) Then
                ' Tag may be Nothing or an empty string here; the lookup receives it as it stands.
                .CodTipoObjecto = CodFerramenta.Tag
                Parametros.CarregarTipoObjecto(RegFerramenta)
            End If
            CodFerramenta.Tag = .CodTipoObjecto
            CodFerramenta.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Validates, then updates both columns of the FerrFicha row, and in open or include mode
    ''' updates or adds the matching item in RegFMP.LV5. It returns False when validation or the
    ''' update fails, and the list view is then left unchanged.
    ''' </summary>
    Public Overloads Function GravarFMPFerramenta() As Boolean
        If ValidarDados() Then
            ' The local array hides the Parametros field inside this method.
            Dim Parametros(1) As Functions.Param
            Parametros(0).Campo = "CodTipObj"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodFerramenta.Tag
            Parametros(1).Campo = "QtdFermta"
            Parametros(1).Tipo = DbType.Double
            ' Quantity is sent as the text typed, declared as DbType.Double; ValidarDados has
            ' already checked that it is numeric and above zero.
            Parametros(1).Valor = Quantidade.Text
            If Funções.BDActualizar("FerrFicha", Parametros, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodIntRegisto) Then
                If Tag = "AbrirFMPFerramenta" Then
                    ' Column 1 holds the tool text and column 2 the quantity in this list view, so
                    ' the item at Reg is edited in place.
                    With RegFMP.LV5.Items(Reg)
                        .SubItems(1).Text = RegFerramenta.Texto
                        .SubItems(2).Text = CDbl(Quantidade.Text).ToDecimal
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If
                If Tag = "IncluirFMPFerramenta" Then
                    ' The new item's Tag carries CodReg, which is how navigation and reopening
                    ' find this row later.
                    Dim LVi As New ListViewItem With {.Tag = CodReg, .Text = ""}
                    LVi.SubItems.Add(RegFerramenta.Texto)
                    LVi.SubItems.Add(CDbl(Quantidade.Text).ToDecimal)
                    LVi = RegFMP.LV5.Items.Add(LVi)
                    If LVi IsNot Nothing Then
                        LVi.Selected = True
                        LVi.Focused = True
                        LVi.EnsureVisible()
                    End If
                End If
                ' Tells the owner form that its data changed.
                RegFMP.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same as GravarFMPFerramenta for FerrOT and RegOT.LV12; the row is matched by UltAptPrv
    ''' alone.
    ''' </summary>
    Public Overloads Function GravarOTFerramenta() As Boolean
        If ValidarDados() Then
            Dim Parametros(1) As Functions.Param
            Parametros(0).Campo = "CodTipObj"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodFerramenta.Tag
            Parametros(1).Campo = "QtdFermta"
            Parametros(1).Tipo = DbType.Double
            Parametros(1).Valor = Quantidade.Text
            If Funções.BDActualizar("FerrOT", Parametros, "UltAptPrv = " & CodReg) Then
                If Tag = "AbrirOTFerramenta" Then
                    With RegOT.LV12.Items(Reg)
                        .SubItems(1).Text = RegFerramenta.Texto
                        .SubItems(2).Text = CDbl(Quantidade.Text).ToDecimal
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If
                If Tag = "IncluirOTFerramenta" Then
                    Dim LVi As New ListViewItem With {.Tag = CodReg, .Text = ""}
                    LVi.SubItems.Add(RegFerramenta.Texto)
                    LVi.SubItems.Add(CDbl(Quantidade.Text).ToDecimal)
                    LVi = RegOT.LV12.Items.Add(LVi)
                    If LVi IsNot Nothing Then
                        LVi.Selected = True
                        LVi.Focused = True
                        LVi.EnsureVisible()
                    End If
                End If
                RegOT.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same as GravarFMPFerramenta for FerrBiblio; in RegPlanManut.LV4 the tool text is the item's
    ''' own Text and the quantity is column 1.
    ''' </summary>
    Public Overloads Function GravarPlanFerramenta() As Boolean
        If ValidarDados() Then
            Dim Parametros(1) As Functions.Param
            Parametros(0).Campo = "CodTipObj"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodFerramenta.Tag
            Parametros(1).Campo = "QtdFermta"
            Parametros(1).Tipo = DbType.Double
            Parametros(1).Valor = Quantidade.Text
            If Funções.BDActualizar("FerrBiblio", Parametros, "UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodIntRegisto) Then
                If Tag = "AbrirPlanFerramenta" Then
                    With RegPlanManut.LV4.Items(Reg)
                        .Text = RegFerramenta.Texto
                        .SubItems(1).Text = CDbl(Quantidade.Text).ToDecimal
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If
                If Tag = "IncluirPlanFerramenta" Then
                    Dim LVi As New ListViewItem With {.Tag = CodReg, .Text = RegFerramenta.Texto}
                    LVi.SubItems.Add(CDbl(Quantidade.Text).ToDecimal)
                    LVi = RegPlanManut.LV4.Items.Add(LVi)
                    If LVi IsNot Nothing Then
                        LVi.Selected = True
                        LVi.Focused = True
                        LVi.EnsureVisible()
                    End If
                End If
                RegPlanManut.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Creates the placeholder FerrFicha row: it computes a new key into CodReg and inserts it with
    ''' the parent key only, leaving the tool and quantity to a later Gravar call.
    ''' </summary>
    Public Function IncluirFMPFerramenta() As Boolean
        Dim Parametros(1) As Functions.Param

        CodReg = Funções.CalcularCódigoFerramentaFicha()
        Parametros(0).Campo = "UltAptPrv"
        Parametros(0).Tipo = DbType.Double
        Parametros(0).Valor = CodReg
        Parametros(1).Campo = "UltAptFic"
        Parametros(1).Tipo = DbType.Double
        Parametros(1).Valor = CodIntRegisto
        If Funções.BDInserir("FerrFicha", Parametros) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' The FerrOT placeholder links to OT.CodOT and stores CodTipFer "P" together with the new key.
    ''' </summary>
    Public Function IncluirOTFerramenta() As Boolean
        Dim Parametros(2) As Functions.Param

        CodReg = Funções.CalcularCódigoFerramentaOT()
        Parametros(0).Campo = "UltAptPrv"
        Parametros(0).Tipo = DbType.Double
        Parametros(0).Valor = CodReg
        Parametros(1).Campo = "CodOrdClb"
        Parametros(1).Tipo = DbType.String
        Parametros(1).Valor = OT.CodOT
        Parametros(2).Campo = "CodTipFer"
        Parametros(2).Tipo = DbType.String
        Parametros(2).Valor = "P"
        If Funções.BDInserir("FerrOT", Parametros) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' The FerrBiblio placeholder links the new key to plan CodIntRegisto.
    ''' </summary>
    Public Function IncluirPlanFerramenta() As Boolean
        Dim Parametros(1) As Functions.Param

        CodReg = Funções.CalcularCódigoFerramentaBiblioteca()
        Parametros(0).Campo = "UltAptPrv"
        Parametros(0).Tipo = DbType.Double
        Parametros(0).Valor = CodReg
        Parametros(1).Campo = "UltPlnMan"
        Parametros(1).Tipo = DbType.Double
        Parametros(1).Valor = CodIntRegisto
        If Funções.BDInserir("FerrBiblio", Parametros) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Loads the current row (CodReg plus its parent key) through a left join to TipObjeto, so a
    ''' code with no TipObjeto row still loads with an empty description. It fills RegFerramenta and
    ''' both fields with Alterar off, so Aplicar stays disabled.
    ''' </summary>
    Public Sub LerFerramenta()
        Dim SQLCmd As String = String.Empty
        Alterar = False
        ' DscParam supplies the description column for the current language, which is spliced into
        ' the select list.
        If Tag = "AbrirFMPFerramenta" Then SQLCmd = "SELECT FerrFicha.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", FerrFicha.QtdFermta FROM (FerrFicha LEFT JOIN TipObjeto ON FerrFicha.CodTipObj = TipObjeto.CodTipObj) WHERE FerrFicha.UltAptPrv = " & CodReg & " AND FerrFicha.UltAptFic = " & CodIntRegisto
        If Tag = "AbrirOTFerramenta" Then SQLCmd = "SELECT FerrOT.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", FerrOT.QtdFermta FROM (FerrOT LEFT JOIN TipObjeto ON FerrOT.CodTipObj = TipObjeto.CodTipObj) WHERE FerrOT.UltAptPrv = " & CodReg & " AND FerrOT.CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'"
        If Tag = "AbrirPlanFerramenta" Then SQLCmd = "SELECT FerrBiblio.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", FerrBiblio.QtdFermta FROM (FerrBiblio LEFT JOIN TipObjeto ON FerrBiblio.CodTipObj = TipObjeto.CodTipObj) WHERE FerrBiblio.UltAptPrv = " & CodReg & " AND FerrBiblio.UltPlnMan = " & CodIntRegisto
        Using Reader As DataSet = Funções.BDSelect(SQLCmd)
            ' With no rows the fields keep their previous values.
            If Reader.Tables.Count <> 0 AndAlso Reader.Tables.Item(0).Rows.Count <> 0 Then
                Try
                    With Reader.Tables.Item(0).Rows.Item(0)
                        ' A null code becomes an empty string, and a null quantity becomes 0 two
                        ' lines below.
                        RegFerramenta.CodTipoObjecto = CStr(If(.IsNull("CodTipObj"), "", .Item("CodTipObj")))
                        RegFerramenta.DscTipoObjecto = DscParam.DscTipObjecto(Reader.Tables.Item(0).Rows.Item(0), Idioma, False)
                        ' Example: code "F01" with description "Hammer" gives "F01 - Hammer",
                        ' which is shown as "F01 - HAMMER"; with no description it is just "F01".
                        RegFerramenta.Texto = RegFerramenta.CodTipoObjecto & If(RegFerramenta.DscTipoObjecto <> "", " - " & RegFerramenta.DscTipoObjecto, "")
                        CodFerramenta.Tag = RegFerramenta.CodTipoObjecto
                        CodFerramenta.Text = RegFerramenta.Texto.ToUpper
                        Quantidade.Text = CDbl(If(.IsNull("QtdFermta"), 0, .Item("QtdFermta"))).ToDecimal
                    End With
                Catch ex As Exception
                    ' Any error while reading the row is shown in the Erro form instead of being
                    ' raised to the caller.
                    Dim FormErro As New Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            Reader.Clear()
        End Using
        Alterar = True
    End Sub
    ''' <summary>
    ''' Opens the shared tool type picker with the current code preselected; on OK the first
    ''' selected item's Text becomes the code and is loaded into the cache and the field.
    ''' </summary>
    Public Sub SeleccionarFerramenta()
        With Principal.SelTiposObjectos
            .Parametrização = False
            If CodFerramenta.Tag <> "" Then .Item = CStr(CodFerramenta.Tag)
            If .ShowDialog() = DialogResult.OK Then
                CodFerramenta.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarFerramenta()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks, in order: a tool code has been entered; for plan modes, no other row in the same
    ''' plan uses that tool type; the quantity is numeric and greater than zero. Each failure shows
    ''' a message, focuses the field and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Text equal to "<-->" counts as no tool selected.
        If String.IsNullOrEmpty(CodFerramenta.Text.Trim) Or CodFerramenta.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F4220"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodFerramenta.Focus()
            Return False
        End If
        If Tag.ToString.EndsWith("PlanFerramenta") Then
            ' UltAptPrv <> CodReg leaves out the row being edited, so saving it again with the
            ' same tool is not treated as a duplicate.
            Dim SQLCmd As String = "SELECT CodTipObj FROM FerrBiblio WHERE CodTipObj = '" & Funções.FixString(CStr(CodFerramenta.Tag)) & "' AND UltAptPrv <> " & CodReg & " AND UltPlnMan = " & CodIntRegisto
            Using Reader As DataSet = Funções.BDSelect(SQLCmd)
                If Reader.Tables.Count <> 0 AndAlso Reader.Tables.Item(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F4221"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodFerramenta.Focus()
                    Reader.Clear()
                    Return False
                End If
                Reader.Clear()
            End Using
        End If
        If Not IsNumeric(Quantidade.Text) Then
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Quantidade.Focus()
            Return False
        Else
            ' Example: "0" passes IsNumeric but is rejected here, and "abc" is rejected by the
            ' check above with the same message.
            If CDbl(Quantidade.Text) <= 0 Then
                MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Quantidade.Focus()
                Return False
            End If
        End If
        Return True
    End Function

#End Region

End Class
