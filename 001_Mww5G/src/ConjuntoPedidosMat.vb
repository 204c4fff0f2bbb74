Imports ObsaRen

''' <summary>
''' The set (filter) dialog of the material requests window (PedidosMat), as ConjuntoPedidosCmp is
''' for purchase requests. Tag is the window's mode ("Pedidos" or "Artigos"), Armazem its warehouse.
''' Procurar puts the chosen states in the window's toolbar, lets the window build its state and
''' warehouse condition (VerificarCondPedidos) and adds the fields filled in here.
''' </summary>
Public Class ConjuntoPedidosMat
    Inherits System.Windows.Forms.Form

    Private Funções As New Functions
    Private Parametros As New Parametros
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As New Functions.Cliente

    Public Armazem As String = String.Empty

    Friend GBEstado As New GroupBox With {.Location = New Point(12, 160), .Size = New Size(340, 110)}
    Friend CBPendente As New CheckBox, CBAprovado As New CheckBox, CBRejeitado As New CheckBox
    Friend CBAtendimento As New CheckBox, CBAtendido As New CheckBox, CBConcluido As New CheckBox
    Friend CBArtPorReceber As New CheckBox, CBArtAtendimento As New CheckBox, CBArtParcial As New CheckBox, CBArtTotal As New CheckBox
    Friend NroPedido As New TextBox, TituloPedido As New TextBox, CodFuncionario As New TextBox, CodOT As New TextBox, CodObjecto As New TextBox
    Friend WithEvents CBCentroCusto As New CheckBox, CBCliente As New CheckBox
    Friend WithEvents CenCusto As New Button, Cliente As New Button
    Friend WithEvents CodCenCusto As New TextBox, CodCliente As New TextBox
    Friend WithEvents Procurar As New Button, Limpar As New Button
    ''' <summary>Captions read at Load, when the product is known: control, resource key, suffix.</summary>
    Private ReadOnly Textos As New List(Of (Controlo As Control, Chave As String, Sufixo As String))

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        KeyPreview = True
        ClientSize = New Size(364, 320)
        Dim Y As Integer = 12
        For Each Par In {({"F3182", NroPedido}), ({"F0122", CodFuncionario}), ({"F1663", TituloPedido}), ({"F0050", CodOT}), ({"F0051", CodObjecto})}
            Dim LB As New Label With {.Location = New Point(12, Y + 3), .AutoSize = True}
            Textos.Add((LB, Par(0), ":"))
            DirectCast(Par(1), TextBox).SetBounds(130, Y, 222, 20)
            Controls.Add(LB) : Controls.Add(DirectCast(Par(1), TextBox))
            Y += 26
        Next
        ' Cost centre and client rows sit below the text fields, each with its picker button.
        For Each Linha In {({CBCentroCusto, CenCusto, CodCenCusto, "F0052"}), ({CBCliente, Cliente, CodCliente, "F0053"})}
            DirectCast(Linha(0), CheckBox).SetBounds(12, Y, 20, 20)
            DirectCast(Linha(1), Button).SetBounds(32, Y - 2, 96, 23)
            Textos.Add((DirectCast(Linha(1), Button), Linha(3), ""))
            DirectCast(Linha(2), TextBox).SetBounds(130, Y, 222, 20)
            Controls.AddRange({DirectCast(Linha(0), Control), DirectCast(Linha(1), Control), DirectCast(Linha(2), Control)})
            Y += 26
        Next
        Textos.Add((GBEstado, "F1686", ""))
        GBEstado.Top = Y + 4
        Dim Estados As CheckBox() = {CBPendente, CBAprovado, CBRejeitado, CBAtendimento, CBAtendido, CBConcluido}
        Dim Chaves As String() = {"F1668", "F1669", "F1670", "F1671", "F1672", "F1673"}
        For I As Integer = 0 To 5
            Textos.Add((Estados(I), Chaves(I), ""))
            Estados(I).SetBounds(12 + (I \ 3) * 165, 20 + (I Mod 3) * 25, 160, 20)
            GBEstado.Controls.Add(Estados(I))
        Next
        Dim EstadosArt As CheckBox() = {CBArtPorReceber, CBArtAtendimento, CBArtParcial, CBArtTotal}
        Dim ChavesArt As String() = {"F3202", "F1671", "F3203", "F3204"}
        For I As Integer = 0 To 3
            Textos.Add((EstadosArt(I), ChavesArt(I), ""))
            EstadosArt(I).SetBounds(12 + (I \ 2) * 165, 20 + (I Mod 2) * 25, 160, 20)
            GBEstado.Controls.Add(EstadosArt(I))
        Next
        Controls.Add(GBEstado)
        Textos.Add((Limpar, "F0002", "")) : Limpar.SetBounds(196, GBEstado.Bottom + 10, 75, 23)
        Textos.Add((Procurar, "F0003", "")) : Procurar.SetBounds(277, GBEstado.Bottom + 10, 75, 23)
        Controls.AddRange({Limpar, Procurar})
        AcceptButton = Procurar
        ClientSize = New Size(364, Procurar.Bottom + 12)
    End Sub

    Private Sub ConjuntoPedidosMat_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>Tag picks the state boxes: request states for "Pedidos", item states for "Artigos".</summary>
    Private Sub ConjuntoPedidosMat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Text = Funções.LoadString("F0190")
        For Each T In Textos
            T.Controlo.Text = Funções.LoadString(T.Chave) & T.Sufixo
        Next
        For Each CB As CheckBox In {CBPendente, CBAprovado, CBRejeitado, CBAtendimento, CBAtendido, CBConcluido}
            CB.Visible = (CStr(Tag) <> "Artigos")
        Next
        For Each CB As CheckBox In {CBArtPorReceber, CBArtAtendimento, CBArtParcial, CBArtTotal}
            CB.Visible = (CStr(Tag) = "Artigos")
        Next
        CBCentroCusto_CheckedChanged(Nothing, Nothing)
        CBCliente_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub CBCentroCusto_CheckedChanged(sender As Object, e As EventArgs) Handles CBCentroCusto.CheckedChanged
        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(sender As Object, e As EventArgs) Handles CBCliente.CheckedChanged
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click
        With Principal.SelCentrosCusto
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If .ShowDialog() = DialogResult.OK Then
                CodCenCusto.Tag = DirectCast(.TVParam, System.Windows.Forms.TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    Private Sub Cliente_Click(sender As Object, e As EventArgs) Handles Cliente.Click
        With Principal.SelCliente
            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            .Filtro = True
            .Parametrização = False
            If .ShowDialog() = DialogResult.OK Then
                CodCliente.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus
        CodCenCusto.Tag = CodCenCusto.Text
        If CodCenCusto.Text <> "" Then CarregarCentroCusto()
    End Sub

    Private Sub CodCliente_LostFocus(sender As Object, e As EventArgs) Handles CodCliente.LostFocus
        CodCliente.Tag = CodCliente.Text
        If CodCliente.Text <> "" Then CarregarCliente()
    End Sub

    Private Sub CarregarCentroCusto()
        RegCentroCusto.CodCenCusto = CodCenCusto.Tag
        If Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
        Else
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
        End If
        CodCenCusto.Tag = RegCentroCusto.CodCenCusto
        CodCenCusto.Text = RegCentroCusto.Texto.ToUpper
    End Sub

    Private Sub CarregarCliente()
        RegCliente.CodCliente = CodCliente.Tag
        If Principal.LoginEntidade.CodeText <> "" Then
            Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
        Else
            Funções.CarregarCliente(RegCliente, Principal.Utilizador)
        End If
        CodCliente.Tag = RegCliente.CodCliente
        CodCliente.Text = RegCliente.Texto.ToUpper
    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    ''' <summary>Empties the fields; a login tied to a cost centre or client keeps that entity.</summary>
    Public Sub LimparFiltro()
        For Each T As TextBox In {NroPedido, TituloPedido, CodFuncionario, CodOT, CodObjecto, CodCenCusto, CodCliente}
            T.Tag = "" : T.Text = ""
        Next
        CBCentroCusto.Checked = (Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "")
        If CBCentroCusto.Checked Then CodCenCusto.Tag = Principal.LoginEntidade.CodeText : CodCenCusto.Text = Principal.LoginEntidade.ValueText
        CBCliente.Checked = (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "")
        If CBCliente.Checked Then CodCliente.Tag = Principal.LoginEntidade.CodeText : CodCliente.Text = Principal.LoginEntidade.ValueText
    End Sub

    ''' <summary>
    ''' Builds the requests window's conditions (SQL, report formula and the readable filter) and
    ''' closes with OK. Text fields are matched with LIKE on the code or its description.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim Ped As PedidosMat = Principal.PedArmazem
        With Ped
            Dim Todos As Boolean = CStr(Tag) = "Artigos" OrElse Not (CBPendente.Checked Or CBAprovado.Checked Or CBRejeitado.Checked Or CBAtendimento.Checked Or CBAtendido.Checked Or CBConcluido.Checked)
            .PedPendentes.Checked = CBPendente.Checked Or Todos
            .PedAprovados.Checked = CBAprovado.Checked Or Todos
            .PedRejeitados.Checked = CBRejeitado.Checked Or Todos
            .PedAtendimento.Checked = CBAtendimento.Checked Or Todos
            .PedAtendidos.Checked = CBAtendido.Checked Or Todos
            .PedConcluidos.Checked = CBConcluido.Checked Or Todos
            Dim NenhumArt As Boolean = Not (CBArtPorReceber.Checked Or CBArtAtendimento.Checked Or CBArtParcial.Checked Or CBArtTotal.Checked)
            .PedArtPorReceber.Checked = CBArtPorReceber.Checked Or NenhumArt
            .PedArtAtendimento.Checked = CBArtAtendimento.Checked Or NenhumArt
            .PedArtParcial.Checked = CBArtParcial.Checked Or NenhumArt
            .PedArtTotal.Checked = CBArtTotal.Checked
            .CodArmazem = Armazem
            .VerificarCondPedidos(False)

            Dim Filtros As New List(Of String())
            If NroPedido.Text <> "" Then Filtros.Add({"Req_Saida.NroReqInt", If(Integer.TryParse(NroPedido.Text, Nothing), CInt(NroPedido.Text).ToString("0000000"), NroPedido.Text), "F3221", ""})
            If CodFuncionario.Text <> "" Then Filtros.Add({"Req_Saida.CodFunCnr", CodFuncionario.Text, "F0849", "Funcionario.NomFunCnr"})
            If TituloPedido.Text <> "" Then Filtros.Add({"Req_Saida.DscPedTrb", TituloPedido.Text, "F3222", ""})
            If CodOT.Text <> "" Then Filtros.Add({"Req_Saida.CodOrdClb", CodOT.Text, "F0050", "Calibra.DscOrdClb"})
            If CodObjecto.Text <> "" Then Filtros.Add({"Req_Saida.CodObjeto", CodObjecto.Text, "F0051", "Objectos.DscObjeto"})
            If CBCentroCusto.Checked AndAlso CStr(CodCenCusto.Tag) <> "" Then Filtros.Add({"Req_Saida.CodCenCst", CStr(CodCenCusto.Tag), "F0062", ""})
            If CBCliente.Checked AndAlso CStr(CodCliente.Tag) <> "" Then Filtros.Add({"Req_Saida.CodCliNte", CStr(CodCliente.Tag), "F0063", ""})
            For Each F As String() In Filtros
                Dim Pesquisa As String = Funções.FixString(Funções.ValidarTextoPesquisa(F(1)))
                Dim Impressao As String = Funções.FixString(Funções.ValidarTextoImpressão(F(1)))
                If F(3) = "" Then
                    .CondPedidos &= "AND " & F(0) & " LIKE '" & Pesquisa & "' "
                    .CondImpPedidos &= "AND {" & F(0) & "} LIKE '" & Impressao & "' "
                Else
                    Dim Tabela As String = F(3).Split("."c)(0)
                    .CondPedidos &= "AND (" & F(0) & " LIKE '" & Pesquisa & "' OR " & F(0) & " IN (SELECT " & F(0).Split("."c)(1) & " FROM " & Tabela & " WHERE " & F(3).Split("."c)(1) & " LIKE '" & Pesquisa & "')) "
                    .CondImpPedidos &= "AND ({" & F(0) & "} LIKE '" & Impressao & "' OR {" & F(3) & "} LIKE '" & Impressao & "') "
                End If
                .FiltroPedidos &= If(.FiltroPedidos = "", "", Environment.NewLine) & Funções.LoadString(F(2)) & " (" & F(1) & ")"
            Next
        End With
        DialogResult = DialogResult.OK
    End Sub

End Class
