' Drives a modal form that creates, edits or copies one user record: personal data, job data,
' working hours, cost per hour, password rules, domain login, access profile and attached
' documents. The form's Tag picks the mode: "AbrirUtilizador" loads an existing record,
' "IncluirUtilizador" fills defaults for a new one, and "RepetirUtilizador" loads the record
' selected in Principal's list so it can be saved again. The Alterar flag gates every change
' handler: only while it is true do edits enable Aplicar or run linked checkbox rules. Code boxes
' keep the typed text in Text and an internal code in Tag; TextChanged, KeyPress and LostFocus
' keep the two in step before the Carregar methods resolve them. Aplicar always runs
' VerificarAcesso and then GravarUtilizador, in that order.
Imports System.ComponentModel

Partial Public Class RegUtilizador
    Inherits Form

#Region "Methods"

    Private Sub RegUtilizador_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' These shared settings are copied into form fields first, because the folder checks
        ' further down read Ficheiros.
        Ficheiros = Propriedades.Ficheiros
        Idioma = Propriedades.Idioma
        RegAlteracoes = Propriedades.RegAlteracoes

        ' A WinForms tab page cannot be hidden, so removing it from the collection is what keeps
        ' it off screen.
        TB1.TabPages.Remove(TBEsconder)

        ' Every caption is a string looked up by key, and field labels get ":" appended, so
        ' changing a key changes the displayed text in one place.
        With Funções

            LBCodUtilizador.Text = .LoadString("F0181") & ":"
            LBNomeUtilizador.Text = .LoadString("F0298") & ":"
            TBDados.Text = .LoadString("F2321")
            GBPessoal.Text = .LoadString("F0498")
            LBMorada.Text = .LoadString("F0264") & ":"
            LBCodPostal.Text = .LoadString("F0265") & ":"
            LBLocalidade.Text = .LoadString("F0266") & ":"
            LBPais.Text = .LoadString("F0268") & ":"
            LBDataNascimento.Text = .LoadString("F0499") & ":"
            LBBI.Text = .LoadString("F0500") & ":"
            LBContribuinte.Text = .LoadString("F0501") & ":"
            LBSegSocial.Text = .LoadString("F0502") & ":"
            LBCartaConducao.Text = .LoadString("F0503") & ":"
            GBProfissional.Text = .LoadString("F0504")
            Especialidade.Text = .LoadString("F0273")
            LBDataAdmissao.Text = .LoadString("F0505") & ":"
            CBFuncManut.Text = .LoadString("F5220")
            DocCusto.Text = .LoadString("F0069")
            Rubrica.Text = .LoadString("F0054")
            LBCustoHH.Text = .LoadString("F0127") & ":"
            GBPriTrabalho.Text = .LoadString("F0506")
            LBHoraInicio.Text = .LoadString("F0123") & ":"
            LBHoraFim.Text = .LoadString("F0124") & ":"
            GBPriAlmoço.Text = .LoadString("F0507")
            LBHoraInicioAlmoço.Text = .LoadString("F0123") & ":"
            LBHoraFimAlmoço.Text = .LoadString("F0124") & ":"
            HorTrab.Text = .LoadString("F4500")
            ' This caption joins two looked-up strings with " - ", so both keys must exist.
            CBRegistosHH.Text = .LoadString("F2380") & " - " & .LoadString("F0723")
            LBTelefone.Text = .LoadString("F0261") & ":"
            LBTelemovel.Text = .LoadString("F0274") & ":"
            LBEmail.Text = .LoadString("F0263") & ":"

            ' The email length limit depends on the database engine: 255 for JET and 500 for SQL.
            ' Any other engine value leaves the designer's limit in place.
            Select Case Propriedades.MotorBD
                Case "JET"
                    Email.MaxLength = 255
                Case "SQL"
                    Email.MaxLength = 500
            End Select

            TBCenCustos.Text = .LoadString("F0220")
            CBCenCustos.Text = .LoadString("F2319")
            CBVerCenCusto.Text = .LoadString("F3137")
            ' Right-aligns the checkbox so its right edge sits at x = 582 for its current width;
            ' for example, a width of 120 puts its left edge at 462.
            CBVerCenCusto.Location = New Point(582 - CBVerCenCusto.Width, CBVerCenCusto.Location.Y)

            TBClientes.Text = .LoadString("F0221")
            ' Clear removes the existing columns as well as the items, so the two columns added
            ' next (100 and 460 wide) are the only ones.
            LVClientes.Clear()
            LVClientes.View = View.Details
            LVClientes.Columns.Add(.LoadString("F0181"), 100, HorizontalAlignment.Left)
            LVClientes.Columns.Add(.LoadString("F0294"), 460, HorizontalAlignment.Left)

            ' The comparer sorts by the second column (index 1) as plain text in ascending order,
            ' and it is attached to the list only after it is configured.
            CSClientes.Data = False
            CSClientes.Numeric = False : CSClientes.SortColumn = 1 : CSClientes.Order = SortOrder.Ascending
            LVClientes.ListViewItemSorter = CSClientes

            Funções.RedimListView(LVClientes)

            CBClientes.Text = .LoadString("F2320")

            TBSistemas.Text = .LoadString("F0236")
            TBNormaMateriais.Text = .LoadString("F0232")

            TBPalavraPasse.Text = .LoadString("F0561")
            CBPalavraPasse1.Text = .LoadString("F0562")
            CBPalavraPasse2.Text = .LoadString("F0563")
            CBPalavraPasse3.Text = .LoadString("F2601")
            CBPalavraPasse4.Text = .LoadString("F2625")
            CBPalavraPasse5.Text = .LoadString("F2602")
            DefinirPalavraPasse.Text = .LoadString("F0213")
            GBActiveDirectory.Text = .LoadString("F3447")
            LBNomeUtilizadorDominio.Text = .LoadString("F3451") & ":"

            TBAcessos.Text = .LoadString("F0566")
            LBPerfilUtilizador.Text = .LoadString("F0567") & ":"

            TBDocumentos.Text = .LoadString("F0224")
            LVDocumentos.Clear()
            LVDocumentos.View = View.Details
            ' Documents get a single 565-wide column, and their comparer sorts on column 0.
            LVDocumentos.Columns.Add(.LoadString("F0659"), 565, HorizontalAlignment.Left)

            CSDocumentos.Data = False
            CSDocumentos.Numeric = False : CSDocumentos.SortColumn = 0 : CSDocumentos.Order = SortOrder.Ascending
            LVDocumentos.ListViewItemSorter = CSDocumentos

            Funções.RedimListView(LVDocumentos)

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            IncluirDocumentoMenuItem.Text = .LoadString("F0047") ' INCLUIR
            AbrirDocumentoMenuItem.Text = .LoadString("F0086")   ' ABRIR
            ExcluirDocumentoMenuItem.Text = .LoadString("F0089") ' EXCLUIR

            IncluirMenuItem.Text = .LoadString("F0047")
            ExcluirMenuItem.Text = .LoadString("F0089")

            Ver.Text = .LoadString("F0508")
            Incluir.Text = .LoadString("F0047")
            Excluir.Text = .LoadString("F0089")

        End With

        ' When image copying is on, the image include button is enabled only if the images folder
        ' exists. When copying is off, the button keeps its designer state.
        If Ficheiros.CopiarImagens Then
            If IO.Directory.Exists(Ficheiros.PastaImagens) Then
                Incluir.Enabled = True
            Else
                Incluir.Enabled = False
            End If
        End If

        ' The domain user name box can be edited only when ActiveDirectoryBloquearUtilizador is
        ' true.
        If Propriedades.ActiveDirectoryBloquearUtilizador = False Then
            NomeUtilizadorDominio.Enabled = False
        End If

        VerificarTorneLinWeb()

        ' Same rule as for images, applied to documents: the button and its menu item are always
        ' set together.
        If Ficheiros.CopiarDocumentos Then
            If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                IncluirDocumento.Enabled = True
                IncluirDocumentoMenuItem.Enabled = True
            Else
                IncluirDocumento.Enabled = False
                IncluirDocumentoMenuItem.Enabled = False
            End If
        End If

        ' '''''''''''''''''''''''''''''''
        ' MENSAGEM NOS CONTROLOS
        ' '''''''''''''''''''''''''''''''
        With ToolTip
            .SetToolTip(Imagem, Funções.LoadString("F0578"))
            .SetToolTip(Mail, Funções.LoadString("F0460"))
            .SetToolTip(IncluirCenCusto, Funções.LoadString("F0047"))
            .SetToolTip(ExcluirCenCusto, Funções.LoadString("F0089"))
            .SetToolTip(IncluirCliente, Funções.LoadString("F0047"))
            .SetToolTip(ExcluirCliente, Funções.LoadString("F0089"))
            .SetToolTip(IncluirSistema, Funções.LoadString("F0047"))
            .SetToolTip(ExcluirSistema, Funções.LoadString("F0089"))
            .SetToolTip(IncluirNormaMateriais, Funções.LoadString("F0047"))
            .SetToolTip(ExcluirNormaMateriais, Funções.LoadString("F0089"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
        End With

        ' The three mode checks are separate Ifs, but one Tag value can match only one of them.
        If Tag = "AbrirUtilizador" Then
            Text = Funções.LoadString("F0579")

            AbrirUtilizador()
        End If

        If Tag = "IncluirUtilizador" Then
            Text = Funções.LoadString("F0580")

            ' A new record has no position among the others, so the navigation buttons and the
            ' record indicator are hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' An empty Tag means no internal code is chosen yet, so a lookup or a LostFocus has to
            ' fill it.
            CodEspecialidade.Tag = "" ' CÓDIGO INTERNO DA ESPECIALIDADE

            ' The admission date defaults to today, written in the application's date format.
            DataAdmissao.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            CBFuncManut.Checked = True ' FUNCIONÁRIO DA MANUTENÇÃO ACTIVO
            CodDocCusto.Tag = "" : CodRubrica.Tag = ""  ' CÓDIGOS INTERNOS DO DOCUMENTO DE CUSTO E RUBRICA

            ' The code of the default schedule is placed in CodHorTrab.Tag before
            ' CarregarHorarioTrabalho runs, because that method reads the box's code.
            Horario = Propriedades.HorárioTrabalho
            CodHorTrab.Tag = Horario.CodHorTrab ' Código interno do horário de trabalho

            CarregarHorarioTrabalho()

            ' The hours come from Horario and are shown as 24-hour "HH:mm", for example 08:30.
            HoraInicio.Text = Horario.InicioTrabalho.ToString("HH:mm")
            HoraFim.Text = Horario.FimTrabalho.ToString("HH:mm")
            HoraInicioAlmoço.Text = Horario.InicioAlmoço.ToString("HH:mm")
            HoraFimAlmoço.Text = Horario.FimAlmoço.ToString("HH:mm")

            ' Zero is written through the ToDecimal extension so the initial cost looks the same
            ' as a cost reformatted on LostFocus.
            CustoHH.Text = CDbl(0).ToDecimal()

            CarregarCentrosCusto()
            CarregarSistemas()
            CarregarNormaMateriais()

            ' No password is set until DefinirPalavraPasse returns OK.
            PalavraPasse = ""

            CarregarAutorizacoesArmazens()
            CarregarAutorizacoesTiposOT()

            VerificarTorneLinWebPostosDisp()

            ' Opens on the first tab with the cursor in the code box, ready for a new entry.
            TB1.SelectedIndex = 0

            ActiveControl = CodUtilizador
        End If

        If Tag = "RepetirUtilizador" Then
            Text = Funções.LoadString("F0581")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            VerificarTorneLinWebPostosDisp()

            ' This mode reads the code from the first selected item in Principal.SelUtilizadores,
            ' so at least one item must be selected there before the form loads.
            RegFuncionario.CodFuncionario = Principal.SelUtilizadores.LVParam.SelectedItems(0).Text
            LerUtilizador()
        End If

        ' Apply starts disabled whatever the loading did; after this, only change handlers running
        ' while Alterar is true can enable it.
        Aplicar.Enabled = False
    End Sub
    Private Sub RegUtilizador_Shown() Handles Me.Shown

        ' Restores the normal cursor once the form is on screen.
        Cursor.Current = Cursors.Default

        UseWaitCursor = False
    End Sub
    Private Sub AbrirDocumento_Click() Handles AbrirDocumento.Click, AbrirDocumentoMenuItem.Click

        AbrirRegDocumento()

    End Sub
    Private Sub Aplicar_Click() Handles Aplicar.Click

        Cursor = Cursors.WaitCursor

        ' In every mode, Apply is disabled only when the save succeeds, so a failed save leaves it
        ' enabled and the user can try again.
        If Tag = "AbrirUtilizador" Then
            If VerificarAcesso() Then
                If GravarUtilizador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Tag = "IncluirUtilizador" Then
            If VerificarAcesso() Then
                If GravarUtilizador() Then

                    ' Alterar is switched off while the fields are reset, so the change handlers
                    ' neither re-enable Apply nor apply the linked checkbox rules. It is switched
                    ' back on at the end of the reset.
                    Alterar = False

                    CodUtilizador.Text = ""
                    NomeUtilizador.Text = ""
                    Morada.Text = ""
                    CodPostal.Text = ""
                    Localidade.Text = ""
                    Pais.Text = ""
                    DataNascimento.DateValue = ""
                    BI.Text = ""
                    Contribuinte.Text = ""
                    SegSocial.Text = ""
                    CartaConducao.Text = ""

                    ' The old image is disposed before its reference is dropped so its resources
                    ' are released, and the placeholder is shown in its place.
                    If Imagem.Image IsNot Nothing Then Imagem.Image.Dispose()
                    Imagem.Image = Nothing
                    Imagem.ImageLocation = ""
                    Imagem.BackgroundImage = My.Resources.FuncFoto

                    CodEspecialidade.Tag = "" : CodEspecialidade.Text = ""

                    DataAdmissao.DateValue = Now.Date.ToString(Propriedades.DateFormat)

                    CBFuncManut.Checked = True

                    ' The internal cost document code sent to the database is cleared along with
                    ' the visible box and its Tag.
                    CodIntDocCusto = "" ' Para enviar o código interno do doc de custo para a BD

                    CodDocCusto.Tag = "" : CodDocCusto.Text = ""
                    CodRubrica.Tag = "" : CodRubrica.Text = ""

                    CustoHH.Text = CDbl(0).ToDecimal()

                    ' The schedule is reset in the same order as on load: Tag first, then
                    ' CarregarHorarioTrabalho, then the displayed hours.
                    Horario = Propriedades.HorárioTrabalho

                    ' After a save the schedule code and the hours fall back to the
                    ' default schedule, the same as on first load.
                    CodHorTrab.Tag = Horario.CodHorTrab

                    CarregarHorarioTrabalho()

                    HoraInicio.Text = Horario.InicioTrabalho.ToString("HH:mm")
                    HoraFim.Text = Horario.FimTrabalho.ToString("HH:mm")
                    HoraInicioAlmoço.Text = Horario.InicioAlmoço.ToString("HH:mm")
                    HoraFimAlmoço.Text = Horario.FimAlmoço.ToString("HH:mm")

                    CBRegistosHH.Checked = False
                    Telefone.Text = ""
                    Telemovel.Text = ""
                    Email.Text = ""
                    CBPalavraPasse1.Checked = False
                    CBPalavraPasse2.Checked = False
                    CBPalavraPasse3.Checked = False
                    CBPalavraPasse4.Checked = False
                    CBPalavraPasse5.Checked = False
                    ' The pending password and its save flag are cleared so the next new record
                    ' does not inherit them.
                    GravarPalavraPasse = False
                    PalavraPasse = ""
                    NroTentativas = 0
                    NomeUtilizadorDominio.Text = ""

                    ' Authorizations are reloaded to their starting state for the next record.
                    CarregarAutorizacoesArmazens()
                    CarregarAutorizacoesTiposOT()

                    LVDocumentos.Items.Clear()

                    Aplicar.Enabled = False

                    Alterar = True
                End If
            End If
        End If

        If Tag = "RepetirUtilizador" Then
            If VerificarAcesso() Then
                If GravarUtilizador() Then

                    ' A repeated record keeps its field values after saving; only the pending
                    ' password is dropped, so the next Apply does not write it again.
                    GravarPalavraPasse = False
                    PalavraPasse = ""

                    Aplicar.Enabled = False
                End If
            End If
        End If

        Cursor = Cursors.Default

    End Sub
    Private Sub Cancelar_Click() Handles Cancelar.Click

        ' Clears both datasets and sets DialogResult to Cancel, which closes a form that was shown
        ' modally.
        DSCentrosCusto.Clear()
        DSSistemas.Clear()

        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub CBCenCustos_CheckedChanged() Handles CBCenCustos.CheckedChanged

        ' Cost centres and clients are mutually exclusive, but only while editing: checking one
        ' unchecks the other, while unchecking one leaves the other as it is.
        If Alterar Then
            Aplicar.Enabled = True

            If CBCenCustos.Checked Then CBClientes.Checked = False
        End If
    End Sub
    Private Sub CBClientes_CheckedChanged() Handles CBClientes.CheckedChanged

        If Alterar Then
            Aplicar.Enabled = True

            If CBClientes.Checked Then CBCenCustos.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' These three checkboxes share one handler that only marks the record as changed.
    ''' </summary>
    Private Sub CBFuncManut_CheckedChanged() Handles CBFuncManut.CheckedChanged, CBRegistosHH.CheckedChanged,
            CBVerCenCusto.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub
    Private Sub CBTorneLinWEB_CheckedChanged() Handles CBTorneLinWEB.CheckedChanged

        ' Counts free web posts: checking takes one and unchecking gives one back, so 2 free
        ' becomes 1 on check and 2 again on uncheck.
        If Not Alterar Then Exit Sub

        If CBTorneLinWEB.Checked And PostoMwwWebDisp <> 0 Then
            RegFuncionario.MWEB01 = True
            Aplicar.Enabled = True

            PostoMwwWebDisp -= 1

            LBMwwWebPLivres.Text = PostoMwwWebDisp & " " & Funções.LoadString("F3980")
        ElseIf CBTorneLinWEB.Checked And PostoMwwWebDisp = 0 Then
            Alterar = False

            CBTorneLinWEB.Checked = False

            Alterar = True

            Exit Sub
        Else
            RegFuncionario.MWEB01 = False
            Aplicar.Enabled = True

            PostoMwwWebDisp += 1

            LBMwwWebPLivres.Text = PostoMwwWebDisp & " " & Funções.LoadString("F3980")
        End If
    End Sub
    Private Sub CBPalavraPasse1_CheckedChanged(sender As Object, e As EventArgs) Handles CBPalavraPasse1.CheckedChanged,
            CBPalavraPasse2.CheckedChanged, CBPalavraPasse3.CheckedChanged, CBPalavraPasse4.CheckedChanged, CBPalavraPasse5.CheckedChanged

        ' The handler runs on both check and uncheck of any of the five boxes.
        If Alterar Then
            Aplicar.Enabled = True

            ' INCLUÍR UM NUM./ NÚM.TENTATIVAS INVÁLIDAS COMO PALAVRA-PASSE
            If sender.Equals(CBPalavraPasse4) Then NroTentativas = Math.Ceiling((Rnd() * 1000))

        End If
    End Sub
    ''' <summary>
    ''' Password rules form a chain: checking box 2 unchecks and locks box 1, checking box 3 does
    ''' the same to box 2, and box 5 builds on both. These rules run whether or not Alterar is set.
    ''' </summary>
    Private Sub CBPalavraPasse2_CheckStateChanged() Handles CBPalavraPasse2.CheckStateChanged

        If CBPalavraPasse2.Checked Then
            CBPalavraPasse1.Checked = False
            CBPalavraPasse1.Enabled = False
        Else
            CBPalavraPasse1.Enabled = True
        End If
    End Sub
    Private Sub CBPalavraPasse3_CheckStateChanged() Handles CBPalavraPasse3.CheckStateChanged

        If CBPalavraPasse3.Checked Then
            CBPalavraPasse2.Checked = False
            CBPalavraPasse2.Enabled = False
        Else
            CBPalavraPasse2.Enabled = True
        End If
    End Sub
    Private Sub CBPalavraPasse5_CheckStateChanged() Handles CBPalavraPasse5.CheckStateChanged

        ' Checking box 5 forces box 3 on and locks boxes 2 and 3. Setting box 2 unchecked runs its
        ' handler, which unlocks box 1; unchecking box 5 unlocks box 3 but leaves it checked.
        If CBPalavraPasse5.Checked Then
            CBPalavraPasse1.Enabled = True
            CBPalavraPasse2.Checked = False
            CBPalavraPasse2.Enabled = False
            CBPalavraPasse3.Checked = True
            CBPalavraPasse3.Enabled = False

        Else
            CBPalavraPasse3.Enabled = True

        End If

    End Sub
    Private Sub CBPerfisUtilizador_ClickedDropdown(sender As Object, e As EventArgs) Handles CBPerfisUtilizador.ClickedDropdown

        If Alterar Then Aplicar.Enabled = True

    End Sub
    Private Sub CBPerfisUtilizador_PerfilChanged(sender As Object, e As EventArgs) Handles CBPerfisUtilizador.PerfilChanged

        ' A profile is loaded into the access editor only when one is selected; otherwise the
        ' editor is left as it is.
        If CBPerfisUtilizador.SelectedPerfilId.HasValue Then
            EditorAcessos.CarregarPerfil(CBPerfisUtilizador.SelectedPerfilId.Value)
        End If
    End Sub
    Private Sub CodDocCusto_GotFocus(sender As Object, e As EventArgs) Handles CodDocCusto.GotFocus,
            CodEspecialidade.GotFocus, CodHorTrab.GotFocus, CodRubrica.GotFocus

        ' Selecting all the text on focus makes typing replace the whole code.
        CType(sender, TextBox).SelectAll()
    End Sub
    Private Sub CodDocCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodDocCusto.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarDocumentoCusto()

    End Sub
    Private Sub CodDocCusto_LostFocus() Handles CodDocCusto.LostFocus

        ' Keeps Tag in step with Text: empty text clears it; a Tag that the text no longer starts
        ' with is replaced by the text; an empty Tag takes the text. For example, Tag "AB" with
        ' text "ABC" is kept, while text "XY" makes the Tag "XY".
        If CodDocCusto.Text = "" Then
            CodDocCusto.Tag = ""
        ElseIf CodDocCusto.Tag <> "" Then
            ' Only this box upper-cases the Tag before comparing; the other code boxes compare it
            ' as stored.
            If CodDocCusto.Text.StartsWith(CodDocCusto.Tag.ToString.ToUpper) = False Then CodDocCusto.Tag = CodDocCusto.Text
        Else
            CodDocCusto.Tag = CodDocCusto.Text
        End If

        ' Lookup runs after the Tag is settled, so it sees the final code.
        CarregarDocumentoCusto()

    End Sub
    Private Sub CodDocCusto_TextChanged(sender As Object, e As EventArgs) Handles CodDocCusto.TextChanged,
            CodEspecialidade.TextChanged, CodHorTrab.TextChanged, CodRubrica.TextChanged

        If Alterar Then
            Aplicar.Enabled = True

            With CType(sender, TextBox)
                ' Once the text no longer begins with the stored code, that code is dropped, so
                ' LostFocus treats the text as new input.
                If String.IsNullOrEmpty(.Tag) = False AndAlso .Text.StartsWith(.Tag) = False Then .Tag = ""
            End With
        End If
    End Sub
    Private Sub CodEspecialidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEspecialidade.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarEspecialidade()

    End Sub
    Private Sub CodEspecialidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodEspecialidade.KeyPress

        ' Typing "." drops the internal code, so the next LostFocus takes the code from the text.
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""

    End Sub
    Private Sub CodEspecialidade_LostFocus() Handles CodEspecialidade.LostFocus

        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) = False Then CodEspecialidade.Tag = CodEspecialidade.Text
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If

        CarregarEspecialidade()

    End Sub
    Private Sub CodHorTrab_KeyDown(sender As Object, e As KeyEventArgs) Handles CodHorTrab.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarHorarioTrabalho()

    End Sub
    ''' <summary>
    ''' Same Tag and Text rule as the cost document box; CarregarHorarioTrabalho then resolves the
    ''' schedule from it.
    ''' </summary>
    Private Sub CodHorTrab_LostFocus() Handles CodHorTrab.LostFocus

        If CodHorTrab.Text = "" Then
            CodHorTrab.Tag = ""
        ElseIf CodHorTrab.Tag <> "" Then
            If CodHorTrab.Text.StartsWith(CodHorTrab.Tag) = False Then CodHorTrab.Tag = CodHorTrab.Text
        Else
            CodHorTrab.Tag = CodHorTrab.Text
        End If

        CarregarHorarioTrabalho()

    End Sub
    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()

    End Sub
    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress

        If e.KeyChar = "." Then CodRubrica.Tag = ""

    End Sub
    ''' <summary>
    ''' Same Tag and Text rule; CarregarRubrica then resolves the code.
    ''' </summary>
    Private Sub CodRubrica_LostFocus() Handles CodRubrica.LostFocus

        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then CodRubrica.Tag = CodRubrica.Text
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If

        CarregarRubrica()

    End Sub
    Private Sub CodUtilizador_GotFocus(sender As Object, e As EventArgs) Handles CodUtilizador.GotFocus,
            NomeUtilizador.GotFocus, Morada.GotFocus, CodPostal.GotFocus, Localidade.GotFocus, Pais.GotFocus,
            BI.GotFocus, Contribuinte.GotFocus, SegSocial.GotFocus, CartaConducao.GotFocus,
            Telefone.GotFocus, Telemovel.GotFocus, Email.GotFocus, CustoHH.GotFocus,
            HoraInicio.GotFocus, HoraFim.GotFocus, HoraInicioAlmoço.GotFocus, HoraFimAlmoço.GotFocus,
            NomeUtilizadorDominio.GotFocus

        CType(sender, TextBox).SelectAll()
    End Sub
    Private Sub CodUtilizador_TextChanged(sender As Object, e As EventArgs) Handles CodUtilizador.TextChanged,
            NomeUtilizador.TextChanged, Morada.TextChanged, CodPostal.TextChanged, Localidade.TextChanged, Pais.TextChanged,
            BI.TextChanged, Contribuinte.TextChanged, SegSocial.TextChanged, CartaConducao.TextChanged,
            Telefone.TextChanged, Telemovel.TextChanged, Email.TextChanged, CustoHH.TextChanged,
            HoraInicio.TextChanged, HoraFim.TextChanged, HoraInicioAlmoço.TextChanged, HoraFimAlmoço.TextChanged,
            NomeUtilizadorDominio.TextChanged
        ' Any edit to these text boxes counts as a change only while Alterar is true.
        If Alterar Then Aplicar.Enabled = True
    End Sub
    Private Sub CMDocumentos_Opening(sender As Object, e As CancelEventArgs) Handles CMDocumentos.Opening,
            CMEntidades.Opening, CMImagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, which is what Show expects, so the menu opens at
        ' the pointer.
        CType(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub CustoHH_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CustoHH.KeyPress
        ' Every typed character is replaced by whatever ValidarNumero returns for it.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    Private Sub CustoHH_LostFocus() Handles CustoHH.LostFocus

        ' Text that is not numeric is left unchanged; numeric text is reformatted through
        ' ToDecimal.
        If IsNumeric(CustoHH.Text) Then CustoHH.Text = CDbl(CustoHH.Text).ToDecimal()
    End Sub
    Private Sub DataAdmissao_DateValueChanged() Handles DataAdmissao.DateValueChanged, DataNascimento.DateValueChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub
    Private Sub DefinirPalavraPasse_Click() Handles DefinirPalavraPasse.Click

        Dim objForm As DefPalavraPasse = New DefPalavraPasse()
        Dim Resp As DialogResult

        ' The dialog enforces complex passwords when box 5 is checked, and it receives the user
        ' code only for an existing record.
        objForm.PalavraPasseComplexa = CBPalavraPasse5.Checked

        If Tag = "AbrirUtilizador" Then
            objForm.Utilizador = CodUtilizador.Text
        End If

        Resp = objForm.ShowDialog()

        If Resp = Windows.Forms.DialogResult.OK Then
            Aplicar.Enabled = True
            PalavraPasse = objForm.PalavraPasse

            ' An existing user's password is written at once; in the other modes the flag keeps it
            ' pending until the record itself is saved.
            If Tag = "AbrirUtilizador" Then
                Funções.GravarPalavraPasse(PalavraPasse, CodUtilizador.Text, CBPalavraPasse5.Checked, False)
            Else
                GravarPalavraPasse = True
            End If
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        objForm.Dispose()
        objForm = Nothing

    End Sub
    Private Sub DocCusto_Click() Handles DocCusto.Click

        ' Moving focus back to the box means its LostFocus later resolves whatever was selected.
        SeleccionarDocumentoCusto() : CodDocCusto.Focus()

    End Sub
    Private Sub Especialidade_Click() Handles Especialidade.Click

        SeleccionarEspecialidade() : CodEspecialidade.Focus()

    End Sub
    Private Sub Excluir_Click() Handles Excluir.Click

        If Imagem.Image IsNot Nothing Then
            ' Asks for confirmation with No as the default button, and the image is removed only
            ' on Yes.
            If MsgBox(Funções.LoadString("F1739"), vbDefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Imagem.Image.Dispose()
                Imagem.Image = Nothing
                Imagem.ImageLocation = ""
                Imagem.BackgroundImage = My.Resources.FuncFoto

                Aplicar.Enabled = True
            End If
        End If

    End Sub
    Private Sub ExcluirCenCusto_Click() Handles ExcluirCenCusto.Click

        ' Every delete action checks access before doing anything.
        If VerificarAcesso() = False Then Exit Sub

        ApagarCentroCusto()

    End Sub
    Private Sub ExcluirCliente_Click() Handles ExcluirCliente.Click

        If VerificarAcesso() = False Then Exit Sub

        ApagarCliente()

    End Sub
    Private Sub ExcluirDocumento_Click() Handles ExcluirDocumento.Click, ExcluirDocumentoMenuItem.Click

        If VerificarAcesso() = False Then Exit Sub

        ExcluirRegDocumento()

    End Sub
    Private Sub ExcluirMenuItem_Click() Handles ExcluirMenuItem.Click

        If VerificarAcesso() = False Then Exit Sub

        ' The shared context menu deletes from whichever list has focus; if none of the four has
        ' focus, nothing happens.
        If TVCenCustos.Focused Then
            ApagarCentroCusto()
        ElseIf LVClientes.Focused Then
            ApagarCliente()
        ElseIf TVSistemas.Focused Then
            ApagarSistema()
        ElseIf TVNormaMateriais.Focused Then
            ApagarNormaMateriais()
        End If

    End Sub
    Private Sub ExcluirNormaMateriais_Click() Handles ExcluirNormaMateriais.Click

        If VerificarAcesso() = False Then Exit Sub

        ApagarNormaMateriais()

    End Sub
    Private Sub ExcluirSistema_Click() Handles ExcluirSistema.Click

        If VerificarAcesso() = False Then Exit Sub

        ApagarSistema()

    End Sub
    Private Sub HorTrab_Click() Handles HorTrab.Click

        SeleccionarHorarioTrabalho() : CodHorTrab.Focus()

    End Sub
    Private Sub Imagem_Paint(sender As Object, e As PaintEventArgs) Handles Imagem.Paint

        ' The rectangle is one pixel smaller than the control so its right and bottom edges are
        ' drawn inside it; a 100×120 box draws from 0,0 to 99,119.
        Dim Img As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Img)

    End Sub

#End Region

End Class
