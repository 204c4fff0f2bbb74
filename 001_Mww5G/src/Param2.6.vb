' Handles the toolbar and menu commands of a list form whose Tag string picks which kind of record
' LVParam shows, so most handlers branch on Tag and then call a routine for that kind, such as a
' search, a copy or a loader. The selection in LVParam is the usual input: a handler that needs a
' record reads the first selected item's text as its code, and most check first that something is
' selected, while the Abrir routines assume the caller already did. Editing happens in modal
' dialogs set up through their Tag, and after each one focus goes back to the list. The search box
' uses its text colour as state. The object-type and project-type options keep toolbar and menu
' items checked in step, and the object-type options also set CondImprimir for printing.
' ActivarMoedaGlobal switches the global currency by updating several tables in a fixed order.
Partial Public Class Param2
    Inherits System.Windows.Forms.Form

#Region "Ler Dados para Imprimir"

    '***** Ler única e somente uma linha de dados *****
    Private Sub Mail_Click(
                           sender As Object,
                           e As EventArgs) Handles Mail.Click,
                                                   MailMenuItem.Click
        ' EncontrouMail stays False unless a valid address was handed to the shell, and it alone
        ' decides whether the "no email" message appears at the end.
        Dim EncontrouMail As Boolean = False

        ' With no selection there is nothing to look up, and returning here also skips the message
        ' and the focus reset below.
        If LVParam.SelectedItems.Count = 0 Then Return

        ' Only the first selected item is used, even when several are selected; its text is the
        ' employee code matched against CodFunCnr.
        Using DS As DataSet = Funções.BDSelect("SELECT Email_Fun FROM Funcionario WHERE CodFunCnr = '" & Funções.FixString(LVParam.SelectedItems.Item(0).Text) & "'")
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            ' A null, an empty string and an address that fails ValidarEMail all
                            ' fall through with EncontrouMail still False, so each leads to the
                            ' same message below.
                            If Not .IsNull("Email_Fun") Then
                                If .Item("Email_Fun") <> "" Then
                                    ' The wait cursor is set only once a non-empty address is
                                    ' found, and it is restored after the Using block on every
                                    ' path, including after an exception.
                                    Cursor = Cursors.WaitCursor

                                    If Funções.ValidarEMail(.Item("Email_Fun")) Then
                                        ' The mailto: link goes to the shell, which opens the
                                        ' default mail client; EncontrouMail is set only after
                                        ' Process.Start returns, so if it throws, the catch shows
                                        ' the error and the message below still appears.
                                        Process.Start("mailto:" & .Item("Email_Fun"))
                                        EncontrouMail = True
                                    End If
                                End If
                            End If
                        End With
                    Catch ex As Exception
                        ' Errors are shown in the shared error dialog rather than rethrown, so the
                        ' handler still goes on to reset the cursor and focus.
                        Dim FormErro As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        FormErro.CodErro.Text = ex.Message
                        FormErro.ShowDialog()
                    End Try
                End If
            End If

            ' Empties the tables before the Using block disposes the DataSet.
            DS.Clear()
        End Using

        Cursor = Cursors.Default

        ' The message depends on Tag: "Pessoal" and "Utilizadores" each have their own string key,
        ' and any other Tag shows nothing when no address was found.
        If Not EncontrouMail Then
            If Tag = "Pessoal" Then MsgBox(Funções.LoadString("F0371"), vbInformation, Funções.LoadString("F0020"))
            If Tag = "Utilizadores" Then MsgBox(Funções.LoadString("F0372"), vbInformation, Funções.LoadString("F0020"))
        End If
        ' Focus returns to the list so keyboard navigation can go on after the mail client or a
        ' message box.
        LVParam.Select()
        LVParam.Focus()
    End Sub

#End Region
#Region "Actualizar Moeda Global"

    Private Sub MoedaGlobal_Click(
                                  sender As Object,
                                  e As EventArgs) Handles MoedaGlobal.Click,
                                                          MoedaGlobalMenuItem.Click
        ' The global currency can only be set while the form lists currencies, and the access
        ' check under WIZ503 runs before the selection is looked at.
        If Tag = "Moedas" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ503", True) Then
                If LVParam.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F3436"), vbInformation, Funções.LoadString("F0020"))
                    ' Puts focus back on the list so the user can pick a currency.
                    LVParam.Select()
                Else
                    ' ActivarMoedaGlobal reads SelectedItems.Item(0), so it is called only once a
                    ' selection is known to exist.
                    ActivarMoedaGlobal()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Procurar nos botões"

    Private Sub Procurar_Click(
                               sender As Object,
                               e As EventArgs) Handles Procurar.Click
        ' ProcurarPor shows black text only after the user has focused it, so a black ForeColor
        ' means the text is a real search term, and gray means the placeholder is showing and no
        ' search runs. "Pessoal" and "Utilizadores" share ProcurarFuncionário, and a Tag not
        ' listed here does nothing.
        If Tag = "BiblioPlanManut" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarPlanoManutencao()
        If Tag = "Causas" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarCausas()
        If Tag = "Contratos" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarContratos()
        If Tag = "LocaisEntrega" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarLocaisEntrega()
        If Tag = "ParamLeitura" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarParamLeitura()
        If Tag = "Pedidos" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarPedidos()
        If Tag = "PedidosCompra" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarPedidosCompra()
        If Tag = "Pessoal" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarFuncionário()
        If Tag = "Projectos" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarProjectos()
        If Tag = "Sintomas" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarSintomas()
        If Tag = "TiposObjectos" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarTipoObjectos()
        If Tag = "Utilizadores" Then If ProcurarPor.ForeColor = Color.Black Then ProcurarFuncionário()
    End Sub

#Region "Eventos para Procurar"

    Private Sub ProcurarPor_GotFocus(
                                     sender As Object,
                                     e As EventArgs) Handles ProcurarPor.GotFocus
        ' Entering the box clears the gray placeholder and switches to black, which is what allows
        ' Procurar_Click and the Enter key to start a search.
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If
    End Sub

    Private Sub ProcurarPor_LostFocus(
                                      sender As Object,
                                      e As EventArgs) Handles ProcurarPor.LostFocus
        ' Leaving the box empty restores the gray placeholder from string F0363, so an empty
        ' search never runs; code that sets ProcurarPor.Text directly must also set ForeColor to
        ' keep the colour state true.
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If
    End Sub

    Private Sub ProcurarPor_KeyDown(
                                    sender As Object,
                                    e As KeyEventArgs) Handles ProcurarPor.KeyDown
        ' Only Enter starts a search, using the same Tag mapping and black-text rule as
        ' Procurar_Click; other keys reach the text box unchanged.
        If Tag = "BiblioPlanManut" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarPlanoManutencao()
        If Tag = "Causas" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarCausas()
        If Tag = "Contratos" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarContratos()
        If Tag = "LocaisEntrega" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarLocaisEntrega()
        If Tag = "ParamLeitura" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarParamLeitura()
        If Tag = "Pedidos" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarPedidos()
        If Tag = "PedidosCompra" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarPedidosCompra()
        If Tag = "Pessoal" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarFuncionário()
        If Tag = "Projectos" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarProjectos()
        If Tag = "Sintomas" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarSintomas()
        If Tag = "TiposObjectos" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarTipoObjectos()
        If Tag = "Utilizadores" Then If (e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black) Then ProcurarFuncionário()
    End Sub

#End Region

#End Region

#Region "Repetir Registos"

    '***** Repetir único e somente um registo *****
    Private Sub Repetir_Click(
                              sender As Object,
                              e As EventArgs) Handles Repetir.Click,
                                                      RepetirMenuItem.Click
        ' Each record kind has its own access key and its own "select a record" message. Tag holds
        ' one value, so at most one of these blocks runs, and a Tag not listed does nothing.
        If Tag = "BiblioPlanManut" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If LVParam.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F2562"), vbInformation, Funções.LoadString("F0020"))
                    LVParam.Select()
                Else
                    RepetirPlanoManutencao()
                End If
            End If
        End If
        If Tag = "Famílias" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ202", True) Then
                If LVParam.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F0357"), vbInformation, Funções.LoadString("F0020"))
                    LVParam.Select()
                Else
                    RepetirFamilia()
                End If
            End If
        End If
        If Tag = "Pessoal" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ107", True) Then
                If LVParam.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F0366"), vbInformation, Funções.LoadString("F0020"))
                    LVParam.Select()
                Else
                    RepetirFuncionario()
                End If
            End If
        End If
        If Tag = "TiposObjectos" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                If LVParam.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F0369"), vbInformation, Funções.LoadString("F0020"))
                    LVParam.Select()
                Else
                    RepetirTipoObjecto()
                End If
            End If
        End If
        If Tag = "Utilizadores" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ001", True) Then
                If LVParam.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F0370"), vbInformation, Funções.LoadString("F0020"))
                    LVParam.Select()
                Else
                    RepetirUtilizador()
                End If
            End If
        End If
    End Sub

#End Region

#Region "ToolStripButton TipObjecto"

    Private Sub TipObjecto_Click(sender As Object,
                                 e As EventArgs) Handles TipObjecto.Click
        ' Clicking the button itself opens its drop-down instead of running a default action.
        TipObjecto.ShowDropDown()
    End Sub

    Private Sub TipObjectoObjecto_Click(sender As Object,
                                        e As EventArgs) Handles TipObjectoObjecto.Click,
                                                                TipObjectoObjectoMenuItem.Click
        ' Choosing the option that is already checked does nothing, so the list is not reloaded
        ' again.
        If TipObjectoObjecto.Checked Then Exit Sub

        ' Each toolbar button and its menu item are kept checked in step, and the "by object type"
        ' and "all" options exclude each other.
        TipObjecto.Text = TipObjectoObjecto.Text
        TipObjectoObjecto.Checked = True
        TipObjectoObjectoMenuItem.Checked = True
        TipObjectoTodos.Checked = False
        TipObjectoTodosMenuItem.Checked = False

        If Tag = "Causas" Then
            ' Reloads the causes limited to the object type held in TipoObjecto, with an empty
            ' search term, and CondImprimir carries the same limit into printing.
            CarregarCausasTipoObjecto("")
            ' This assigns rather than appends, so an earlier search filter does not stay in
            ' front of the type condition.
            CondImprimir = "{TipObjetoCausas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
        ElseIf Tag = "Sintomas" Then
            CarregarSintomasTipoObjecto("")
            ' Same as for causes, but matched against the symptoms link table.
            CondImprimir = "{TipObjetoSintomas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
        End If

        ' After this reload with an empty search term, Limpar is turned off on both the toolbar
        ' and the menu.
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub

    Private Sub TipObjectoTodos_Click(sender As Object,
                                      e As EventArgs) Handles TipObjectoTodos.Click,
                                                              TipObjectoTodosMenuItem.Click
        ' Same guard as for the other option: choosing "all" again does nothing.
        If TipObjectoTodos.Checked Then Exit Sub

        TipObjecto.Text = TipObjectoTodos.Text
        TipObjectoObjecto.Checked = False
        TipObjectoObjectoMenuItem.Checked = False
        TipObjectoTodos.Checked = True
        TipObjectoTodosMenuItem.Checked = True

        If Tag = "Causas" Then
            ' Reloads every cause with no type limit and empties CondImprimir, so printing is no
            ' longer filtered by type.
            CarregarCausas("")
            CondImprimir = ""
        ElseIf Tag = "Sintomas" Then
            CarregarSintomas("")
            CondImprimir = ""
        End If

        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub

#End Region
#Region "ToolStripSplitButton TipoProjecto"

    Private Sub TipoProjecto_Click(sender As Object,
                                   e As EventArgs) Handles TipoProjecto.Click
        ' Same drop-down behaviour as TipObjecto.
        TipoProjecto.ShowDropDown()
    End Sub

    Private Sub TipoProjectoOTAgrupar_Click(
                                            sender As Object,
                                            e As EventArgs) Handles TipoProjectoOTAgrupar.Click,
                                                                    TipoProjectoOTAgruparMenuItem.Click
        ' The toolbar item and the menu item are each negated from their own value, so they stay
        ' matched only while both start with the same Checked state. The three project options
        ' toggle on their own, so any combination of them can be on.
        TipoProjectoOTAgrupar.Checked = Not TipoProjectoOTAgrupar.Checked
        TipoProjectoOTAgruparMenuItem.Checked = Not TipoProjectoOTAgruparMenuItem.Checked

        ' The list is rebuilt from the current option states with an empty search term; unlike the
        ' object-type filter, Limpar is enabled afterwards.
        CarregarProjectos("")
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
    End Sub

    Private Sub TipoProjectoOTCriar_Click(
                                          sender As Object,
                                          e As EventArgs) Handles TipoProjectoOTCriar.Click,
                                                                  TipoProjectoOTCriarMenuItem.Click
        ' Same toggle-and-reload pattern as the grouping option.
        TipoProjectoOTCriar.Checked = Not TipoProjectoOTCriar.Checked
        TipoProjectoOTCriarMenuItem.Checked = Not TipoProjectoOTCriarMenuItem.Checked

        CarregarProjectos("")
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
    End Sub

    Private Sub TipoProjectoOTGerir_Click(
                                          sender As Object,
                                          e As EventArgs) Handles TipoProjectoOTGerir.Click,
                                                                  TipoProjectoOTGerirMenuItem.Click
        ' Same toggle-and-reload pattern as the grouping option.
        TipoProjectoOTGerir.Checked = Not TipoProjectoOTGerir.Checked
        TipoProjectoOTGerirMenuItem.Checked = Not TipoProjectoOTGerirMenuItem.Checked

        CarregarProjectos("")
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
    End Sub

#End Region
#Region "VaiPara Botões"

    Private Sub VaiPara_Click(sender As Object,
                              e As EventArgs) Handles VaiPara.Click,
                                                      VaiParaMenuItem.Click
        ' Both the toolbar button and the menu item hand off to VerificarVaiPara.
        VerificarVaiPara()
    End Sub

#End Region

#Region "Abrir Registos"

#Region "Dados Iniciais"

    Public Sub AbrirArmazem()
        ' This dialog gets no code from the list; only its Tag tells it which mode to open in.
        Dim FormArmazem As New RegArmazem With {.Tag = "AbrirArmazem"}
        FormArmazem.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirCaracteristica()
        ' Reg1 is opened here with a different Tag for each record kind, and the selected code is
        ' passed through Codigo.Text. SelectedItems.Item(0) throws if nothing is selected, so
        ' callers must check the selection first.
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarCaracteristica"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirCausa()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarCausa"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirCondPagamento()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarCondPagamento"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirFamilia()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarFamilias"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirFuncionario()
        Dim FormFuncionario As New RegFuncionario With {
            .Tag = "AbrirFuncionario"
        }
        FormFuncionario.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirHorarioTrabalho()
        Dim FormHorarioTrab As New RegHorarioTrab With {
            .Tag = "AbrirHorTrab"
        }
        FormHorarioTrab.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirLocalEntrega()
        Dim FormLocalEnt As New RegLocalEnt
        Dim Comando As String = String.Empty

        With FormLocalEnt
            ' Uses the form-level DS rather than a local DataSet, and empties it after the dialog
            ' closes.
            Comando = "SELECT DscLclEnt FROM LocaisEnt WHERE CodLclEnt = '" & Funções.FixString(LVParam.SelectedItems.Item(0).Text) & "'"
            DS = Funções.BDSelect(Comando)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The Tag and code are set, and the dialog shown, only when the record
                        ' exists; if the query returns no row, no dialog opens.
                        .Tag = "AlterarLocalEntrega"
                        .CodLocal.Text = LVParam.SelectedItems.Item(0).Text

                        If Not DS.Tables(0).Rows(0).IsNull("DscLclEnt") Then
                            ' A null description is shown as empty text.
                            .DscLocal.Text = DS.Tables(0).Rows(0).Item("DscLclEnt")
                        Else
                            .DscLocal.Text = ""
                        End If

                        .ShowDialog()
                    Catch ex As Exception
                        Dim FormErro As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        FormErro.CodErro.Text = ex.Message
                        FormErro.ShowDialog()
                    End Try
                End If
            End If
        End With

        DS.Clear()

        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirLote()
        ' The lot dialog takes its warehouse and article from the form's CodArmazem and CodArtigo,
        ' so these must already hold the current context before this is called.
        Dim FormLote As New RegLote With {
            .Tag = "AbrirLoteParam",
            .Armazem = CodArmazem
        }
        FormLote.Artigo.Tag = CodArtigo
        FormLote.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirMoeda()
        Dim FormMoeda As New RegMoeda With {
            .Tag = "AlterarMoeda"
        }
        FormMoeda.CodMoeda.Text = LVParam.SelectedItems.Item(0).Text
        FormMoeda.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirMotivoRepro()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarMotivoRepro"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirNotaAdicional()
        Dim FormNotaAdicional As New RegNotaAdicional With {
            .Tag = "AlterarNotaAdc"
        }
        FormNotaAdicional.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirParamLeitura()
        Dim FormUndRef As New RegUndRef With {
            .Tag = "AlterarParamLeitura"
        }
        FormUndRef.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirPedido()
        Dim FormPedido As New EstadoPedido With {
            .Tag = "AbrirPedidoParam"
        }
        FormPedido.ShowDialog()
        ' The refresh runs every time the dialog closes, whatever was done in it.
        ActualizarNovosPedidos()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirPedidoCompra()
        Dim FormPedidoCmp As New RegPedidoCmp With {
            .Tag = "AbrirPedidoParam"
        }
        FormPedidoCmp.ShowDialog()
        ' Same refresh on close, for purchase requests.
        ActualizarNovosPedidosCompra()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirPlanoManutencao()
        Dim FormPlanManut As New RegPlanManut
        FormPlanManut.Tag = "AbrirPlanManut"

        ' When MultiBiblioPlanManut is set, multi-selection is turned off while the dialog is open
        ' and turned back on once it closes.
        If MultiBiblioPlanManut Then LVParam.MultiSelect = False
        FormPlanManut.ShowDialog()
        If MultiBiblioPlanManut Then LVParam.MultiSelect = True

        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirSector()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarSector"
        }
        ' Unlike the other Reg1 callers, this one puts the sector code in Codigo.Tag, not
        ' Codigo.Text.
        FormReg1.Codigo.Tag = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirSintoma()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarSintoma"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTipoDocumento()
        Dim FormTipoDoc As New RegTipoDocumento With {
            .Tag = "AlterarTipoDocumento"
        }
        FormTipoDoc.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormTipoDoc.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTipoEncomenda()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarTipoEncomenda"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTipoObjecto()
        Dim FormTipoObjecto As New RegTipoObjecto With {
            .Tag = "AlterarTipoObjecto"
        }
        FormTipoObjecto.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTipoOT()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarTipoOT"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTipoPreparacao()
        Dim FormReg1 As New Reg1 With {
            .Tag = "AlterarTipoPreparacao"
        }
        FormReg1.Codigo.Text = LVParam.SelectedItems.Item(0).Text
        FormReg1.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTipoProjecto()
        Dim FormTipoProjecto As New RegTipoProjecto With {
            .Tag = "AlterarTipoProjecto"
        }
        FormTipoProjecto.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirTrabalhoPendente()
        Dim FormTrabPend As New Reg1 With {
            .Tag = "AlterarTrabPendente"
        }
        ' No code is passed here; the dialog gets only its Tag.
        FormTrabPend.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirUnidadeReferência()
        Dim FormUndRef As New RegUndRef With {
            .Tag = "AlterarUndRef"
        }
        FormUndRef.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub AbrirUtilizador()
        Dim FormUtilizador As New RegUtilizador With {
            .Tag = "AbrirUtilizador"
        }
        FormUtilizador.ShowDialog()
        LVParam.Select()
        LVParam.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Makes the first selected currency the global one. After a Yes, the database updates run in a
    ''' fixed order, and the list display changes only if the first update succeeded.
    ''' </summary>
    Public Sub ActivarMoedaGlobal()
        Dim Comando As String = String.Empty

        With LVParam.SelectedItems.Item(0)
            ' The confirmation shows the code and the description from sub-item 1, with No as the
            ' default button, so pressing Enter cancels.
            If MsgBox(Funções.LoadString("F4243") & " (" & .Text & " - " & .SubItems.Item(1).Text & ") " & Funções.LoadString("F4244"), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = vbYes Then
                Dim AtributosCap(1) As ObsaRen.Functions.Param

                ' The new global currency gets rate 1 and its flag set; every later step depends
                ' on this update returning True.
                AtributosCap(0).Campo = "VlrMoeda_"
                AtributosCap(0).Tipo = DbType.Double
                AtributosCap(0).Valor = 1
                AtributosCap(1).Campo = "FlgMoeda_"
                AtributosCap(1).Tipo = DbType.Boolean
                AtributosCap(1).Valor = True
                If Funções.BDActualizar("Moedas", AtributosCap, "CodMoeda_ = '" & Funções.FixString(.Text) & "'") Then
                    Dim AtributosAnt(0) As ObsaRen.Functions.Param

                    AtributosAnt(0).Campo = "FlgMoeda_"
                    AtributosAnt(0).Tipo = DbType.Boolean
                    AtributosAnt(0).Valor = False
                    ' Clears the flag on every other currency, so the selected one is the only
                    ' flagged row. The results of this update and of those after it are not
                    ' examined.
                    Funções.BDActualizar("Moedas", AtributosAnt, "CodMoeda_ <> '" & Funções.FixString(.Text) & "'")

                    Dim Atributos(0) As ObsaRen.Functions.Param

                    Atributos(0).Campo = "CodMoeda_"
                    Atributos(0).Tipo = DbType.String
                    Atributos(0).Valor = .Text
                    ' The same currency code is written to Armazem, CenCusto and Options, each
                    ' with an empty condition string.
                    Funções.BDActualizar("Armazem", Atributos, "")
                    Funções.BDActualizar("CenCusto", Atributos, "")
                    Funções.BDActualizar("Options", Atributos, "")

                    ' For record types A, H, M, O and U, the local-currency values are copied from
                    ' the base values and the rate is set to 1. ToDecimal(1) joins the text as
                    ' "1", so a record with ValAptReg 250 ends with ValAptRegLoc 250.
                    Comando = "UPDATE Cadap SET CodMoeda_ = '" & Funções.FixString(.Text) & "', VlrMoeda_ = " & System.Convert.ToDecimal(1, Globalization.CultureInfo.InvariantCulture) & ", ValAptRegLoc = ValAptReg, ValIvaRegLoc = ValIvaReg, ValVliRegLoc = ValVliReg WHERE CodTipReg IN ('A', 'H', 'M', 'O', 'U')"
                    Funções.BDActualizar(Comando)

                    ' With no WHERE clause, every expense row gets its local amounts copied from
                    ' the base amounts.
                    Comando = "UPDATE Gastos SET VlrGastosLoc = VlrGastos, IvaGastosLoc = IvaGastos, VliGastosLoc = VliGastos, ImpGastosLoc = ImpGastos"
                    Funções.BDActualizar(Comando)

                    ' Sub-item 2 shows the rate and is set to "1" to match the database.
                    .SubItems.Item(2).Text = "1"
                    ' Every item goes back to the normal font before the new global one is made
                    ' bold, so only one row appears bold.
                    For Each ItemMoeda As ListViewItem In LVParam.Items
                        ItemMoeda.Font = LVParam.Font
                    Next
                    .Font = New Font(LVParam.Font.Name, LVParam.Font.Size, FontStyle.Bold)

                    MoedaGlobal.Enabled = False
                    MoedaGlobalMenuItem.Enabled = False

                    ' RegAlterado is set only on this success path, after the list display has
                    ' been updated.
                    Principal.RegAlterado = True
                End If
            End If
        End With
    End Sub

#End Region

End Class
