' A form for entering and editing a request that carries articles, observations and messages. Its
' Tag picks the mode: the open, include and select variants each load or create the record in
' their own way. Load fetches every caption through Funções.LoadString and sets up the list views
' and their sorters. It then dispatches on Tag to AbrirPedido, AbrirPedidoArtigos, LerPedido or
' IncluirPedido. Aplicar saves through GravarPedido only after a PCMP01 module access check.
' Cancelling or closing calls ApagarPedido in the include modes and ApagarArtigo in the select
' modes, and clears the shared DS dataset when that call succeeds.
Imports GalteTra.General
Imports GalteTra.Pedidos
Imports GalteTra.Clientes
Imports GalteTra.Stocks
Imports GalteTra.OrdensdeTrabalho
Imports WindowsControl
Imports ObsaRen
Imports System.ComponentModel

Partial Public Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each image is added under a string key from "0" to "7" in the order shown, so each image's
    ''' index in the list equals its key.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.ImageList.Images.Add("0", My.Resources.OTCinzento)
        Me.ImageList.Images.Add("1", My.Resources.OTAmarela)
        Me.ImageList.Images.Add("2", My.Resources.OTVerde)
        Me.ImageList.Images.Add("3", My.Resources.MailAberto)
        Me.ImageList.Images.Add("4", My.Resources.Mail)
        Me.ImageList.Images.Add("5", My.Resources.OTEmCurso)
        Me.ImageList.Images.Add("6", My.Resources.EncRecTot)
        Me.ImageList.Images.Add("7", My.Resources.OTDataLimite)
    End Sub

#Region " Variáveis Publicas da Janela "

#End Region

#Region " Variáveis Privadas do Sistema "

    ''' <summary>
    ''' Set to False while Aplicar resets the window and creates the next request in
    ''' IncluirPedidoArtigos mode, then set back to True.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Shared dataset; it is cleared whenever the window is cancelled or closed after its open data
    ''' is no longer needed.
    ''' </summary>
    Private DS As New DataSet
    Private Funções As New Functions
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

#End Region

#Region " Variáveis Privadas da Janela "

    Private RegUtilizador As New Parametros.Funcionario
    ''' <summary>
    ''' Each ListViewSorter below is a separate instance, so every list keeps its own sort column
    ''' and order.
    ''' </summary>
    Private PesqEncomenda As Boolean
    Private NovoPedido As Boolean = True
    ''' <summary>
    ''' Set to True by Concluir when the request is marked as concluded.
    ''' </summary>
    Private PedConcluido As Boolean = False
    Private CSArtigosEnc As New ListViewSorter
    Private CSArtigosPed As New ListViewSorter
    Private CSOutrosEnc As New ListViewSorter
    Private CSOutrosPed As New ListViewSorter
    Private CSMensagens As New ListViewSorter
    Private LVFocusArtigos As String = String.Empty

#End Region

#Region " Load Form "

    ''' <summary>
    ''' Principal.Produto is copied into Funções, Parametros and Propriedades before any caption is
    ''' loaded or any date is formatted, because every later LoadString and DateFormat use goes
    ''' through these three objects.
    ''' </summary>
    Private Sub RegPedidoCmpNovo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.AcceptButton = OK
        Me.CancelButton = Cancelar
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Me.Text = .LoadString("F3280")
            Me.LBTitulo.Text = .LoadString("F1663") & ":"
            Me.LBNroPedido.Text = .LoadString("F3281") & ":"
            Me.LBDataPedido.Text = .LoadString("F3282") & ":"
            Me.LBEstado.Text = .LoadString("F0095") & ":"
            Me.LBDataConclusao.Text = .LoadString("F1711") & ":"
            Me.Concluir.Text = .LoadString("F1712")
            Me.LBUtilizador.Text = .LoadString("F0579") & ":"
            Me.TBArtigos.Text = .LoadString("F0431")
            Me.LBCustoTotalArtigos.Text = .LoadString("F0672") & ":"
            Me.TBObs.Text = .LoadString("F0134")
            Me.TBMensagens.Text = .LoadString("F2217")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")
            Me.IncluirMenuItem.Text = .LoadString("F0047")
            Me.AbrirMenuItem.Text = .LoadString("F0086")
            Me.ExcluirMenuItem.Text = .LoadString("F0089")
            Me.IncluirMensagemMenuItem.Text = .LoadString("F0047")
            Me.AbrirMensagemMenuItem.Text = .LoadString("F0086")
            Me.ResponderMensagemMenuItem.Text = .LoadString("F2242")
            Me.ExcluirMensagemMenuItem.Text = .LoadString("F0089")
        End With

        'Carrega o Detalhe do ListView
        Me.LVArt = Me.LVPedArtigos
        With Me.LVPedArtigos
            ' ListView.Clear removes the columns as well as the items, so the nine columns added
            ' next are never appended to existing ones.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0102"), 55, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0045"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3607"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2725"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2726"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0013"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0928"), 120, HorizontalAlignment.Left)
            ' Articles of the request are compared as numbers, not as dates, on column 0 in
            ' ascending order; the single Sort call applies that order to whatever the list
            ' already holds.
            Me.CSArtigosPed.Data = False
            Me.CSArtigosPed.Numeric = True
            Me.CSArtigosPed.SortColumn = 0
            Me.CSArtigosPed.Order = SortOrder.Ascending
            .ListViewItemSorter = Me.CSArtigosPed
            .Sort()
        End With

        'Carrega o Detalhe do ListView
        With Me.LVEncArtigos
            ' Same column and sorter setup as the request articles list, but with its own sorter
            ' instance and five columns.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F2688"), 165, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0013"), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0103"), 100, HorizontalAlignment.Right)
            Me.CSArtigosEnc.Data = False
            Me.CSArtigosEnc.Numeric = True
            Me.CSArtigosEnc.SortColumn = 0
            Me.CSArtigosEnc.Order = SortOrder.Ascending
            .ListViewItemSorter = Me.CSArtigosEnc
            .Sort()
        End With

        'Carrega o Detalhe das Mensagens
        Me.LVMsg = Me.LVMensagens
        With Me.LVMensagens
            ' This list is not cleared first, so its three columns are added to whatever columns
            ' the designer gave it.
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0122"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2223"), 385, HorizontalAlignment.Left)
            ' Messages are compared as dates on column 1 and sorted descending, so the most recent
            ' date comes first.
            Me.CSMensagens.Data = True
            Me.CSMensagens.Numeric = False
            Me.CSMensagens.SortColumn = 1
            Me.CSMensagens.Order = SortOrder.Descending
            .ListViewItemSorter = Me.CSMensagens
            .Sort()
        End With

        'Préenche a Mensagem do botão
        With Me.ToolTip
            .SetToolTip(Me.IncluirArtigo, Funções.LoadString("F0047"))
            .SetToolTip(Me.AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(Me.ExcluirArtigo, Funções.LoadString("F0089"))
            .SetToolTip(Me.IncluirMensagem, Funções.LoadString("F0047"))
            .SetToolTip(Me.AbrirMensagem, Funções.LoadString("F0086"))
            .SetToolTip(Me.ResponderMensagem, Funções.LoadString("F2242"))
            .SetToolTip(Me.ExcluirMensagem, Funções.LoadString("F0089"))
        End With

        'Colocação da Janela no modo de Abrir
        If (Me.Tag = "AbrirPedido") Then
            Me.Text = Funções.LoadString("F3280")
            AbrirPedido()
            Aplicar.Enabled = False
        End If

        'Colocação da Janela no modo de Abrir
        If (Me.Tag = "AbrirPedidoArtigos") Then
            Me.Text = Funções.LoadString("F3280")
            AbrirPedidoArtigos()
            Aplicar.Enabled = False
        End If

        'Colocação da Janela no modo de Incluir
        If (Me.Tag = "IncluirPedido") Then
            ' In the include modes there is a single record, so the record navigation buttons and
            ' the Registo counter are hidden.
            Me.Text = Funções.LoadString("F3283")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            LerPedido()
            Me.ActiveControl = Titulo
            Aplicar.Enabled = False
        End If

        'Colocação da Janela no modo de Incluir
        If (Me.Tag = "IncluirPedidoArtigos") Then
            Me.Text = Funções.LoadString("F3283")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            ' Unlike the other include modes, this one fills its own defaults instead of calling
            ' LerPedido. These are today's date in Propriedades.DateFormat, state "P" with its
            ' caption, and the current user's employee code. VerificarEstadoPedido and
            ' CarregarFuncionario then refresh the dependent fields.
            Me.DataPedido.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Me.Estado.Tag = "P"
            Me.Estado.Text = Funções.LoadString("F1713")
            VerificarEstadoPedido()
            Me.Utilizador.Tag = Principal.Utilizador.CodFuncionario
            CarregarFuncionario()
            Me.ActiveControl = Titulo
            'Verifica se há erro na inserção do pedido
            If (Not IncluirPedido()) Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
            Aplicar.Enabled = False
        End If

        'Colocação da Janela no modo de Incluir
        If (Me.Tag = "IncluirPedidoPedidosMat") Then
            Me.Text = Funções.LoadString("F3283")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            LerPedido()
            Me.ActiveControl = Titulo
            Aplicar.Enabled = False
        End If

        'Colocação da Janela no modo de Incluir
        If (Me.Tag = "IncluirPedidoReporStock") Then
            Me.Text = Funções.LoadString("F3283")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            LerPedido()
            Me.ActiveControl = Titulo
            Aplicar.Enabled = False
        End If

        'Colocação da Janela no modo de Selecionar
        If (Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat") Then
            Me.Text = Funções.LoadString("F3283")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            LerPedido()
            Me.ActiveControl = Titulo
            Aplicar.Enabled = False
        End If

    End Sub

#End Region

#Region " Form Closing "

    Private Sub RegPedidoCmpNovo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' This runs when the user closes the window (not when OK or Cancel closes it). In the
        ' Incluir modes the request record is deleted again through ApagarPedido. And is not
        ' short-circuited, so every Tag comparison is evaluated.
        If (FechadoPeloUtilizador(Me, e) And (Me.Tag = "IncluirPedido" Or Me.Tag = "IncluirPedidoPedidosMat" Or Me.Tag = "IncluirPedidoReporStock" Or Me.Tag = "IncluirPedidoArtigos")) Then
            If (ApagarPedido()) Then
                DS.Clear()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If

        ' In the select modes a user close calls ApagarArtigo instead of ApagarPedido; the outcome
        ' decides between Cancel and None in the same way.
        If (FechadoPeloUtilizador(Me, e) And (Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat")) Then
            If (ApagarArtigo()) Then
                DS.Clear()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If

    End Sub

#End Region

#Region " Abrir Artigo do Pedido "

    Private Sub AbrirArtigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirMenuItem.Click, AbrirArtigo.Click

        'Abre um artigo
        If (Me.LVPedArtigos.SelectedItems.Count <> 0) Then
            AbrirPedidoArtigo()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.LVPedArtigos.Select()
            Me.LVPedArtigos.Focus()
        End If

    End Sub

#End Region

#Region " Abrir Mensagem do Pedido "

    Private Sub AbrirMensagem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirMensagem.Click, AbrirMensagemMenuItem.Click
        ' Pending window messages, such as the closing of the context menu, are processed before
        ' AbrirPedidoMensagem runs.
        Application.DoEvents()
        AbrirPedidoMensagem()
    End Sub

#End Region

#Region " Aplicar "

    ''' <summary>
    ''' Every mode first checks access to module PCMP01, with True as the third argument, before
    ''' calling GravarPedido. Aplicar is disabled only when the save succeeds, so a failed save
    ''' leaves it enabled to try again.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        If (Me.Tag = "AbrirPedido") Then
            'Escolhe o Modo de Gravação
            If (Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True) Then
                'Aplica as alterações
                If (GravarPedido() = True) Then
                    'Desactiva a opção Aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If (Me.Tag = "AbrirPedidoArtigos") Then
            'Escolhe o Modo de Gravação
            If (Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True) Then
                'Aplica as alterações
                If (GravarPedido() = True) Then
                    'Desactiva a opção Aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

        'Grava os dados e limpa a informação da janela
        If (Me.Tag = "IncluirPedido" Or Me.Tag = "IncluirPedidoPedidosMat" Or Me.Tag = "IncluirPedidoReporStock") Then
            'Escolhe o Modo de Gravação
            If (Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True) Then
                'Aplica as alterações
                If (GravarPedido() = True) Then
                    'Desactiva a opção Aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

        'Grava os dados e limpa a informação da janela
        If (Me.Tag = "IncluirPedidoArtigos") Then
            'Escolhe o Modo de Gravação
            If (Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True) Then
                'Aplica as alterações
                If (GravarPedido() = True) Then
                    ' After a successful save the window is reset and a new request is created at
                    ' once, so the user can enter several in a row. Alterar is False for the whole
                    ' reset and is restored at the end.
                    Me.Alterar = False

                    'Limpa a informação da janela
                    Me.Titulo.Text = ""
                    ' The defaults match the ones set in Load for this mode: today's date, state
                    ' "P" and its caption, then a state refresh.
                    Me.DataPedido.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    Me.HoraPedido.Text = ""
                    Me.Estado.Tag = "P"
                    Me.Estado.Text = Funções.LoadString("F1713")
                    VerificarEstadoPedido()
                    Me.DataConclusao.Text = ""
                    Me.HoraConclusao.Text = ""
                    Me.LVPedArtigos.Items.Clear()
                    Me.LVEncArtigos.Items.Clear()
                    Me.Observacoes.Text = ""
                    Me.LVMensagens.Items.Clear()
                    Me.Mensagem.Text = ""

                    'Verifica se há erro na inserção do pedido
                    If (Not IncluirPedido()) Then
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                    Me.Alterar = True
                    'Desactiva a opção Aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

        ' The select modes save like the other modes; their cleanup on cancel is what differs.
        If (Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat") Then
            'Escolhe o Modo de Gravação
            If (Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True) Then
                'Aplica as alterações
                If (GravarPedido() = True) Then
                    'Desactiva a opção Aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

    End Sub

#End Region

#Region " Cancelar "

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' The open modes only discard the loaded data, because the stored request already existed
        ' before the window opened.
        If (Me.Tag = "AbrirPedido") Then
            Me.DS.Clear()
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

        If (Me.Tag = "AbrirPedidoArtigos") Then
            Me.DS.Clear()
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

        ' The include modes created a record when they opened, so cancelling deletes it again. If
        ' ApagarPedido fails, DialogResult becomes None, which leaves the modal window open.
        If (Me.Tag = "IncluirPedido" Or Me.Tag = "IncluirPedidoPedidosMat" Or Me.Tag = "IncluirPedidoReporStock" Or Me.Tag = "IncluirPedidoArtigos") Then
            If (ApagarPedido()) Then
                Me.DS.Clear()
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If

        ' The select modes undo with ApagarArtigo; a failure keeps the window open through
        ' DialogResult None.
        If (Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat") Then
            If (ApagarArtigo()) Then
                Me.DS.Clear()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

#End Region

#Region " Menu Principal / Listagem "

    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening, CMMensagems.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag keeps its value between calls, so it can tell the nested Opening raised
        ' by Show apart from the first one.
        If NoRato Then Exit Sub
        Dim ml As New ContextMenuStrip
        ' sender is whichever of CMListagem or CMMensagems is opening; the menu is shown at the
        ' current mouse position on the screen.
        ml = sender
        NoRato = True
        ml.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
        NoRato = False
    End Sub

#End Region

#Region " Concluir "

    ''' <summary>
    ''' Concluding needs the same PCMP01 access as saving. State "N" keeps its code, while "T"
    ''' becomes "H". Both record the current date and time as the conclusion and enable Aplicar so
    ''' the change can be saved. Any other state does nothing. For example, a request in state "T"
    ''' concluded at 14:05 gets Tag "H" and HoraConclusao "14:05".
    ''' </summary>
    Private Sub Concluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Concluir.Click
        If (Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True) Then
            If (Me.Estado.Tag = "N") Then
                Me.PedConcluido = True
                Me.DataConclusao.Text = Now.ToString(Propriedades.DateFormat)
                Me.HoraConclusao.Text = Now.ToString("HH:mm")
                VerificarEstadoPedido()
                Me.Aplicar.Enabled = True
            End If
            ' Checked after the "N" branch. That branch leaves the Tag as "N", so both branches
            ' can never run on one click.
            If (Me.Estado.Tag = "T") Then
                Me.Estado.Tag = "H"
                Me.PedConcluido = True
                Me.DataConclusao.Text = Now.ToString(Propriedades.DateFormat)
                Me.HoraConclusao.Text = Now.ToString("HH:mm")
                VerificarEstadoPedido()
                Me.Aplicar.Enabled = True
            End If
        End If
    End Sub

#End Region

#Region " Formatação da Custo Total "

    ''' <summary>
    ''' The rectangle is one pixel smaller than the control in each direction so the right and
    ''' bottom edges fall inside it. For example, a 100 by 20 control gets a rectangle of 99 by 19
    ''' at the origin, which covers pixels 0 to 99 across. Width and height are read late-bound from
    ''' sender.
    ''' </summary>
    Private Sub CustoTotalArtigos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CustoTotalArtigos.Paint
        Dim myRectangle As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, myRectangle)
    End Sub

#End Region

End Class
