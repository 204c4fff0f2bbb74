' Provides the form for viewing, adding or copying a person's record: personal, professional,
' cost, work-hour and contact fields, plus attached documents and notes. On Load it sets every
' caption through Funções.LoadString and configures both list views and their sorters. It then
' branches on Me.Tag ("AbrirFuncionario", "IncluirFuncionario" or "RepetirFuncionario") to fill
' the fields. Edit handlers enable Aplicar only while Alterar is True, and Aplicar then saves or
' inserts according to the same Tag after an access check. Each code box (CodDocCusto,
' CodEspecialidade, CodHorTrab, CodRubrica) keeps its accepted code in its Tag and resolves it on
' LostFocus; F4 or its button opens a picker.
Imports System.IO
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegFuncionario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before this body, so ImgExpand already holds the resource image when
    ''' it is given to the note toggle button and its menu item.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NotaVer.Image = Me.ImgExpand
        VerNotaMenuItem.Image = Me.ImgExpand
    End Sub
    ''' <summary>
    ''' Replaced on Load by Propriedades.Ficheiros, whose CopiarImagens, CopiarDocumentos and folder
    ''' paths decide which include buttons are enabled.
    ''' </summary>
    Private Ficheiros As New Ficheiro
    ''' <summary>
    ''' Gate for every change handler: Aplicar is enabled by an edit only while this is True, so
    ''' code that fills fields can clear it to avoid marking the record as changed.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' These helpers are all built with Principal.Produto; LoadString, VerificarAcesso,
    ''' ValidarNumero and RedimListView come from Funções.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Collapse and expand images used by the note view toggles; ImgExpand is assigned in the
    ''' constructor.
    ''' </summary>
    Private ImgCollapse As Image = My.Resources.Resources.Collapse
    Private ImgExpand As Image = My.Resources.Resources.Expand
    ''' <summary>
    ''' Reset to empty together with CodDocCusto when the form is cleared after an insert.
    ''' </summary>
    Private CodIntDocCusto As String = String.Empty
    ''' <summary>
    ''' In repeat mode its CodFuncionario is set from the selected list item before LerFuncionario
    ''' is called.
    ''' </summary>
    Private RegFunc As Parametros.Funcionario = New Parametros.Funcionario
    Private RegHorTrab As New Parametros.HorTrab
    Private RegRubrica As New Parametros.Rubrica
    Private CSDocumentos As New ListViewSorter
    Private CSNotas As New ListViewSorter
    Private LogFuncOrigem As New LogFuncionario
    Private LogFuncDestino As New LogFuncionario
    ''' <summary>
    ''' Replaced on Load by the instance held in Propriedades, so changes recorded here go to that
    ''' shared object.
    ''' </summary>
    Private RegAlteracoes As New ObsaRen.RegAlteracoes 'um objecto para gerir toda a lista de alterações efectuadas no registo de numa sessao/janela de consulta de funcionários

    Private Sub RegFuncionario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both shared objects must be taken from Propriedades before anything below reads
        ' Ficheiros.
        Ficheiros = Propriedades.Ficheiros
        RegAlteracoes = Propriedades.RegAlteracoes

        ' Removing the page from the tab control keeps it out of view while its controls still
        ' exist.
        TBFuncionario.TabPages.Remove(TBEsconder)

        With Funções
            LBCodUtilizador.Text = .LoadString("F0181") & ":"
            LBNomeUtilizador.Text = .LoadString("F0298") & ":"
            TBDados.Text = .LoadString("F3650")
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
            GBPriAlmoco.Text = .LoadString("F0507")
            LBHoraInicioAlmoco.Text = .LoadString("F0123") & ":"
            LBHoraFimAlmoco.Text = .LoadString("F0124") & ":"
            HorTrab.Text = .LoadString("F4500")
            CBRegistosHH.Text = .LoadString("F2380") & " - " & .LoadString("F0723")
            LBTelefone.Text = .LoadString("F0261") & ":"
            LBTelemovel.Text = .LoadString("F0274") & ":"
            LBEmail.Text = .LoadString("F0263") & ":"

            ' Email length depends on the database engine: 255 for JET, 500 for SQL; any other
            ' engine keeps the designer value.
            If Propriedades.MotorBD = "JET" Then Email.MaxLength = 255
            If Propriedades.MotorBD = "SQL" Then Email.MaxLength = 500

            TBDocumentos.Text = .LoadString("F0224")
            TBNotas.Text = .LoadString("F3895")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            IncluirDocumentoMenuItem.Text = .LoadString("F0047")
            AbrirDocumentoMenuItem.Text = .LoadString("F0086")
            ExcluirDocumentoMenuItem.Text = .LoadString("F0089")
            Ver.Text = .LoadString("F0508")
            Incluir.Text = .LoadString("F0047")
            Excluir.Text = .LoadString("F0089")
            IncluirNotaMenuItem.Text = .LoadString("F0047")
            AbrirNotaMenuItem.Text = .LoadString("F0086")
            ExcluirNotaMenuItem.Text = .LoadString("F0089")
            VerNotaMenuItem.Text = .LoadString("F4326")
        End With

        With ToolTip
            .SetToolTip(Imagem, Funções.LoadString("F0509"))
            .SetToolTip(Mail, Funções.LoadString("F0460"))

            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))

            .SetToolTip(IncluirNota, Funções.LoadString("F0047"))
            .SetToolTip(AbrirNota, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirNota, Funções.LoadString("F0089"))
            .SetToolTip(NotaVer, Funções.LoadString("F4326"))
        End With

        'Documentos
        If Ficheiros.CopiarImagens Then
            ' Only checked when image copying is on; if CopiarImagens is False, Incluir keeps its
            ' designer state.
            If Directory.Exists(Ficheiros.PastaImagens) Then
                Incluir.Enabled = True
            Else
                Incluir.Enabled = False
            End If
        End If

        ' One text column, 515 wide, sorted ascending on column 0 with the sorter's Numeric and
        ' Data flags off.
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 515, HorizontalAlignment.Left)

            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()

            Funções.RedimListView(LVDocumentos)
        End With

        ' Same rule as images: when copying is on, documents can be included only if the target
        ' folder exists.
        If Ficheiros.CopiarDocumentos Then
            If Directory.Exists(Ficheiros.PastaDocumentos) Then
                IncluirDocumento.Enabled = True
                IncluirDocumentoMenuItem.Enabled = True
            Else
                IncluirDocumento.Enabled = False
                IncluirDocumentoMenuItem.Enabled = False
            End If
        End If

        'notas
        LV1 = LVNotas

        ' Three columns sorted descending on column 0, with the sorter's Data flag set and Numeric
        ' off.
        With LVNotas
            .Clear()
            .Columns.Add(Funções.LoadString("F0104"), 135, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 190, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0659"), 190, HorizontalAlignment.Left)

            CSNotas.Data = True
            CSNotas.Numeric = False
            CSNotas.SortColumn = 0
            CSNotas.Order = Windows.Forms.SortOrder.Descending
            .ListViewItemSorter = CSNotas
            .Sort()
            ' TBNotas.Tag records which notes control was last focused; it starts as the list and
            ' DscNota_GotFocus changes it.
            TBNotas.Tag = .Name

        End With

        ' The note text panel starts hidden.
        SCNotas.Panel2Collapsed = True


        ' Me.Tag must be set by the caller before showing the form; it picks the mode here and in
        ' Aplicar_Click.
        If Me.Tag = "AbrirFuncionario" Then
            Me.Text = Funções.LoadString("F0122")
            AbrirFuncionario()
        End If

        ' Insert mode hides the record navigation and fills defaults: today's date in
        ' Propriedades.DateFormat, CBFuncManut checked, empty code Tags, the default work schedule
        ' and a zero hourly cost.
        If Me.Tag = "IncluirFuncionario" Then
            Me.Text = Funções.LoadString("F0510")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            CodEspecialidade.Tag = ""

            DataAdmissao.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            CBFuncManut.Checked = True
            CodDocCusto.Tag = ""
            CodRubrica.Tag = ""

            ' The schedule code goes into CodHorTrab.Tag, and CarregarHorarioTrabalho loads that
            ' schedule before the four times are shown as HH:mm.
            Horario = Propriedades.HorárioTrabalho
            CodHorTrab.Tag = Horario.CodHorTrab
            CarregarHorarioTrabalho()
            HoraInicio.Text = Horario.InicioTrabalho.ToString("HH:mm")
            HoraFim.Text = Horario.FimTrabalho.ToString("HH:mm")
            HoraInicioAlmoco.Text = Horario.InicioAlmoço.ToString("HH:mm")
            HoraFimAlmoco.Text = Horario.FimAlmoço.ToString("HH:mm")
            ' ToDecimal formats the double for display; the same call is used after an insert and
            ' on CustoHH LostFocus.
            CustoHH.Text = CDbl(0).ToDecimal

            Me.ActiveControl = CodUtilizador
        End If

        ' Repeat mode copies an existing record, so at least one item must be selected in
        ' Principal.SelPessoal.LVParam or SelectedItems(0) throws.
        If Me.Tag = "RepetirFuncionario" Then
            Me.Text = Funções.LoadString("F0511")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            RegFunc.CodFuncionario = Principal.SelPessoal.LVParam.SelectedItems(0).Text
            LerFuncionario()
        End If

        ' Disabled last because filling fields above fires TextChanged while Alterar is True,
        ' which would otherwise leave Aplicar on.
        Aplicar.Enabled = False

    End Sub

    Private Sub AbrirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirDocumento.Click, AbrirDocumentoMenuItem.Click
        AbrirRegDocumento()
    End Sub


    ''' <summary>
    ''' Without a selected note only a message is shown; either way focus returns to the notes list.
    ''' </summary>
    Private Sub AbrirNota_Click(sender As Object, e As EventArgs) Handles AbrirNota.Click, AbrirNotaMenuItem.Click

        If LVNotas.SelectedIndices.Count <> 0 Then
            AbrirNotaFuncionario()
        Else
            MsgBox(Funções.LoadString("F4328"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVNotas.Select()
        LVNotas.Focus()

    End Sub

    ''' <summary>
    ''' Every mode requires access "WIZ107"; in open mode Aplicar stays on if GravarFuncionario
    ''' fails, so the user can retry.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirFuncionario" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ107", True) Then
            If GravarFuncionario() Then
                Aplicar.Enabled = False
            End If
        End If

        ' After a successful insert the form is cleared for the next entry instead of closing.
        If Me.Tag = "IncluirFuncionario" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ107", True) Then
            If IncluirFuncionario() Then
                ' Alterar is False while clearing, so the TextChanged and CheckedChanged handlers
                ' fired by the resets leave Aplicar alone.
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


                ' The current image is disposed before its reference is dropped, and the
                ' placeholder photo is shown as background.
                If Not Imagem.Image Is Nothing Then
                    Imagem.Image.Dispose()
                End If

                Imagem.Image = Nothing
                Imagem.ImageLocation = ""
                Imagem.BackgroundImage = My.Resources.Resources.FuncFoto

                'Especialidade
                CodEspecialidade.Tag = ""
                CodEspecialidade.Text = ""
                ' Admission date and CBFuncManut return to the same defaults used on Load.
                DataAdmissao.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                CBFuncManut.Checked = True

                'DocCusto
                CodIntDocCusto = ""
                CodDocCusto.Tag = ""
                CodDocCusto.Text = ""

                'Rubrica
                CodRubrica.Tag = ""
                CodRubrica.Text = ""
                CustoHH.Text = CDbl(0).ToDecimal

                'Horário de Trabalho
                Horario = Propriedades.HorárioTrabalho
                ' The schedule code and the times fall back to the default schedule, as on load.
                CodHorTrab.Tag = Horario.CodHorTrab
                CarregarHorarioTrabalho()
                HoraInicio.Text = Horario.InicioTrabalho.ToString("HH:mm")
                HoraFim.Text = Horario.FimTrabalho.ToString("HH:mm")
                HoraInicioAlmoco.Text = Horario.InicioAlmoço.ToString("HH:mm")
                HoraFimAlmoco.Text = Horario.FimAlmoço.ToString("HH:mm")

                CBRegistosHH.Checked = False

                Telefone.Text = ""
                Telemovel.Text = ""
                Email.Text = ""

                ' Documents, notes list and the Notas collection are emptied so nothing carries
                ' over to the next record.
                LVDocumentos.Items.Clear()
                LVNotas.Items.Clear()
                Notas.Clear()

                ' Aplicar is disabled first, then the gate reopens so the next edit enables it
                ' again.
                Aplicar.Enabled = False
                Alterar = True

            End If
        End If

        ' After a repeat insert the fields keep their values; only Aplicar is disabled.
        If Me.Tag = "RepetirFuncionario" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ107", True) Then
            If IncluirFuncionario() Then
                Aplicar.Enabled = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it is shown modally and returns Cancel.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    ''' <summary>
    ''' Both check boxes count as edits.
    ''' </summary>
    Private Sub CBFuncManut_CheckedChanged(sender As Object, e As EventArgs) Handles CBFuncManut.CheckedChanged, CBRegistosHH.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a new code overwrite the old one in one keystroke.
    ''' </summary>
    Private Sub CodDocCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    CodHorTrab.GotFocus, CodRubrica.GotFocus, CodDocCusto.GotFocus, CodEspecialidade.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the cost document picker, the same as clicking DocCusto.
    ''' </summary>
    Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodDocCusto.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarDocumentoCusto()
    End Sub

    ''' <summary>
    ''' Tag holds the accepted code: empty text clears it, an empty Tag takes the text, and a Tag
    ''' the text no longer starts with is replaced. With Tag "AB", text "ABC" keeps "AB" while "XY"
    ''' makes it "XY". Only this handler upper-cases the Tag before comparing.
    ''' CarregarDocumentoCusto then runs with the new Tag.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.LostFocus
        If CodDocCusto.Text = "" Then
            CodDocCusto.Tag = ""
        ElseIf CodDocCusto.Tag <> "" Then
            If Not CodDocCusto.Text.StartsWith(CodDocCusto.Tag.ToString.ToUpper) Then
                CodDocCusto.Tag = CodDocCusto.Text
            End If
        Else
            CodDocCusto.Tag = CodDocCusto.Text
        End If

        CarregarDocumentoCusto()
    End Sub

    ''' <summary>
    ''' Shared by the four code boxes. While Alterar is True, any edit enables Aplicar and drops a
    ''' Tag the text no longer starts with: Tag "12" and text "13" gives an empty Tag.
    ''' </summary>
    Private Sub CodDocCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodHorTrab.TextChanged, CodRubrica.TextChanged, CodDocCusto.TextChanged, CodEspecialidade.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            With DirectCast(sender, TextBox)
                If (Not .Tag Is Nothing) AndAlso (Not .Text.StartsWith(.Tag)) Then
                    .Tag = ""
                End If
            End With
        End If
    End Sub

    Private Sub CodEspecialidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarEspecialidade()
    End Sub

    ''' <summary>
    ''' Typing "." clears the Tag, so on LostFocus the full text becomes the new code.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        If e.KeyChar = "."c Then CodEspecialidade.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodDocCusto_LostFocus, without upper-casing, then CarregarEspecialidade.
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If

        CarregarEspecialidade()
    End Sub

    Private Sub CodHorTrab_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodHorTrab.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarHorarioTrabalho()
    End Sub

    ''' <summary>
    ''' Same Tag rule, then CarregarHorarioTrabalho.
    ''' </summary>
    Private Sub CodHorTrab_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodHorTrab.LostFocus
        If CodHorTrab.Text = "" Then
            CodHorTrab.Tag = ""
        ElseIf CodHorTrab.Tag <> "" Then
            If Not CodHorTrab.Text.StartsWith(CodHorTrab.Tag) Then
                CodHorTrab.Tag = CodHorTrab.Text
            End If
        Else
            CodHorTrab.Tag = CodHorTrab.Text
        End If

        CarregarHorarioTrabalho()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    ''' <summary>
    ''' As in CodEspecialidade, a "." clears the Tag.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "."c Then CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag rule, then CarregarRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If

        CarregarRubrica()
    End Sub

    Private Sub CodUtilizador_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodUtilizador.GotFocus, NomeUtilizador.GotFocus, Morada.GotFocus, CodPostal.GotFocus, Localidade.GotFocus, Pais.GotFocus, BI.GotFocus, Contribuinte.GotFocus, SegSocial.GotFocus, CartaConducao.GotFocus, HoraInicio.GotFocus, HoraInicioAlmoco.GotFocus, HoraFim.GotFocus _
                         , HoraFimAlmoco.GotFocus, CustoHH.GotFocus, Telefone.GotFocus, Telemovel.GotFocus, Email.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Any edit in these boxes enables Aplicar, but only while Alterar is True.
    ''' </summary>
    Private Sub CodUtilizador_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodUtilizador.TextChanged, NomeUtilizador.TextChanged, Morada.TextChanged, CodPostal.TextChanged, Localidade.TextChanged, Pais.TextChanged, BI.TextChanged, Contribuinte.TextChanged, SegSocial.TextChanged, CartaConducao.TextChanged, HoraInicio.TextChanged, HoraInicioAlmoco.TextChanged, HoraFim.TextChanged _
                         , HoraFimAlmoco.TextChanged, CustoHH.TextChanged, Telefone.TextChanged, Telemovel.TextChanged, Email.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The three menus share this handler, so the Static NoRato flag persists between calls and is
    ''' shared by all of them. The outer call shows the menu at the mouse pointer.
    ''' </summary>
    Private Sub CMDocumentos_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMDocumentos.Opening, CMImagem.Opening, CMNotas.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        DirectCast(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Each typed character is replaced by what ValidarNumero returns for it.
    ''' </summary>
    Private Sub CustoHH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoHH.KeyPress
        e.KeyChar = Funções.ValidarNumero(CStr(e.KeyChar))
    End Sub

    Private Sub CustoHH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoHH.LostFocus
        ' Numeric text is reformatted with ToDecimal; non-numeric text is left as typed.
        If IsNumeric(CustoHH.Text) Then CustoHH.Text = CDbl(CustoHH.Text).ToDecimal
    End Sub

    Private Sub DataAdmissao_DateValueChanged() Handles DataAdmissao.DateValueChanged, DataNascimento.DateValueChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Focus returns to the code box, so its LostFocus later resolves whatever the picker left
    ''' there.
    ''' </summary>
    Private Sub DocCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocCusto.Click
        SeleccionarDocumentoCusto()
        CodDocCusto.Focus()
    End Sub

    Private Sub DscNota_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscNota.GotFocus
        TBNotas.Tag = DscNota.Name
    End Sub

    ''' <summary>
    ''' Only typing in the focused box counts, so filling DscNota from code changes nothing. The
    ''' edit is written to the Nota whose CodIntNota matches the selected list item's Tag.
    ''' </summary>
    Private Sub DscNota_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscNota.TextChanged
        If Alterar And DscNota.Focused Then
            Aplicar.Enabled = True
            RegAlterado = True
            If LVNotas.SelectedItems.Count <> 0 Then
                Dim Nota1 As Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                If Nota1 IsNot Nothing Then
                    Nota1.TxtNota = DscNota.Text
                End If
            End If
        End If
    End Sub

    Private Sub Especialidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Especialidade.Click
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub

    ''' <summary>
    ''' Only acts when an image exists and the user confirms; No is the default button. Aplicar is
    ''' enabled even if Alterar is False.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click
        If Not Imagem.Image Is Nothing Then
            If MsgBox(Funções.LoadString("F1739"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Imagem.Image.Dispose()
                Imagem.Image = Nothing
                Imagem.ImageLocation = ""
                Imagem.BackgroundImage = My.Resources.Resources.FuncFoto
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    Private Sub ExcluirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirDocumento.Click, ExcluirDocumentoMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ107", True) Then
            ExcluirRegDocumento()
        End If
    End Sub

    ''' <summary>
    ''' After "WIZ107" access and confirmation, a note with a negative CodIntNota is removed from
    ''' Notas; any other note stays in the collection with CodIntNota set to 0.
    ''' </summary>
    Private Sub ExcluirNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirNota.Click, ExcluirNotaMenuItem.Click

        Dim i As Integer = 0
        Dim Nota1 As Nota = New Nota

        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ107", True) Then
            With LVNotas
                If .SelectedItems.Count <> 0 Then
                    If MsgBox(Funções.LoadString("F4331"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        Nota1 = Notas.FirstOrDefault(Function(x) x.CodIntNota = .SelectedItems(0).Tag)
                        If Nota1 IsNot Nothing Then
                            If Nota1.CodIntNota < 0 Then
                                Notas.Remove(Nota1)
                            Else
                                Nota1.CodIntNota = 0
                            End If

                            ' The selection stays at the same index, or moves to the last item:
                            ' with 3 items and index 2 deleted, i becomes 1.
                            i = .SelectedItems(0).Index
                            .Items.RemoveAt(i)

                            If .Items.Count <> 0 Then
                                If i >= .Items.Count Then i = .Items.Count - 1
                                .Items(i).Selected = True
                                .Items(i).Focused = True
                            End If

                            Funções.RedimListView(LVNotas)
                            ' RegAlterado and Aplicar mark the record as changed so the deletion
                            ' is picked up when it is saved.
                            RegAlterado = True
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F4328"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the schedule picker, then returns focus to CodHorTrab so its LostFocus loads the
    ''' chosen schedule.
    ''' </summary>
    Private Sub HorTrab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HorTrab.Click
        SeleccionarHorarioTrabalho()
        CodHorTrab.Focus()
    End Sub


End Class
