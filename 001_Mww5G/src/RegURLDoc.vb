' Shows, edits and adds a document reference, either a file path or a URL, for rows held in the
' list views of the RegFMP, RegOT, RegPlanManut and RegPrep forms. The form's Tag selects the
' mode. "Abrir…" modes load the selected row through an AbrirDocumento* and LerDocumento* pair and
' let the user page through the rows with the Move* buttons; "Incluir…" modes hide paging and
' create new rows. Every save runs ValidarDados first, then a Gravar* or Incluir* function. Most
' of these write through Funcoes.BDActualizar or BDInserir; the PrepOTProxima pair only touches
' in-memory data. Each save then mirrors the change into the owner's list row and its Documentos
' collection and sets the owner's RegAlterado. Reg, TotalReg and CodRegisto are the shared
' position state, and the Enabled state of Aplicar serves as the unsaved-changes flag that OK and
' the Move* handlers read.
Imports System.IO
Imports System.Threading
Imports GalteTra.Ficheiro
Imports ObsaRen.Functions
Imports ObsaRen.Properties

''' <summary>
''' The save handlers recognise these Tag values: AbrirFMP, AbrirOT, AbrirPlanManut, AbrirPrepFMP,
''' AbrirPrepOT, AbrirPrepOTProxima, and the six Incluir… values with the same suffixes. Aplicar and
''' OK compare Tag with these exact literals, so any other value leaves both buttons doing nothing.
''' Load, however, matches the Prep modes by prefix.
''' </summary>
Public Class RegURLDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load replaces this instance with Propriedades.Ficheiros. IncluirFicheiro then reads
    ''' CopiarDocumentos, PastaDocumentos and NaPastaDocumentos from it to decide whether a chosen
    ''' file is copied into the documents folder.
    ''' </summary>
    Private Ficheiros As New ObsaRen.Ficheiro
    ''' <summary>
    ''' Funcoes and Propriedades both take Principal.Produto when the form is constructed. Funcoes
    ''' supplies the localised strings, the access checks, URL validation and the database insert
    ''' and update calls used throughout the form.
    ''' </summary>
    Private Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Reg is the zero-based index, in the owner's list view, of the row currently shown, and
    ''' TotalReg is that list's row count. Only the AbrirDocumento* methods set both, so in Incluir
    ''' modes they stay 0 and the paging controls are hidden. The Move* handlers keep Reg between 0
    ''' and TotalReg - 1.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

    ''' <summary>
    ''' Acesso is the access code checked before saving in the AbrirOT and IncluirOT modes. Every
    ''' other mode passes a fixed code to VerificarAcesso instead, so the caller must set Acesso
    ''' before the form is used for OT documents.
    ''' </summary>
    Public Acesso As String = ""
    ''' <summary>
    ''' CodFMP is written to the UltAptFic column by the FMP and PrepFMP saves and inserts.
    ''' </summary>
    Public CodFMP As Integer = 0
    ''' <summary>
    ''' CodOT is written to the CodOrdClb column by the OT and PrepOT saves and inserts.
    ''' </summary>
    Public CodOT As String = ""
    ''' <summary>
    ''' CodPlan goes to UltPlnMan in the PlanManut saves and to UltAptTrf in the PrepFMP and PrepOT
    ''' saves.
    ''' </summary>
    Public CodPlan As Integer = 0
    ''' <summary>
    ''' CodRegisto is the UltAptDoc key of the document on screen. Updates use it in their WHERE
    ''' clause and the LerDocumento* methods search Documentos by it. After an insert it is replaced
    ''' by the new row's key.
    ''' </summary>
    Public CodRegisto As Integer = 0
    ''' <summary>
    ''' When True, text and option changes no longer enable Aplicar. In the FMP and OT modes the
    ''' Move* handlers set it from the row's grey ForeColor. Load reads it, as the caller set it, to
    ''' decide whether OK starts enabled in those two modes.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' Captions come from Funcoes.LoadString keys. The rest of Load sets browse availability and
    ''' then configures the form for the mode found in Tag. This must run after the caller has set
    ''' Tag and the public codes, because the Abrir branches immediately read the owner's selected
    ''' list row.
    ''' </summary>
    Private Sub RegURLDoc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Ficheiros = Propriedades.Ficheiros
        With Funcoes
            LBTitulo.Text = .LoadString("F1663") & ":"
            OPFicheiro.Text = .LoadString("F0256")
            ' OPURL is placed 10 pixels to the right of OPFicheiro. The offset is computed after
            ' OPFicheiro.Text is assigned, so if OPFicheiro sizes itself to its text, the
            ' localised width is taken into account.
            OPURL.Location = New Point(OPFicheiro.Location.X + OPFicheiro.Width + 10, OPURL.Location.Y)
            OPURL.Text = .LoadString("F5224")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            VerMenuItem.Text = .LoadString("F0508")
            IncluirMenuItem.Text = .LoadString("F0047")
            ExcluirMenuItem.Text = .LoadString("F0089")
        End With

        ' When documents are copied into a shared folder, the browse button and the Incluir menu
        ' item are usable only while that folder exists. With copying off, both keep whatever
        ' state the designer gave them.
        If Ficheiros.CopiarDocumentos Then
            If Directory.Exists(Ficheiros.PastaDocumentos) Then
                Abrir.Enabled = True
                IncluirMenuItem.Enabled = True
            Else
                Abrir.Enabled = False
                IncluirMenuItem.Enabled = False
            End If
        End If

        ToolTip.SetToolTip(Abrir, Funcoes.LoadString("F0813"))
        ToolTip.SetToolTip(Ficheiro, Funcoes.LoadString("F0814"))

        If Me.Tag = "AbrirFMP" Then
            Me.Text = Funcoes.LoadString("F0256") & " / " & Funcoes.LoadString("F5224")
            Call AbrirDocumentoFMP()
            ' A blocked record opens with OK disabled. Aplicar is turned off after the document
            ' has been read, so the dialog opens with no pending change.
            OK.Enabled = Not RegBloqueado
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirOT" Then
            Me.Text = Funcoes.LoadString("F0256") & " / " & Funcoes.LoadString("F5224")
            Call AbrirDocumentoOT()
            OK.Enabled = Not RegBloqueado
            Aplicar.Enabled = False
        End If

        ' The PlanManut and Prep modes leave OK as designed. RegBloqueado keeps whatever value the
        ' caller gave it, because these modes have no grey-row rule.
        If Me.Tag = "AbrirPlanManut" Then
            Me.Text = Funcoes.LoadString("F0256") & " / " & Funcoes.LoadString("F5224")
            Call AbrirDocumentoPlanManut()
            Aplicar.Enabled = False
        End If

        ' A single prefix test covers AbrirPrepFMP, AbrirPrepOT and AbrirPrepOTProxima, since all
        ' three read from the same RegPrep.LV4 list.
        If Me.Tag.ToString.StartsWith("AbrirPrep") Then
            Me.Text = Funcoes.LoadString("F0256") & " / " & Funcoes.LoadString("F5224")
            Call AbrirDocumentoPrep()
            Aplicar.Enabled = False
        End If

        ' Checking OPFicheiro can fire OPFicheiro_CheckedChanged, which shows the browse button,
        ' makes the path box read-only and enables Aplicar. That is why Aplicar is switched off
        ' again at the end of this block. The paging controls are hidden because a new entry has
        ' no position in the owner's list.
        If Me.Tag = "IncluirFMP" Or Me.Tag = "IncluirOT" Or Me.Tag = "IncluirPlanManut" Or Me.Tag.ToString.StartsWith("IncluirPrep") Then
            Me.Text = Funcoes.LoadString("F5225") & " / " & Funcoes.LoadString("F5224")
            OPFicheiro.Checked = True
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The browse button and IncluirMenuItem both run the same file-picking routine.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click
        Call IncluirFicheiro()
    End Sub

    ''' <summary>
    ''' Aplicar saves without closing the form. Each mode first passes an access check; a failed
    ''' check or a failed save leaves Aplicar enabled, so the change still counts as pending for OK
    ''' and the Move* handlers.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' A successful update clears the pending flag; the user stays on the same row.
            If GravarDocumentoFMP() Then Aplicar.Enabled = False
        End If

        ' The OT modes check the caller-supplied Acesso code rather than a fixed one.
        If Me.Tag = "AbrirOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
            If GravarDocumentoOT() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirPlanManut" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            If GravarDocumentoPlanManut() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirPrepFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            If GravarDocumentoPrepFMP() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirPrepOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If GravarDocumentoPrepOT() Then Aplicar.Enabled = False
        End If

        ' This save changes only the in-memory lists of RegPrep and RegOT, so Aplicar goes off
        ' without any database write.
        If Me.Tag = "AbrirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If GravarDocumentoPrepOTProxima() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' After a successful insert the fields are cleared so another document can be entered
            ' in the same dialog. Clearing Titulo and Ficheiro fires Ficheiro_TextChanged, which
            ' enables Aplicar, so Aplicar must be disabled last.
            If IncluirDocumentoFMP() Then
                Me.Titulo.Text = ""
                OPFicheiro.Tag = ""
                OPURL.Tag = ""
                Me.Ficheiro.Text = ""
                Aplicar.Enabled = False
            End If
        End If

        ' Same clear-and-stay behaviour as IncluirFMP, gated by Acesso.
        If Me.Tag = "IncluirOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
            If IncluirDocumentoOT() Then
                Me.Titulo.Text = ""
                OPFicheiro.Tag = ""
                OPURL.Tag = ""
                Me.Ficheiro.Text = ""
                Aplicar.Enabled = False
            End If
        End If

        ' Same clear-and-stay behaviour, gated by the fixed code used for PlanManut.
        If Me.Tag = "IncluirPlanManut" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            If IncluirDocumentoPlanManut() Then
                Me.Titulo.Text = ""
                OPFicheiro.Tag = ""
                OPURL.Tag = ""
                Me.Ficheiro.Text = ""
                Aplicar.Enabled = False
            End If
        End If

        ' Same clear-and-stay behaviour for PrepFMP documents.
        If Me.Tag = "IncluirPrepFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            If IncluirDocumentoPrepFMP() Then
                Me.Titulo.Text = ""
                OPFicheiro.Tag = ""
                OPURL.Tag = ""
                Me.Ficheiro.Text = ""
                Aplicar.Enabled = False
            End If
        End If

        ' Same clear-and-stay behaviour for PrepOT documents.
        If Me.Tag = "IncluirPrepOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If IncluirDocumentoPrepOT() Then
                Me.Titulo.Text = ""
                OPFicheiro.Tag = ""
                OPURL.Tag = ""
                Me.Ficheiro.Text = ""
                Aplicar.Enabled = False
            End If
        End If

        ' Same clear-and-stay behaviour for PrepOTProxima documents. Here nothing is inserted into
        ' the database; IncluirDocumentoPrepOTProxima only adds to in-memory lists.
        If Me.Tag = "IncluirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If IncluirDocumentoPrepOTProxima() Then
                Me.Titulo.Text = ""
                OPFicheiro.Tag = ""
                OPURL.Tag = ""
                Me.Ficheiro.Text = ""
                Aplicar.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it was shown with ShowDialog. Nothing is saved,
    ''' and changes already applied through Aplicar are kept.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Only the path box is cleared; the option Tags keep their values, so toggling the options
    ''' brings the old path back. The clear fires Ficheiro_TextChanged, which enables Aplicar unless
    ''' the record is blocked.
    ''' </summary>
    Private Sub ExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click
        Ficheiro.Text = ""
    End Sub

    ''' <summary>
    ''' This handler is shared by the path and title boxes, so sender is cast to find which box got
    ''' focus.
    ''' </summary>
    Private Sub Ficheiro_GotFocus(sender As Object, e As EventArgs) Handles Ficheiro.GotFocus, Titulo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' When the path box changes while the URL option is on, the text is stored in OPURL.Tag, so
    ''' switching to the file option and back restores the typed URL. In file mode the box is
    ''' read-only and IncluirFicheiro fills OPFicheiro.Tag itself. Any change to either box enables
    ''' Aplicar unless RegBloqueado is set.
    ''' </summary>
    Private Sub Ficheiro_TextChanged(sender As Object, e As EventArgs) Handles Ficheiro.TextChanged, Titulo.TextChanged
        If CType(sender, TextBox).Name = Ficheiro.Name And OPURL.Checked Then OPURL.Tag = Ficheiro.Text
        If RegBloqueado = False Then Aplicar.Enabled = True
    End Sub

    Private Sub IncluirMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click
        Call IncluirFicheiro()
    End Sub

    ''' <summary>
    ''' Jumps to the first row. At Reg 0 it only beeps. If Aplicar shows a pending change, the user
    ''' chooses between saving, discarding and staying; the move then re-reads the target row from
    ''' the owner's list view.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim MoverOK As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                ' Yes saves and moves, No discards and moves, and Cancel stays put. For example,
                ' with Reg 3 of 5, a Yes whose save fails validation leaves MoverOK False, so the
                ' display stays at "4 / 5".
                Dim Resposta As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), (MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question), Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    MoverOK = False
                ElseIf Resposta = MsgBoxResult.No Then
                    ' Discarding just clears the pending flag; reading the target row overwrites
                    ' the edited fields.
                    Aplicar.Enabled = False
                    MoverOK = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' MoverOK starts False here and becomes True only when both the access check
                    ' and the mode's Gravar function succeed.
                    MoverOK = False
                    If Me.Tag = "AbrirFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
                            If GravarDocumentoOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPlanManut" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                            If GravarDocumentoPlanManut() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoPrepFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarDocumentoPrepOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarDocumentoPrepOTProxima() Then
                            Aplicar.Enabled = False
                            MoverOK = True
                        End If
                    End If
                End If
            End If

            ' Moving requires the owner list to still hold TotalReg rows in the same order it had
            ' when the form opened, because rows are fetched by index.
            If MoverOK Then
                Reg = 0
                If Me.Tag = "AbrirFMP" Then
                    ' Row 0 is read from RegFMP.LV6 and selected and scrolled into view there, so
                    ' the owner list follows the dialog.
                    Dim Linha As ListViewItem = RegFMP.LV6.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        ' The row Tag holds the document key. It must be stored in CodRegisto
                        ' before LerDocumentoFMP runs, because the lookup searches by it.
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoFMP()
                        ' RegBloqueado is updated after the read. LerDocumento disables Aplicar as
                        ' its last step whatever flag was in force while its control events fired,
                        ' so the new row still opens clean.
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirOT" Then
                    Dim Linha As ListViewItem = RegOT.LV7.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoOT()
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirPlanManut" Then
                    ' PlanManut rows carry no grey-row rule, so RegBloqueado and OK keep their
                    ' current state.
                    Dim Linha As ListViewItem = RegPlanManut.LV5.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPlanManut()
                    End With
                ElseIf Me.Tag.ToString.StartsWith("AbrirPrep") Then
                    ' All three Prep modes page through RegPrep.LV4.
                    Dim Linha As ListViewItem = RegPrep.LV4.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPrep()
                    End With
                End If
                ' Registo shows a one-based position, for example Reg 0 of 5 rows gives "1 / 5".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Jumps to the last row, with the same save prompt as MoveFirst. With a single row Reg already
    ''' equals TotalReg - 1, so it only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim MoverOK As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                ' Same Yes, No and Cancel handling as MoveFirst.
                Dim Resposta As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), (MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question), Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    MoverOK = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoverOK = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' MoverOK is set back to True only after a successful access check and save
                    ' for the current mode.
                    MoverOK = False
                    If Me.Tag = "AbrirFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
                            If GravarDocumentoOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPlanManut" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                            If GravarDocumentoPlanManut() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoPrepFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarDocumentoPrepOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarDocumentoPrepOTProxima() Then
                            Aplicar.Enabled = False
                            MoverOK = True
                        End If
                    End If
                End If
            End If

            If MoverOK Then
                ' For TotalReg 5 this selects index 4 and shows "5 / 5".
                Reg = TotalReg - 1
                If Me.Tag = "AbrirFMP" Then
                    Dim Linha As ListViewItem = RegFMP.LV6.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        ' The key is stored before the read; the grey test that follows updates
                        ' RegBloqueado and OK for the new row.
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoFMP()
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirOT" Then
                    Dim Linha As ListViewItem = RegOT.LV7.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoOT()
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirPlanManut" Then
                    ' PlanManut rows only update the key and reload the fields.
                    Dim Linha As ListViewItem = RegPlanManut.LV5.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPlanManut()
                    End With
                ElseIf Me.Tag.ToString.StartsWith("AbrirPrep") Then
                    Dim Linha As ListViewItem = RegPrep.LV4.Items.Item(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPrep()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Advances one row, beeping when already on the last one. The Yes, No and Cancel prompt
    ''' behaves as in MoveFirst.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim MoverOK As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                ' A pending change blocks the move until it is saved or discarded.
                Dim Resposta As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), (MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question), Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    MoverOK = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoverOK = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' Only a successful save lets the move go ahead after Yes.
                    MoverOK = False
                    If Me.Tag = "AbrirFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
                            If GravarDocumentoOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPlanManut" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                            If GravarDocumentoPlanManut() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoPrepFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarDocumentoPrepOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarDocumentoPrepOTProxima() Then
                            Aplicar.Enabled = False
                            MoverOK = True
                        End If
                    End If
                End If
            End If

            If MoverOK Then
                ' For example, Reg 2 of 5 becomes 3 and Registo shows "4 / 5".
                Reg = Reg + 1
                If Me.Tag = "AbrirFMP" Then
                    ' Items(Reg) is the default-property form of Items.Item(Reg), the same lookup
                    ' as in MoveFirst.
                    Dim Linha As ListViewItem = RegFMP.LV6.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoFMP()
                        ' The grey test is applied after LerDocumentoFMP has already disabled
                        ' Aplicar.
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirOT" Then
                    Dim Linha As ListViewItem = RegOT.LV7.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoOT()
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirPlanManut" Then
                    Dim Linha As ListViewItem = RegPlanManut.LV5.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPlanManut()
                    End With
                ElseIf Me.Tag.ToString.StartsWith("AbrirPrep") Then
                    ' The Prep modes share LV4, so one branch serves all three.
                    Dim Linha As ListViewItem = RegPrep.LV4.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPrep()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps back one row, beeping on the first. The prompt and save rules match MoveFirst.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim MoverOK As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                ' Answering Cancel keeps both the current row and its unsaved edits.
                Dim Resposta As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), (MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question), Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    MoverOK = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoverOK = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' Moving after Yes depends on the mode's access check and save returning True.
                    MoverOK = False
                    If Me.Tag = "AbrirFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
                            If GravarDocumentoOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPlanManut" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                            If GravarDocumentoPlanManut() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepFMP" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                            If GravarDocumentoPrepFMP() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOT" Then
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarDocumentoPrepOT() Then
                                Aplicar.Enabled = False
                                MoverOK = True
                            End If
                        End If
                    ElseIf Me.Tag = "AbrirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                        If GravarDocumentoPrepOTProxima() Then
                            Aplicar.Enabled = False
                            MoverOK = True
                        End If
                    End If
                End If
            End If

            If MoverOK Then
                ' For example, Reg 1 of 5 becomes 0 and Registo shows "1 / 5".
                Reg = Reg - 1
                If Me.Tag = "AbrirFMP" Then
                    Dim Linha As ListViewItem = RegFMP.LV6.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoFMP()
                        RegBloqueado = (.ForeColor = Color.Gray)
                        ' OK follows the grey state of the newly shown FMP or OT row.
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirOT" Then
                    Dim Linha As ListViewItem = RegOT.LV7.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoOT()
                        RegBloqueado = (.ForeColor = Color.Gray)
                        OK.Enabled = Not (.ForeColor = Color.Gray)
                    End With
                ElseIf Me.Tag = "AbrirPlanManut" Then
                    Dim Linha As ListViewItem = RegPlanManut.LV5.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPlanManut()
                    End With
                ElseIf Me.Tag.ToString.StartsWith("AbrirPrep") Then
                    ' The Prep row's key reloads the fields from RegPrep.Documentos.
                    Dim Linha As ListViewItem = RegPrep.LV4.Items(Reg)
                    With Linha
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodRegisto = CInt(.Tag)
                        Call LerDocumentoPrep()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' OK closes the form by setting DialogResult OK, but only once any needed save has succeeded.
    ''' In Abrir modes with no pending change it closes at once. If the access check fails, nothing
    ''' happens and the form stays open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        If Me.Tag = "AbrirFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' While the save runs, OK is disabled and the wait cursor is shown. Both are restored
            ' on success and on failure; only success also closes the form.
            If Aplicar.Enabled Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                ' On a failed save the form stays open, so the user can fix whatever ValidarDados
                ' or the database rejected.
                If GravarDocumentoFMP() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' The OT mode follows the same flow, with Acesso as the access code.
        If Me.Tag = "AbrirOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
            If Aplicar.Enabled Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarDocumentoOT() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If

        End If

        ' Same flow for PlanManut documents.
        If Me.Tag = "AbrirPlanManut" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            If Aplicar.Enabled Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarDocumentoPlanManut() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If

        End If

        ' Same flow for PrepFMP documents.
        If Me.Tag = "AbrirPrepFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            If Aplicar.Enabled Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarDocumentoPrepFMP() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' Same flow for PrepOT documents.
        If Me.Tag = "AbrirPrepOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If Aplicar.Enabled Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarDocumentoPrepOT() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' Same flow for PrepOTProxima, where the save touches only in-memory lists.
        If Me.Tag = "AbrirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If Aplicar.Enabled Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarDocumentoPrepOTProxima() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' Incluir modes ignore Aplicar and always attempt the insert. An untouched form still
        ' reaches ValidarDados, which rejects an empty title or path and keeps the form open.
        If Me.Tag = "IncluirFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If IncluirDocumentoFMP() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
            End If
        End If

        ' The OT insert is gated by the caller-supplied Acesso code.
        If Me.Tag = "IncluirOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, Acesso, True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If IncluirDocumentoOT() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
            End If
        End If

        ' Same insert-then-close flow for PlanManut documents.
        If Me.Tag = "IncluirPlanManut" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If IncluirDocumentoPlanManut() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
            End If
        End If

        ' Same insert-then-close flow for PrepFMP documents.
        If Me.Tag = "IncluirPrepFMP" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If IncluirDocumentoPrepFMP() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
            End If
        End If

        ' Same insert-then-close flow for PrepOT documents.
        If Me.Tag = "IncluirPrepOT" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If IncluirDocumentoPrepOT() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
            End If
        End If

        ' Same flow for PrepOTProxima, whose include step adds only in-memory entries.
        If Me.Tag = "IncluirPrepOTProxima" AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If IncluirDocumentoPrepOTProxima() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' This handler serves both option buttons, so a switch runs it twice, once for each button;
    ''' the result depends only on the current state. File mode shows the browse button, narrows the
    ''' path box to 580 to leave room for it and makes the box read-only, so paths come only from
    ''' IncluirFicheiro. URL mode widens the box to 620 and makes it editable.
    ''' </summary>
    Private Sub OPFicheiro_CheckedChanged(sender As Object, e As EventArgs) Handles OPFicheiro.CheckedChanged, OPURL.CheckedChanged
        Abrir.Visible = OPFicheiro.Checked
        Ficheiro.Size = New Size(If(OPFicheiro.Checked, 580, 620), 20)
        ' Each option keeps its own value in its Tag, and the box switches to that value. A Tag
        ' that was never set is Nothing, and assigning Nothing to a TextBox's Text leaves it
        ' empty.
        Ficheiro.Text = If(OPFicheiro.Checked, OPFicheiro.Tag, OPURL.Tag)
        Ficheiro.ReadOnly = OPFicheiro.Checked
        ' Any option change counts as an edit unless the record is blocked.
        If RegBloqueado = False Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the shown file or URL with the system's default handler through Process.Start. An
    ''' empty box does nothing.
    ''' </summary>
    Private Sub VerMenuItem_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click
        If OPFicheiro.Checked AndAlso Ficheiro.Text <> "" Then
            ' In file mode the path must exist. Failures to start the file show a fixed localised
            ' message instead of the exception text.
            If File.Exists(Ficheiro.Text) Then
                Try
                    Process.Start(Ficheiro.Text)
                Catch ex As Exception
                    MsgBox(Funcoes.LoadString("F1007"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                End Try
            Else
                MsgBox(Funcoes.LoadString("F0669"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                Exit Sub
            End If
        ElseIf OPURL.Checked AndAlso Ficheiro.Text <> "" Then
            Try
                Process.Start(Ficheiro.Text)
            Catch ex As Exception
                Dim Provedor As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                Provedor.CodErro.Text = ex.Message
                Call Provedor.ShowDialog()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The owner list must have a selected row, or SelectedItems(0) throws. The method captures
    ''' that row's index, the row count and the key, then loads the document. For example, the third
    ''' of 7 rows gives Reg 2 and Registo "3 / 7".
    ''' </summary>
    Public Sub AbrirDocumentoFMP()
        With RegFMP.LV6
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodRegisto = CInt(.SelectedItems(0).Tag)
            Call LerDocumentoFMP()
        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Same capture from RegOT.LV7; the selected row must exist.
    ''' </summary>
    Public Sub AbrirDocumentoOT()
        With RegOT.LV7
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodRegisto = CInt(.SelectedItems(0).Tag)
            Call LerDocumentoOT()
        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Same capture from RegPlanManut.LV5.
    ''' </summary>
    Public Sub AbrirDocumentoPlanManut()
        With RegPlanManut.LV5
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodRegisto = CInt(.SelectedItems(0).Tag)
            Call LerDocumentoPlanManut()
        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Same capture from RegPrep.LV4, which serves all three Prep modes.
    ''' </summary>
    Public Sub AbrirDocumentoPrep()
        With RegPrep.LV4
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodRegisto = CInt(.SelectedItems(0).Tag)
            Call LerDocumentoPrep()
        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Updates the LinksFichas row whose UltAptDoc equals CodRegisto, then copies the same values
    ''' into list row Reg and the cached URLDoc. It returns False, leaving list and cache untouched,
    ''' when ValidarDados or the update fails.
    ''' </summary>
    Public Function GravarDocumentoFMP() As Boolean
        ' Parametros(3) declares four elements, indices 0 to 3. They are filled in place without
        ' New, which the language allows only for a value type.
        Dim Parametros(3) As Param

        If ValidarDados() Then

            Parametros(0).Campo = "UltAptFic"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodFMP

            Parametros(1).Campo = "CodDocMto"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Titulo.Text

            Parametros(2).Campo = "URLDocMto"
            Parametros(2).Tipo = DbType.Boolean
            Parametros(2).Valor = OPURL.Checked

            Parametros(3).Campo = "NomDocMto"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Ficheiro.Text

            ' CodRegisto is an Integer, so the filter reads like "UltAptDoc = 17" with no quoting.
            If Funcoes.BDActualizar("LinksFichas", Parametros, "UltAptDoc = " & CodRegisto) Then
                ' FMP rows keep their column 0 empty, with the title in subitem 1 and the path in
                ' subitem 2, matching the rows IncluirDocumentoFMP adds.
                RegFMP.LV6.Items(Reg).SubItems(1).Text = Titulo.Text
                RegFMP.LV6.Items(Reg).SubItems(2).Text = Ficheiro.Text

                ' FirstOrDefault yields Nothing when no cached entry has this key; then only the
                ' database and the list row change.
                Dim Doc As ObsaRen.URLDoc = (From X As ObsaRen.URLDoc In RegFMP.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
                If Doc IsNot Nothing Then
                    Doc.CodDocMto = Titulo.Text
                    Doc.URLDocMto = OPURL.Checked
                    Doc.NomDocMto = Ficheiro.Text
                End If

                ' RegAlterado tells the owner form that its data changed.
                RegFMP.RegAlterado = True
                GravarDocumentoFMP = True
            Else
                GravarDocumentoFMP = False
            End If

        Else

            GravarDocumentoFMP = False

        End If

    End Function

    ''' <summary>
    ''' Same update pattern on LinksOts, keyed by CodRegisto, with CodOT stored as a string.
    ''' </summary>
    Public Function GravarDocumentoOT() As Boolean
        Dim Parametros(3) As Param

        If ValidarDados() Then

            Parametros(0).Campo = "CodOrdClb"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodOT

            Parametros(1).Campo = "CodDocMto"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Titulo.Text

            Parametros(2).Campo = "URLDocMto"
            Parametros(2).Tipo = DbType.Boolean
            Parametros(2).Valor = OPURL.Checked

            Parametros(3).Campo = "NomDocMto"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Ficheiro.Text

            ' The OT list uses the same column layout as FMP: title in subitem 1 and path in
            ' subitem 2.
            If Funcoes.BDActualizar("LinksOts", Parametros, "UltAptDoc = " & CodRegisto) Then
                RegOT.LV7.Items(Reg).SubItems(1).Text = Titulo.Text
                RegOT.LV7.Items(Reg).SubItems(2).Text = Ficheiro.Text

                Dim Doc As ObsaRen.URLDoc = (From X As ObsaRen.URLDoc In RegOT.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
                If Doc IsNot Nothing Then
                    Doc.CodDocMto = Titulo.Text
                    Doc.URLDocMto = OPURL.Checked
                    Doc.NomDocMto = Ficheiro.Text
                End If

                RegOT.RegAlterado = True
                GravarDocumentoOT = True
            Else
                GravarDocumentoOT = False
            End If

        Else

            GravarDocumentoOT = False

        End If

    End Function

    ''' <summary>
    ''' Same update pattern on LinksBiblio, with CodPlan in UltPlnMan.
    ''' </summary>
    Public Function GravarDocumentoPlanManut() As Boolean
        Dim Parametros(3) As Param

        If ValidarDados() Then

            Parametros(0).Campo = "UltPlnMan"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodPlan

            Parametros(1).Campo = "CodDocMto"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Titulo.Text

            Parametros(2).Campo = "URLDocMto"
            Parametros(2).Tipo = DbType.Boolean
            Parametros(2).Valor = OPURL.Checked

            Parametros(3).Campo = "NomDocMto"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Ficheiro.Text

            If Funcoes.BDActualizar("LinksBiblio", Parametros, "UltAptDoc = " & CodRegisto) Then
                ' PlanManut rows hold the title in the item Text and the path in subitem 1, unlike
                ' the FMP and OT rows.
                RegPlanManut.LV5.Items(Reg).Text = Titulo.Text
                RegPlanManut.LV5.Items(Reg).SubItems(1).Text = Ficheiro.Text

                Dim Doc As ObsaRen.URLDoc = (From X As ObsaRen.URLDoc In RegPlanManut.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
                If Doc IsNot Nothing Then
                    Doc.CodDocMto = Titulo.Text
                    Doc.URLDocMto = OPURL.Checked
                    Doc.NomDocMto = Ficheiro.Text
                End If

                RegPlanManut.RegAlterado = True
                GravarDocumentoPlanManut = True
            Else
                GravarDocumentoPlanManut = False
            End If

        Else

            GravarDocumentoPlanManut = False

        End If

    End Function

    ''' <summary>
    ''' Five columns go to LinksFichas here: both CodFMP and CodPlan are stored alongside the
    ''' document fields.
    ''' </summary>
    Public Function GravarDocumentoPrepFMP() As Boolean
        Dim Parametros(4) As Param

        If ValidarDados() Then

            Parametros(0).Campo = "UltAptFic"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodFMP

            Parametros(1).Campo = "UltAptTrf"
            Parametros(1).Tipo = DbType.Double
            Parametros(1).Valor = CodPlan

            Parametros(2).Campo = "CodDocMto"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Titulo.Text

            Parametros(3).Campo = "URLDocMto"
            Parametros(3).Tipo = DbType.Boolean
            Parametros(3).Valor = OPURL.Checked

            Parametros(4).Campo = "NomDocMto"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = Ficheiro.Text

            If Funcoes.BDActualizar("LinksFichas", Parametros, "UltAptDoc = " & CodRegisto) Then
                ' Prep rows use the title-in-Text layout, as built by the Prep inclusion methods.
                RegPrep.LV4.Items(Reg).Text = Titulo.Text
                RegPrep.LV4.Items(Reg).SubItems(1).Text = Ficheiro.Text

                Dim Doc As ObsaRen.URLDoc = (From X As ObsaRen.URLDoc In RegPrep.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
                If Doc IsNot Nothing Then
                    Doc.CodDocMto = Titulo.Text
                    Doc.URLDocMto = OPURL.Checked
                    Doc.NomDocMto = Ficheiro.Text
                End If

                RegPrep.RegAlterado = True
                GravarDocumentoPrepFMP = True
            Else
                GravarDocumentoPrepFMP = False
            End If

        Else

            GravarDocumentoPrepFMP = False

        End If

    End Function

    ''' <summary>
    ''' Seven columns go to LinksOts. FlgImpDef and CodTipDoc are written as the fixed values "N"
    ''' and "P", the same constants IncluirDocumentoPrepOT inserts.
    ''' </summary>
    Public Function GravarDocumentoPrepOT() As Boolean
        Dim Parametros(6) As Param

        If ValidarDados() Then

            Parametros(0).Campo = "UltAptTrf"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodPlan

            Parametros(1).Campo = "CodOrdClb"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = CodOT

            Parametros(2).Campo = "CodDocMto"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Titulo.Text

            Parametros(3).Campo = "URLDocMto"
            Parametros(3).Tipo = DbType.Boolean
            Parametros(3).Valor = OPURL.Checked

            Parametros(4).Campo = "NomDocMto"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = Ficheiro.Text

            Parametros(5).Campo = "FlgImpDef"
            Parametros(5).Tipo = DbType.String
            Parametros(5).Valor = "N"

            Parametros(6).Campo = "CodTipDoc"
            Parametros(6).Tipo = DbType.String
            Parametros(6).Valor = "P"

            ' The update targets LinksOts, but the list row and the cache touched afterwards
            ' belong to RegPrep.
            If Funcoes.BDActualizar("LinksOts", Parametros, "UltAptDoc = " & CodRegisto) Then
                RegPrep.LV4.Items(Reg).Text = Titulo.Text
                RegPrep.LV4.Items(Reg).SubItems(1).Text = Ficheiro.Text

                Dim Doc As ObsaRen.URLDoc = (From X As ObsaRen.URLDoc In RegPrep.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
                If Doc IsNot Nothing Then
                    Doc.CodDocMto = Titulo.Text
                    Doc.URLDocMto = OPURL.Checked
                    Doc.NomDocMto = Ficheiro.Text
                End If

                RegPrep.RegAlterado = True
                GravarDocumentoPrepOT = True
            Else
                GravarDocumentoPrepOT = False
            End If

        Else

            GravarDocumentoPrepOT = False

        End If

    End Function

    ''' <summary>
    ''' Nothing is written to the database. The LV4 row, the RegPrep.Documentos entry and the
    ''' RegOT.NotasDocumentos entry with the same key are all updated. If ValidarDados fails, the
    ''' return variable is never assigned, so the function returns False.
    ''' </summary>
    Public Function GravarDocumentoPrepOTProxima() As Boolean

        If ValidarDados() Then

            RegPrep.LV4.Items(Reg).Text = Titulo.Text
            RegPrep.LV4.Items(Reg).SubItems(1).Text = Ficheiro.Text

            Dim Doc As ObsaRen.URLDoc = (From X As ObsaRen.URLDoc In RegPrep.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
            If Doc IsNot Nothing Then
                Doc.CodDocMto = Titulo.Text
                Doc.URLDocMto = OPURL.Checked
                Doc.NomDocMto = Ficheiro.Text
            End If

            ' The second lookup reuses Doc for the copy held in RegOT.NotasDocumentos, which
            ' IncluirDocumentoPrepOTProxima adds next to the RegPrep entry.
            Doc = (From X As ObsaRen.URLDoc In RegOT.NotasDocumentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault
            If Doc IsNot Nothing Then
                Doc.CodDocMto = Titulo.Text
                Doc.URLDocMto = OPURL.Checked
                Doc.NomDocMto = Ficheiro.Text
            End If

            ' Only RegPrep is flagged as changed, even though RegOT's list is edited too.
            RegPrep.RegAlterado = True
            GravarDocumentoPrepOTProxima = True

        End If

    End Function

    ''' <summary>
    ''' Inserts a LinksFichas row, fetches its key, then adds a matching list row and cache entry to
    ''' RegFMP. It returns False without touching RegFMP when validation or the insert fails.
    ''' </summary>
    Public Function IncluirDocumentoFMP() As Boolean
        Dim Item As ListViewItem
        Dim Parametros(3) As Param

        If ValidarDados() Then
            Parametros(0).Campo = "UltAptFic"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodFMP

            Parametros(1).Campo = "CodDocMto"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Titulo.Text

            Parametros(2).Campo = "URLDocMto"
            Parametros(2).Tipo = DbType.Boolean
            Parametros(2).Valor = OPURL.Checked

            Parametros(3).Campo = "NomDocMto"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Ficheiro.Text

            If Funcoes.BDInserir("LinksFichas", Parametros) Then
                ' BDInserir gives only success or failure. The new key comes from a separate call
                ' on the same table and becomes CodRegisto, the row Tag and the URLDoc's
                ' UltAptDoc.
                CodRegisto = Funcoes.CalcularCódigoLinksDocumentos("LinksFichas")
                ' The Tag holds CodRegisto as a boxed Integer; the Move* handlers read it back
                ' with CInt.
                Item = New ListViewItem With {.Tag = CodRegisto, .Text = ""}
                Item.SubItems.Add(Titulo.Text)
                Item.SubItems.Add(Ficheiro.Text)
                ' Items.Add returns the item it stored. That item is then selected and scrolled
                ' into view in the owner list.
                Item = RegFMP.LV6.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                ' The cache entry carries the same values as the inserted row, so LerDocumentoFMP
                ' can find it later by its key.
                RegFMP.Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
                RegFMP.RegAlterado = True
                IncluirDocumentoFMP = True
            Else
                IncluirDocumentoFMP = False
            End If
        Else
            IncluirDocumentoFMP = False
        End If

    End Function

    ''' <summary>
    ''' Six columns go to LinksOts here, including the constant FlgImpDef "N" and CodTipDoc "P".
    ''' </summary>
    Public Function IncluirDocumentoOT() As Boolean
        Dim Item As ListViewItem
        Dim Parametros(5) As Param

        If ValidarDados() Then
            Parametros(0).Campo = "CodOrdClb"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodOT

            Parametros(1).Campo = "CodDocMto"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Titulo.Text

            Parametros(2).Campo = "URLDocMto"
            Parametros(2).Tipo = DbType.Boolean
            Parametros(2).Valor = OPURL.Checked

            Parametros(3).Campo = "NomDocMto"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Ficheiro.Text

            Parametros(4).Campo = "FlgImpDef"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = "N"

            Parametros(5).Campo = "CodTipDoc"
            Parametros(5).Tipo = DbType.String
            Parametros(5).Valor = "P"

            If Funcoes.BDInserir("LinksOts", Parametros) Then
                CodRegisto = Funcoes.CalcularCódigoLinksDocumentos("LinksOts")
                ' OT rows start unchecked and get a fourth column taken from localised key F0068.
                Item = New ListViewItem With {.Tag = CodRegisto, .Text = "", .Checked = False}
                Item.SubItems.Add(Titulo.Text)
                Item.SubItems.Add(Ficheiro.Text)
                Item.SubItems.Add(Funcoes.LoadString("F0068"))
                Item = RegOT.LV7.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                RegOT.Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
                RegOT.RegAlterado = True
                IncluirDocumentoOT = True
            Else
                IncluirDocumentoOT = False
            End If
        Else
            IncluirDocumentoOT = False
        End If

    End Function

    ''' <summary>
    ''' Inserts into LinksBiblio with CodPlan in UltPlnMan and adds a title-in-Text row to
    ''' RegPlanManut.LV5.
    ''' </summary>
    Public Function IncluirDocumentoPlanManut() As Boolean
        Dim Item As ListViewItem
        Dim Parametros(3) As Param

        If ValidarDados() Then
            Parametros(0).Campo = "UltPlnMan"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodPlan

            Parametros(1).Campo = "CodDocMto"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Titulo.Text

            Parametros(2).Campo = "URLDocMto"
            Parametros(2).Tipo = DbType.Boolean
            Parametros(2).Valor = OPURL.Checked

            Parametros(3).Campo = "NomDocMto"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Ficheiro.Text

            If Funcoes.BDInserir("LinksBiblio", Parametros) Then
                CodRegisto = Funcoes.CalcularCódigoLinksDocumentos("LinksBiblio")
                ' The title goes in column 0 and the path in subitem 1, the layout
                ' GravarDocumentoPlanManut updates.
                Item = New ListViewItem With {.Tag = CodRegisto, .Text = Titulo.Text}
                Item.SubItems.Add(Ficheiro.Text)
                Item = RegPlanManut.LV5.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                RegPlanManut.Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
                RegPlanManut.RegAlterado = True
                IncluirDocumentoPlanManut = True
            Else
                IncluirDocumentoPlanManut = False
            End If
        Else
            IncluirDocumentoPlanManut = False
        End If

    End Function

    ''' <summary>
    ''' Inserts into LinksFichas with both CodFMP and CodPlan, then adds the row to RegPrep.LV4.
    ''' </summary>
    Public Function IncluirDocumentoPrepFMP() As Boolean
        Dim Item As ListViewItem
        Dim Parametros(4) As Param

        If ValidarDados() Then
            Parametros(0).Campo = "UltAptFic"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodFMP

            Parametros(1).Campo = "UltAptTrf"
            Parametros(1).Tipo = DbType.Double
            Parametros(1).Valor = CodPlan

            Parametros(2).Campo = "CodDocMto"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Titulo.Text

            Parametros(3).Campo = "URLDocMto"
            Parametros(3).Tipo = DbType.Boolean
            Parametros(3).Valor = OPURL.Checked

            Parametros(4).Campo = "NomDocMto"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = Ficheiro.Text

            If Funcoes.BDInserir("LinksFichas", Parametros) Then
                CodRegisto = Funcoes.CalcularCódigoLinksDocumentos("LinksFichas")
                Item = New ListViewItem With {.Tag = CodRegisto, .Text = Titulo.Text}
                Item.SubItems.Add(Ficheiro.Text)
                Item = RegPrep.LV4.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                RegPrep.Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
                RegPrep.RegAlterado = True
                IncluirDocumentoPrepFMP = True
            Else
                IncluirDocumentoPrepFMP = False
            End If
        Else
            IncluirDocumentoPrepFMP = False
        End If

    End Function

    ''' <summary>
    ''' Inserts into LinksOts with CodPlan, CodOT and the same two constant columns as
    ''' GravarDocumentoPrepOT.
    ''' </summary>
    Public Function IncluirDocumentoPrepOT() As Boolean
        Dim Item As ListViewItem
        Dim Parametros(6) As Param

        If ValidarDados() Then

            Parametros(0).Campo = "UltAptTrf"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = CodPlan

            Parametros(1).Campo = "CodOrdClb"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = CodOT

            Parametros(2).Campo = "CodDocMto"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Titulo.Text

            Parametros(3).Campo = "URLDocMto"
            Parametros(3).Tipo = DbType.Boolean
            Parametros(3).Valor = OPURL.Checked

            Parametros(4).Campo = "NomDocMto"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = Ficheiro.Text

            Parametros(5).Campo = "FlgImpDef"
            Parametros(5).Tipo = DbType.String
            Parametros(5).Valor = "N"

            Parametros(6).Campo = "CodTipDoc"
            Parametros(6).Tipo = DbType.String
            Parametros(6).Valor = "P"

            If Funcoes.BDInserir("LinksOts", Parametros) Then
                ' The key is fetched for LinksOts, the table this method inserted into.
                CodRegisto = Funcoes.CalcularCódigoLinksDocumentos("LinksOts")
                Item = New ListViewItem With {.Tag = CodRegisto, .Text = Titulo.Text}
                Item.SubItems.Add(Ficheiro.Text)
                Item = RegPrep.LV4.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                RegPrep.Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
                RegPrep.RegAlterado = True
                IncluirDocumentoPrepOT = True
            Else
                IncluirDocumentoPrepOT = False
            End If
        Else
            IncluirDocumentoPrepOT = False
        End If

    End Function

    ''' <summary>
    ''' Nothing is inserted into the database. The new key is simply CodRegisto plus one, so if
    ''' CodRegisto is 40, the entry gets 41 and a second Aplicar in the same dialog gives 42. The
    ''' new entry goes into RegPrep.LV4, RegPrep.Documentos and RegOT.NotasDocumentos.
    ''' </summary>
    Public Function IncluirDocumentoPrepOTProxima() As Boolean

        If ValidarDados() Then

            CodRegisto += 1
            Dim Item As New ListViewItem With {.Tag = CodRegisto, .Text = Titulo.Text}
            Item.SubItems.Add(Ficheiro.Text)
            Item = RegPrep.LV4.Items.Add(Item)
            If Item IsNot Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If

            ' Two separate URLDoc objects with equal values are added: one to RegPrep.Documentos
            ' and one to RegOT.NotasDocumentos. GravarDocumentoPrepOTProxima finds both by key and
            ' updates each.
            RegPrep.Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
            RegOT.NotasDocumentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CodRegisto, .CodDocMto = Titulo.Text, .URLDocMto = OPURL.Checked, .NomDocMto = Ficheiro.Text})
            RegPrep.RegAlterado = True
            IncluirDocumentoPrepOTProxima = True

        End If

    End Function

    ''' <summary>
    ''' Lets the user pick one file and turns it into the stored path. Without CopiarDocumentos the
    ''' chosen path is used as is. With it, a file outside the documents folder is copied in under a
    ''' free name, and a file already inside the folder is used in place. In every case, paths over
    ''' 255 characters or containing an apostrophe are refused with a message.
    ''' </summary>
    Public Sub IncluirFicheiro()
        Dim Caminho As String = String.Empty
        Dim openFile As New OpenFileDialog
        ' Indice is the numeric suffix added to a copy's name while the destination name is taken.
        Dim Indice As Integer = 0
        ' Selecionar becomes True only once a path has been accepted; it guards the final update
        ' of the controls.
        Dim Selecionar As Boolean = False

        With openFile
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            ' The filter has a single entry that matches every file; its label comes from a
            ' localised key.
            .Filter = Funcoes.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funcoes.LoadString("F0813")

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                If Ficheiros.CopiarDocumentos Then

                    If Directory.Exists(Ficheiros.PastaDocumentos) Then
                        ' The would-be destination in the documents folder is built and checked
                        ' for length and apostrophes before the code knows whether a copy is
                        ' needed.
                        Caminho = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(openFile.FileName)

                        If Caminho.Length > 255 Then
                            MsgBox(Funcoes.LoadString("F1015"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                        ElseIf Caminho.Contains("'") Then
                            MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                        Else
                            ' A source path inside the documents folder is used in place.
                            If Not Ficheiros.NaPastaDocumentos(openFile.FileName) Then
                                ' Se o ficheiro não estiver na pasta de documentos copia-se o ficheiro
                                Caminho = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(openFile.FileName)
                                ' If the destination string equals the source path, the file is
                                ' taken without copying.
                                If Caminho <> openFile.FileName Then
                                    ' Name clashes are resolved by counting. If report.pdf exists,
                                    ' the loop tries report_1.pdf, then report_2.pdf, and so on.
                                    ' The base name is recomputed from the original each pass, so
                                    ' suffixes never stack into report_1_2.
                                    Do While File.Exists(Caminho)
                                        Dim Nome As String = Path.GetFileNameWithoutExtension(openFile.FileName)
                                        Indice += 1
                                        Nome = Nome & "_" & Indice
                                        Caminho = Ficheiros.PastaDocumentos & "\" & Nome & Path.GetExtension(openFile.FileName)
                                    Loop
                                    ' The renamed path can exceed 255 characters. In that case
                                    ' nothing is copied and Selecionar stays False.
                                    If Caminho.Length <= 255 Then
                                        ' The wait cursor is shown and the UI thread blocked for
                                        ' 200 ms before the copy starts.
                                        Me.Cursor = Cursors.WaitCursor
                                        Thread.Sleep(200)
                                        Try
                                            ' File.Copy without overwrite throws if the target
                                            ' exists; the loop above picked a free name. Any
                                            ' exception is reported through an ObsaRen.Erro dialog
                                            ' and leaves Selecionar False.
                                            File.Copy(openFile.FileName, Caminho)
                                            Selecionar = True
                                        Catch ex As Exception
                                            Dim Provedor As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                                            Provedor.CodErro.Text = ex.Message
                                            Call Provedor.ShowDialog()
                                        End Try
                                        Me.Cursor = Cursors.Default
                                        ' The cursor is restored and pending window messages are
                                        ' processed before the controls are updated.
                                        Application.DoEvents()
                                    End If
                                Else
                                    Selecionar = True
                                End If
                            ElseIf openFile.FileName.Length > 255 Then
                                MsgBox(Funcoes.LoadString("F1015"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                            ElseIf openFile.FileName.Contains("'") Then
                                MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                            Else
                                ' caso contrário utiliza-se o ficheiro directamente
                                Caminho = openFile.FileName
                                Selecionar = True
                            End If
                        End If
                    Else
                        ' The documents folder is missing, even though copying is on, so nothing
                        ' is selected.
                        MsgBox(Funcoes.LoadString("F2967"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    End If

                Else

                    ' With copying off, the original path gets the same length and apostrophe
                    ' checks and is used directly.
                    If openFile.FileName.Length > 255 Then
                        MsgBox(Funcoes.LoadString("F1015"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    ElseIf openFile.FileName.Contains("'") Then
                        MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    Else
                        Caminho = openFile.FileName
                        Selecionar = True
                    End If

                End If

                ' The path fills both the box and OPFicheiro.Tag, so toggling options keeps it.
                ' The title is filled only when empty and uses the final name, so a renamed copy
                ' gives "report_1.pdf". Setting the box fires Ficheiro_TextChanged, which enables
                ' Aplicar.
                If Selecionar Then
                    Ficheiro.Text = Caminho
                    OPFicheiro.Tag = Caminho
                    If String.IsNullOrEmpty(Titulo.Text) Then Titulo.Text = Path.GetFileName(Caminho)
                End If

            End If
        End With

    End Sub

    Public Sub LerDocumento(ByVal Documento As ObsaRen.URLDoc)

        If Documento IsNot Nothing Then
            Titulo.Text = Documento.CodDocMto
            If Documento.URLDocMto Then
                OPURL.Checked = True
                ' The option that is not in use has its Tag cleared, so switching options on this
                ' record starts from an empty box.
                OPURL.Tag = Documento.NomDocMto
                OPFicheiro.Tag = ""
            Else
                OPFicheiro.Checked = True
                OPFicheiro.Tag = Documento.NomDocMto
                OPURL.Tag = ""
            End If
            Ficheiro.Text = Documento.NomDocMto
        Else
            ' Nothing means no cached entry matched the key; the form shows an empty file-mode
            ' entry.
            Titulo.Text = ""
            OPFicheiro.Checked = True
            OPFicheiro.Tag = ""
            OPURL.Tag = ""
            Ficheiro.Text = ""
        End If
        ' Aplicar must be disabled last, because the text and option changes above fire handlers
        ' that enable it.
        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Each LerDocumento* method looks up CodRegisto in its own owner's Documentos, takes the first
    ''' match and passes Nothing on to LerDocumento when there is none.
    ''' </summary>
    Public Sub LerDocumentoFMP()
        LerDocumento((From X As ObsaRen.URLDoc In RegFMP.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault)
    End Sub

    Public Sub LerDocumentoOT()
        LerDocumento((From X As ObsaRen.URLDoc In RegOT.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault)
    End Sub

    Public Sub LerDocumentoPlanManut()
        LerDocumento((From X As ObsaRen.URLDoc In RegPlanManut.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault)
    End Sub

    ''' <summary>
    ''' RegPrep.Documentos serves every Prep mode; IncluirDocumentoPrepOTProxima adds to this list
    ''' as well.
    ''' </summary>
    Public Sub LerDocumentoPrep()
        LerDocumento((From X As ObsaRen.URLDoc In RegPrep.Documentos Where X.UltAptDoc = CodRegisto Select X).FirstOrDefault)
    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure: title present, path present, and,
    ''' in URL mode, Funcoes.ValidarURL accepting the text. Each failure shows a message and focuses
    ''' the offending box. A title of only spaces passes, and file paths are not checked for
    ''' existence here.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If String.IsNullOrEmpty(Titulo.Text) Then
            MsgBox(Funcoes.LoadString("F5228"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            Titulo.Focus()
            ValidarDados = False
            Exit Function
        ElseIf String.IsNullOrEmpty(Ficheiro.Text) Then
            ' The message for an empty path depends on the option; the URL-mode message is the
            ' same one used below for an invalid URL.
            MsgBox(If(OPFicheiro.Checked, Funcoes.LoadString("F5227"), Funcoes.LoadString("F0399")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            Ficheiro.Focus()
            ValidarDados = False
            Exit Function
        ElseIf OPURL.Checked AndAlso Not Funcoes.ValidarURL(Ficheiro.Text) Then
            MsgBox(Funcoes.LoadString("F0399"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Ficheiro.Focus()
            ValidarDados = False
            Exit Function
        End If

        ValidarDados = True

    End Function

End Class
