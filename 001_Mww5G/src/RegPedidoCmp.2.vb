' Runs a Windows Forms window that shows one record across item, other-cost, order, message and
' note lists, with approval, apply and cancel actions. On load it fills every caption from
' Funções.LoadString, builds each list's columns with its own ListViewSorter, and then calls
' AbrirPedido in a way that depends on the form's Tag. Buttons and their matching menu items share
' handlers. Most of them first call VerificarAcesso with a code and then pass the work to a helper
' such as GravarPedido or ExcluirPedidoEncomenda. Aplicar.Enabled serves as the pending-changes
' flag: edits and approval set it, while Load and a successful save clear it.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ObsaRen.Functions
Imports ObsaRen.Database_Constantes

Imports WindowsControl
Imports GalteTra.ConstDB_SQL
Imports ObsaRen
Imports ObsaRen.Parametros
Imports ObsaRen.DadosProduto
Imports GalteTra

Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each helper object below gets Principal.Produto when the form instance is created, before
    ''' the constructor body runs.
    ''' </summary>
    Public DscParam As New DscParametros
    Public Encomenda As New Encomendas With {.Produto = Principal.Produto}
    Public Funções As New Functions With {.Produto = Principal.Produto}
    Public Parametros As New Parametros With {.Produto = Principal.Produto}
    Public Propriedades As New Properties With {.Produto = Principal.Produto}

#Region "Controlo Menu"
    ''' <summary>
    ''' The two toggle images for the notes panel; only ImgExpand is assigned here, which matches
    ''' Panel2 starting collapsed in Load.
    ''' </summary>
    Private ImgCollapse As Bitmap = My.Resources.Collapse
    Private ImgExpand As Bitmap = My.Resources.Expand
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

#End Region

    Private ReadOnly RegUtilizador As New ObsaRen.Parametros.Funcionario
    Private Alterar As Boolean = True
    Private ArtigosPedidos As Boolean
    Private ArtigosPendentes As Boolean
    Private ArtigosRecepcionados As Boolean
    Private ArtigosRejeitados As Boolean
    Private CatRequisitante As Integer
    Private CodCliente As String
    Private CodFuncionario As String
    Private DatEnc As Date
    ''' <summary>
    ''' This literal has no date part, so it equals the default Date value; it stays there until
    ''' Aprovar_Click stores the approval moment.
    ''' </summary>
    Private DatAprPedido As Date = #12:00:00 AM#
    Private EstadoOrigem As String = String.Empty
    ''' <summary>
    ''' Starts at 2 but is overwritten from Propriedades.Idioma at the start of Load.
    ''' </summary>
    Private Idioma As Integer = 2
    Private PedConcluido As Boolean = False
    Private PedRepStock As Boolean = False
    ''' <summary>
    ''' A list field separate from the single Encomenda object above; Load clears it before any
    ''' record is opened.
    ''' </summary>
    Private Encomendas As New List(Of EncNovas)
    Private RemessasFinais As New List(Of Integer)
    ''' <summary>
    ''' One sorter per list view, so each list keeps its own sort column and direction between
    ''' header clicks.
    ''' </summary>
    Private CSArtigos As New ListViewSorter
    Private CSOutros As New ListViewSorter
    Private CSEncomendas As New ListViewSorter
    Private CSMensagens As New ListViewSorter
    Private CSNotas As New ListViewSorter

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        With ImageList
            ' Images are added in order with keys "0" to "11", so each image's string key matches
            ' its numeric index in the ImageList.
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVerde)
            .Images.Add("3", My.Resources.MailAberto)
            .Images.Add("4", My.Resources.Mail)
            .Images.Add("5", My.Resources.OTEmCurso)
            .Images.Add("6", My.Resources.OTDataLimite)
            .Images.Add("7", My.Resources.EncRecTot)
            .Images.Add("8", My.Resources.EncRecPar)
            .Images.Add("9", My.Resources.ObjectoInactivo)
            .Images.Add("10", My.Resources.EncPreparada)
            .Images.Add("11", My.Resources.EncPreparacao)
        End With

        ' The notes toggle shows the expand image at first, which matches SCNotas.Panel2Collapsed
        ' being set True in Load.
        NotaVer.Image = ImgExpand
        VerNotaMenuItem.Image = ImgExpand
    End Sub

    Private Sub RegPedidoCmp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only when FechadoPeloUtilizador returns true does the ApagarEncomendas result decide the
        ' DialogResult: Cancel if it returned True, None otherwise.
        If FechadoPeloUtilizador(Me, e) Then
            If ApagarEncomendas() = True Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every caption comes from a resource key, so the same key (for example "F0086" for every open
    ''' action) gives the same text on several controls.
    ''' </summary>
    Private Sub RegPedidoCmp_Load(sender As Object, e As EventArgs) Handles Me.Load
        Idioma = Propriedades.Idioma
        With Funções
            Text = .LoadString("F3280")
            LBTitulo.Text = .LoadString("F3317") & ":"
            LBNroPedido.Text = .LoadString("F3319") & ":"
            LBDataPedido.Text = .LoadString("F3318") & ":"
            LBEstado.Text = .LoadString("F0095") & ":"
            Aprovar.Text = .LoadString("F1697")
            Rejeitar.Text = .LoadString("F1698")
            LBDataConclusao.Text = .LoadString("F1711") & ":"
            LBUtilizador.Text = .LoadString("F0122") & ":"
            TBArtigos.Text = .LoadString("F0431")
            LBCustoArtigos.Text = .LoadString("F0673") & ":"
            LBCustoTotalArtigos.Text = .LoadString("F0672") & ":"
            TBOutros.Text = .LoadString("F0674")
            LBCustoOutros.Text = .LoadString("F0675") & ":"
            LBCustoTotalOutros.Text = .LoadString("F0672") & ":"
            TBObs.Text = .LoadString("F0134")
            TBEncomendas.Text = .LoadString("F2658")
            TBMensagens.Text = .LoadString("F2217")
            TBNotas.Text = .LoadString("F3895")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            IncluirArtigoMenuItem.Text = .LoadString("F0202")
            SubstituirArtigoMenuItem.Text = .LoadString("F4473")
            AbrirArtigoMenuItem.Text = .LoadString("F0086")
            RemessaFinalMenuItem.Text = .LoadString("F2811")
            AbrirOutroMenuItem.Text = .LoadString("F0086")
            CMEncIncluirEnc.Text = .LoadString("F2718")
            CMEncSelEnc.Text = .LoadString("F3320")
            IncluirEncMenuItem.Text = .LoadString("F0047")
            AbrirEncMenuItem.Text = .LoadString("F0086")
            ExcluirEncMenuItem.Text = .LoadString("F0089")
            NovaEncMenuItem.Text = .LoadString("F2718")
            SelEncMenuItem.Text = .LoadString("F3320")
            IncluirMensagemMenuItem.Text = .LoadString("F0047")
            AbrirMensagemMenuItem.Text = .LoadString("F0086")
            ResponderMensagemMenuItem.Text = .LoadString("F2242")
            ExcluirMensagemMenuItem.Text = .LoadString("F0089")
            IncluirNotaMenuItem.Text = .LoadString("F0047")
            AbrirNotaMenuItem.Text = .LoadString("F0086")
            ExcluirNotaMenuItem.Text = .LoadString("F0089")
            VerNotaMenuItem.Text = .LoadString("F4326")
        End With

        ' Clear removes any existing columns and items before the columns are rebuilt; column
        ' order here must match the Case numbers in LVArtigos_ColumnClick.
        LVArt = LVArtigos
        With LVArt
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
            ' The initial sort is ascending on column 0 with Data off and Numeric on, which is the
            ' same setting the column-click handler uses for column 0.
            CSArtigos.Data = False
            CSArtigos.Numeric = True
            CSArtigos.SortColumn = 0
            CSArtigos.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With

        ' Including or replacing items starts disabled on every load.
        IncluirArtigo.Enabled = False
        IncluirArtigoMenuItem.Enabled = False
        SubstituirArtigo.Enabled = False
        SubstituirArtigoMenuItem.Enabled = False

        LVOut = LVOutros
        With LVOut
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0102"), 55, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 190, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2727"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2728"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0928"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0134"), 80, HorizontalAlignment.Left)
            CSOutros.Data = False
            CSOutros.Numeric = True
            CSOutros.SortColumn = 0
            CSOutros.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSOutros
            .Sort()
        End With

        LVEnc = LVEncomendas
        With LVEnc
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F2688"), 165, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0103"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0134"), 80, HorizontalAlignment.Left)
            CSEncomendas.Data = False
            CSEncomendas.Numeric = True
            CSEncomendas.SortColumn = 0
            CSEncomendas.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSEncomendas
            .Sort()
        End With

        LVMsg = LVMensagens
        With LVMsg
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0122"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2223"), 385, HorizontalAlignment.Left)
            ' Messages sort with Data on and Numeric off, newest-first by column 1 in descending
            ' order, unlike the three lists above, which sort ascending on column 0.
            CSMensagens.Data = True
            CSMensagens.Numeric = False
            CSMensagens.SortColumn = 1
            CSMensagens.Order = Windows.Forms.SortOrder.Descending
            .ListViewItemSorter = CSMensagens
            .Sort()
        End With

        LVNot = LVNotas
        With LVNotas
            .Clear()
            .Columns.Add(Funções.LoadString("F0104"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 275, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0659"), 275, HorizontalAlignment.Left)
            ' Notes likewise sort with Data on, descending, but on column 0.
            CSNotas.Data = True
            CSNotas.Numeric = False
            CSNotas.SortColumn = 0
            CSNotas.Order = Windows.Forms.SortOrder.Descending
            .ListViewItemSorter = CSNotas
            .Sort()
            ' TBNotas.Tag records which notes control last had focus; it starts with the list's
            ' name, and DscNota_GotFocus replaces it with the text box's name.
            TBNotas.Tag = .Name
        End With
        SCNotas.Panel2Collapsed = True

        With ToolTip
            .SetToolTip(IncluirArtigo, Funções.LoadString("F0202"))
            .SetToolTip(SubstituirArtigo, Funções.LoadString("F4473"))
            .SetToolTip(AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(AbrirOutro, Funções.LoadString("F0086"))
            .SetToolTip(IncluirEncomenda, Funções.LoadString("F0047"))
            .SetToolTip(AbrirEncomenda, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirEncomenda, Funções.LoadString("F0089"))
            .SetToolTip(IncluirMensagem, Funções.LoadString("F0047"))
            .SetToolTip(AbrirMensagem, Funções.LoadString("F0086"))
            .SetToolTip(ResponderMensagem, Funções.LoadString("F2242"))
            .SetToolTip(ExcluirMensagem, Funções.LoadString("F0089"))
            .SetToolTip(IncluirNota, Funções.LoadString("F0047"))
            .SetToolTip(AbrirNota, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirNota, Funções.LoadString("F0089"))
            .SetToolTip(NotaVer, Funções.LoadString("F4326"))
        End With

        ' The form's Tag picks the opening mode, and each recognised value calls AbrirPedido. If
        ' the Tag matches none of them, no record is opened.
        Encomendas.Clear()
        If Tag = "AbrirPedido" Then
            AbrirPedido()
            ActiveControl = LVArtigos
        End If
        If Tag = "AbrirPedidoArtigo" Then
            ' When opened for a single item, the record navigation buttons and counter are hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            AbrirPedido()
            ActiveControl = LVArtigos
        End If
        If Tag = "AbrirPedidoEncomenda" Then
            AbrirPedido()
            ActiveControl = LVArtigos
        End If
        If Tag = "AbrirPedidoOutro" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            AbrirPedido()
            ' Switches to the second tab; DoEvents lets the tab change finish before focus moves
            ' to LVOutros on that page.
            TBPedido.SelectedIndex = 1
            Application.DoEvents()
            ActiveControl = LVOutros
        End If
        If Tag = "AbrirPedidoParam" Then
            AbrirPedido()
            ActiveControl = LVArtigos
        End If
        ' Disabled last, so the form always opens with no pending changes, whatever the loading
        ' steps did to the button.
        Aplicar.Enabled = False
    End Sub

    Private Sub AbrirArtigo_Click(sender As Object, e As EventArgs) Handles AbrirArtigoMenuItem.Click, AbrirArtigo.Click
        AbrirPedidoArtigo()
    End Sub

    Private Sub AbrirEncomenda_Click(sender As Object, e As EventArgs) Handles AbrirEncomenda.Click, AbrirEncMenuItem.Click
        AbrirPedidoEncomenda()
    End Sub

    Private Sub AbrirMensagem_Click(sender As Object, e As EventArgs) Handles AbrirMensagemMenuItem.Click, AbrirMensagem.Click
        AbrirPedidoMensagem()
    End Sub

    Private Sub AbrirNota_Click(sender As Object, e As EventArgs) Handles AbrirNota.Click, AbrirNotaMenuItem.Click
        AbrirPedidoNota()
    End Sub

    Private Sub AbrirOutro_Click(sender As Object, e As EventArgs) Handles AbrirOutro.Click, AbrirOutroMenuItem.Click
        AbrirPedidoOutro()
    End Sub

    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        ' The third argument True is passed to every VerificarAcesso call in this form; a False
        ' result ends the handler with no other effect.
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        If GravarPedido() Then
            ' The button stays enabled when GravarPedido returns False, so the user can try again.
            Aplicar.Enabled = False
        End If
    End Sub

    Private Sub Aprovar_Click(sender As Object, e As EventArgs) Handles Aprovar.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC004", True) = False Then Exit Sub
        ' Approval needs both the ENC003 and ENC004 access codes. It only changes the form:
        ' Estado.Tag becomes "A", the approver's code goes into AprovadoPor.Tag, and the time into
        ' DatAprPedido. Nothing is stored until Apply or save.
        Estado.Tag = "A"
        VerificarEstadoPedido()
        LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
        AprovadoPor.Tag = Principal.Utilizador.CodFuncionario
        AprovadoPor.Text = Principal.Utilizador.Texto
        DatAprPedido = Now
        Aplicar.Enabled = True
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Setting DialogResult on a modal form closes it; None keeps it open when ApagarEncomendas
        ' returns False.
        If ApagarEncomendas() Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
    End Sub

    Private Sub CMEncomenda_Opening(sender As Object, e As CancelEventArgs) Handles CMArtigos.Opening, CMMensagems.Opening, CMEncomenda.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CType(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CustoArtigos_Paint(sender As Object, e As PaintEventArgs) Handles CustoArtigos.Paint, CustoTotalArtigos.Paint, CustoOutros.Paint, CustoTotalOutros.Paint
        ' The handler serves four controls, and sender is late-bound to read their size. One pixel
        ' is taken off each side because DrawRectangle draws width+1 pixels; for a 100x20 control
        ' the border covers pixels 0 to 99 and 0 to 19.
        Dim RetGroup As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, RetGroup)
    End Sub

#Region "Nota"
    Private Sub DscNota_GotFocus(sender As Object, e As EventArgs) Handles DscNota.GotFocus
        TBNotas.Tag = DscNota.Name
    End Sub

    Private Sub DscNota_TextChanged(sender As Object, e As EventArgs) Handles DscNota.TextChanged
        ' Requiring focus and Alterar skips text set by code, so only typing marks the notes as
        ' changed (RegNotas) and enables Apply. The edited text is copied into the Notas entry
        ' whose CodIntNota equals the selected row's Tag.
        If Alterar And DscNota.Focused Then
            Aplicar.Enabled = True
            RegNotas = True
            ' A nonzero selection count converts to True here.
            If LVNotas.SelectedItems.Count Then
                Dim Selecionada = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                If Not Selecionada Is Nothing Then Selecionada.TxtNota = DscNota.Text
            End If
        End If
    End Sub
#End Region

    Private Sub ExcluirEncomenda_Click(sender As Object, e As EventArgs) Handles ExcluirEncomenda.Click, ExcluirEncMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = False Then Exit Sub
        ExcluirPedidoEncomenda()
    End Sub

    Private Sub ExcluirMensagem_Click(sender As Object, e As EventArgs) Handles ExcluirMensagem.Click, ExcluirMensagemMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        ExcluirPedidoMensagem()
    End Sub

    Private Sub ExcluirNota_Click(sender As Object, e As EventArgs) Handles ExcluirNota.Click, ExcluirNotaMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        If LVNotas.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F4328"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            ' DefaultButton2 makes No the default answer for the delete confirmation.
            If MsgBox(Funções.LoadString("F4331"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Dim Selecionada = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                If Not Selecionada Is Nothing Then
                    ' Entries with a negative CodIntNota are removed from Notas outright. All
                    ' others stay in the list with CodIntNota set to 0, so later code reading
                    ' Notas can tell them apart.
                    If Selecionada.CodIntNota < 0 Then
                        Notas.Remove(Selecionada)
                    Else
                        Selecionada.CodIntNota = 0
                    End If
                    Dim Idx = LVNotas.SelectedItems(0).Index
                    LVNotas.Items.RemoveAt(Idx)
                    If Not LVNotas.Items.Count = 0 Then
                        ' The same index is reselected, or the last row if the deleted row was the
                        ' last one. For example, deleting index 2 of 3 rows leaves 2 rows, so Idx
                        ' becomes 1.
                        If LVNotas.Items.Count <= Idx Then Idx = LVNotas.Items.Count - 1
                        LVNotas.Items(Idx).Selected = True
                        LVNotas.Items(Idx).Focused = True
                    End If
                    Funções.RedimListView(LVNotas)
                    RegNotas = True
                    Aplicar.Enabled = True
                End If
            End If
        End If
        ' Focus returns to the notes list on every path, including no selection and a declined
        ' confirmation.
        LVNotas.Select()
        LVNotas.Focus()
    End Sub
#Region "Artigo"
    Private Sub IncluirArtigo_Click(sender As Object, e As EventArgs) Handles IncluirArtigo.Click, IncluirArtigoMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        ' Adding an item needs both the ENC003 and MAT001 access codes.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) = False Then Exit Sub
        IncluirArtigoMestreArtigos()
    End Sub
#End Region

    Private Sub IncluirEncomenda_Click(sender As Object, e As EventArgs) Handles IncluirEncomenda.Click
        Dim X, Y As Integer
        ' The screen position is the form's Location plus the button's Location plus fixed
        ' offsets. For a form at (100,50) and a button at (400,10), the menu opens at (530,250).
        X = Location.X + IncluirEncomenda.Location.X + 30
        Y = Location.Y + IncluirEncomenda.Location.Y + 190
        CMIncluir.Show(X, Y)
    End Sub

    Private Sub IncluirMensagem_Click(sender As Object, e As EventArgs) Handles IncluirMensagem.Click, IncluirMensagemMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        IncluirPedidoMensagem()
    End Sub

    Private Sub IncluirNota_Click(sender As Object, e As EventArgs) Handles IncluirNota.Click, IncluirNotaMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = False Then Exit Sub
        ' Exit Sub inside Using still disposes the dialog; Apply is enabled only when the dialog
        ' returns OK.
        Using PedidoNota As New RegNota() With {.Tag = "IncluirReqCmp"}
            PedidoNota.ShowDialog()
            If PedidoNota.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
        End Using
        Aplicar.Enabled = True
    End Sub

    'Tratamento das ListViews
#Region "ListViews"
#Region "LVArtigos"
    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        ' Data is always off for this list; the case only picks numeric or text comparison, and
        ' columns 0, 2, 3, 4 and 6 compare as numbers.
        Select Case e.Column
            Case 0 'Numeric
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 1 'Alphanumeric
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 2 'Numeric
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 3 'Numeric
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 4 'Numeric
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 5 'Alphanumeric
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 6 'Numeric
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 7 'Alphanumeric
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 8 'Alphanumeric
                CSArtigos.Data = False
                CSArtigos.Numeric = False
        End Select
        ' Clicking the current column again flips its direction, while a new column always starts
        ' ascending. For example, two clicks on column 2 sort it ascending, then descending.
        If e.Column = CSArtigos.SortColumn Then
            ' Reverse the current Order
            CSArtigos.Order = IIf(CSArtigos.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = Windows.Forms.SortOrder.Ascending
        End If
        'Mudar o critério de ordenação e "Sort"
        LVArtigos.ListViewItemSorter = CSArtigos
        ' The sorter is reassigned before Sort so the list reorders with the updated column, order
        ' and comparison type.
        LVArtigos.Sort()
    End Sub

    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        ' A double-click with no selected row does nothing, so AbrirPedidoArtigo is reached only
        ' with a row selected.
        If LVArtigos.SelectedItems.Count = 0 Then Exit Sub
        AbrirPedidoArtigo()
    End Sub
#End Region
#End Region

End Class
