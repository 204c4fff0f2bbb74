''' <summary>
''' Registers warehouse issues for lines of material requests. Before showing the form, a caller
''' fills Armazem and Artigos. Loading fills the list view, whose columns hold request number, item,
''' article, lot, unit, quantity, unit cost and total cost, and may suggest a cost document; the
''' user then sets a lot and a quantity per row. OK runs ValidarDados and then IncluirSaidas, which
''' may create the cost document and writes one Cadap and one Movimentos row per issued article.
''' Text boxes keep the resolved code in Tag and the display text in Text, and almost every query
''' reuses the shared DS dataset.
''' </summary>
Public Class RegPedidoMatSaidas

  ''' <summary>
  ''' Checked before the cost document is re-checked and before Tags are cleared on typing; no shown
  ''' code sets it to False, so those paths always run.
  ''' </summary>
  Private Alterar As Boolean = True
  ''' <summary>
  ''' Shared result set for almost every query here: each method assigns the result of BDSelect,
  ''' reads it, then calls Clear. Since methods overwrite it, a caller that still needs its rows
  ''' must keep its own reference, as IncluirSaidas does around ActualizarArtigosAplicados.
  ''' </summary>
  Private DS As New DataSet
  Private Funções As New ObsaRen.Functions
  Private Licenciamento As New ObsaRen.License
  Private Materiais As New ObsaRen.Materiais
  Private MateriaisParam As New ObsaRen.MateriaisParam
  Private Parametros As New ObsaRen.Parametros
  Private Propriedades As New ObsaRen.Properties
  ''' <summary>
  ''' Display code of the cost document, written to Cadap.CodDocCst. IncluirDocCusto builds it from
  ''' the type code, a hyphen and the reference (type FT with reference 12 gives "FT-12");
  ''' VerificarDocumentoCusto reads it from Gastos.CodDocCst.
  ''' </summary>
  Private CodDocumentoCusto As String = String.Empty
  ''' <summary>
  ''' UltRqcEnc of the matched cost document, taken from Gastos or else from GastosEnc; -1 means no
  ''' order is linked.
  ''' </summary>
  Private CodDocCustoEncomenda As Integer = -1
  Private DocCustoArquivado As Boolean = False
  ''' <summary>
  ''' Last supplier resolved by CarregarFornecedor; SeleccionarFornecedor compares its CodFornecedor
  ''' so that an unchanged choice is not reloaded.
  ''' </summary>
  Private RegFornecedor As ObsaRen.Functions.Fornecedor
  ''' <summary>
  ''' Last lot resolved by CarregarLote, which compares its previous CodLote with the Tag to decide
  ''' whether stock and cost must be recalculated.
  ''' </summary>
  Private RegLote As ObsaRen.Functions.Lote
  Private RegRubrica As ObsaRen.Parametros.Rubrica = New ObsaRen.Parametros.Rubrica
  ''' <summary>
  ''' Filled by CarregarTipoDocumento. Its TipoDocumento decides in IncluirDocCusto whether the
  ''' value fields are zeroed, and its TxtRef01/TxtRef02 supply the labels of the two reference
  ''' boxes.
  ''' </summary>
  Private RegTipoDocumento As ObsaRen.Parametros.TipoDocumento = New ObsaRen.Parametros.TipoDocumento

  ''' <summary>
  ''' Warehouse code set by the caller. It scopes every stock, lot, cost and movement query, and
  ''' when it is empty CarregarDocumentoCustoSaidasArmazem skips the last-document lookup.
  ''' </summary>
  Public Armazem As String
  ''' <summary>
  ''' Request lines to issue, supplied by the caller. Each one is matched to its list view row by
  ''' the triple CodIntPedido, Item and CodArtigo, read back from the row's text, its second column
  ''' and its Tag.
  ''' </summary>
  Public Artigos As New List(Of Artigo)
  ''' <summary>
  ''' Internal key (Gastos.CodGastos) of the current cost document. Empty means none is resolved; if
  ''' it is still empty at save time while cost types are on, IncluirSaidas creates a document.
  ''' </summary>
  Public CodIntDocCusto As String = String.Empty

  ''' <summary>
  ''' Classe de Artigos
  ''' </summary>
  ''' <remarks></remarks>
  Public Class Artigo
    ''' <summary>
    ''' Together with Item and CodArtigo, forms the key used to find this object from a list view
    ''' row.
    ''' </summary>
    Public Property CodIntPedido As Integer
    Public Property CodArtigo As String
    Public Property Inactivo As Boolean
    Public Property Item As Integer
    ''' <summary>
    ''' Set True by CarregarArtigos when FlgArtLot is set. Lot-managed articles need a lot, and
    ''' their stock is checked per lot.
    ''' </summary>
    Public Property Lotes As Boolean
    ''' <summary>
    ''' Requested quantity. CarregarArtigos shows the smaller of this and the stock, and
    ''' ValidarDados asks for confirmation when the entered quantity is larger.
    ''' </summary>
    Public Property Quantidade As Double

    ''' <summary>
    ''' CustoUnitario starts as the warehouse average cost. CustoTotal is quantity times unit cost
    ''' and is refreshed by CalcularCustoArtigo.
    ''' </summary>
    Public Property CustoUnitario As Double
    Public Property CustoTotal As Double

    ''' <summary>
    ''' The Arz fields hold the warehouse currency and rate, read in CarregarArtigos. The Ent fields
    ''' hold the destination entity's currency and rate, set per article in IncluirSaidas. Costs are
    ''' divided by VlrMoedaArz, and local values are then multiplied by VlrMoedaEnt.
    ''' </summary>
    Public Property CodMoedaArz As String
    Public Property CodMoedaEnt As String
    Public Property VlrMoedaArz As Double
    Public Property VlrMoedaEnt As Double

  End Class

  ''' <summary>
  ''' Acção de carregamento do Form
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub RegPedidoMatSaidas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Enter triggers OK and Esc triggers Cancelar.
    Me.AcceptButton = Me.OK
    Me.CancelButton = Me.Cancelar

    ' The product code must reach every helper before any LoadString or query runs. MateriaisParam
    ' is then replaced by the instance that Propriedades exposes.
    Funções.Produto = Principal.Produto
    Licenciamento.Produto = Principal.Produto
    Materiais.Produto = Principal.Produto
    Parametros.Produto = Principal.Produto
    Propriedades.Produto = Principal.Produto
    MateriaisParam = Propriedades.MateriaisParam

    With Funções
      ' All captions come from resource keys through LoadString.
      Me.Text = .LoadString("F1985") & " - " & .LoadString("F0431")

      Me.TBRegisto.Text = .LoadString("F0112")
      Me.GBDocCusto.Text = .LoadString("F0041")
      Me.DocCusto.Text = .LoadString("F0069")
      Me.LBRefDocumento.Text = .LoadString("F0767") & ":"
      Me.LBDscDocCusto.Text = .LoadString("F0012") & ":"
      Me.Fornecedor.Text = .LoadString("F0013")
      Me.LBRef01.Text = .LoadString("F0087") & ":"
      Me.LBRef02.Text = .LoadString("F0088") & ":"

      Me.GBArtigo.Text = .LoadString("F0431")
      Me.LBLote.Text = .LoadString("F3373") & ":"
      Me.LBQuantidade.Text = .LoadString("F0117") & ":"

      Me.GBImputacao.Text = .LoadString("F0049")
      Me.OT.Text = .LoadString("F0050")
      Me.LBEstadoOT.Text = .LoadString("F0095") & ":"
      ' For the AWW and AWWE products the object caption uses a different resource.
      If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
        Me.Objecto.Text = .LoadString("F0617")
      Else
        Me.Objecto.Text = .LoadString("F0051")
      End If
      ' CenCusto.Tag records whether the entity field holds a cost centre ("CenCusto") or a client
      ' ("Cliente"). CarregarImputacao switches it, and IncluirSaidas reads it to set the
      ' indicator entity type.
      Me.CenCusto.Tag = "CenCusto"
      Me.CenCusto.Text = .LoadString("F0052")
      Me.Rubrica.Text = .LoadString("F0054")

      Me.TBObservacoes.Text = .LoadString("F0134")

      Me.OK.Text = .LoadString("F0075")
      Me.Cancelar.Text = .LoadString("F0076")

      Me.ToolTip.ToolTipTitle = .LoadString("F1951") & ":"
      Me.ToolTipLote.SetToolTip(Me.Lote, .LoadString("F3388"))
    End With

    With Me.LVArtigos
      ' This column order fixes the SubItems indices used throughout: 0 request number, 1 item, 2
      ' article and description, 3 lot, 4 unit, 5 quantity, 6 unit cost, 7 total cost.
      .View = View.Details
      .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)
      .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Left)
      .Columns.Add(Funções.LoadString("F0045"), 130, HorizontalAlignment.Left)
      .Columns.Add(Funções.LoadString("F3373"), 100, HorizontalAlignment.Left)
      .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
      .Columns.Add(Funções.LoadString("F0117"), 70, HorizontalAlignment.Right)
      .Columns.Add(Funções.LoadString("F0118"), 90, HorizontalAlignment.Right)
      .Columns.Add(Funções.LoadString("F0672"), 90, HorizontalAlignment.Right)
    End With

    Me.DocCustoArquivado = False

    ' The cost document fields are usable only when cost types are on and a silent CORC license
    ' check passes. A disabled GBDocCusto also makes ValidarDados skip every document check.
    If Propriedades.TipoCusto AndAlso Licenciamento.VerificarCORC(Principal.Utilizador, False) Then
      'Tem permissão para manusear documentos de custo
      CarregarDocumentoCustoSaidasArmazem()
    Else
      'Não utiliza documentos de custo ou não tem permissão para os manusear
      Me.GBDocCusto.Enabled = False
    End If

    ' CarregarArtigos selects the first row, so its SelectedIndexChanged fills the lot, quantity,
    ' stock tooltip and imputation.
    If Artigos.Count <> 0 Then CarregarArtigos()

    ' The imputation fields are display-only. The rubrica starts from the default issue rubrica
    ' and is resolved to its display text.
    DesactivarImputacao()
    Me.CodRubrica.Tag = Propriedades.RubSaidas
    CarregarRubrica()

  End Sub

  ''' <summary>
  ''' Cancelar
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
    ' Drops cached rows. Setting DialogResult closes the modal form.
    Me.DS.Clear()
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  ''' <summary>
  ''' Selecciona o texto ao receber o foco
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub CodDocCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.GotFocus, CodFornecedor.GotFocus, CodCenCusto.GotFocus, CodRubrica.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus, CodLote.GotFocus
    ' Shared by every code box, so typing replaces the whole value.
    CType(sender, TextBox).SelectAll()
  End Sub

  Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodDocCusto.KeyDown
    ' F4 opens the document picker, the same as the DocCusto button.
    If e.KeyCode = Keys.F4 Then SeleccionarDocumentoCusto()
  End Sub

  Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.LostFocus
    ' Keeps Tag in step with Text before resolving. Empty text clears Tag. Text that still starts
    ' with the resolved code (Tag "FT", Text "FT 2") keeps Tag. Any other text becomes the code to
    ' look up. CarregarTipoDocumento then rewrites Text from the lookup.
    If Me.CodDocCusto.Text = "" Then
      Me.CodDocCusto.Tag = ""
    ElseIf Me.CodDocCusto.Tag <> "" Then
      If Not Me.CodDocCusto.Text.StartsWith(Me.CodDocCusto.Tag) Then
        Me.CodDocCusto.Tag = Me.CodDocCusto.Text
      End If
    Else
      Me.CodDocCusto.Tag = Me.CodDocCusto.Text
    End If
    CarregarTipoDocumento()
  End Sub

  Private Sub CodDocCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.TextChanged, CodFornecedor.TextChanged, CodRubrica.TextChanged, CodLote.TextChanged
    ' Once the user edits the text so that it no longer begins with the resolved code, Tag is
    ' emptied, and LostFocus then takes the whole text as the new code. Example: Tag "A1" with the
    ' text changed to "B2" empties Tag.
    If Me.Alterar Then
      With CType(sender, TextBox)
        If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then .Tag = ""
      End With
    End If
  End Sub

  Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
    ' F4 opens the supplier picker.
    If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
  End Sub

  Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
    ' Uses the same Tag/Text reconciliation as the document type, then resolves the supplier. That
    ' resolution also re-checks the cost document.
    If Me.CodFornecedor.Text = "" Then
      Me.CodFornecedor.Tag = ""
    ElseIf Me.CodFornecedor.Tag <> "" Then
      If Not Me.CodFornecedor.Text.StartsWith(Me.CodFornecedor.Tag) Then
        Me.CodFornecedor.Tag = Me.CodFornecedor.Text
      End If
    Else
      Me.CodFornecedor.Tag = Me.CodFornecedor.Text
    End If
    CarregarFornecedor()
  End Sub

  Private Sub CodLote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLote.KeyDown
    ' F4 opens the lot picker for the selected article.
    If e.KeyCode = Keys.F4 Then SeleccionarLote()
  End Sub

  Private Sub CodLote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLote.LostFocus
    ' Uses the same reconciliation. CarregarLote then resolves the lot and recalculates the cost
    ' when the lot changed.
    If Me.CodLote.Text = "" Then
      Me.CodLote.Tag = ""
    ElseIf Me.CodLote.Tag <> "" Then
      If Not Me.CodLote.Text.StartsWith(Me.CodLote.Tag) Then
        Me.CodLote.Tag = Me.CodLote.Text
      End If
    Else
      Me.CodLote.Tag = Me.CodLote.Text
    End If
    CarregarLote()
  End Sub

  Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
    ' F4 opens the rubrica picker.
    If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
  End Sub

  Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
    ' A typed dot starts a deeper level of the code, so Tag is emptied and LostFocus takes the
    ' full text. Without this, Tag "6" with Text "6.1" would still start with the Tag and the old
    ' code would be kept.
    If e.KeyChar = "." Then Me.CodRubrica.Tag = ""
  End Sub

  Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
    ' Uses the same reconciliation, then CarregarRubrica resolves the code and rewrites Text.
    If Me.CodRubrica.Text = "" Then
      Me.CodRubrica.Tag = ""
    ElseIf Me.CodRubrica.Tag <> "" Then
      If Not Me.CodRubrica.Text.StartsWith(Me.CodRubrica.Tag) Then
        Me.CodRubrica.Tag = Me.CodRubrica.Text
      End If
    Else
      Me.CodRubrica.Tag = Me.CodRubrica.Text
    End If
    CarregarRubrica()
  End Sub

  Private Sub DocCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocCusto.Click
    ' After the picker, focus moves to the reference, so its LostFocus re-checks the document.
    SeleccionarDocumentoCusto()
    Me.RefDocumento.Focus()
  End Sub

  ''' <summary>
  ''' Selecciona o texto ao receber o foco e mostra as existências na quantidade
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub DscDocCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscDocCusto.GotFocus, RefDocumento.GotFocus, Observacoes.GotFocus, Ref02.GotFocus, Ref01.GotFocus, Quantidade.GotFocus
    ' Only the quantity box shows the tooltip. It holds the stock text set when the row or lot was
    ' loaded and appears just below the box.
    CType(sender, TextBox).SelectAll()
    If sender.Equals(Me.Quantidade) AndAlso Me.ToolTip.GetToolTip(Me.Quantidade) <> "" Then
      Me.ToolTip.Show(Me.ToolTip.GetToolTip(Me.Quantidade), Me.Quantidade, New Point(0, 20))
    End If
  End Sub

  Private Sub EstadoOT_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles EstadoOT.Paint
    ' Draws a one-pixel border. Subtracting one from width and height keeps the rectangle inside
    ' the control.
    Dim Rect As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
    e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
  End Sub

  Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
    ' Focus returns to the code box so that its LostFocus runs later.
    SeleccionarFornecedor()
    Me.CodFornecedor.Focus()
  End Sub

  Private Sub Lote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lote.Click
    SeleccionarLote()
  End Sub

  ''' <summary>
  ''' Carrega a informação do artigo seleccionado
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub LVArtigos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVArtigos.SelectedIndexChanged
    ' Fills the edit fields from the selected row. Lot entry is enabled only for lot-managed
    ' articles. The quantity tooltip shows the lot balance with the row's unit, or else the
    ' warehouse stock with the article unit. With no selection, an article with an empty code is
    ' loaded for the tooltip, and the imputation is cleared by passing -1.
    Dim ArtigoArmazem As New ObsaRen.Functions.Artigo
    Dim LoteArtigo As New ObsaRen.Functions.Lote

    ' Reset first, so a row that cannot be matched leaves lot entry disabled.
    Me.CodLote.Text = ""
    Me.CodLote.Enabled = False
    Me.Lote.Enabled = False
    Me.Quantidade.Text = ""
    If Me.LVArtigos.SelectedItems.Count <> 0 Then
      Dim LVItem As ListViewItem = Me.LVArtigos.SelectedItems.Item(0)
      Me.CodLote.Text = LVItem.SubItems(3).Text
      Me.Quantidade.Text = LVItem.SubItems(5).Text
      ' The key columns must be numeric and the Tag present; otherwise the row is not matched and
      ' the imputation is left as it was.
      If IsNumeric(LVItem.Text) AndAlso IsNumeric(LVItem.SubItems(1).Text) AndAlso Not String.IsNullOrEmpty(LVItem.Tag) Then
        Dim ArtigoSel As Artigo = Me.Artigos.FirstOrDefault(Function(X) X.CodIntPedido = CInt(LVItem.Text) And X.Item = CInt(LVItem.SubItems(1).Text) And X.CodArtigo = LVItem.Tag)
        If ArtigoSel IsNot Nothing Then
          Me.CodLote.Enabled = ArtigoSel.Lotes
          Me.Lote.Enabled = ArtigoSel.Lotes
          If ArtigoSel.Lotes Then
            LoteArtigo.CodArmazem = Me.Armazem
            LoteArtigo.CodArtigo = ArtigoSel.CodArtigo
            LoteArtigo.CodLote = LVItem.SubItems(3).Text
            ' Fills the lot's SaldoArtigo for this warehouse, article and lot.
            Funções.CarregarLote(LoteArtigo)
            Me.ToolTip.SetToolTip(Me.Quantidade, Funções.FormatarNumero(LoteArtigo.SaldoArtigo) & " " & LVItem.SubItems(4).Text)
          Else
            ArtigoArmazem.CodArtigo = ArtigoSel.CodArtigo
            Funções.CarregarArtigoArmazem(ArtigoArmazem, Me.Armazem, Principal.Utilizador)
            Me.ToolTip.SetToolTip(Me.Quantidade, Funções.FormatarNumero(ArtigoArmazem.Existencia) & " " & ArtigoArmazem.UndArtigo)
          End If
          ' Imputation is read from the request header, keyed by the request number.
          CarregarImputacao(ArtigoSel.CodIntPedido)
        End If
      End If
    Else
      ArtigoArmazem.CodArtigo = ""
      Funções.CarregarArtigoArmazem(ArtigoArmazem, Me.Armazem, Principal.Utilizador)
      Me.ToolTip.SetToolTip(Me.Quantidade, Funções.FormatarNumero(ArtigoArmazem.Existencia) & " " & ArtigoArmazem.UndArtigo)
      CarregarImputacao(-1)
    End If
  End Sub

  ''' <summary>
  ''' Confirmar as saídas
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
    ' Moving focus to OK fires LostFocus on the field being edited, so quantity formatting and
    ' code resolution happen before validation. The button stays disabled and the wait cursor
    ' shows while the checks and writes run.
    Me.OK.Focus()
    Me.OK.Enabled = False
    Me.Cursor = Cursors.WaitCursor
    ' The license check, the MAT006 access check and IncluirSaidas run in that order and stop at
    ' the first failure. Only full success sets DialogResult, which closes the form.
    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) AndAlso IncluirSaidas() Then
      Me.DS.Clear()
      Me.OK.Enabled = True
      Me.Cursor = Cursors.Default
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
    ' Restored on both paths, so a failed attempt can be tried again.
    Me.OK.Enabled = True
    Me.Cursor = Cursors.Default
  End Sub

  Private Sub Quantidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Quantidade.KeyPress
    ' ValidarNumero replaces the typed character, so only the character it returns reaches the
    ' box.
    e.KeyChar = CChar(Funções.ValidarNumero(e.KeyChar))
  End Sub

  Private Sub Quantidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Quantidade.LostFocus
    ' Non-numeric text is left as typed, and ValidarDados rejects it at save. Numeric text is
    ' formatted and copied into the quantity column of the selected row.
    If IsNumeric(Me.Quantidade.Text) Then
      Me.Quantidade.Text = Funções.FormatarNumero(CDbl(Me.Quantidade.Text))
      If Me.LVArtigos.SelectedItems.Count <> 0 Then
        Me.LVArtigos.SelectedItems.Item(0).SubItems(5).Text = Funções.FormatarNumero(CDbl(Me.Quantidade.Text))
      End If
    End If
    Me.ToolTip.Hide(Me.Quantidade)
  End Sub

  Private Sub Quantidade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Quantidade.TextChanged
    ' Runs only while the box has focus, so the programmatic fill in SelectedIndexChanged does not
    ' write back into the row. Each keystroke copies the raw text to the quantity column and
    ' recomputes the total.
    If Me.Quantidade.Focused And Me.LVArtigos.SelectedItems.Count <> 0 Then
      Me.LVArtigos.SelectedItems.Item(0).SubItems(5).Text = Me.Quantidade.Text
      CalcularCustoArtigo()
    End If
  End Sub

  Private Sub RefDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefDocumento.LostFocus
    ' The reference is part of the document lookup key, so leaving it re-checks the document.
    If Me.Alterar Then VerificarDocumentoCusto()
  End Sub

  Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
    SeleccionarRubrica()
    Me.CodRubrica.Focus()
  End Sub

  ''' <summary>
  ''' Actualizar os artigos aplicados no objecto
  ''' </summary>
  ''' <param name="CodObjecto"></param>
  ''' <param name="CodArtigo"></param>
  ''' <param name="DscArtigo"></param>
  ''' <param name="Quantidade"></param>
  ''' <remarks></remarks>
  Public Sub ActualizarArtigosAplicados(ByVal CodObjecto As String, ByVal CodArtigo As String, ByVal DscArtigo As String, ByVal Quantidade As Double)
    ' Upserts the applied-article row of an object in AuxPeca. With no row it inserts. If the
    ' stored QtdArtigo is null or below Quantidade it updates; if it is at or above Quantidade
    ' nothing is written. Example: stored 5 with new 3 keeps 5; stored 2 with new 3 rewrites the
    ' row to 3.
    Dim Accao As String = "Inserir"
    Dim SQL As String = String.Empty
    Dim P(4) As ObsaRen.Functions.Param

    SQL = "SELECT QtdArtigo FROM AuxPeca " &
      "WHERE CodObjeto = '" & Funções.FixString(CodObjecto) & "' " &
      "AND CodArtigo = '" & Funções.FixString(CodArtigo) & "' "
    Me.DS = Funções.BDSelect(SQL)
    If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
      Accao = "Actualizar"
      ' A stored value that cannot be converted throws here and leaves the action at update.
      Try
        If Not Me.DS.Tables(0).Rows(0).IsNull("QtdArtigo") AndAlso CDbl(Me.DS.Tables(0).Rows(0)("QtdArtigo")) >= Quantidade Then
          Accao = ""
        End If
      Catch ex As Exception

      End Try
    End If
    ' Me.DS now holds this query's cleared result; IncluirSaidas restores its own reference after
    ' the call.
    Me.DS.Clear()

    ' An update also rewrites the description and sets LocMontge to empty.
    P(0).Campo = "CodObjeto"
    P(0).Tipo = DbType.String
    P(0).Valor = CodObjecto
    P(1).Campo = "CodArtigo"
    P(1).Tipo = DbType.String
    P(1).Valor = CodArtigo
    P(2).Campo = "DscArtigo"
    P(2).Tipo = DbType.String
    P(2).Valor = DscArtigo
    P(3).Campo = "QtdArtigo"
    P(3).Tipo = DbType.Double
    P(3).Valor = Quantidade
    P(4).Campo = "LocMontge"
    P(4).Tipo = DbType.String
    P(4).Valor = ""

    If Accao = "Inserir" Then
      Funções.BDInserir("AuxPeca", P)
    ElseIf Accao = "Actualizar" Then
      Funções.BDActualizar("AuxPeca", P, "CodObjeto = '" & Funções.FixString(CodObjecto) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo) & "'")
    End If
  End Sub

  ''' <summary>
  ''' Calcular o custo do artigo seleccionado
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CalcularCustoArtigo()
    ' Recomputes the unit and total cost of the selected row from its quantity and unit-cost
    ' columns and stores them in the matching Artigo. Example: quantity 4 and unit cost 2.5 put 10
    ' in the total column. Rows whose quantity or unit cost is not numeric are left unchanged.
    If Me.LVArtigos.SelectedItems.Count <> 0 Then
      Dim LVItem As ListViewItem = Me.LVArtigos.SelectedItems.Item(0)
      If IsNumeric(LVItem.Text) AndAlso IsNumeric(LVItem.SubItems(1).Text) Then
        Dim ArtigoSel As Artigo = Me.Artigos.FirstOrDefault(Function(X) X.CodIntPedido = CInt(LVItem.Text) And X.Item = CInt(LVItem.SubItems(1).Text) And X.CodArtigo = LVItem.Tag)
        If ArtigoSel IsNot Nothing AndAlso IsNumeric(LVItem.SubItems(5).Text) AndAlso IsNumeric(LVItem.SubItems(6).Text) Then
          ArtigoSel.CustoUnitario = LVItem.SubItems(6).Text
          ArtigoSel.CustoTotal = LVItem.SubItems(5).Text * ArtigoSel.CustoUnitario
          LVItem.SubItems(7).Text = ArtigoSel.CustoTotal.ToDecimal
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Carregar informação dos artigos
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarArtigos()
    ' Reads article data for all Artigos in one query limited to Armazem, then builds one list
    ' view row for each article found. An article with no row in this warehouse, or whose row
    ' throws while being read, gets no list view row, so IncluirSaidas never saves it.
    Dim SQL As String = String.Empty
    Dim R() As DataRow = Nothing
    Dim LVItems As New List(Of ListViewItem)
    Dim Artigo As String = String.Empty

    ' Builds the IN list: codes A and B give WHERE Artigos.CodArtigo IN ('A', 'B'). The statement
    ' needs at least one article, which Load guarantees before calling.
    For Each X In Artigos
      If String.IsNullOrEmpty(SQL) Then
        SQL = "WHERE Artigos.CodArtigo IN (" &
          "'" & Funções.FixString(X.CodArtigo) & "'"
      Else
        SQL &= ", " &
          "'" & Funções.FixString(X.CodArtigo) & "'"
      End If
    Next
    If Not String.IsNullOrEmpty(SQL) Then SQL &= ") "

    ' Left joins add the description and unit, plus the warehouse currency and its rate. Flags,
    ' stock and average cost come from Artigos.
    SQL = "SELECT " &
      "Artigos.CodArtigo, MestreArtigos.DscArtigo, MestreArtigos.UndArtigo, Artigos.FlgArtLot, Artigos.FlgArtIna, Artigos.SldExsArt, Artigos.CstMedArt, " &
      "Armazem.CodMoeda_, Moedas.VlrMoeda_ " &
      "FROM (((Artigos " &
      "LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " &
      "LEFT JOIN Armazem ON Artigos.CodArmaze = Armazem.CodArmaze) " &
      "LEFT JOIN Moedas ON Armazem.CodMoeda_ = Moedas.CodMoeda_) " &
      SQL & "AND Artigos.CodArmaze = '" & Funções.FixString(Me.Armazem) & "'"
    Me.DS = Funções.BDSelect(SQL)
    For Each X In Me.Artigos
      Try
        If Not String.IsNullOrEmpty(X.CodArtigo) Then
          If Me.DS.Tables.Count <> 0 Then
            ' Duplicate codes in Artigos each get their own row, and all of them read the same
            ' database row.
            R = Me.DS.Tables(0).Select("CodArtigo = '" & Funções.FixString(X.CodArtigo) & "'")
            If R.Length <> 0 Then
              Dim LVItem As New ListViewItem
              ' Fixed widths: request 42 shows as 0000042 and item 3 as 03. Other code parses them
              ' back with CInt.
              LVItem.Text = X.CodIntPedido.ToString("0000000")
              LVItem.SubItems.Add(X.Item.ToString("00"))
              ' Tag holds the bare article code, the third part of the row key.
              LVItem.Tag = X.CodArtigo
              Artigo = X.CodArtigo
              If Not R(0).IsNull("DscArtigo") AndAlso R(0)("DscArtigo") <> "" Then
                Artigo &= " - " & R(0)("DscArtigo")
              End If
              LVItem.SubItems.Add(Artigo)
              If Not R(0).IsNull("FlgArtLot") AndAlso R(0)("FlgArtLot") Then
                X.Lotes = True
              End If
              ' The lot column starts empty and is filled through CarregarLote.
              LVItem.SubItems.Add("")
              If Not R(0).IsNull("UndArtigo") AndAlso R(0)("UndArtigo") <> "" Then
                LVItem.SubItems.Add(R(0)("UndArtigo"))
              Else
                LVItem.SubItems.Add("")
              End If
              ' The quantity shown is capped at stock. Requested 10 with stock 6 shows 6;
              ' requested 4 with stock 6 shows 4; null stock shows 0.
              If Not R(0).IsNull("SldExsArt") AndAlso CDbl(R(0)("SldExsArt")) >= X.Quantidade Then
                LVItem.SubItems.Add(Funções.FormatarNumero(X.Quantidade))
              ElseIf Not R(0).IsNull("SldExsArt") AndAlso CDbl(R(0)("SldExsArt")) < X.Quantidade Then
                LVItem.SubItems.Add(Funções.FormatarNumero(R(0)("SldExsArt")))
              Else
                LVItem.SubItems.Add(Funções.FormatarNumero(0))
              End If
              ' The average cost becomes the starting unit cost, shown with three decimals.
              If Not R(0).IsNull("CstMedArt") Then
                X.CustoUnitario = R(0)("CstMedArt")
              Else
                X.CustoUnitario = 0
              End If
              LVItem.SubItems.Add(X.CustoUnitario.ToString("#,##0.000"))
              ' The total uses the displayed, possibly capped quantity: 6 × 1.250 gives 7.5.
              If IsNumeric(LVItem.SubItems(5).Text) Then X.CustoTotal = LVItem.SubItems(5).Text * X.CustoUnitario
              LVItem.SubItems.Add(X.CustoTotal.ToDecimal)
              LVItems.Add(LVItem)

              ' Inactive articles make ValidarDados refuse the save.
              If Not R(0).IsNull("FlgArtIna") AndAlso R(0)("FlgArtIna") Then
                X.Inactivo = True
              End If

              ' Warehouse currency and rate, used later to convert costs in IncluirSaidas and
              ' IncluirDocCusto.
              If Not R(0).IsNull("CodMoeda_") AndAlso R(0)("CodMoeda_") <> "" Then
                X.CodMoedaArz = R(0)("CodMoeda_")
              End If

              If Not R(0).IsNull("VlrMoeda_") Then
                X.VlrMoedaArz = R(0)("VlrMoeda_")
              End If
            End If
          End If
        End If
      Catch ex As Exception

      End Try
    Next

    Me.DS.Clear()

    With Me.LVArtigos
      ' Rows are added in one batch. Selecting the first row raises SelectedIndexChanged, which
      ' fills the edit fields.
      .BeginUpdate()
      .Items.AddRange(LVItems.ToArray)
      If Me.LVArtigos.Items.Count <> 0 Then
        Me.LVArtigos.Items.Item(0).Selected = True
        Me.LVArtigos.Items.Item(0).Focused = True
        Me.LVArtigos.Items.Item(0).EnsureVisible()
      End If
      .EndUpdate()
      .Select()
      .Focus()
    End With

    Funções.RedimListView(Me.LVArtigos)

  End Sub

  ''' <summary>
  ''' Carregar informacao do documento de custo
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarDocumentoCusto()
    ' Loads the Gastos row keyed by CodIntDocCusto into the document fields. Type and supplier go
    ' through Tag and their Carregar methods, and each of those re-runs VerificarDocumentoCusto.
    ' When the row names an order (UltRqcEnc other than -1) and GastosEnc lacks that pair, the
    ' link is inserted. When no row loads, every document field is blanked and the description is
    ' made editable.
    Dim R As DataRow = Nothing
    Dim SQL As String = String.Empty
    Dim UltRqcEnc As Integer = -1
    Dim DocCusto As Boolean = False
    Dim P(1) As ObsaRen.Functions.Param

    'Informação do documento de custo
    SQL = "SELECT " & _
          "CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_, UltRqcEnc " & _
          "FROM Gastos " & _
          "WHERE CodGastos = '" & Funções.FixString(Me.CodIntDocCusto) & "'"
    Me.DS = Funções.BDSelect(SQL)
    If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
      Try
        R = Me.DS.Tables(0).Rows(0)

        ' Tag is set before CarregarTipoDocumento so that method resolves and displays this type.
        Me.CodDocCusto.Tag = IIf(Not R.IsNull("CodTipMov"), R("CodTipMov"), "")
        CarregarTipoDocumento()
        Me.RefDocumento.Text = IIf(Not R.IsNull("CodRefere"), R("CodRefere"), "")
        Me.DscDocCusto.Text = IIf(Not R.IsNull("DscGastos"), R("DscGastos"), "")
        ' The description of an existing document is read-only.
        Me.DscDocCusto.Enabled = False
        Me.CodFornecedor.Tag = IIf(Not R.IsNull("CodForNcd"), R("CodForNcd"), "")
        CarregarFornecedor()
        Me.Ref01.Text = IIf(Not R.IsNull("CodRef01_"), R("CodRef01_"), "")
        Me.Ref02.Text = IIf(Not R.IsNull("CodRef02_"), R("CodRef02_"), "")
        UltRqcEnc = IIf(Not R.IsNull("UltRqcEnc"), R("UltRqcEnc"), -1)
        R = Nothing
        DocCusto = True
      Catch ex As Exception
        Dim E As New ObsaRen.Erro With {
            .Produto = Principal.Produto
          }
        E.CodErro.Text = ex.Message
        E.ShowDialog()
      End Try
    End If
    Me.DS.Clear()

    ' The order link is recorded only for a loaded document that names an order and only when
    ' GastosEnc has no row for that pair.
    If DocCusto And UltRqcEnc <> -1 Then
      'Verificar se existe documento de encomenda associado ao DocCusto
      SQL = "SELECT " & _
            "UltRqcEnc " & _
            "FROM GastosEnc " & _
            "WHERE CodGastos = '" & Funções.FixString(Me.CodIntDocCusto) & "' " & _
            "AND UltRqcEnc = " & UltRqcEnc
      Me.DS = Funções.BDSelect(SQL)
      If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count = 0 Then
        'Não existe encomenda associada ao DocCusto
        P(0).Campo = "CodGastos"
        P(0).Tipo = DbType.String
        P(0).Valor = Me.CodIntDocCusto
        P(1).Campo = "UltRqcEnc"
        P(1).Tipo = DbType.Double
        P(1).Valor = UltRqcEnc
        Funções.BDInserir("GastosEnc", P)
      End If
      Me.DS.Clear()
    End If

    ' No document: keys and fields are reset, and the type and supplier are resolved from empty
    ' Tags.
    If DocCusto = False Then
      Me.CodIntDocCusto = ""
      Me.CodDocCusto.Tag = ""
      CarregarTipoDocumento()
      Me.RefDocumento.Text = ""
      Me.DscDocCusto.Text = ""
      Me.DscDocCusto.Enabled = True
      Me.CodFornecedor.Tag = ""
      CarregarFornecedor()
      Me.Ref01.Text = ""
      Me.Ref02.Text = ""
    End If

  End Sub

  ''' <summary>
  ''' Carregar último Documento de Custo para saídas de Armazem
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarDocumentoCustoSaidasArmazem()
    ' Chooses which cost document to suggest, according to MateriaisParam.SugDocCusto. Um uses the
    ' configured CodDocCusto. Ultimo takes the CodGastos of the newest Cadap warehouse entry, by
    ' DatAptReg, whose movement belongs to this warehouse. Any other setting suggests nothing. An
    ' empty warehouse or no match leaves CodIntDocCusto empty, and CarregarDocumentoCusto then
    ' blanks the fields.
    Dim Cmp As String = String.Empty
    Dim SQL As String = String.Empty

    If Me.MateriaisParam.SugDocCusto = ObsaRen.MateriaisParam.DocCustoSug.Um Then
      'Sugestão por Grupo de Movimentos
      Me.CodIntDocCusto = Me.MateriaisParam.CodDocCusto
      CarregarDocumentoCusto()
    ElseIf Me.MateriaisParam.SugDocCusto = ObsaRen.MateriaisParam.DocCustoSug.Ultimo Then
      'Sugestão pelo último Documento Custo utilizado
      Me.CodIntDocCusto = ""
      If Not String.IsNullOrEmpty(Me.Armazem) Then
        ' The Boolean literal differs by database engine: True for JET and 1 for SQL.
        If Propriedades.MotorBD = "JET" Then
          Cmp = "WHERE Cadap.FlgArmaze = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
          Cmp = "WHERE Cadap.FlgArmaze = 1 "
        End If
        SQL = "SELECT TOP 1 Cadap.CodGastos " &
          "FROM Cadap " &
          "LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto " &
          Cmp &
          "AND Movimentos.CodArmaze = '" & Funções.FixString(Me.Armazem) & "' " &
          "ORDER BY Cadap.DatAptReg DESC"
        ' Using disposes the temporary set; Me.DS is not touched here.
        Using DSTemp = Funções.BDSelect(SQL)
          If DSTemp.Tables.Count <> 0 AndAlso DSTemp.Tables(0).Rows.Count <> 0 Then
            Try
              Me.CodIntDocCusto = If(Not DSTemp.Tables(0).Rows(0).IsNull("CodGastos"), DSTemp.Tables(0).Rows(0)("CodGastos"), "")
            Catch ex As Exception

            End Try
          End If
          DSTemp.Clear()
        End Using
      End If
      CarregarDocumentoCusto()
    End If
  End Sub

  ''' <summary>
  ''' Carregar Fornecedor
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarFornecedor()

    ' Resolves the supplier from Tag through Funções.CarregarFornecedor, then writes back the
    ' resolved code and its upper-case display text. The supplier is part of the document lookup
    ' key, so the document is re-checked afterwards.
    With Me.RegFornecedor
      .CodFornecedor = Me.CodFornecedor.Tag
      Funções.CarregarFornecedor(Me.RegFornecedor)

      Me.CodFornecedor.Tag = .CodFornecedor
      Me.CodFornecedor.Text = .Texto.ToUpper
    End With

    If Me.Alterar Then VerificarDocumentoCusto()

  End Sub

  ''' <summary>
  ''' Carregar imputação
  ''' </summary>
  ''' <param name="CodIntPedido"></param>
  ''' <remarks></remarks>
  Public Sub CarregarImputacao(ByVal CodIntPedido As Integer)
    ' Shows the work order, its status, the object, and the cost centre or client of request
    ' CodIntPedido; -1 clears these fields. The query keeps only requests with no client, or whose
    ' client has CodTipEnt 'C'. When no row comes back, the fields keep what they showed before.
    Dim R As DataRow = Nothing
    Dim SQL As String = String.Empty
    Dim Validar As Boolean = False

    If CodIntPedido = -1 Then
      Me.CodOT.Tag = ""
      Me.CodOT.Text = ""
      Me.EstadoOT.Text = ""
      Me.CodObjecto.Tag = ""
      Me.CodObjecto.Text = ""
      Me.CenCusto.Tag = "CenCusto"
      Me.CenCusto.Text = Funções.LoadString("F0052")
      Me.CodCenCusto.Tag = ""
      Me.CodCenCusto.Text = ""
      Validar = True
    End If

    If Not Validar Then
      SQL = "SELECT " &
        "Req_Saida.CodOrdClb, Calibra.DscOrdClb, Calibra.StaOrdClb, Req_Saida.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, Req_Saida.FlgTipEnt, " &
        "Req_Saida.CodCenCst, Cencusto.DscCenCst, Req_Saida.CodCliNte, Forneced.NomFtsFcd " &
        "FROM ((((Req_Saida " &
        "LEFT JOIN Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) " &
        "LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodObjeto) " &
        "LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) " &
        "LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForncd) " &
        "WHERE (Req_Saida.CodCliNte IS NULL OR Req_Saida.CodCliNte = '' OR (Req_Saida.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
        "AND Req_Saida.UltReqInt = " & CodIntPedido
      Me.DS = Funções.BDSelect(SQL)
      If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
        Try
          R = Me.DS.Tables(0).Rows(0)

          Me.CodOT.Tag = ""
          Me.CodOT.Text = ""
          ' The display is code and description in upper case: code ab1 with description pump
          ' gives "AB1 - PUMP".
          If Not R.IsNull("CodOrdClb") AndAlso R("CodOrdClb") <> "" Then
            Me.CodOT.Tag = R("CodOrdClb")
            Me.CodOT.Text = R("CodOrdClb").ToString.ToUpper
            If Not R.IsNull("DscOrdClb") AndAlso R("DscOrdClb") <> "" Then
              Me.CodOT.Text &= " - " & R("DscOrdClb").ToString.ToUpper
            End If
          End If

          Me.EstadoOT.Text = ""
          If Not R.IsNull("StaOrdClb") AndAlso R("StaOrdClb") <> "" Then
            ' Status codes map to resource strings; any other code leaves the status blank.
            Select Case R("StaOrdClb").ToString.ToUpper
              Case "PR" : Me.EstadoOT.Text = Funções.LoadString("F0417")
              Case "EM" : Me.EstadoOT.Text = Funções.LoadString("F0418")
              Case "TM" : Me.EstadoOT.Text = Funções.LoadString("F0419")
              Case "HI" : Me.EstadoOT.Text = Funções.LoadString("F2943")
              Case "NR" : Me.EstadoOT.Text = Funções.LoadString("F2349")
            End Select
          End If

          Me.CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
          Me.CodObjecto.Tag = ""
          Me.CodObjecto.Text = ""
          If Not R.IsNull("CodObjeto") AndAlso R("CodObjeto") <> "" Then
            Me.CodObjecto.Tag = R("CodObjeto")
            Me.CodObjecto.Text = R("CodObjeto").ToString.ToUpper
            If Not R.IsNull("DscObjeto") AndAlso R("DscObjeto") <> "" Then
              Me.CodObjecto.Text &= " - " & R("DscObjeto").ToString.ToUpper
            End If
          End If
          ' Inactive objects are shown in grey. The colour is reset to the normal one first, so an
          ' active object is never left grey.
          If Not R.IsNull("FlgActivo") AndAlso Not CBool(R("FlgActivo")) Then
            Me.CodObjecto.ForeColor = System.Drawing.Color.Gray
          End If

          Me.CenCusto.Tag = "CenCusto"
          Me.CenCusto.Text = Funções.LoadString("F0052")
          Me.CodCenCusto.Tag = ""
          Me.CodCenCusto.Text = ""
          If Not R.IsNull("FlgTipEnt") AndAlso R("FlgTipEnt").ToString.ToUpper = "I" Then
            Me.CenCusto.Tag = "CenCusto"
            Me.CenCusto.Text = Funções.LoadString("F0052")
            If Not R.IsNull("CodCenCst") AndAlso R("CodCenCst") <> "" Then
              Me.CodCenCusto.Tag = R("CodCenCst")
              Me.CodCenCusto.Text = R("CodCenCst").ToString.ToUpper
              If Not R.IsNull("DscCenCst") AndAlso R("DscCenCst") <> "" Then
                Me.CodCenCusto.Text &= " - " & R("DscCenCst").ToString.ToUpper
              End If
            End If
          ElseIf Not R.IsNull("FlgTipEnt") AndAlso R("FlgTipEnt").ToString.ToUpper = "E" Then
            Me.CenCusto.Tag = "Cliente"
            Me.CenCusto.Text = Funções.LoadString("F0053")
            If Not R.IsNull("CodCliNte") AndAlso R("CodCliNte") <> "" Then
              Me.CodCenCusto.Tag = R("CodCliNte")
              Me.CodCenCusto.Text = R("CodCliNte").ToString.ToUpper
              If Not R.IsNull("NomFtsFcd") AndAlso R("NomFtsFcd") <> "" Then
                Me.CodCenCusto.Text &= " - " & R("NomFtsFcd").ToString.ToUpper
              End If
            End If
          End If

          R = Nothing

          Validar = True
        Catch ex As Exception
          Dim E As New ObsaRen.Erro With {
              .Produto = Principal.Produto
            }
          E.CodErro.Text = ex.Message
          E.ShowDialog()
        End Try
      End If
      Me.DS.Clear()
    End If

  End Sub

  ''' <summary>
  ''' Carrega o Lote
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarLote()
    ' Resolves the lot typed or picked for the selected row. When it differs from the last
    ' resolved lot, it recalculates the stock tooltip and the unit cost. The cost comes from the
    ' lot when one is set, and otherwise from the article's average.
    Dim [Alterou] As Boolean = False
    Dim Artigo As New ObsaRen.Functions.Artigo

    With Me.RegLote
      ' Compared before the new code is copied in; the result decides whether the recalculation
      ' runs.
      If .CodLote <> Me.CodLote.Tag Then [Alterou] = True
      .CodArmazem = Me.Armazem
      If Me.LVArtigos.SelectedItems.Count <> 0 Then
        .CodArtigo = Me.LVArtigos.SelectedItems.Item(0).Tag
        ' Artigo receives warehouse data here and is then passed to the cost calculation below.
        Artigo.CodArtigo = Me.LVArtigos.SelectedItems.Item(0).Tag
        Funções.CarregarArtigoArmazem(Artigo, Me.Armazem, Principal.Utilizador)
      End If
      .CodLote = Me.CodLote.Tag
      Funções.CarregarLote(Me.RegLote)
      ' The resolved code replaces both Tag and Text.
      Me.CodLote.Tag = .CodLote
      Me.CodLote.Text = .CodLote

      If Me.LVArtigos.SelectedItems.Count <> 0 Then
        ' Empty or "<-->" results are not written into the lot column, so the row keeps its
        ' previous lot.
        If .CodLote <> "" AndAlso .CodLote <> "<-->" Then
          Me.LVArtigos.SelectedItems.Item(0).SubItems(3).Text = .CodLote
        End If
      End If
    End With

    If [Alterou] Then
      If Me.RegLote.CodLote <> "" Then
        ' With a lot, the cost is computed for that lot as of now; without one, the article's
        ' average is computed.
        Funções.CalcularCustoArtigoLote(Me.RegLote, Artigo, Now)
      Else
        Funções.CalcularCustoArtigo(Me.Armazem, Artigo, Now)
      End If
      Me.ToolTip.SetToolTip(Me.Quantidade, Funções.FormatarNumero(Artigo.Existencia) & " " & Artigo.UndArtigo)

      ' The unit-cost column gets the lot cost or the average with three decimals, and
      ' CalcularCustoArtigo then updates the total.
      If Me.RegLote.CodLote <> "" AndAlso Me.LVArtigos.SelectedItems.Count <> 0 Then
        'Valor do Lote
        Me.LVArtigos.SelectedItems.Item(0).SubItems(6).Text = Me.RegLote.CustoArtigo.ToString("#,##0.000")
      Else
        'Valor Médio
        Me.LVArtigos.SelectedItems.Item(0).SubItems(6).Text = Artigo.CstArtigo.ToString("#,##0.000")
      End If

      If Me.Alterar Then Me.CalcularCustoArtigo()
    End If

  End Sub

  Public Sub CarregarRubrica()

    ' Resolves the rubrica from Tag through Parametros.CarregarRubrica and writes back the code
    ' and upper-case text. ValidarDados rejects empty text or "<-->".
    With Me.RegRubrica
      .CodRubrica = Me.CodRubrica.Tag
      Parametros.CarregarRubrica(Me.RegRubrica, True)
      Me.CodRubrica.Tag = .CodRubrica
      Me.CodRubrica.Text = .Texto.ToUpper
    End With

  End Sub

  ''' <summary>
  ''' Carrega o tipo de documento
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarTipoDocumento()

    ' Resolves the document type from CodDocCusto.Tag. Text shows the upper-case code, or "<-->"
    ' when the type is unresolved. The two reference labels take the type's own names or default
    ' resources. The document is then re-checked, because the type is part of its key.
    With Me.RegTipoDocumento
      .CodTipoDocumento = Me.CodDocCusto.Tag
      Parametros.CarregarTipoDocumento(Me.RegTipoDocumento)
      Me.CodDocCusto.Tag = .CodTipoDocumento
      If .Texto = "<-->" Then
        Me.CodDocCusto.Text = .Texto.ToUpper
      Else
        Me.CodDocCusto.Text = .CodTipoDocumento.ToUpper
      End If

      Me.LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
      Me.LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")

      If Me.Alterar Then Me.VerificarDocumentoCusto()
    End With

  End Sub

  ''' <summary>
  ''' Desactiva a imputação
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub DesactivarImputacao()

    ' Imputation is display-only: the buttons are disabled and the boxes read-only, with the back
    ' colour set to white in place of the colour WinForms gives read-only boxes.
    Me.OT.Enabled = False
    Me.CodOT.ReadOnly = True
    Me.CodOT.BackColor = Color.White

    Me.Objecto.Enabled = False
    Me.CodObjecto.ReadOnly = True
    Me.CodObjecto.BackColor = Color.White

    Me.CenCusto.Enabled = False
    Me.CodCenCusto.ReadOnly = True
    Me.CodCenCusto.BackColor = Color.White

  End Sub

  ''' <summary>
  ''' Inserir documento de custo
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub IncluirDocCusto()
    ' Creates a Gastos row for the issues being saved. Totals are summed over list view rows whose
    ' quantity and unit cost are numeric. They are converted by the first article's warehouse
    ' rate, which is applied to every row; a rate of 0 means no conversion.
    Dim P(16) As ObsaRen.Functions.Param
    Dim IVA As Double = 0
    Dim VlrRegSI As Double = 0
    Dim VlrVli As Double = 0
    Dim VlrRegCI As Double = 0
    Dim Cambio As Double = 1

    IVA = Propriedades.TaxaIVA
    'Valor das requisições
    '-----------------------------------------------------------------------
    If Me.Artigos.Count <> 0 Then Cambio = Me.Artigos.Item(0).VlrMoedaArz

    For Each LVItem As ListViewItem In Me.LVArtigos.Items
      If IsNumeric(LVItem.SubItems.Item(5).Text) And IsNumeric(LVItem.SubItems.Item(6).Text) Then
        If Cambio <> 0 Then
          VlrRegSI += LVItem.SubItems.Item(5).Text * LVItem.SubItems(6).Text / Cambio
        Else
          VlrRegSI += LVItem.SubItems.Item(5).Text * LVItem.SubItems(6).Text
        End If
        If Cambio <> 0 Then
          VlrVli += LVItem.SubItems.Item(5).Text * LVItem.SubItems(6).Text * (IVA / 100) / Cambio
        Else
          VlrVli += LVItem.SubItems.Item(5).Text * LVItem.SubItems(6).Text * (IVA / 100)
        End If
        If Cambio <> 0 Then
          VlrRegCI += LVItem.SubItems.Item(5).Text * LVItem.SubItems(6).Text * (1 + IVA / 100) / Cambio
        Else
          VlrRegCI += LVItem.SubItems.Item(5).Text * LVItem.SubItems(6).Text * (1 + IVA / 100)
        End If
      End If
    Next

    'Inserir Documento de Custo
    '-----------------------------------------------------------------------
    Me.CodIntDocCusto = Funções.CalcularCódigoDocCusto()
    Me.CodDocumentoCusto = Me.CodDocCusto.Tag & "-" & Me.RefDocumento.Text

    P(0).Campo = "CodGastos"
    P(0).Tipo = DbType.String
    P(0).Valor = Me.CodIntDocCusto

    P(1).Campo = "FixGastos"
    P(1).Tipo = DbType.Boolean
    ' Document type 0 is stored as fixed, with zero value, zero with-IVA total and zero IVA; other
    ' types get the totals. ImpGastos always receives the net total.
    If Me.RegTipoDocumento.TipoDocumento = 0 Then
      P(1).Valor = True
    Else
      P(1).Valor = False
    End If

    P(2).Campo = "DscGastos"
    P(2).Tipo = DbType.String
    P(2).Valor = Me.DscDocCusto.Text

    P(3).Campo = "DatGastos"
    P(3).Tipo = DbType.DateTime
    P(3).Valor = Now.Date

    P(4).Campo = "VlrGastos"
    P(4).Tipo = DbType.Double
    If Me.RegTipoDocumento.TipoDocumento = 0 Then
      P(4).Valor = 0
    Else
      P(4).Valor = VlrRegSI
    End If

    ' IvaGastos receives the total with IVA, and VliGastos receives the IVA alone.
    P(5).Campo = "IvaGastos"
    P(5).Tipo = DbType.Double
    If Me.RegTipoDocumento.TipoDocumento = 0 Then
      P(5).Valor = 0
    Else
      P(5).Valor = VlrRegCI
    End If

    P(6).Campo = "VliGastos"
    P(6).Tipo = DbType.Double
    If Me.RegTipoDocumento.TipoDocumento = 0 Then
      P(6).Valor = 0
    Else
      P(6).Valor = VlrVli
    End If

    P(7).Campo = "ImpGastos"
    P(7).Tipo = DbType.Double
    P(7).Valor = VlrRegSI

    P(8).Campo = "CodDocCst"
    P(8).Tipo = DbType.String
    P(8).Valor = Me.CodDocumentoCusto

    P(9).Campo = "CodTipMov"
    P(9).Tipo = DbType.String
    P(9).Valor = Me.CodDocCusto.Tag

    P(10).Campo = "CodRefere"
    P(10).Tipo = DbType.String
    P(10).Valor = Me.RefDocumento.Text

    P(11).Campo = "CodForNcd"
    P(11).Tipo = DbType.String
    P(11).Valor = Me.CodFornecedor.Tag

    P(12).Campo = "UltRqcEnc"
    P(12).Tipo = DbType.Double
    ' -1 records that no order is linked.
    P(12).Valor = -1

    P(13).Campo = "CodRef01_"
    P(13).Tipo = DbType.String
    P(13).Valor = Me.Ref01.Text

    P(14).Campo = "CodRef02_"
    P(14).Tipo = DbType.String
    P(14).Valor = Me.Ref02.Text

    P(15).Campo = "CodFunCnr"
    P(15).Tipo = DbType.String
    P(15).Valor = Principal.Utilizador.CodFuncionario

    P(16).Campo = "FlgActivo"
    P(16).Tipo = DbType.Boolean
    P(16).Valor = True

    Funções.BDInserir("Gastos", P)

  End Sub

  ''' <summary>
  ''' Incluir Saídas de material de armazém
  ''' </summary>
  Public Function IncluirSaidas() As Boolean
    ' Saves the issue. After ValidarDados passes, the document is re-checked. If cost types are on
    ' and no document matched, one is created when the license and CST001 access allow; otherwise
    ' nothing is written and False is returned. Then, for each article whose row has a non-zero
    ' quantity, it writes a Cadap entry, an AuxPeca update when relevant, and a Movimentos issue
    ' row with its lot movement. It also updates the request and queues a cost indicator.
    Dim UltAptReg As Integer = -1
    Dim UltMovMto As Integer = -1
    Dim SQL As String = String.Empty
    Dim TaxaIva As Double = 0
    Dim Moeda As String = String.Empty
    Dim P(36) As ObsaRen.Functions.Param
    Dim Q(19) As ObsaRen.Functions.Param

    If Me.ValidarDados Then
      ' Refreshes CodIntDocCusto from the current type, reference and supplier, so an existing
      ' document is reused rather than created again.
      VerificarDocumentoCusto()

      If Propriedades.TipoCusto And Me.CodIntDocCusto = "" Then
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
          If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
            IncluirDocCusto()
            ' The new document's description can no longer be edited.
            Me.DscDocCusto.Enabled = False
          Else
            Return False
          End If
        Else
          Return False
        End If
      End If

      TaxaIva = Propriedades.TaxaIVA
      Moeda = Propriedades.UnidadeMonetária

      For Each X In Me.Artigos
        ' Finds the row for this article. Rows with zero or non-numeric quantity match nothing, so
        ' those articles are skipped.
        Dim LVItem As ListViewItem = (From I As ListViewItem In Me.LVArtigos.Items
                                    Where IsNumeric(I.Text) AndAlso CInt(I.Text) = X.CodIntPedido AndAlso
                                      IsNumeric(I.SubItems(1).Text) AndAlso CInt(I.SubItems(1).Text) = X.Item AndAlso
                                      I.Tag = X.CodArtigo AndAlso
                                      IsNumeric(I.SubItems(5).Text) AndAlso CDbl(I.SubItems(5).Text) <> 0).FirstOrDefault
        If LVItem IsNot Nothing Then
          'Informação do artigo
          SQL = "SELECT " &
            "It_Req_Saida.CodArtigo, MestreArtigos.DscArtigo, MestreArtigos.UndArtigo, " &
            "Req_Saida.CodOrdClb, Req_Saida.CodObjeto, Req_Saida.CodSistem, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, Cencusto.CodMoeda_ AS CodMoedaCenCst, Moedas.VlrMoeda_ AS VlrMoedaCenCst, Req_Saida.CodCliNte, Cencusto1.CodMoeda_ AS CodMoedaCli, Moedas1.VlrMoeda_ AS VlrMoedaCli, " &
            "MestreArtigos.FlgArtObj " &
            "FROM (((((((It_Req_Saida LEFT JOIN Req_Saida " &
            "ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
            "LEFT JOIN MestreArtigos " &
            "ON It_Req_Saida.CodArtigo = MestreArtigos.CodArtigo) " &
            "LEFT JOIN Cencusto " &
            "ON Req_Saida.CodCenCst = Cencusto.CodCenCst) " &
            "LEFT JOIN Moedas " &
            "ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) " &
            "LEFT JOIN Forneced " &
            "ON Req_Saida.CodCliNte = Forneced.CodForncd) " &
            "LEFT JOIN Cencusto As Cencusto1 " &
            "ON Forneced.CodCenCst = Cencusto1.CodCenCst) " &
            "LEFT JOIN Moedas AS Moedas1 " &
            "ON Cencusto1.CodMoeda_ = Moedas1.codMoeda_) " &
            "WHERE It_Req_Saida.UltReqInt = " & X.CodIntPedido & " " &
            "AND It_Req_Saida.UltReqArt = " & X.Item & " " &
            "AND It_Req_Saida.CodArtigo = '" & Funções.FixString(X.CodArtigo) & "'"
          ' Joins the request line to its header and the article master. It also joins the
          ' currency and rate of both the request's cost centre and the client's cost centre,
          ' aliased so the two can be told apart.
          Me.DS = Funções.BDSelect(SQL)

          If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
            ' An exception while writing one article is shown and ends the work for that article
            ' only. Rows already inserted for it stay, and the loop moves to the next article.
            Try
              ' Takes new register and movement codes; -1 from either one skips this article.
              UltAptReg = Funções.CalcularCódigoRegisto()
              UltMovMto = Funções.CalcularCódigoMovimento()
              If Not UltAptReg = -1 And Not UltMovMto = -1 Then
                ' The entity currency defaults to the global unit at rate 1. It then takes the
                ' cost centre's currency and rate (FlgTipEnt I) or the client's (E) when present.
                X.CodMoedaEnt = Moeda
                X.VlrMoedaEnt = 1
                If Not Me.DS.Tables(0).Rows(0).IsNull("FlgTipEnt") AndAlso Me.DS.Tables(0).Rows(0)("FlgTipEnt").ToString.ToUpper = "I" Then
                  If Not Me.DS.Tables(0).Rows(0).IsNull("CodMoedaCenCst") AndAlso Me.DS.Tables(0).Rows(0)("CodMoedaCenCst") <> "" Then
                    X.CodMoedaEnt = Me.DS.Tables(0).Rows(0)("CodMoedaCenCst")
                  End If
                  If Not Me.DS.Tables(0).Rows(0).IsNull("VlrMoedaCenCst") Then
                    X.VlrMoedaEnt = Me.DS.Tables(0).Rows(0)("VlrMoedaCenCst")
                  End If
                ElseIf Not Me.DS.Tables(0).Rows(0).IsNull("FlgTipEnt") AndAlso Me.DS.Tables(0).Rows(0)("FlgTipEnt").ToString.ToUpper = "E" Then
                  If Not Me.DS.Tables(0).Rows(0).IsNull("CodMoedaCli") AndAlso Me.DS.Tables(0).Rows(0)("CodMoedaCli") <> "" Then
                    X.CodMoedaEnt = Me.DS.Tables(0).Rows(0)("CodMoedaCli")
                  End If
                  If Not Me.DS.Tables(0).Rows(0).IsNull("VlrMoedaCli") Then
                    X.VlrMoedaEnt = Me.DS.Tables(0).Rows(0)("VlrMoedaCli")
                  End If
                End If
                ' The Cadap entry of type M carries the document, the article, quantities and
                ' values in warehouse and local terms, the imputation from the request and the new
                ' codes.
                P(0).Campo = "CodTipReg"
                P(0).Tipo = DbType.String
                P(0).Valor = "M"
                P(1).Campo = "CodGastos"
                P(1).Tipo = DbType.String
                P(1).Valor = Me.CodIntDocCusto
                P(2).Campo = "CodDocCst"
                P(2).Tipo = DbType.String
                P(2).Valor = Me.CodDocumentoCusto
                P(3).Campo = "CodTipMov"
                P(3).Tipo = DbType.String
                P(3).Valor = Me.CodDocCusto.Tag
                P(4).Campo = "CodRefere"
                P(4).Tipo = DbType.String
                P(4).Valor = Me.RefDocumento.Text
                P(5).Campo = "CodForNcd"
                P(5).Tipo = DbType.String
                P(5).Valor = Me.CodFornecedor.Tag
                P(6).Campo = "FlgArmaze"
                P(6).Tipo = DbType.Boolean
                P(6).Valor = True
                P(7).Campo = "DatAptReg"
                P(7).Tipo = DbType.DateTime
                P(7).Valor = Now
                P(8).Campo = "CodArtigo"
                P(8).Tipo = DbType.String
                P(8).Valor = X.CodArtigo
                P(9).Campo = "DscArtigo"
                P(9).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("DscArtigo") Then
                  P(9).Valor = Me.DS.Tables(0).Rows(0)("DscArtigo")
                Else
                  P(9).Valor = ""
                End If
                P(10).Campo = "UndArtigo"
                P(10).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("UndArtigo") Then
                  P(10).Valor = Me.DS.Tables(0).Rows(0)("UndArtigo")
                Else
                  P(10).Valor = ""
                End If
                P(11).Campo = "QtdArtigo"
                P(11).Tipo = DbType.Double
                P(11).Valor = LVItem.SubItems(5).Text
                P(12).Campo = "CstArtigo"
                P(12).Tipo = DbType.Double
                ' Unit cost is divided by the warehouse rate, and Loc values are then multiplied
                ' by the entity rate; a rate of 0 skips the division. Example: unit 10, rate 2,
                ' entity rate 1.5, quantity 3 and IVA 23 give CstArtigo 5, CstArtigoLoc 7.5,
                ' ValAptReg 15, ValAptRegLoc 22.5, ValIvaReg 18.45 and ValVliReg 3.45.
                If X.VlrMoedaArz <> 0 Then
                  P(12).Valor = LVItem.SubItems(6).Text / X.VlrMoedaArz
                Else
                  P(12).Valor = CDbl(LVItem.SubItems(6).Text)
                End If
                P(13).Campo = "CstArtigoLoc"
                P(13).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(13).Valor = LVItem.SubItems(6).Text / X.VlrMoedaArz * X.VlrMoedaEnt
                Else
                  P(13).Valor = LVItem.SubItems(6).Text * X.VlrMoedaEnt
                End If
                P(14).Campo = "ValAptReg"
                P(14).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(14).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text / X.VlrMoedaArz)
                Else
                  P(14).Valor = LVItem.SubItems(5).Text * LVItem.SubItems(6).Text
                End If
                P(15).Campo = "ValAptRegLoc"
                P(15).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(15).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text / X.VlrMoedaArz) * X.VlrMoedaEnt
                Else
                  P(15).Valor = LVItem.SubItems(5).Text * LVItem.SubItems(6).Text * X.VlrMoedaEnt
                End If
                P(16).Campo = "CodTaxIva"
                P(16).Tipo = DbType.Double
                P(16).Valor = TaxaIva
                ' ValIvaReg holds the value with IVA, and ValVliReg below holds the IVA alone.
                P(17).Campo = "ValIvaReg"
                P(17).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(17).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text / X.VlrMoedaArz) * (1 + (TaxaIva / 100))
                Else
                  P(17).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text) * (1 + (TaxaIva / 100))
                End If
                P(18).Campo = "ValIvaRegLoc"
                P(18).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(18).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text / X.VlrMoedaArz) * (1 + (TaxaIva / 100)) * X.VlrMoedaEnt
                Else
                  P(18).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text) * (1 + (TaxaIva / 100)) * X.VlrMoedaEnt
                End If
                P(19).Campo = "ValVliReg"
                P(19).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(19).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text / X.VlrMoedaArz) * (TaxaIva / 100)
                Else
                  P(19).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text) * (TaxaIva / 100)
                End If
                P(20).Campo = "ValVliRegLoc"
                P(20).Tipo = DbType.Double
                If X.VlrMoedaArz <> 0 Then
                  P(20).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text / X.VlrMoedaArz) * (TaxaIva / 100) * X.VlrMoedaEnt
                Else
                  P(20).Valor = LVItem.SubItems(5).Text * (LVItem.SubItems(6).Text) * (TaxaIva / 100) * X.VlrMoedaEnt
                End If
                P(21).Campo = "FlgTipEnt"
                P(21).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("FlgTipEnt") Then
                  P(21).Valor = Me.DS.Tables(0).Rows(0)("FlgTipEnt")
                Else
                  P(21).Valor = ""
                End If
                P(22).Campo = "CodOrdClb"
                P(22).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("CodOrdClb") Then
                  P(22).Valor = Me.DS.Tables(0).Rows(0)("CodOrdClb")
                Else
                  P(22).Valor = ""
                End If
                P(23).Campo = "CodObjeto"
                P(23).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("CodObjeto") Then
                  P(23).Valor = Me.DS.Tables(0).Rows(0)("CodObjeto")
                Else
                  P(23).Valor = ""
                End If
                P(24).Campo = "CodSistem"
                P(24).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("CodSistem") Then
                  P(24).Valor = Me.DS.Tables(0).Rows(0)("CodSistem")
                Else
                  P(24).Valor = ""
                End If
                P(25).Campo = "CodCenCst"
                P(25).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("CodCenCst") Then
                  P(25).Valor = Me.DS.Tables(0).Rows(0)("CodCenCst")
                Else
                  P(25).Valor = ""
                End If
                P(26).Campo = "CodCliNte"
                P(26).Tipo = DbType.String
                If Not Me.DS.Tables(0).Rows(0).IsNull("CodCliNte") Then
                  P(26).Valor = Me.DS.Tables(0).Rows(0)("CodCliNte")
                Else
                  P(26).Valor = ""
                End If
                ' The chosen rubrica is stored as the account on both Cadap and Movimentos.
                P(27).Campo = "CodConta_"
                P(27).Tipo = DbType.String
                P(27).Valor = Me.CodRubrica.Tag
                P(28).Campo = "ObsAptReg"
                P(28).Tipo = DbType.String
                P(28).Valor = Me.Observacoes.Text
                P(29).Campo = "UltAptReg"
                P(29).Tipo = DbType.Double
                P(29).Valor = UltAptReg
                P(30).Campo = "UltMovMto"
                P(30).Tipo = DbType.Double
                P(30).Valor = UltMovMto
                P(31).Campo = "UltReqInt"
                P(31).Tipo = DbType.Double
                P(31).Valor = X.CodIntPedido
                P(32).Campo = "UltReqArt"
                P(32).Tipo = DbType.Double
                P(32).Valor = X.Item
                P(33).Campo = "CodMoeda_"
                P(33).Tipo = DbType.String
                P(33).Valor = X.CodMoedaEnt
                P(34).Campo = "VlrMoeda_"
                P(34).Tipo = DbType.Double
                P(34).Valor = X.VlrMoedaEnt
                P(35).Campo = "CodRegFun"
                P(35).Tipo = DbType.String
                P(35).Valor = Principal.Utilizador.CodFuncionario
                P(36).Campo = "DatRegFun"
                P(36).Tipo = DbType.DateTime
                P(36).Valor = Now
                ' Everything below depends on the Cadap insert succeeding; if it fails, no
                ' movement is written for this article.
                If Funções.BDInserir("Cadap", P) Then
                  ' Recalculates the document's value after the new entry is added.
                  If Propriedades.TipoCusto Or Me.CodIntDocCusto <> "" Then
                    Main.ActualizarValorDocumentoCusto(Me.CodIntDocCusto)
                  End If

                  With Me.DS.Tables(0).Rows(0)
                    'Actualizar o artigo aplicado na máscara de aplicações
                    If Not .IsNull("CodObjeto") AndAlso .Item("CodObjeto") <> "" AndAlso
                    Not .IsNull("DscArtigo") AndAlso .Item("DscArtigo") <> "" Then
                      ' Runs when the request has an object, the article has a description, and
                      ' FlgArtObj is null or set. Me.DS is saved and restored because
                      ' ActualizarArtigosAplicados replaces it, and the request row is read again
                      ' below.
                      If .IsNull("FlgArtObj") OrElse .Item("FlgArtObj") Then
                        Dim DSArtigo As DataSet = Me.DS
                        ActualizarArtigosAplicados(.Item("CodObjeto"), X.CodArtigo, .Item("DscArtigo"), LVItem.SubItems(5).Text)
                        Me.DS = DSArtigo
                      End If
                    End If
                  End With

                  ' The Movimentos row of type S negates the quantity (3 becomes -3). Its cost and
                  ' values stay in warehouse currency without conversion.
                  Q(0).Campo = "UltMovMto"
                  Q(0).Tipo = DbType.Double
                  Q(0).Valor = UltMovMto
                  Q(1).Campo = "CodMovMto"
                  Q(1).Tipo = DbType.String
                  Q(1).Valor = "S"
                  Q(2).Campo = "DatMovMto"
                  Q(2).Tipo = DbType.DateTime
                  Q(2).Valor = Now
                  Q(3).Campo = "UltEntrda"
                  Q(3).Tipo = DbType.Double
                  Q(3).Valor = ""
                  Q(4).Campo = "UltAptReg"
                  Q(4).Tipo = DbType.Double
                  Q(4).Valor = UltAptReg
                  Q(5).Campo = "CodArmaze"
                  Q(5).Tipo = DbType.String
                  Q(5).Valor = Me.Armazem
                  Q(6).Campo = "CodFunCnr"
                  Q(6).Tipo = DbType.String
                  Q(6).Valor = Principal.Utilizador.CodFuncionario
                  Q(7).Campo = "ItmMovMto"
                  Q(7).Tipo = DbType.Double
                  Q(7).Valor = ""
                  Q(8).Campo = "CodArtigo"
                  Q(8).Tipo = DbType.String
                  Q(8).Valor = X.CodArtigo
                  Q(9).Campo = "CodLotArt"
                  Q(9).Tipo = DbType.String
                  Q(9).Valor = LVItem.SubItems(3).Text
                  Q(10).Campo = "QtdMovMto"
                  Q(10).Tipo = DbType.Double
                  Q(10).Valor = -LVItem.SubItems(5).Text
                  Q(11).Campo = "CstMovMto"
                  Q(11).Tipo = DbType.Double
                  Q(11).Valor = CDbl(LVItem.SubItems(6).Text)
                  Q(12).Campo = "ValMovMto"
                  Q(12).Tipo = DbType.Double
                  Q(12).Valor = LVItem.SubItems(5).Text * LVItem.SubItems(6).Text
                  Q(13).Campo = "CodTaxIva"
                  Q(13).Tipo = DbType.Double
                  Q(13).Valor = TaxaIva
                  Q(14).Campo = "ValIvaMov"
                  Q(14).Tipo = DbType.Double
                  Q(14).Valor = LVItem.SubItems(5).Text * LVItem.SubItems(6).Text * (1 + (TaxaIva / 100))
                  Q(15).Campo = "ValVliMov"
                  Q(15).Tipo = DbType.Double
                  Q(15).Valor = LVItem.SubItems(5).Text * LVItem.SubItems(6).Text * (TaxaIva / 100)
                  Q(16).Campo = "CodConta_"
                  Q(16).Tipo = DbType.String
                  Q(16).Valor = Me.CodRubrica.Tag
                  Q(17).Campo = "FlgCnsLid"
                  Q(17).Tipo = DbType.Boolean
                  Q(17).Valor = True
                  Q(18).Campo = "CodFunCri"
                  Q(18).Tipo = DbType.String
                  Q(18).Valor = Principal.Utilizador.CodFuncionario
                  Q(19).Campo = "DatCriado"
                  Q(19).Tipo = DbType.DateTime
                  Q(19).Valor = Now
                  ' A lot movement is created only when the row has a lot. The article's stock is
                  ' then consolidated and its balance refreshed.
                  If Funções.BDInserir("Movimentos", Q) Then
                    If Not String.IsNullOrEmpty(LVItem.SubItems(3).Text) Then
                      Funções.CriarMovimentoLote(UltMovMto)
                    End If
                    Funções.ConsolidarArtigo(Me.Armazem, X.CodArtigo)
                    Main.ActualizarSaldoArtigo(Me.Armazem, X.CodArtigo)
                  End If

                  ' After a successful Cadap insert, the request is updated whatever the movement
                  ' insert returned.
                  Materiais.ActualizarRecepcaoPedidoMat(X.CodIntPedido, True)

                  If Not Me.DS.Tables(0).Rows(0).IsNull("CodOrdClb") AndAlso Me.DS.Tables(0).Rows(0)("CodOrdClb") <> "" Then
                    Dim I0 As New ObsaRen.InputIndicador
                    I0.Ano = Now.Year
                    I0.CodObjeto = IIf(Not Me.DS.Tables(0).Rows(0).IsNull("CodObjeto"), Me.DS.Tables(0).Rows(0)("CodObjeto"), "")
                    I0.CodSistema = IIf(Not Me.DS.Tables(0).Rows(0).IsNull("CodSistem"), Me.DS.Tables(0).Rows(0)("CodSistem"), "")
                    If Me.CenCusto.Tag = "CenCusto" Then
                      I0.FlgTipEntidade = "I"
                      I0.CodEntidade = IIf(Not Me.DS.Tables(0).Rows(0).IsNull("CodCenCst"), Me.DS.Tables(0).Rows(0)("CodCenCst"), "")
                    ElseIf Me.CenCusto.Tag = "Cliente" Then
                      I0.FlgTipEntidade = "E"
                      I0.CodEntidade = IIf(Not Me.DS.Tables(0).Rows(0).IsNull("CodCliNte"), Me.DS.Tables(0).Rows(0)("CodCliNte"), "")
                    Else
                      I0.FlgTipEntidade = "I"
                      I0.CodEntidade = IIf(Not Me.DS.Tables(0).Rows(0).IsNull("CodCenCst"), Me.DS.Tables(0).Rows(0)("CodCenCst"), "")
                    End If
                    Principal.FAguardarIndicadores.InputIndCustos.Add(I0)
                  End If
                End If
              End If
            Catch ex As Exception
              Dim E As New ObsaRen.Erro With {
                  .Produto = Principal.Produto
                }
              E.CodErro.Text = ex.Message
              E.ShowDialog()
            End Try
          End If
        End If
      Next

      ' The indicator worker is started only when it is not already busy.
      If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
      ' Returns True once validation passed, even if some articles were skipped or failed above
      ' (a failure is shown there), so the dialog closes and articles already issued are not
      ' offered for issue again.
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Selecciona o artigo
  ''' </summary>
  ''' <param name="CodIntPedido"></param>
  ''' <remarks></remarks>
  Public Sub SeleccionarArtigo(ByVal CodIntPedido As Integer, ByVal Item As Integer, ByVal CodArtigo As String)
    ' Finds the row by the triple key and selects it, which raises SelectedIndexChanged and loads
    ' its fields. ValidarDados uses it to point at the failing article.
    Dim LVItem As ListViewItem = (From I As ListViewItem In Me.LVArtigos.Items
                                Where IsNumeric(I.Text) AndAlso CDbl(I.Text) = CodIntPedido AndAlso
                                  IsNumeric(I.SubItems(1).Text) AndAlso CInt(I.SubItems(1).Text) = Item AndAlso
                                  I.Tag = CodArtigo).FirstOrDefault
    If LVItem IsNot Nothing Then
      LVItem.Selected = True
      LVItem.Focused = True
      LVItem.EnsureVisible()
    End If
  End Sub

  ''' <summary>
  ''' Selecciona o documento de custo
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub SeleccionarDocumentoCusto()
    ' The picker returns either a tree node, which sets a document type, or a list item, which
    ' sets a specific cost document that is loaded only if it differs from the current one.
    Dim f As Param4 = Principal.SelDocumentosCusto

    f.NaoFornecedor = True
    f.VaiParaInactivo = False
    f.ShowDialog()
    Application.DoEvents()
    If f.DialogResult = Windows.Forms.DialogResult.OK Then
      If f.ObjPrincipal = f.TVParam.Name Then
        Me.CodDocCusto.Tag = f.TVParam.SelectedNode.Tag
        CarregarTipoDocumento()
      ElseIf CodIntDocCusto <> f.LVParam.SelectedItems.Item(0).Tag Then
        Me.CodIntDocCusto = f.LVParam.SelectedItems.Item(0).Tag
        CarregarDocumentoCusto()
      End If
    End If
    f = Nothing

  End Sub

  ''' <summary>
  ''' Selecciona o fornecedor
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub SeleccionarFornecedor()
    ' Preselects the current supplier and reloads only when a different one is chosen.
    Dim f As Param3 = Principal.SelFornecedor

    f.MultiFornecedor = False
    f.Parametrização = False
    If Me.CodFornecedor.Tag <> "" Then f.Item = Me.CodFornecedor.Tag
    f.ShowDialog()
    Application.DoEvents()
    If f.DialogResult = Windows.Forms.DialogResult.OK Then
      If Me.RegFornecedor.CodFornecedor <> f.LVParam.SelectedItems.Item(0).Text Then
        Me.CodFornecedor.Tag = f.LVParam.SelectedItems.Item(0).Text
        CarregarFornecedor()
      End If
    End If
    f = Nothing

  End Sub

  ''' <summary>
  ''' Selecciona um Lote
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub SeleccionarLote()
    ' The lot list is scoped to the warehouse and the selected article, with the current lot
    ' preselected.
    Dim f As Param2 = Principal.SelLotes

    f.CodArmazem = Me.Armazem
    If Me.LVArtigos.SelectedItems.Count <> 0 Then
      f.CodArtigo = Me.LVArtigos.SelectedItems.Item(0).Tag
    End If
    If Me.CodLote.Tag <> "" Then f.Item = Me.CodLote.Tag
    f.Parametrização = False
    f.ShowDialog()
    Application.DoEvents()
    If f.DialogResult = Windows.Forms.DialogResult.OK Then
      Me.CodLote.Tag = f.LVParam.SelectedItems.Item(0).text
      CarregarLote()
    End If
    f = Nothing
  End Sub

  ''' <summary>
  ''' Selecciona a rubrica
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub SeleccionarRubrica()
    ' The rubrica picker preselects the current code as its first level.
    Dim f As Param1 = Principal.SelRubricas

    f.MultiRubricas = False
    f.Parametrização = False
    f.RubApontamento = True
    If Me.CodRubrica.Tag <> "" Then f.Nível1 = Me.CodRubrica.Tag
    f.ShowDialog()
    Application.DoEvents()
    If f.DialogResult = Windows.Forms.DialogResult.OK Then
      Me.CodRubrica.Tag = f.TVParam.SelectedNode.Tag
      CarregarRubrica()
    End If
    f = Nothing

  End Sub

  ''' <summary>
  ''' Validar dados
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ValidarDados() As Boolean
    ' Checks everything before saving and returns True only after the final Yes. Each failure
    ' switches to the first tab, shows a message, focuses the field or row at fault and returns
    ' False. Document checks run only while GBDocCusto is enabled; the article, lot, stock and
    ' rubrica checks always run.
    Dim SQL As String = String.Empty
    Dim Msg As String = String.Empty
    Dim MoedaDocCusto As String = String.Empty
    Dim ExistenciasArtigo As Double = 0
    Dim ValidarLote As Boolean = False
    Dim Lote As New ObsaRen.Functions.Lote
    Dim R As MsgBoxResult

    If Me.GBDocCusto.Enabled Then
      If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
        ' A global currency is required first. Then the type must be resolved (an empty Tag or
        ' "<-->" fails), the reference and description filled, the supplier not "<-->", and the
        ' user allowed on this document.
        If Principal.MoedaGlobal = "" Then
          Me.TB1.SelectedIndex = 0
          Application.DoEvents()
          MsgBox(Funções.LoadString("F4242"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
          Me.CodDocCusto.Focus()
          Return False
        Else
          'Verificar o tipo de documento
          If Me.CodDocCusto.Tag = String.Empty Or Me.CodDocCusto.Text.Trim = "<-->" Then
            'Tipo de documento
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.CodDocCusto.Focus()
            Return False
          ElseIf Me.RefDocumento.Text.Trim = "" Then
            'Referência interna
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0773"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.RefDocumento.Focus()
            Return False
          ElseIf Me.DscDocCusto.Text.Trim = "" Then
            'Descrição
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DscDocCusto.Focus()
            Return False
          ElseIf Me.CodFornecedor.Text.Trim = "<-->" Then
            'Fornecedor
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0774"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.CodFornecedor.Focus()
            Return False
          ElseIf Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, False) = False Then
            Me.TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F5010"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.RefDocumento.Focus()
            Return False
          Else
            'Verificar moeda de documento
            '-----------------------------------------
            SQL = ""
            ' The distinct request numbers, in ascending order, form the IN list: requests 12, 7
            ' and 12 give "7, 12".
            For Each ptf As IGrouping(Of Integer, Artigo) In Me.Artigos.OrderBy(Function(ptReq) ptReq.CodIntPedido).GroupBy(Function(ptReq) ptReq.CodIntPedido)
              If SQL = "" Then
                SQL = ptf.Key
              Else
                SQL &= ", " & ptf.Key
              End If
            Next
            SQL = "SELECT " & _
              "Req_Saida.FlgTipEnt, Cencusto.CodMoeda_ AS CodMoedaCenCst, Cencusto1.CodMoeda_ AS CodMoedaCli " & _
              "FROM (((Req_Saida " & _
              "LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) " & _
              "LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForncd) " & _
              "LEFT JOIN Cencusto As Cencusto1 ON Forneced.CodCenCst = Cencusto1.CodCenCst) " & _
              "WHERE Req_Saida.UltReqInt IN (" & SQL & ") " & _
              "AND (Req_Saida.CodCliNte IS NULL OR Req_Saida.CodCliNte = '' OR (Req_Saida.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"
            Me.DS = Funções.BDSelect(SQL)
            If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
              Try
                For Each R0 As DataRow In Me.DS.Tables(0).Rows
                  If Not R0.IsNull("FlgTipEnt") AndAlso R0("FlgTipEnt").ToString.ToUpper = "I" Then
                    If Not R0.IsNull("CodMoedaCenCst") AndAlso R0("CodMoedaCenCst") <> "" Then
                      If MoedaDocCusto = "" Then
                        MoedaDocCusto = R0("CodMoedaCenCst")
                      ElseIf MoedaDocCusto <> R0("CodMoedaCenCst") Then
                        Me.TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F4247"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Me.LVArtigos.Select()
                        Me.LVArtigos.Focus()
                        Me.DS.Clear()
                        Return False
                      End If
                    End If
                  ElseIf Not R0.IsNull("FlgTipEnt") AndAlso R0("FlgTipEnt").ToString.ToUpper = "E" Then
                    If Not R0.IsNull("CodMoedaCli") AndAlso R0("CodMoedaCli") <> "" Then
                      If MoedaDocCusto = "" Then
                        MoedaDocCusto = R0("CodMoedaCli")
                      ElseIf MoedaDocCusto <> R0("CodMoedaCli") Then
                        Me.TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F4247"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Me.LVArtigos.Select()
                        Me.LVArtigos.Focus()
                        Me.DS.Clear()
                        Return False
                      End If
                    End If
                  End If
                Next
              Catch ex As Exception

              End Try
            End If
            Me.DS.Clear()

            ' The document's currency must agree with the currency found above, and an archived
            ' document is refused.
            If Not Funções.VerificarDocumentoCustoMoeda(Me.CodIntDocCusto, -1, MoedaDocCusto) Then
              'Validar a moeda do documento de custo com o da encomenda
              Me.TB1.SelectedIndex = 0
              Application.DoEvents()
              MsgBox(Funções.LoadString("F4245"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
              Me.RefDocumento.Focus()
              Return False
            ElseIf Funções.VerificarDocumentoCustoArquivado(Me.CodIntDocCusto) Then
              Me.TB1.SelectedIndex = 0
              Application.DoEvents()
              MsgBox(Funções.LoadString("F3645"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
              Me.RefDocumento.Focus()
              Return False
            End If
          End If
        End If
      Else
        Return False
      End If
    End If

    ' At least one article is required.
    If Me.Artigos.Count = 0 Then
      Me.TB1.SelectedIndex = 0
      Application.DoEvents()
      MsgBox(Funções.LoadString("F3917"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
      Me.LVArtigos.Select()
      Me.LVArtigos.Focus()
      Return False
    Else
      For Each X In Me.Artigos
        ' Any inactive article stops validation and selects its row.
        If X.Inactivo Then
          Me.TB1.SelectedIndex = 0
          Application.DoEvents()
          MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
          SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
          Return False
        End If
        ' Each article is checked against its list view row by the triple key.
        For Each LVItem As ListViewItem In Me.LVArtigos.Items
          If IsNumeric(LVItem.Text) AndAlso CInt(LVItem.Text) = X.CodIntPedido AndAlso
            IsNumeric(LVItem.SubItems(1).Text) AndAlso CInt(LVItem.SubItems(1).Text) = X.Item AndAlso
            LVItem.Tag = X.CodArtigo Then
            ' A lot-managed article needs a lot whose creation date is not in the future. A lot
            ' past its validity asks for confirmation, with No as the default.
            If X.Lotes Then
              'Validar lote
              If String.IsNullOrEmpty(LVItem.SubItems(3).Text) Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
                Me.CodLote.Focus()
                Return False
              Else
                Lote.CodArmazem = Me.Armazem
                Lote.CodArtigo = X.CodArtigo
                Lote.CodLote = LVItem.SubItems(3).Text
                Funções.CarregarLote(Lote)
                If Now < Lote.DataCriacao Then
                  Me.TB1.SelectedIndex = 0
                  Application.DoEvents()
                  MsgBox(Funções.LoadString("F3392") & " (" & Lote.DataCriacao.ToString(Propriedades.DateFormat) & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                  SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
                  Me.CodLote.Focus()
                  Return False
                ElseIf Lote.DataValidacao <> Nothing AndAlso Now > Funções.DiaCompleto(Lote.DataValidacao) Then
                  Me.TB1.SelectedIndex = 0
                  Application.DoEvents()
                  SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
                  R = MsgBox(Funções.LoadString("F3393") & " (" & Lote.DataValidacao.ToString(Propriedades.DateFormat) & ")" &
                     Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
                     MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                  If R = MsgBoxResult.No Then
                    Me.CodLote.Focus()
                    Return False
                  End If
                End If
              End If
            End If
            ' Quantity, unit cost and total must be numeric, checked in that order.
            If IsNumeric(LVItem.SubItems(5).Text) = False Then
              Me.TB1.SelectedIndex = 0
              Application.DoEvents()
              MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
              SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
              Me.Quantidade.Focus()
              Return False
            ElseIf IsNumeric(LVItem.SubItems(6).Text) = False Then
              Me.TB1.SelectedIndex = 0
              Application.DoEvents()
              MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
              SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
              Me.LVArtigos.Select()
              Me.LVArtigos.Focus()
              Return False
            ElseIf IsNumeric(LVItem.SubItems(7).Text) = False Then
              Me.TB1.SelectedIndex = 0
              Application.DoEvents()
              MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
              SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
              Me.LVArtigos.Select()
              Me.LVArtigos.Focus()
              Return False
            Else
              ValidarLote = False
              ' Stock is read per lot for lot-managed articles, and otherwise per article in this
              ' warehouse.
              If X.Lotes Then
                'Existências do artigo por lote
                '-----------------------------------------------------
                SQL = "SELECT SldExsArt FROM Lotes " & _
                  "WHERE CodArtigo = '" & Funções.FixString(X.CodArtigo) & "' " & _
                  "AND CodArmaze = '" & Funções.FixString(Me.Armazem) & "' " & _
                  "AND CodLotArt = '" & Funções.FixString(LVItem.SubItems(3).Text) & "'"
              Else
                'Existências do artigo
                '-----------------------------------------------------
                SQL = "SELECT SldExsArt FROM Artigos " & _
                "WHERE CodArtigo = '" & Funções.FixString(X.CodArtigo) & "' " & _
                "AND CodArmaze = '" & Funções.FixString(Me.Armazem) & "'"
              End If
              Me.DS = Funções.BDSelect(SQL)
              If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
                Try
                  With Me.DS.Tables(0).Rows(0)
                    ExistenciasArtigo = IIf(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)
                    ' Passes when stock is at least the quantity. Stock 5 with quantity 6 fails,
                    ' and so does a missing row.
                    If ExistenciasArtigo >= LVItem.SubItems(5).Text Then ValidarLote = True
                  End With
                Catch ex As Exception
                  ValidarLote = False
                End Try
              End If
              Me.DS.Clear()
              If ValidarLote = False Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                If X.Lotes Then
                  MsgBox(Funções.LoadString("F1984") & " " & ExistenciasArtigo & " " & LVItem.SubItems(4).Text & " " & Funções.LoadString("F3394"),
                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                  MsgBox(Funções.LoadString("F1984") & " " & ExistenciasArtigo & " " & LVItem.SubItems(4).Text & " " & Funções.LoadString("F2009"),
                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
                SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
                Me.Quantidade.Focus()
                Return False
              ElseIf X.Quantidade < CDbl(LVItem.SubItems(5).Text) Then
                Me.TB1.SelectedIndex = 0
                Application.DoEvents()
                SeleccionarArtigo(X.CodIntPedido, X.Item, X.CodArtigo)
                ' A quantity above the request (4 requested, 5 entered) asks for confirmation,
                ' with No as the default.
                R = MsgBox(Funções.LoadString("F3236"),
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                If R = MsgBoxResult.No Then
                  Me.Quantidade.Focus()
                  Return False
                End If
              End If
            End If
          End If
        Next
      Next

      ' The rubrica must be resolved; empty text or "<-->" fails.
      If Me.CodRubrica.Text.Trim = String.Empty Or Me.CodRubrica.Text.Trim = "" Or Me.CodRubrica.Text.Trim = "<-->" Then
        'Rubrica
        Me.TB1.SelectedIndex = 0
        Application.DoEvents()
        MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Me.CodRubrica.Focus()
        Return False
      End If

      ' The final confirmation text depends on whether more than one row is listed.
      If Me.LVArtigos.Items.Count > 1 Then
        R = MsgBox(Funções.LoadString("F3916") & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
      Else
        R = MsgBox(Funções.LoadString("F2010") & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
      End If
      If R = MsgBoxResult.No Then
        Return False
      Else
        Return True
      End If

    End If

  End Function

  ''' <summary>
  ''' Verificar o documento de custo
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub VerificarDocumentoCusto()
    ' Looks up an existing Gastos row by type, reference and supplier; with no supplier, only
    ' documents without one match. On a match, its key, code, description and references fill the
    ' form read-only, and the order link comes from Gastos or else from GastosEnc. With no match,
    ' the keys are cleared, and the description and references become editable only when cost
    ' types and the CORC license allow. The supplier controls are disabled on every call.
    Dim R As DataRow = Nothing
    Dim SQL As String = String.Empty
    Dim DocCusto As Boolean = False

    ' A null Tag becomes empty, so the comparisons below work on a string.
    If String.IsNullOrEmpty(Me.CodFornecedor.Tag) Then Me.CodFornecedor.Tag = ""
    If Me.CodFornecedor.Tag <> "" Then
      'Documento de custo com Fornecedor
      '------------------------------------------------------------------------------------------
      SQL = "SELECT " &
            "CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_ " &
            "FROM Gastos " &
            "WHERE CodTipMov = '" & Funções.FixString(Me.CodDocCusto.Tag) & "' " &
            "AND CodRefere = '" & Funções.FixString(Me.RefDocumento.Text) & "' " &
            "AND CodForNcd = '" & Funções.FixString(Me.CodFornecedor.Tag) & "'"
    Else
      'Documento de custo sem Fornecedor
      '------------------------------------------------------------------------------------------
      SQL = "SELECT " &
            "CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_ " &
            "FROM Gastos " &
            "WHERE CodTipMov = '" & Funções.FixString(Me.CodDocCusto.Tag) & "' " &
            "AND CodRefere = '" & Funções.FixString(Me.RefDocumento.Text) & "' " &
            "AND (CodForNcd IS NULL OR CodForNcd = '')"
    End If

    Me.DS = Funções.BDSelect(SQL)
    If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
      Try
        ' Only the first matching row is used.
        R = Me.DS.Tables(0).Rows(0)
        Me.CodIntDocCusto = IIf(Not R.IsNull("CodGastos"), R("CodGastos"), "")
        Me.CodDocumentoCusto = IIf(Not R.IsNull("CodDocCst"), R("CodDocCst"), "")
        Me.DscDocCusto.Text = IIf(Not R.IsNull("DscGastos"), R("DscGastos"), "")
        Me.DscDocCusto.Enabled = False
        Me.CodDocCustoEncomenda = IIf(Not R.IsNull("UltRqcEnc"), R("UltRqcEnc"), -1)

        Me.Ref01.Text = IIf(Not R.IsNull("CodRef01_"), R("CodRef01_"), "")
        Me.Ref01.Enabled = False
        Me.Ref02.Text = IIf(Not R.IsNull("CodRef02_"), R("CodRef02_"), "")
        Me.Ref02.Enabled = False

        R = Nothing
        DocCusto = True
      Catch ex As Exception

      End Try
    End If
    Me.DS.Clear()

    ' The order link is looked up in GastosEnc only when Gastos has none.
    If DocCusto = True And Me.CodDocCustoEncomenda = -1 Then
      'Verificar se tem documento de encomenda associado
      SQL = "SELECT " &
            "UltRqcEnc " &
            "FROM GastosEnc " &
            "WHERE CodGastos = '" & Funções.FixString(Me.CodIntDocCusto) & "'"
      Me.DS = Funções.BDSelect(SQL)
      If Me.DS.Tables.Count <> 0 AndAlso Me.DS.Tables(0).Rows.Count <> 0 Then
        Try
          R = Me.DS.Tables(0).Rows(0)
          Me.CodDocCustoEncomenda = IIf(Not R.IsNull("UltRqcEnc"), R("UltRqcEnc"), -1)
          R = Nothing
        Catch ex As Exception

        End Try
      End If
      Me.DS.Clear()
    End If

    ' With no matching document, the keys reset and -1 marks that no order is linked.
    If DocCusto = False Then
      Me.CodIntDocCusto = ""
      Me.CodDocumentoCusto = ""
      Me.CodDocCustoEncomenda = -1

      If Propriedades.TipoCusto And Licenciamento.VerificarCORC(Principal.Utilizador, False) Then
        Me.DscDocCusto.Enabled = True
        Me.Ref01.Enabled = True
        Me.Ref02.Enabled = True
      Else
        Me.DscDocCusto.Enabled = False
        Me.Ref01.Enabled = False
        Me.Ref02.Enabled = False
      End If
    End If
    Me.Fornecedor.Enabled = False
    Me.CodFornecedor.Enabled = False

  End Sub

End Class
