' Drives a dialog for viewing, creating and editing a customer or supplier record, with tabs for
' its contacts, documents and notes. The form's Tag string selects the mode: "AbrirCliente" or
' "AbrirFornecedor" open an existing record, and "IncluirCliente" or "IncluirFornecedor" create a
' new one; many handlers branch on whether the Tag ends with or contains "Cliente" or
' "Fornecedor". Load labels the controls, builds the three ListViews with their sorters, then runs
' the load routine for the mode. Text changes enable Aplicar while the Alterar flag is True, and
' Aplicar saves through GravarEntidade. Each edit action first passes VerificarAcesso, with access
' code WIZ104 for customers and WIZ103 for suppliers.
Imports System.ComponentModel
Imports System.IO
Imports PluginAcessos.AcessosPermissao
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class RegFornecedor
    Inherits Form

#Region " Variáveis Privadas "

    ''' <summary>
    ''' Change-tracking gate read by the TextChanged handlers. Aplicar_Click sets it False while it
    ''' blanks the fields, so that the clearing does not re-enable Aplicar, and sets it back to True
    ''' afterwards.
    ''' </summary>
    Protected Alterar As Boolean = True
    ''' <summary>
    ''' Shared DataSet. CodSector_LostFocus replaces it with each lookup result and clears it
    ''' afterwards, and Cancelar_Click clears it before closing.
    ''' </summary>
    Protected DS As New DataSet
    ''' <summary>
    ''' Helper object used for label text, access checks, SQL queries and ListView sizing, created
    ''' with the product taken from Principal.
    ''' </summary>
    Protected Funções As New Functions With {.Produto = Principal.Produto}
    Protected Parametros As New Parametros With {.Produto = Principal.Produto}
    Protected Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Icons for the notes preview toggle. The constructor sets ImgExpand because Load starts with
    ''' the preview panel collapsed.
    ''' </summary>
    Protected ImgCollapse As Image = My.Resources.Collapse
    Protected ImgExpand As Image = My.Resources.Expand
    Protected Entidade As String = String.Empty
    ''' <summary>
    ''' Load replaces this with Propriedades.Ficheiros, so the instance created here is not the one
    ''' read later.
    ''' </summary>
    Protected Ficheiros As New Ficheiro
    Protected RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Protected RegCondPagamento As New ObsaRen.Parametros.CondPagamento
    ''' <summary>
    ''' One sorter per ListView, each configured in Load and attached as that list's
    ''' ListViewItemSorter.
    ''' </summary>
    Protected CSContactos As New ListViewSorter
    Protected CSDocumentos As New ListViewSorter
    Protected CSNotas As New ListViewSorter

#End Region

#Region " Controlos "

#End Region

#Region " Código gerado automaticamente "

    ''' <summary>
    ''' Builds the designer controls first, so that NotaVer exists before its image is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Matches the collapsed preview panel that Load sets up.
        NotaVer.Image = ImgExpand

    End Sub

    ''' <summary>
    ''' In either insert mode, a close counted by FechadoPeloUtilizador calls ApagarEntidade.
    ''' DialogResult is reported as Cancel only when ApagarEntidade returns True, and as None
    ''' otherwise.
    ''' </summary>
    Private Sub RegFornecedor_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'aqui está a validar se há contacto inserido
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirCliente" Or Me.Tag = "IncluirFornecedor" Then
                If ApagarEntidade() Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Me.DialogResult = DialogResult.None
                End If
            End If
        End If

    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' Runs once per opening, in this order: labels and tooltips, ListView setup, sector list, then
    ''' the load step for the mode read from Me.Tag.
    ''' </summary>
    Private Sub RegFornecedor_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Must run before the document ListView setup below, which reads CopiarDocumentos and
        ' PastaDocumentos from this object.
        Ficheiros = Propriedades.Ficheiros

        'Atribui as Etiquetas aos Controlos
        With Funções
            ' Captions come from LoadString keys. Most field labels get a colon appended, and a
            ' key such as F0261 is reused for both the company phone label and the contact phone
            ' label.
            TBGeral.Text = .LoadString("F0478")
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBNomeAbreviado.Text = .LoadString("F0294") & ":"
            LBNomeComercial.Text = .LoadString("F0259") & ":"
            LBNIF.Text = .LoadString("F0260") & ":"
            LBTelefone.Text = .LoadString("F0261") & ":"
            LBFax.Text = .LoadString("F0262") & ":"
            LBMailEmpresa.Text = .LoadString("F0263") & ":"
            LBMorada.Text = .LoadString("F0264") & ":"
            LBCodPostal.Text = .LoadString("F0265") & ":"
            LBLocalidade.Text = .LoadString("F0266") & ":"
            LBCidade.Text = .LoadString("F0267") & ":"
            LBPais.Text = .LoadString("F0268") & ":"
            LBURL.Text = .LoadString("F0269") & ":"
            Sector.Text = .LoadString("F0270")
            GBContacto.Text = .LoadString("F0271")
            LBContacto.Text = .LoadString("F0272") & ":"
            LBFuncao.Text = .LoadString("F0273") & ":"
            LBTelefoneContacto.Text = .LoadString("F0261") & ":"
            LBTelemovel.Text = .LoadString("F0274") & ":"
            LBMailContacto.Text = .LoadString("F0263")
            TBContactos.Text = .LoadString("F0275")
            Definir.Text = .LoadString("F0271")
            TBDocumentos.Text = .LoadString("F0224")
            TBNotas.Text = .LoadString("F3895")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            MailMenuItem.Text = .LoadString("F0460")
            DefinirMenuItem.Text = .LoadString("F0271")
            IncluirDocumentoMenuItem.Text = .LoadString("F0047")
            AbrirDocumentoMenuItem.Text = .LoadString("F0086")
            ExcluirDocumentoMenuItem.Text = .LoadString("F0089")
            IncluirNotaMenuItem.Text = .LoadString("F0047")
            AbrirNotaMenuItem.Text = .LoadString("F0086")
            ExcluirNotaMenuItem.Text = .LoadString("F0089")
            VerNotaMenuItem.Text = .LoadString("F4326")
        End With

        'Tip
        With ToolTip
            ' Several buttons share their tooltip key with the matching menu item caption, so the
            ' button and the menu entry show the same text.
            .SetToolTip(Mail1, Funções.LoadString("F0460"))
            .SetToolTip(Mail2, Funções.LoadString("F0460"))
            .SetToolTip(WEB, Funções.LoadString("F0479"))
            .SetToolTip(Incluir, Funções.LoadString("F0461"))
            .SetToolTip(Abrir, Funções.LoadString("F0480"))
            .SetToolTip(Excluir, Funções.LoadString("F0481"))
            .SetToolTip(Mail, Funções.LoadString("F0460"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
            .SetToolTip(IncluirNota, Funções.LoadString("F0047"))
            .SetToolTip(AbrirNota, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirNota, Funções.LoadString("F0089"))
            .SetToolTip(NotaVer, Funções.LoadString("F4326"))
        End With

        'Desenhar o Formulário de acordo com o Sistema Operativo
        DesenharForm()

        'Contacto
        Contacto.ReadOnly = True
        ' These boxes are display-only for the chosen contact. Setting ReadOnly fires
        ' Contacto_ReadOnlyChanged, which keeps a normal window background on the first four
        ' boxes.
        Funcao.ReadOnly = True
        TelefoneContacto.ReadOnly = True
        TelemovelContacto.ReadOnly = True
        MailContacto.ReadOnly = True

        'LVContactos
        LV1 = LVContactos
        ' Clear also removes any designer columns, so the five columns are rebuilt here with their
        ' widths in pixels: name, role, phone, mobile and mail.
        With LVContactos
            .Clear()
            .Columns.Add(Funções.LoadString("F0272"), 114, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0273"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0261"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0274"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0263"), 100, HorizontalAlignment.Left)

            ' Sorts by the first column in ascending order, with both Data and Numeric turned off,
            ' unlike the notes sorter below.
            CSContactos.Data = False
            CSContactos.Numeric = False
            CSContactos.SortColumn = 0
            CSContactos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSContactos
            .Sort()

        End With
        ' Called after the columns and sorter are in place so that the list is resized with its
        ' final layout.
        Funções.RedimListView(LVContactos)

        'LVDocumentos
        With LVDocumentos
            ' Single column of width 484, sorted on that column in ascending order.
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 484, HorizontalAlignment.Left)

            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()

        End With
        Funções.RedimListView(LVDocumentos)

        ' Only when documents are copied does the folder's existence decide whether adding
        ' documents is allowed. If CopiarDocumentos is False, both controls keep their designer
        ' state.
        If Ficheiros.CopiarDocumentos = True Then
            If Directory.Exists(Ficheiros.PastaDocumentos) = True Then

                IncluirDocumento.Enabled = True
                IncluirDocumentoMenuItem.Enabled = True

            Else
                IncluirDocumento.Enabled = False
                IncluirDocumentoMenuItem.Enabled = False

            End If

        End If

        'LVNotas
        LV2 = LVNotas
        ' Three columns, with the sorter in date mode on column 0 in descending order, so the most
        ' recent note comes first.
        With LVNotas
            .Clear()
            .Columns.Add(Funções.LoadString("F0104"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 175, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0659"), 175, HorizontalAlignment.Left)

            CSNotas.Data = True
            CSNotas.Numeric = False
            CSNotas.SortColumn = 0  'Ordenação por Data
            CSNotas.Order = SortOrder.Descending
            .ListViewItemSorter = CSNotas
            .Sort()

        End With
        'Crio uma "etiqueta" interna que indica qual o ListView que contem as Notas
        TBNotas.Tag = LVNotas.Name
        'Collapse o Painel de Preview
        SCNotas.Panel2Collapsed = True

        'carregar os sectores para o combobox
        CarregarSectores()

        ' Each Tag is tested separately and only one value matches. Aplicar is disabled after the
        ' record loads because Alterar is already True, so filling the fields fires TextChanged
        ' and would otherwise leave Aplicar enabled.
        If Me.Tag = "AbrirCliente" Then
            Me.Text = Funções.LoadString("F0053")
            AbrirCliente()
            Me.ActiveControl = NomeAbreviado
            Aplicar.Enabled = False

        End If
        If Me.Tag = "AbrirFornecedor" Then
            Me.Text = Funções.LoadString("F0013")
            AbrirFornecedor()
            Me.ActiveControl = NomeAbreviado
            Aplicar.Enabled = False

        End If
        ' Insert mode hides record navigation. If IncluirEntidade fails, the result is set to
        ' Cancel, but the focus and Aplicar lines below still run.
        If Me.Tag = "IncluirCliente" Then
            Me.Text = Funções.LoadString("F0482")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If IncluirEntidade() = False Then
                Me.DialogResult = DialogResult.Cancel
            End If

            Me.ActiveControl = Codigo
            Aplicar.Enabled = False

        End If
        If Me.Tag = "IncluirFornecedor" Then
            Me.Text = Funções.LoadString("F0483")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If IncluirEntidade() = False Then
                Me.DialogResult = DialogResult.Cancel
            End If

            Me.ActiveControl = Codigo
            Aplicar.Enabled = False

        End If


    End Sub

#End Region

#Region " Botão Abrir "

    ''' <summary>
    ''' Opens the selected contact through AbrirContacto, or shows message F0484 when nothing is
    ''' selected. In both cases focus returns to the list.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As System.EventArgs) Handles AbrirMenuItem.Click, [Abrir].Click

        'Abre o Registo do Contacto Selecionado
        With LVContactos
            If .SelectedItems.Count <> 0 Then
                AbrirContacto()
            Else
                MsgBox(Funções.LoadString("F0484"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Delegates directly to AbrirRegDocumento, with no selection check or access check at this
    ''' level.
    ''' </summary>
    Private Sub AbrirDocumento_Click(sender As Object, e As EventArgs) Handles AbrirDocumentoMenuItem.Click, AbrirDocumento.Click

        AbrirRegDocumento()

    End Sub

    ''' <summary>
    ''' Shows message F4328 when no note is selected. Otherwise AbrirNotaEntidade handles the
    ''' selected note.
    ''' </summary>
    Private Sub AbrirNota_Click(sender As Object, e As EventArgs) Handles AbrirNotaMenuItem.Click, AbrirNota.Click

        With LVNotas
            If .SelectedIndices.Count() <> 0 Then
                AbrirNotaEntidade()
            Else
                MsgBox(Funções.LoadString("F4328"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With

    End Sub

#End Region

#Region " Botão Aplicar "

    ''' <summary>
    ''' Each mode saves only after VerificarAcesso passes. In open mode a successful GravarEntidade
    ''' disables Aplicar. In insert mode the form is reset for the next new record and stays open.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As System.EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirCliente" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                If GravarEntidade() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "AbrirFornecedor" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                If GravarEntidade() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirCliente" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                If GravarEntidade() Then
                    ' Alterar is turned off so that the blanking below does not trigger
                    ' Código_TextChanged and re-enable Aplicar.
                    Alterar = False

                    Codigo.Text = ""
                    NomeAbreviado.Text = ""
                    NomeComercial.Text = ""
                    NIF.Text = ""
                    Telefone.Text = ""
                    Fax.Text = ""
                    MailEmpresa.Text = ""
                    Morada.Text = ""
                    CodPostal.Text = ""
                    Localidade.Text = ""
                    Cidade.Text = ""
                    Pais.Text = ""
                    URL.Text = ""
                    CodSector.Text = ""
                    ' Clearing the Tag drops the stored code prefix before the customer branch
                    ' reloads the cost centre through CarregarCenCusto.
                    CodCenCusto.Tag = ""
                    CarregarCenCusto()

                    Contacto.Text = ""
                    Funcao.Text = ""
                    TelefoneContacto.Text = ""
                    TelemovelContacto.Text = ""
                    MailContacto.Text = ""

                    LVContactos.Items.Clear()
                    LVDocumentos.Items.Clear()

                    Notas.Clear()
                    LVNotas.Items.Clear()

                    ' Starts the next new record. If IncluirEntidade fails, the result becomes
                    ' Cancel.
                    If IncluirEntidade() = False Then
                        Me.DialogResult = DialogResult.Cancel
                    End If

                    Alterar = True
                    Aplicar.Enabled = False
                End If


            End If
        End If

        If Me.Tag = "IncluirFornecedor" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                If GravarEntidade() Then
                    ' Same reset as the customer branch, except that the shared CodCenCusto field
                    ' is reloaded through CarregarCondPagamento.
                    Alterar = False

                    Codigo.Text = ""
                    NomeAbreviado.Text = ""
                    NomeComercial.Text = ""
                    NIF.Text = ""
                    Telefone.Text = ""
                    Fax.Text = ""
                    MailEmpresa.Text = ""
                    Morada.Text = ""
                    CodPostal.Text = ""
                    Localidade.Text = ""
                    Cidade.Text = ""
                    Pais.Text = ""
                    URL.Text = ""
                    CodSector.Text = ""
                    CodCenCusto.Tag = ""
                    CarregarCondPagamento()

                    Contacto.Text = ""
                    Funcao.Text = ""
                    TelefoneContacto.Text = ""
                    TelemovelContacto.Text = ""
                    MailContacto.Text = ""

                    LVContactos.Items.Clear()
                    LVDocumentos.Items.Clear()

                    Notas.Clear()
                    LVNotas.Items.Clear()

                    If IncluirEntidade() = False Then
                        Me.DialogResult = DialogResult.Cancel
                    End If

                    Alterar = True
                    Aplicar.Enabled = False
                End If


            End If
        End If

    End Sub

#End Region

#Region " Botão Cancelar "

    ''' <summary>
    ''' In open mode the form simply cancels. In insert mode the new record must be removed through
    ''' ApagarEntidade first; if that fails, DialogResult is set to None instead of Cancel.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As System.EventArgs) Handles Cancelar.Click

        'Cancelar
        If Me.Tag = "AbrirCliente" Then
            DS.Clear()
            Me.DialogResult = DialogResult.Cancel

        End If
        'Cancelar
        If Me.Tag = "AbrirFornecedor" Then
            DS.Clear()
            Me.DialogResult = DialogResult.Cancel

        End If
        'Cancelar
        If Me.Tag = "IncluirCliente" Then
            'valida se pode apagar o novo contacto
            If ApagarEntidade() Then
                DS.Clear()
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.None
            End If


        End If
        'Cancelar
        If Me.Tag = "IncluirFornecedor" Then
            If ApagarEntidade() Then
                DS.Clear()
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.None
            End If

        End If

    End Sub

#End Region

#Region " Botão CenCusto "

    ''' <summary>
    ''' CodCenCusto is one shared field. For customers it selects a cost centre, and for suppliers
    ''' it selects a payment condition.
    ''' </summary>
    Private Sub CenCusto_Click(sender As Object, e As System.EventArgs) Handles CenCusto.Click

        If Me.Tag.ToString.EndsWith("Cliente") = True Then
            SeleccionarCenCusto()
        ElseIf Me.Tag.ToString.EndsWith("Fornecedor") = True Then
            SeleccionarCondPagamento()

        End If

        CodCenCusto.Focus()

    End Sub

#End Region

#Region " ContextMenu "

    ''' <summary>
    ''' The Static flag is shared by all three menus. The outer call reopens the menu at the current
    ''' mouse position, and the re-entrant call made by Show returns at once.
    ''' </summary>
    Private Sub CMContactos_Opening(sender As Object, e As CancelEventArgs) Handles CMContactos.Opening, CMDocumentos.Opening, CMNotas.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CType(sender, ContextMenuStrip).Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False

    End Sub

#End Region

#Region " CodCenCusto "

    ''' <summary>
    ''' F4 opens the same selector as the CenCusto button, chosen by the Tag suffix.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown

        'REGISTO Clientes
        If e.KeyCode = Keys.F4 Then
            If Me.Tag.ToString.EndsWith("Cliente") = True Then
                SeleccionarCenCusto()
            ElseIf Me.Tag.ToString.EndsWith("Fornecedor") = True Then
                SeleccionarCondPagamento()

            End If

        End If

    End Sub

    ''' <summary>
    ''' For customers only, typing "." discards the stored code prefix held in the Tag.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress

        If e.KeyChar = "." And Me.Tag.ToString.EndsWith("Cliente") = True Then
            'REGISTO Clientes
            CodCenCusto.Tag = ""

        End If

    End Sub

    ''' <summary>
    ''' The Tag keeps a code prefix. For example, with Tag "12", text "123" keeps "12", text "45"
    ''' sets Tag to "45", and empty text sets Tag to "". The matching lookup is then reloaded.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.LostFocus

        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""

        Else
            If CodCenCusto.Tag <> "" Then
                If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then
                    CodCenCusto.Tag = CodCenCusto.Text
                End If
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If

        End If

        If Me.Tag.ToString.EndsWith("Cliente") = True Then
            CarregarCenCusto()
        ElseIf Me.Tag.ToString.EndsWith("Fornecedor") = True Then
            CarregarCondPagamento()

        End If

    End Sub

    ''' <summary>
    ''' Runs only while Alterar is True. Once the text stops starting with the stored Tag (for
    ''' example, Tag "12" and text "13"), the Tag is cleared.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(sender As Object, e As System.EventArgs) Handles CodCenCusto.TextChanged

        If Alterar = True Then
            Aplicar.Enabled = True

            If CodCenCusto.Tag IsNot Nothing Then
                If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then
                    CodCenCusto.Tag = ""
                End If
            End If

        End If

    End Sub

#End Region

#Region " CodSector "

    ''' <summary>
    ''' Clears the red colour that CodSector_LostFocus applies to an unknown sector while the user
    ''' edits it.
    ''' </summary>
    Private Sub CodSector_Enter(sender As Object, e As System.EventArgs) Handles CodSector.Enter

        CodSector.ForeColor = SystemColors.WindowText

    End Sub

    ''' <summary>
    ''' F4 opens the sector picker through SeleccionarSector.
    ''' </summary>
    Private Sub CodSector_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodSector.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarSector()

        End If

    End Sub

    ''' <summary>
    ''' Checks that the typed sector exists in Sectores, with the text passed through FixString
    ''' before being placed in the quoted SQL. An unknown code turns red and enables Aplicar. Empty
    ''' text skips the check and leaves the colour unchanged.
    ''' </summary>
    Private Sub CodSector_LostFocus(sender As Object, e As System.EventArgs) Handles CodSector.LostFocus

        Dim msSQL As String = String.Empty
        Dim Controlo As Boolean = False


        If CodSector.Text <> String.Empty Then
            msSQL = "SELECT CodSector FROM Sectores WHERE CodSector = '" & Funções.FixString(CodSector.Text) & "'"
            DS = Funções.BDSelect(msSQL)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Controlo = True
                End If
            End If

            ' DS now holds the lookup result and is shared with the rest of the form, so it is
            ' emptied once Controlo has been computed.
            DS.Clear()

            If Controlo = False Then
                CodSector.ForeColor = Color.Red
                Aplicar.Enabled = True

            Else
                CodSector.ForeColor = SystemColors.WindowText

            End If

        End If

    End Sub

#End Region

#Region " Contactos "

    ''' <summary>
    ''' Read-only TextBoxes normally draw with a grey background, so this restores the window colour
    ''' for the four contact boxes.
    ''' </summary>
    Private Sub Contacto_ReadOnlyChanged(sender As Object, e As EventArgs) Handles Contacto.ReadOnlyChanged, Funcao.ReadOnlyChanged, TelefoneContacto.ReadOnlyChanged, TelemovelContacto.ReadOnlyChanged

        With CType(sender, TextBox)
            If .ReadOnly Then
                .BackColor = SystemColors.Window
            End If
        End With

    End Sub

    ''' <summary>
    ''' One handler for many fields. Selecting all the text on focus lets typing replace the whole
    ''' value.
    ''' </summary>
    Private Sub Código_GotFocus(sender As Object, e As System.EventArgs) Handles Codigo.GotFocus, NomeComercial.GotFocus, NIF.GotFocus, Contacto.GotFocus, TelefoneContacto.GotFocus, Fax.GotFocus, Morada.GotFocus, CodPostal.GotFocus, Localidade.GotFocus, Telefone.GotFocus, Cidade.GotFocus, Pais.GotFocus, MailEmpresa.GotFocus, URL.GotFocus, MailContacto.GotFocus, TelemovelContacto.GotFocus, Funcao.GotFocus, CodCenCusto.GotFocus

        With CType(sender, TextBox)
            .SelectAll()
        End With

    End Sub

    ''' <summary>
    ''' This handler also covers CodSector, so an edited sector enables Aplicar even before
    ''' CodSector_LostFocus validates it.
    ''' </summary>
    Private Sub Código_TextChanged(sender As Object, e As System.EventArgs) Handles Codigo.TextChanged, NomeComercial.TextChanged, NIF.TextChanged, Contacto.TextChanged, TelefoneContacto.TextChanged, Fax.TextChanged, Morada.TextChanged, CodPostal.TextChanged, Localidade.TextChanged, Telefone.TextChanged, Cidade.TextChanged, Pais.TextChanged, MailEmpresa.TextChanged, URL.TextChanged, MailContacto.TextChanged, TelemovelContacto.TextChanged, Funcao.TextChanged, CodSector.TextChanged
        If Alterar = True Then Aplicar.Enabled = True
    End Sub

#End Region

#Region " Botão Definir "

    ''' <summary>
    ''' Uses Contains on the Tag, whereas the CodCenCusto handlers use EndsWith. The access code
    ''' matches the entity kind before ContactoPreDefinido runs.
    ''' </summary>
    Private Sub Definir_Click(sender As Object, e As System.EventArgs) Handles DefinirMenuItem.Click, Definir.Click

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                ContactoPreDefinido()
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                ContactoPreDefinido()
            End If
        End If

    End Sub

#End Region

#Region " Notas "

    ''' <summary>
    ''' TBNotas.Tag records which notes control last had focus. Load sets it to the ListView name,
    ''' and this handler switches it to the text box.
    ''' </summary>
    Private Sub DscNota_GotFocus(sender As Object, e As EventArgs) Handles DscNota.GotFocus

        TBNotas.Tag = DscNota.Name

    End Sub

    ''' <summary>
    ''' The Focused test limits changes to real typing, so text set in code does not mark the record
    ''' as changed. The note is found by CodIntNota, taken from the item Tag, and updated in place.
    ''' </summary>
    Private Sub DscNota_TextChanged(sender As Object, e As EventArgs) Handles DscNota.TextChanged

        If Alterar And DscNota.Focused Then
            Aplicar.Enabled = True : RegAlterado = True
            If LVNotas.SelectedItems.Count <> 0 Then
                'Muda do índice para o objecto para se poder organizar o ListView sem perder a informação
                Dim Nota As Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag) 'devolve a nota pelo CodIntNota
                If Nota IsNot Nothing Then
                    Nota.TxtNota = DscNota.Text 'altera a nota
                End If
            End If
        End If

    End Sub

#End Region

#Region " Botão Excluir "

    ''' <summary>
    ''' Removes a contact through ExcluirContacto once the access code for the entity kind passes.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As System.EventArgs) Handles ExcluirMenuItem.Click, [Excluir].Click

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                ExcluirContacto()
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                ExcluirContacto()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes a document through ExcluirRegDocumento under the same access rule.
    ''' </summary>
    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumentoMenuItem.Click, ExcluirDocumento.Click

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                ExcluirRegDocumento()
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                ExcluirRegDocumento()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The access checks only set Permissao. After confirmation, a note with a negative CodIntNota
    ''' is dropped from Notas, while any other note stays in Notas with its code set to 0.
    ''' </summary>
    Private Sub ExcluirNota_Click(sender As Object, e As EventArgs) Handles ExcluirNotaMenuItem.Click, ExcluirNota.Click

        Dim LVIndice As Integer, Nota As New Nota

        Dim Permissao As Boolean = False

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                Permissao = True
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                Permissao = True
            End If
        End If

        If Permissao = True Then
            With LVNotas
                If .SelectedItems.Count <> 0 Then
                    If MsgBox(Funções.LoadString("F4331"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = .SelectedItems(0).Tag) 'devolve a nota pelo CodIntNota
                        If Nota IsNot Nothing Then
                            If Nota.CodIntNota < 0 Then
                                Notas.Remove(Nota)
                            Else
                                Nota.CodIntNota = 0
                            End If
                            ' Keeps a selection near the removed row. For example, removing index
                            ' 2 of 3 leaves 2 items, so LVIndice is clamped to 1 and the last item
                            ' is selected.
                            LVIndice = .SelectedItems(0).Index
                            .Items.RemoveAt(LVIndice)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= LVIndice Then LVIndice = .Items.Count - 1
                                .Items(LVIndice).Selected = True
                                .Items(LVIndice).Focused = True
                            End If
                            Funções.RedimListView(LVNotas)
                            ' Marks the record as changed so that Aplicar can save the note
                            ' removal.
                            RegAlterado = True
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F4328"), vbInformation, Funções.LoadString("F0020"))
                End If
            End With
        End If

    End Sub

#End Region

#Region " Botão Incluir "

    ''' <summary>
    ''' Adds a contact through IncluirContacto once the access code for the entity kind passes.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As System.EventArgs) Handles IncluirMenuItem.Click, [Incluir].Click

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                IncluirContacto()
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                IncluirContacto()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a document through IncluirRegDocumento, gated the same way. Load may already have
    ''' disabled these controls when the documents folder is missing.
    ''' </summary>
    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumentoMenuItem.Click, IncluirDocumento.Click

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                IncluirRegDocumento()
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                IncluirRegDocumento()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens RegNota with the Tag "IncluirEntidade". Only an OK result enables Aplicar, and the
    ''' dialog is disposed afterwards.
    ''' </summary>
    Private Sub IncluirNota_Click(sender As Object, e As EventArgs) Handles IncluirNotaMenuItem.Click, IncluirNota.Click

        Dim Permissao As Boolean = False

        'Cliente
        If Me.Tag.ToString.Contains("Cliente") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then
                Permissao = True
            End If
        End If

        'Fornecedor
        If Me.Tag.ToString.Contains("Fornecedor") = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then
                Permissao = True
            End If
        End If

        If Permissao = True Then
            Dim REGNota As New RegNota With {.Tag = "IncluirEntidade"}
            REGNota.ShowDialog()
            If REGNota.DialogResult = DialogResult.OK Then
                Aplicar.Enabled = True
            End If
            REGNota.Dispose()
        End If


    End Sub

#End Region

End Class
