' Collects filter choices for stock-entry movements in a modal dialog and turns them into query
' conditions. Each code field keeps the confirmed code in its TextBox.Tag and shows the loaded
' record's text in Text. A Carregar* method resolves the code, either from typing (on LostFocus)
' or after a Seleccionar* picker. ProcurarRegistos validates the dates and builds three parallel
' outputs: a SQL fragment in Condição, a report-formula fragment in MovArmazem.CondImprimir, and a
' readable multi-line summary in MovArmazem.FiltroMovArmazem. It then closes the form with OK.
' Armazem is read when an item is loaded or picked, and Escape closes the form with Cancel.
Imports ObsaRen

Public Class ConjuntoEntradaArtigo

#Region "Instâncias"

   ''' <summary>
   ''' Funções, Parametros and Propriedades each receive Principal.Produto in Load, and again in
   ''' LimparFiltro, before the string lookups and loaders below go through them.
   ''' </summary>
   Private Funções As New Functions
   Private Parametros As New Parametros
   Private Propriedades As New Properties
   ''' <summary>
   ''' Caret positions, in characters, at which CodArtigo_KeyUp appends a level dot. All three stay
   ''' 0 unless PontosAutoCodArtigo is on, in which case Load computes them from MateriaisParam.
   ''' </summary>
   Private NClasse As Integer = 0
   Private NFamilia As Integer = 0
   Private NSubFamilia As Integer = 0
   ''' <summary>
   ''' Replaced in Load by the parameter set from Propriedades.MateriaisParam, so this initial
   ''' instance only holds a value until the form loads.
   ''' </summary>
   Private MateriaisParam As New MateriaisParam
   ''' <summary>
   ''' Each Reg* record is a scratch buffer for one Carregar* method: the code from a TextBox.Tag
   ''' goes in, the loader fills it, and the code and Texto are copied back to the TextBox.
   ''' </summary>
   Private RegArtigo As Functions.Artigo
   Private RegCentroCusto As New Parametros.CentroCusto
   Private RegCliente As Functions.Cliente
   Private RegEncomenda As New Parametros.Encomenda
   Private RegFornecedor As Functions.Fornecedor
   Private RegResponsavel As New Parametros.Funcionario
   Private RegRubrica As New Parametros.Rubrica
   Private RegTipoDocumento As New Parametros.TipoDocumento

#End Region

#Region "Variáveis Publicas"

   ''' <summary>
   ''' Warehouse code passed to Funções.CarregarArtigoArmazem and to the item picker, so items are
   ''' loaded and offered for this warehouse.
   ''' </summary>
   Public Armazem As String = String.Empty
   ''' <summary>
   ''' Rebuilt from empty on every ProcurarRegistos call. Every clause starts with "AND ", so a full
   ''' result looks like "AND (...) AND (...) ".
   ''' </summary>
   Public Condição As String = String.Empty

#End Region

#Region "Evento Do Formulário"

#Region "KeyDown"

   Private Sub ConjuntoEntradaArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
      ' On a form shown modally, setting DialogResult closes it, so Escape ends the dialog with
      ' Cancel and leaves the filter outputs as they were.
      If e.KeyCode = Keys.Escape Then Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
   End Sub

#End Region

#Region "Load"

   Private Sub ConjuntoEntradaArtigo_Load(ByVal sender As System.Object, e As System.EventArgs) Handles MyBase.Load

      '__________________________ Inicializar Propriedades ___________________________

      Funções.Produto = Principal.Produto
      Parametros.Produto = Principal.Produto
      Propriedades.Produto = Principal.Produto
      ' Loads the sub-group parameters whose code lengths feed the dot positions computed further
      ' down.
      MateriaisParam = Propriedades.MateriaisParam  '--> Carregar todos os parametros do subGrupo.

      With Funções

         '____________________________ Formulário ___________________________

         Using BmpIcone As System.Drawing.Bitmap = My.Resources.Filtro
            ' The Using block disposes the bitmap once the icon has been built from it.
            Me.Icon = ObsaRen.Win32.IconDoBitmap(BmpIcone)
         End Using
         Me.Text = .LoadString("F1994") & " - " & .LoadString("F3859")

         '____________________________ Barra Ferramentas ___________________________

         Limpar.Text = .LoadString("F0002")
         Procurar.Text = .LoadString("F0003")

         '____________________________ Documento Entrada ___________________________

         GBDocEntrada.Text = .LoadString("F3865")

         '_______________ Documento Entrada / Tipo Documento ________________

         LBRefDocumento.Text = .LoadString("F0008") & ":"
         TipoDocumento.Text = .LoadString("F0009")
         ' Runs the document-type loader with whatever Tag is present at load, so the code box and
         ' both reference labels (LBRef01, LBRef02) are filled before the user picks a type.
         CarregarTipoDocumento()

         '_______________________ Documento Entrada / Descrição ______________________

         LBDescricao.Text = .LoadString("F1995") & ":"

         '______________________ Documento Entrada / Fornecedor ______________________

         Fornecedor.Text = .LoadString("F0013")

         '______________________ Documento Entrada / Encomenda ______________________

         Encomenda.Text = .LoadString("F2688")
         '______________________ Documento Entrada / Responsável ______________________

         Responsavel.Text = .LoadString("F0908")

         '____________________________ Entrada no Armazém ___________________________

         GBEntradaArtigo.Text = .LoadString("F1976")

         '______________________________ Entrada Artigo ______________________________

         LBData.Text = .LoadString("F3877") & ":"
         LBDE.Text = .LoadString("F0006") & ":"
         LBA.Text = .LoadString("F0007") & ":"
         Consolidada.Text = .LoadString("F1997")
         NConsolidada.Text = .LoadString("F1998")

         '____________________________ Entrada Artigo ________________________________

         Artigo.Text = .LoadString("F0045")
         CentroCusto.Text = .LoadString("F0052")
         Cliente.Text = .LoadString("F0053")
         Rubrica.Text = .LoadString("F0054")

      End With

      '____________________________ Contrução Código Artigo _______________________

      If Propriedades.PontosAutoCodArtigo = True Then

         ' Each boundary is the previous one plus one character for the dot plus the next level's
         ' length. Example: class 2, family 3 and sub-family 2 give positions 2, 2+1+3=6 and
         ' 6+1+2=9, matching "AB.", "AB.CDE." and "AB.CDE.FG.".
         NClasse = MateriaisParam.NroCodClasse
         NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
         NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia

      End If

      '____________________________ Centro Custo / Cliente _______________________

      CentroCusto.Enabled = Me.CBCentroCusto.Checked
      ' CheckedChanged fires only on a change, so the enabled state of the cost-centre and client
      ' controls is synced here once for the checkboxes' initial values.
      CodCentroCusto.Enabled = Me.CBCentroCusto.Checked

      Cliente.Enabled = Me.CBCliente.Checked
      CodCliente.Enabled = Me.CBCliente.Checked

   End Sub

#End Region

#End Region

#Region "Evento do Componente"

#Region "____________________________ Entrada Artigo __________________________"
#Region "Artigo Click"

   ''' <summary>
   ''' After the picker, focus returns to the code box, where the shared GotFocus handler selects
   ''' its whole text.
   ''' </summary>
   Private Sub Artigo_Click(sender As System.Object, e As System.EventArgs) Handles Artigo.Click

      SeleccionarArtigo()
      CodArtigo.Focus()

   End Sub

#End Region

#Region "Centro Custo / Cliente CheckedChanged"

   ''' <summary>
   ''' Keeps the cost-centre button and code box usable only while the cost-centre checkbox is
   ''' ticked; ProcurarRegistos adds the cost-centre clause only in that state.
   ''' </summary>
   Private Sub CBCentroCusto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBCentroCusto.CheckedChanged

      CentroCusto.Enabled = Me.CBCentroCusto.Checked
      CodCentroCusto.Enabled = Me.CBCentroCusto.Checked

   End Sub

   ''' <summary>
   ''' Same coupling for the client button and code box and the client clause.
   ''' </summary>
   Private Sub CBCliente_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBCliente.CheckedChanged

      Cliente.Enabled = Me.CBCliente.Checked
      CodCliente.Enabled = Me.CBCliente.Checked

   End Sub

#End Region

#Region "Centro Custo / Cliente / Rubrica Click"

   ''' <summary>
   ''' Opens the cost-centre picker, then returns focus to its code box.
   ''' </summary>
   Private Sub CentroCusto_Click(sender As System.Object, e As System.EventArgs) Handles CentroCusto.Click

      SeleccionarCentroCusto()
      CodCentroCusto.Focus()

   End Sub

   Private Sub Cliente_Click(sender As System.Object, e As System.EventArgs) Handles Cliente.Click

      SeleccionarCliente()
      CodCliente.Focus()


   End Sub

   ''' <summary>
   ''' Opens the rubric picker, then returns focus to its code box.
   ''' </summary>
   Private Sub Rubrica_Click(sender As System.Object, e As System.EventArgs) Handles Rubrica.Click

      SeleccionarRubrica()
      CodRubrica.Focus()

   End Sub

#End Region

#Region "Artigo TextBox"
   ''' <summary>
   ''' Shared by all code boxes: selecting the whole text on focus lets a new code replace the old
   ''' one by typing over it.
   ''' </summary>
   Private Sub CodArtigo_GotFocus(sender As System.Object, e As System.EventArgs) Handles CodArtigo.GotFocus, CodTipoDocumento.GotFocus, CodFornecedor.GotFocus, CodResponsavel.GotFocus, CodEncomenda.GotFocus, CodRubrica.GotFocus, CodCliente.GotFocus, CodCentroCusto.GotFocus
      DirectCast(sender, TextBox).SelectAll()
   End Sub

   ''' <summary>
   ''' Enter runs the whole search, F4 opens the item picker. Every code box in this form follows
   ''' the same pattern with its own picker.
   ''' </summary>
   Private Sub CodArtigo_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarArtigo()

      End If

   End Sub

   Private Sub CodArtigo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
      ' Typing a dot clears Tag, so the dotted code being typed is no longer tied to the previous
      ' record, and LostFocus will take the Text as the new code.
      If e.KeyChar = "." Then CodArtigo.Tag = ""
      '_____________________________________________________________________________________

   End Sub

   Private Sub CodArtigo_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp

      ' Back, Left and Right are ignored so that deleting or moving the caret does not re-insert a
      ' dot. The whole test runs only when automatic dots are enabled.
      If Propriedades.PontosAutoCodArtigo = True AndAlso e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then

         ' A dot is added only when the caret sits at the end of the text and exactly on a level
         ' boundary. With positions 2/6/9, typing "AB" gives "AB.", and "AB.CDE" gives "AB.CDE.".
         If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

            CodArtigo.Text = CodArtigo.Text + "."
            ' Changing Text resets the caret, so it is moved back to the end after the dot is
            ' appended.
            CodArtigo.SelectionStart = CodArtigo.Text.Length

         ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

            CodArtigo.Text = CodArtigo.Text + "."
            CodArtigo.SelectionStart = CodArtigo.Text.Length

         ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

            CodArtigo.Text = CodArtigo.Text + "."
            CodArtigo.SelectionStart = CodArtigo.Text.Length

         End If
      End If

      '_____________________________________________________________________________________

   End Sub

   ''' <summary>
   ''' Turns the typed text into the code to load. Empty text clears Tag. An empty Tag takes the
   ''' Text. A Tag that the Text no longer starts with is replaced by the Text. Otherwise the
   ''' earlier Tag is kept. CarregarArtigo then reloads from Tag.
   ''' </summary>
   Private Sub CodArtigo_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodArtigo.LostFocus

      '_____________________________ Código constante número de patamares _________________

      If CodArtigo.Text = "" Then

         CodArtigo.Tag = ""

      Else

         If CodArtigo.Tag <> "" Then

            ' Example: Tag "A01" and Text "A01" keeps "A01", while Text "B02" makes "B02" the code
            ' to load.
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = CodArtigo.Text

         Else

            CodArtigo.Tag = CodArtigo.Text

         End If

      End If

      '_____________________________________________ Carregar Artigo_______________________

      CarregarArtigo()

   End Sub

   ''' <summary>
   ''' Shared by all code boxes: once Text no longer begins with Tag, the Tag is cleared. For
   ''' example, Tag "F01" with Text edited to "F0" gives an empty Tag. Boxes whose Tag was never set
   ''' (Nothing) are skipped.
   ''' </summary>
   Private Sub CodArtigo_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodArtigo.TextChanged, CodTipoDocumento.TextChanged, CodFornecedor.TextChanged, CodResponsavel.TextChanged, CodEncomenda.TextChanged, CodRubrica.TextChanged, CodCliente.TextChanged, CodCentroCusto.TextChanged

      With DirectCast(sender, TextBox)
         If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then .Tag = ""
      End With

   End Sub
#End Region

#Region "Centro Custo TextBox"

   ''' <summary>
   ''' Enter searches, F4 opens the cost-centre picker.
   ''' </summary>
   Private Sub CodCentroCusto_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodCentroCusto.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarCentroCusto()

      End If

   End Sub

   Private Sub CodCentroCusto_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCentroCusto.KeyPress
      ' As with the item code, typing a dot clears the stored cost-centre code so LostFocus adopts
      ' the typed text.
      If e.KeyChar = "." Then CodCentroCusto.Tag = ""
      '_____________________________________________________________________________________

   End Sub

   ''' <summary>
   ''' Same Tag/Text reconciliation as the item box, followed by a cost-centre load from the
   ''' resulting Tag.
   ''' </summary>
   Private Sub CodCentroCusto_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodCentroCusto.LostFocus

      '_____________________________ Código constante número de patamares _________________

      If CodCentroCusto.Text = "" Then

         CodCentroCusto.Tag = ""

      Else

         If CodCentroCusto.Tag <> "" Then

            If Not CodCentroCusto.Text.StartsWith(CodCentroCusto.Tag) Then CodCentroCusto.Tag = CodCentroCusto.Text

         Else

            CodCentroCusto.Tag = CodCentroCusto.Text

         End If

      End If

      '_____________________________________________ Carregar CentroCusto ______________________

      CarregarCentroCusto()

   End Sub

#End Region

#Region "Cliente TextBox"

   ''' <summary>
   ''' Enter searches, F4 opens the client picker.
   ''' </summary>
   Private Sub CodCliente_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarCliente()

      End If

   End Sub

   ''' <summary>
   ''' Same Tag/Text reconciliation as the other code boxes, then the client record is loaded from
   ''' Tag. This box has no dot handler, so its Tag is cleared only by TextChanged or by emptying
   ''' it.
   ''' </summary>
   Private Sub CodCliente_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodCliente.LostFocus

      If CodCliente.Text = "" Then

         CodCliente.Tag = ""

      Else

         If CodCliente.Tag <> "" Then

            If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then CodCliente.Tag = CodCliente.Text

         Else

            CodCliente.Tag = CodCliente.Text

         End If

      End If

      '_____________________________________________ Carregar Cliente ______________________

      CarregarCliente()

   End Sub

#End Region

#Region "Rubrica TextBox"

   ''' <summary>
   ''' Enter searches, F4 opens the rubric picker.
   ''' </summary>
   Private Sub CodRubrica_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarRubrica()

      End If

   End Sub

   Private Sub CodRubrica_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
      ' A typed dot clears the stored rubric code, so the dotted code being entered becomes the
      ' new code on LostFocus.
      If e.KeyChar = "." Then CodRubrica.Tag = ""
   End Sub

   ''' <summary>
   ''' Reconciles Tag with the typed text, then loads the rubric from Tag.
   ''' </summary>
   Private Sub CodRubrica_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodRubrica.LostFocus

      If CodRubrica.Text = "" Then

         CodRubrica.Tag = ""

      Else

         If CodRubrica.Tag <> "" Then

            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then CodRubrica.Tag = CodRubrica.Text

         Else

            CodRubrica.Tag = CodRubrica.Text

         End If

      End If

      '_____________________________________________ Carregar Rubrica _______________________

      CarregarRubrica()

   End Sub

#End Region

#End Region

#Region "__________________________ Documento Entrada ________________________"
#Region "Tipo Documento TextBox"

   ''' <summary>
   ''' Enter searches, F4 opens the document-type picker.
   ''' </summary>
   Private Sub CodTipoDocumento_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarTipoDocumento()

      End If

   End Sub

   ''' <summary>
   ''' Reconciles Tag with Text, then reloads the document type, which also refreshes the two
   ''' reference labels.
   ''' </summary>
   Private Sub CodTipoDocumento_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodTipoDocumento.LostFocus

      If CodTipoDocumento.Text = "" Then

         CodTipoDocumento.Tag = ""

      Else

         If CodTipoDocumento.Tag <> "" Then

            If Not CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) Then CodTipoDocumento.Tag = CodTipoDocumento.Text

         Else

            CodTipoDocumento.Tag = CodTipoDocumento.Text

         End If

      End If

      ' _____________________________ Carregar Documento Entrada ________________________

      CarregarTipoDocumento()

   End Sub

#End Region

#Region "Fornecedor TextBox"

   ''' <summary>
   ''' Enter searches, F4 opens the supplier picker.
   ''' </summary>
   Private Sub CodFornecedor_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarFornecedor()

      End If

   End Sub

   ''' <summary>
   ''' Reconciles Tag with Text, then loads the supplier from Tag.
   ''' </summary>
   Private Sub CodFornecedor_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodFornecedor.LostFocus

      ' _____________________________ Código constante número de patamares _________________

      If CodFornecedor.Text = "" Then

         CodFornecedor.Tag = ""

      Else

         If CodFornecedor.Tag <> "" Then

            If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then CodFornecedor.Tag = CodFornecedor.Text

         Else

            CodFornecedor.Tag = CodFornecedor.Text

         End If

      End If

      '_____________________________________________ Carregar Fornecedor ______________________

      CarregarFornecedor()

   End Sub

#End Region

#Region "Executar Evento Documento Entrada"

   ''' <summary>
   ''' Opens the supplier picker and returns focus to its code box.
   ''' </summary>
   Private Sub Fornecedor_Click(sender As Object, e As System.EventArgs) Handles Fornecedor.Click
      SeleccionarFornecedor()
      CodFornecedor.Focus()
   End Sub

   ''' <summary>
   ''' After choosing a type, focus moves on to the document reference field rather than back to the
   ''' type code box.
   ''' </summary>
   Private Sub TipoDocumento_Click(sender As System.Object, e As System.EventArgs) Handles TipoDocumento.Click

      SeleccionarTipoDocumento()
      RefDocumento.Focus()

   End Sub

#End Region

#Region "Ref. Documento / Documento Entrada"

   ''' <summary>
   ''' The free-text fields select all their text on focus, as the code boxes do.
   ''' </summary>
   Private Sub RefDocumento_GotFocus(sender As System.Object, e As System.EventArgs) Handles RefDocumento.GotFocus, Ref01.GotFocus, Ref02.GotFocus, DscDocumento.GotFocus
      DirectCast(sender, TextBox).SelectAll()
   End Sub

   Private Sub RefDocumento_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles RefDocumento.KeyDown, Ref01.KeyDown, Ref02.KeyDown, DscDocumento.KeyDown

      ' These free-text fields have no picker, so only Enter is handled, and it runs the search.
      If e.KeyCode = Keys.Enter Then ProcurarRegistos()

   End Sub

#End Region

#Region "___________________________ Documento ENtrada / Encomenda _____________________"

   ''' <summary>
   ''' Enter searches, F4 opens the order picker.
   ''' </summary>
   Private Sub CodEncomenda_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodEncomenda.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarEncomenda()

      End If

   End Sub

   ''' <summary>
   ''' Reconciles Tag with Text, then loads the order from Tag.
   ''' </summary>
   Private Sub CodEncomenda_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodEncomenda.LostFocus

      ' _____________________________ Código constante número de patamares _________________

      If CodEncomenda.Text = "" Then

         CodEncomenda.Tag = ""

      Else

         If CodEncomenda.Tag <> "" Then

            If Not CodEncomenda.Text.StartsWith(CodEncomenda.Tag) Then CodEncomenda.Tag = CodEncomenda.Text

         Else

            CodEncomenda.Tag = CodEncomenda.Text

         End If

      End If

      '_____________________________________________ Carregar Encomenda ______________________

      CarregarEncomenda()

   End Sub

   ''' <summary>
   ''' Opens the order picker and returns focus to its code box.
   ''' </summary>
   Private Sub Encomenda_Click(sender As System.Object, e As System.EventArgs) Handles Encomenda.Click

      SeleccionarEncomenda()
      CodEncomenda.Focus()

   End Sub

#End Region

#Region "___________________________ Documento ENtrada / Responsável ___________________"

   ''' <summary>
   ''' Enter searches, F4 opens the employee picker.
   ''' </summary>
   Private Sub CodResponsavel_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles CodResponsavel.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      ElseIf e.KeyCode = Keys.F4 Then

         SeleccionarResponsavel()

      End If

   End Sub

   ''' <summary>
   ''' Reconciles Tag with Text, then loads the responsible employee from Tag.
   ''' </summary>
   Private Sub CodResponsavel_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodResponsavel.LostFocus

      ' _____________________________ Código constante número de patamares _________________

      If CodResponsavel.Text = "" Then

         CodResponsavel.Tag = ""

      Else

         If CodResponsavel.Tag <> "" Then

            If Not CodResponsavel.Text.StartsWith(CodResponsavel.Tag) Then CodResponsavel.Tag = CodResponsavel.Text

         Else

            CodResponsavel.Tag = CodResponsavel.Text

         End If

      End If

      '_____________________________________________ Carregar Responsável ______________________

      CarregarResponsavel()

   End Sub

   ''' <summary>
   ''' Opens the employee picker and returns focus to its code box.
   ''' </summary>
   Private Sub Responsavel_Click(sender As System.Object, e As System.EventArgs) Handles Responsavel.Click

      SeleccionarResponsavel()
      CodResponsavel.Focus()

   End Sub

#End Region

#Region "___________________________ Entrada Artigos / Consolidada _____________________"

   Private Sub Consolidada_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles Consolidada.KeyDown, NConsolidada.KeyDown

      ' Enter on either consolidation option runs the search.
      If e.KeyCode = Keys.Enter Then ProcurarRegistos()
   End Sub

#End Region

#Region "___________________ Entrada Artigos / Data Inicio e Data Fim __________________"

   ''' <summary>
   ''' Enter in either date box runs the search, which validates the dates first.
   ''' </summary>
   Private Sub DataInicio_KeyDown(sender As System.Object, e As Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown

      If e.KeyCode = Keys.Enter Then

         ProcurarRegistos()

      End If

   End Sub

#End Region
#End Region

#Region "Adicionar Registos"

   ''' <summary>
   ''' Toolbar search: same path as Enter, so the filter is built and the form closes only if
   ''' validation passes.
   ''' </summary>
   Private Sub Procurar_Click(sender As System.Object, e As System.EventArgs) Handles Procurar.Click
      ProcurarRegistos()
   End Sub

#End Region

#Region "Limpar Filto Tipo de Documento"

   ''' <summary>
   ''' Toolbar clear: resets every input to its default without closing the form.
   ''' </summary>
   Private Sub Limpar_Click(sender As System.Object, e As System.EventArgs) Handles Limpar.Click
      LimparFiltro()
   End Sub

#End Region

#End Region

#Region "Metodo"

#Region "Carregar REc - Artigo"

   ''' <summary>
   ''' Loads the item whose code is in Tag for the current warehouse and user. The returned code
   ''' goes back to Tag and the uppercased Texto to Text. Inactive items are shown in gray.
   ''' </summary>
   Public Sub CarregarArtigo()

      With RegArtigo
         .CodArtigo = CodArtigo.Tag
         Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
         CodArtigo.Tag = .CodArtigo
         CodArtigo.Text = .Texto.ToUpper

         If .Inactivo = True Then

            CodArtigo.ForeColor = Color.Gray

         Else

            CodArtigo.ForeColor = Color.Black

         End If
      End With
   End Sub

#End Region

#Region "Carregar Rec - Centro Custo"

   ''' <summary>
   ''' Loads the cost centre from Tag for the current user. The colour is set from Inactivo before
   ''' the returned code and uppercased text are written back.
   ''' </summary>
   Public Sub CarregarCentroCusto()

      With RegCentroCusto

         .CodCenCusto = CodCentroCusto.Tag
         Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)

         If .Inactivo = True Then

            CodCentroCusto.ForeColor = Color.Gray

         Else

            CodCentroCusto.ForeColor = System.Drawing.SystemColors.WindowText

         End If

         CodCentroCusto.Tag = .CodCenCusto
         CodCentroCusto.Text = .Texto.ToUpper

      End With

   End Sub

#End Region

#Region "Carregar Reg - Cliente"

   ''' <summary>
   ''' Loads the client from Tag for the current user and writes back the returned code and
   ''' uppercased text. No inactive colouring is applied here.
   ''' </summary>
   Public Sub CarregarCliente()

      With RegCliente
         .CodCliente = CodCliente.Tag
         Funções.CarregarCliente(RegCliente, Principal.Utilizador)
         CodCliente.Tag = .CodCliente
         CodCliente.Text = .Texto.ToUpper
      End With

   End Sub

#End Region

#Region "Carregar Reg - Encomenda"

   ''' <summary>
   ''' Loads the order from Tag and writes back the returned code and uppercased text.
   ''' </summary>
   Public Sub CarregarEncomenda()

      With RegEncomenda
         .CodEncomenda = CodEncomenda.Tag
         Parametros.CarregarEncomenda(RegEncomenda)
         CodEncomenda.Tag = .CodEncomenda
         CodEncomenda.Text = .Texto.ToUpper
      End With

   End Sub

#End Region

#Region "Carregar Reg - Fornecedor"

   ''' <summary>
   ''' Loads the supplier from Tag and writes back the returned code and uppercased text.
   ''' </summary>
   Public Sub CarregarFornecedor()
      With RegFornecedor
         .CodFornecedor = CodFornecedor.Tag
         Funções.CarregarFornecedor(RegFornecedor)
         CodFornecedor.Tag = .CodFornecedor
         CodFornecedor.Text = .Texto.ToUpper
      End With
   End Sub

#End Region

#Region "Carregar Rec - Responsáveis"

   ''' <summary>
   ''' Loads the responsible employee from Tag. The loader is chosen by how the session logged in,
   ''' then the returned code and uppercased text are written back.
   ''' </summary>
   Public Sub CarregarResponsavel()
      With RegResponsavel

         .CodFuncionario = CodResponsavel.Tag

         ' A cost-centre login passes "I" with the login's code, and a client login passes "E".
         ' These are the same letters ProcurarRegistos compares against Movimentos.FlgTipEnt. Any
         ' other login, or one with an empty code, loads by user.
         If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

            Parametros.CarregarFuncionario(RegResponsavel, "I", Principal.LoginEntidade.CodeText)

         ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

            Parametros.CarregarFuncionario(RegResponsavel, "E", Principal.LoginEntidade.CodeText)

         Else

            Parametros.CarregarFuncionario(RegResponsavel, Principal.Utilizador)

         End If

         CodResponsavel.Tag = .CodFuncionario
         CodResponsavel.Text = .Texto.ToUpper

         If .Inactivo = True Then

            ' Inactive employees are grayed only for the products "AWW", "IWW" and "MWW". For any
            ' other product they keep the normal ControlText colour.
            If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then

               CodResponsavel.ForeColor = Color.Gray

            Else

               CodResponsavel.ForeColor = System.Drawing.SystemColors.ControlText

            End If

         Else

            CodResponsavel.ForeColor = System.Drawing.SystemColors.ControlText

         End If

      End With

   End Sub

#End Region

#Region "Carregar Rec - Rubrica"

   ''' <summary>
   ''' Loads the rubric from Tag with the loader's second argument set to True, then writes back the
   ''' returned code and uppercased text.
   ''' </summary>
   Public Sub CarregarRubrica()

      With RegRubrica

         .CodRubrica = CodRubrica.Tag
         Parametros.CarregarRubrica(RegRubrica, True)
         CodRubrica.Tag = .CodRubrica
         CodRubrica.Text = .Texto.ToUpper

      End With

   End Sub

#End Region

#Region "Carregar Documento Entrada"

   ''' <summary>
   ''' Loads the document type from Tag and writes the returned code back to Tag.
   ''' </summary>
   Public Sub CarregarTipoDocumento()
      With RegTipoDocumento
         .CodTipoDocumento = CodTipoDocumento.Tag
         Parametros.CarregarTipoDocumento(RegTipoDocumento)
         CodTipoDocumento.Tag = .CodTipoDocumento

         ' The box shows the uppercased Texto only when the loader returns "<-->". Otherwise it
         ' shows the uppercased code, not a description.
         If .Texto = "<-->" Then

            CodTipoDocumento.Text = .Texto.ToUpper

         Else

            CodTipoDocumento.Text = .CodTipoDocumento.ToUpper

         End If

         '_____________________ TEXTO DAS REF ___________________

         If .TxtRef01 <> "" Then LBRef01.Text = .TxtRef01 & ":" Else LBRef01.Text = Funções.LoadString("F0087") & ":"
         ' Each reference label takes the document type's own caption when it has one and falls
         ' back to the default string otherwise; both end in ":".
         If .TxtRef02 <> "" Then LBRef02.Text = .TxtRef02 & ":" Else LBRef02.Text = Funções.LoadString("F0088") & ":"

      End With
   End Sub

#End Region

#Region "Limpar Filtro"

   ''' <summary>
   ''' Resets every filter input to its default. Both Tag and Text are cleared, because a leftover
   ''' Tag would still be used by ProcurarRegistos.
   ''' </summary>
   Public Sub LimparFiltro()

      ' The product is set again, as in Load, before the default label strings are looked up
      ' below.
      Funções.Produto = Principal.Produto
      Parametros.Produto = Principal.Produto
      Propriedades.Produto = Principal.Produto

      '_________________ TipoDocumento __ Ref. Docuemnto _________________
      CodTipoDocumento.Tag = ""
      CodTipoDocumento.Text = ""
      RefDocumento.Text = ""
      '_________________ Ref. 01 ________________
      LBRef01.Text = Funções.LoadString("F0087") & ":"
      Ref01.Text = ""
      '_________________ Ref. 02 ________________
      LBRef02.Text = Funções.LoadString("F0088") & ":"
      Ref02.Text = ""
      '_______________ Descrição __________________
      DscDocumento.Text = ""
      '_______________ Fornecedor _________________
      CodFornecedor.Tag = ""
      CodFornecedor.Text = ""
      '_______________ Encomenda __________________
      CodEncomenda.Tag = ""
      CodEncomenda.Text = ""
      '_______________ Responsável _________________
      CodResponsavel.Tag = ""
      CodResponsavel.Text = ""
      CodResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
      '_______________ Data Início - Fim ____________
      DataInicio.DateValue = ""
      DataFim.DateValue = ""
      ' The default consolidation choice is "not consolidated", which adds a clause matching
      ' unconsolidated and NULL flags.
      Consolidada.Checked = False
      NConsolidada.Checked = True
      '_______________ Artigo ________________
      CodArtigo.Tag = ""
      CodArtigo.Text = ""
      CodArtigo.ForeColor = Color.Black
      '_______________ Centro Custo ________________
      CBCentroCusto.Checked = False
      ' Unticking the checkbox just above disables the cost-centre controls through
      ' CheckedChanged, if it was ticked. Colour, code and text are then reset.
      CodCentroCusto.ForeColor = System.Drawing.SystemColors.WindowText
      CodCentroCusto.Tag = ""
      CodCentroCusto.Text = ""
      '_______________ Cliente ________________
      CBCliente.Checked = False
      CodCliente.Tag = ""
      CodCliente.Text = ""
      '_______________ Rubrica ________________
      CodRubrica.Tag = ""
      CodRubrica.Text = ""

   End Sub

#End Region

#Region "Procurar Registos"

   ''' <summary>
   ''' Validates the dates, rebuilds the three filter outputs clause by clause in a fixed order, and
   ''' closes with OK. The order matters only to the summary text, whose first line has no leading
   ''' newline.
   ''' </summary>
   Public Sub ProcurarRegistos()
      Dim Impressao As String = String.Empty
      Dim Pesquisa As String = String.Empty

      '_________________________ Validar Parametros validade da data __________________________

      If Not String.IsNullOrEmpty(DataInicio.DateValue) = True And IsDate(DataInicio.DateValue) = False Then
         ' A start date that is filled in but not a valid date shows a message and returns focus
         ' to it. Exiting early leaves DialogResult unset, so the form stays open.
         MsgBox(Funções.LoadString("F0019"), vbExclamation, Funções.LoadString("F0020"))
         DataInicio.Focus()
         Exit Sub
      End If

      If Not String.IsNullOrEmpty(DataFim.DateValue) = True And IsDate(DataFim.DateValue) = False Then
         ' The same check for the end date, with its own message.
         MsgBox(Funções.LoadString("F0021"), vbExclamation, Funções.LoadString("F0020"))
         DataFim.Focus()
         Exit Sub
      End If

      If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) Then

         ' Order is checked only when both dates are present. For example, start 10/05 and end
         ' 01/05 reject the search and focus the end date.
         If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), vbExclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
         End If
      End If

      '__________________________________ Construção da Condição ______________________________

      Condição = ""
      ' All three outputs are reset, so clauses from an earlier run cannot remain.
      MovArmazem.CondImprimir = ""
      MovArmazem.FiltroMovArmazem = ""

      ' Pattern repeated for each code field. If Tag is empty but text was typed without leaving
      ' the box, the text becomes the code and is loaded now. If Tag is set but the box was
      ' emptied, Tag is cleared so no filter is added.
      If String.IsNullOrEmpty(CodTipoDocumento.Tag) = True Then
         If String.IsNullOrEmpty(CodTipoDocumento.Text) = False Then
            CodTipoDocumento.Tag = CodTipoDocumento.Text
            CarregarTipoDocumento()
         End If
      Else
         If String.IsNullOrEmpty(CodTipoDocumento.Text) = True Then CodTipoDocumento.Tag = CodTipoDocumento.Text
      End If

      ' Because Condição starts empty, both branches give the same SQL text. The split matters for
      ' FiltroMovArmazem, where only a later entry gets a leading newline.
      If String.IsNullOrEmpty(CodTipoDocumento.Tag) = False Then
         If String.IsNullOrEmpty(Condição) = True Then

            ' Every quoted value passes through FixString. The SQL form uses Table.Field names and
            ' the print form uses the {Table.Field} report syntax.
            Condição = "AND (Entradas.CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.CodTipMov} = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
            ' The summary for the document type shows the code held in Tag.
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0026") & " " & CodTipoDocumento.Tag
         Else
            Condição &= "AND (Entradas.CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.CodTipMov} = '" & Funções.FixString(CodTipoDocumento.Tag) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0026") & " " & CodTipoDocumento.Tag
         End If
      End If

      '_______ Doc. Entrada ___________
      If Not String.IsNullOrEmpty(RefDocumento.Text) = True Then

         ' Free text is converted separately for searching and for printing, and both results are
         ' matched with LIKE, so any wildcards come from these conversions.
         Impressao = Funções.ValidarTextoImpressão(RefDocumento.Text)
         Pesquisa = Funções.ValidarTextoPesquisa(RefDocumento.Text)

         If String.IsNullOrEmpty(Condição) = True Then

            ' Matches the entry document reference column, named as it stands in the table.
            Condição = "AND (Entradas.DocEntrda LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.DocEntrda} LIKE '" & Funções.FixString(Impressao) & "') "

            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0027") & " " & RefDocumento.Text

         Else
            Condição &= "AND (Entradas.DocEntrda LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.DocEntrda} LIKE '" & Funções.FixString(Impressao) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0027") & " " & RefDocumento.Text
         End If
      End If
      If Not String.IsNullOrEmpty(Ref01.Text) = True Then

         ' First reference, using the same search/print conversion as the document reference.
         Impressao = Funções.ValidarTextoImpressão(Ref01.Text)
         Pesquisa = Funções.ValidarTextoPesquisa(Ref01.Text)

         If String.IsNullOrEmpty(Condição) = True Then
            Condição = "AND (Entradas.CodRef01_ LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.CodRef01_} LIKE '" & Funções.FixString(Impressao) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0028") & " " & Ref01.Text
         Else
            Condição &= "AND (Entradas.CodRef01_ LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.CodRef01_} LIKE '" & Funções.FixString(Impressao) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0028") & " " & Ref01.Text
         End If
      End If

      If Not String.IsNullOrEmpty(Ref02.Text) = True Then

         ' Second reference, handled the same way.
         Impressao = Funções.ValidarTextoImpressão(Ref02.Text)
         Pesquisa = Funções.ValidarTextoPesquisa(Ref02.Text)

         If String.IsNullOrEmpty(Condição) = True Then
            Condição = "AND (Entradas.CodRef02_ LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.CodRef02_} LIKE '" & Funções.FixString(Impressao) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0029") & " " & Ref02.Text
         Else
            Condição &= "AND (Entradas.CodRef02_ LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.CodRef02_} LIKE '" & Funções.FixString(Impressao) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0029") & " " & Ref02.Text
         End If
      End If

      If Not String.IsNullOrEmpty(DscDocumento.Text) = True Then

         ' Document description, handled the same way against DscEntrda.
         Impressao = Funções.ValidarTextoImpressão(DscDocumento.Text)
         Pesquisa = Funções.ValidarTextoPesquisa(DscDocumento.Text)

         If String.IsNullOrEmpty(Condição) = True Then
            Condição = "AND (Entradas.DscEntrda LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.DscEntrda} LIKE '" & Funções.FixString(Impressao) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F2000") & " " & DscDocumento.Text
         Else
            Condição &= "AND (Entradas.DscEntrda LIKE '" & Funções.FixString(Pesquisa) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.DscEntrda} LIKE '" & Funções.FixString(Impressao) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F2000") & " " & DscDocumento.Text
         End If
      End If

      '_______ Código do Fornecedor ________
      If String.IsNullOrEmpty(CodFornecedor.Tag) = True Then
         ' Supplier code resolution. The summary shows the display Text, while the clause compares
         ' the code in Tag.
         If String.IsNullOrEmpty(CodFornecedor.Text) = False Then
            CodFornecedor.Tag = CodFornecedor.Text
            CarregarFornecedor()
         End If
      Else
         If String.IsNullOrEmpty(CodFornecedor.Text) = True Then CodFornecedor.Tag = CodFornecedor.Text
      End If

      If String.IsNullOrEmpty(CodFornecedor.Tag) = False Then
         If String.IsNullOrEmpty(Condição) = True Then

            ' Exact match on the entry's supplier column.
            Condição = "AND (Entradas.CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.CodForNcd} = '" & Funções.FixString(CodFornecedor.Tag) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0031") & " " & CodFornecedor.Text
         Else
            Condição &= "AND (Entradas.CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.CodForNcd} = '" & Funções.FixString(CodFornecedor.Tag) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0031") & " " & CodFornecedor.Text
         End If
      End If

      '_______ Código da Encomenda ________
      If String.IsNullOrEmpty(CodEncomenda.Tag) = True Then
         ' Order code resolution, as for the supplier.
         If String.IsNullOrEmpty(CodEncomenda.Text) = False Then
            CodEncomenda.Tag = CodEncomenda.Text
            CarregarEncomenda()
         End If
      Else
         If String.IsNullOrEmpty(CodEncomenda.Text) = True Then CodEncomenda.Tag = CodEncomenda.Text
      End If

      If String.IsNullOrEmpty(CodEncomenda.Tag) = False Then
         If String.IsNullOrEmpty(Condição) = True Then
            ' Unlike the other document fields, this clause is on the ReqEnc table rather than
            ' Entradas.
            Condição = "AND (ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda.Tag) & "') "
            MovArmazem.CondImprimir = "AND ({ReqEnc.CodRqcEnc} = '" & Funções.FixString(CodEncomenda.Tag) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F2819") & " " & CodEncomenda.Text
         Else
            Condição &= "AND (ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda.Tag) & "') "
            MovArmazem.CondImprimir &= "AND ({ReqEnc.CodRqcEnc} = '" & Funções.FixString(CodEncomenda.Tag) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F2819") & " " & CodEncomenda.Text
         End If
      End If

      '_______ Código do Responsável ________
      If String.IsNullOrEmpty(CodResponsavel.Tag) = True Then
         ' Responsible-employee code resolution; loading here goes through the same login-based
         ' choice as CarregarResponsavel.
         If String.IsNullOrEmpty(CodResponsavel.Text) = False Then
            CodResponsavel.Tag = CodResponsavel.Text
            CarregarResponsavel()
         End If
      Else
         If String.IsNullOrEmpty(CodResponsavel.Text) = True Then CodResponsavel.Tag = CodResponsavel.Text
      End If

      If String.IsNullOrEmpty(CodResponsavel.Tag) = False Then
         If String.IsNullOrEmpty(Condição) = True Then

            ' Exact match on the entry's responsible-employee column.
            Condição = "AND (Entradas.CodFunCnr = '" & Funções.FixString(CodResponsavel.Tag) & "') "
            MovArmazem.CondImprimir = "AND ({Entradas.CodFunCnr} = '" & Funções.FixString(CodResponsavel.Tag) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0628") & " " & CodResponsavel.Text
         Else
            Condição &= "AND (Entradas.CodFunCnr = '" & Funções.FixString(CodResponsavel.Tag) & "') "
            MovArmazem.CondImprimir &= "AND ({Entradas.CodFunCnr} = '" & Funções.FixString(CodResponsavel.Tag) & "') "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0628") & " " & CodResponsavel.Text
         End If
      End If

      '_______ Data Inicio ________

      If Not String.IsNullOrEmpty(DataInicio.DateValue) = True Then

         If String.IsNullOrEmpty(Condição) = True Then
            ' The start bound is inclusive (>=). FData formats it for SQL and FImpData for the
            ' report formula.
            Condição = "AND (Movimentos.DatMovMto >= " & Funções.FData(DataInicio.DateValue) & ") "
            MovArmazem.CondImprimir = "AND ({Movimentos.DatMovMto} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0023") & " " & DataInicio.DateValue & " "
         Else
            Condição &= "AND (Movimentos.DatMovMto >= " & Funções.FData(DataInicio.DateValue) & ") "
            MovArmazem.CondImprimir &= "AND ({Movimentos.DatMovMto} >= " & Funções.FImpData(DataInicio.DateValue) & ") "

            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0023") & " " & DataInicio.DateValue & " "
         End If
      End If

      '_______ Data Fim __________

      If Not String.IsNullOrEmpty(DataFim.DateValue) = True Then

         If String.IsNullOrEmpty(Condição) = True Then
            ' The end bound is inclusive (<=), and DiaCompleto is applied to the end date in both
            ' syntaxes, while the start date is used as given.
            Condição = "AND (Movimentos.DatMovMto <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            MovArmazem.CondImprimir = "AND ({Movimentos.DatMovMto} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0024") & " " & DataFim.DateValue & " "
         Else
            Condição &= "AND (Movimentos.DatMovMto <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            MovArmazem.CondImprimir &= "AND ({Movimentos.DatMovMto} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            ' With a start date there is no leading newline: the end date continues the
            ' start-date line, which ends in a space, under the F0025 label. Without a start date,
            ' F0024 is used on a new line.
            If String.IsNullOrEmpty(DataInicio.DateValue) = True Then
               MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
               MovArmazem.FiltroMovArmazem &= Funções.LoadString("F0025") & " " & DataFim.DateValue & " "
            End If
         End If
      End If

      '_______________ Consolidada ___________
      If Consolidada.Checked = True And NConsolidada.Checked = False Then

         ' Only an exclusive choice adds a clause. With both options ticked or neither ticked, no
         ' consolidation filter is applied. JET compares with True and SQL with 1, while the print
         ' formula always uses True.
         If String.IsNullOrEmpty(Condição) = True Then
            If Propriedades.MotorBD = "JET" Then
               Condição = "AND (Movimentos.FlgCnsLid = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
               Condição = "AND (Movimentos.FlgCnsLid = 1) "
            End If
            MovArmazem.CondImprimir = "AND ({Movimentos.FlgCnsLid} = True) "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F3879")
         Else
            If Propriedades.MotorBD = "JET" Then
               Condição &= "AND (Movimentos.FlgCnsLid = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
               Condição &= "AND (Movimentos.FlgCnsLid = 1) "
            End If
            MovArmazem.CondImprimir &= "AND ({Movimentos.FlgCnsLid} = True) "
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F3879")
         End If
      End If

      '_______________ Nâo Consolidada ___________

      If Consolidada.Checked = False And NConsolidada.Checked = True Then

         ' "Not consolidated" counts a NULL flag as not consolidated as well as an explicit False
         ' or 0.
         If String.IsNullOrEmpty(Condição) = True Then
            If Propriedades.MotorBD = "JET" Then
               Condição = "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
               Condição = "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = 0) "
            End If
            MovArmazem.CondImprimir = "AND (IsNull({Movimentos.FlgCnsLid}) OR {Movimentos.FlgCnsLid} = False) "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F3878")
         Else
            If Propriedades.MotorBD = "JET" Then
               Condição &= "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
               Condição &= "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = 0) "
            End If
            MovArmazem.CondImprimir &= "AND (IsNull({Movimentos.FlgCnsLid}) OR {Movimentos.FlgCnsLid} = False) "
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F3878")
         End If
      End If

      '_______ Código do Artigo ________
      If String.IsNullOrEmpty(CodArtigo.Tag) = True Then
         ' Item code resolution, compared against the movement's item column.
         If String.IsNullOrEmpty(CodArtigo.Text) = False Then
            CodArtigo.Tag = CodArtigo.Text
            CarregarArtigo()
         End If
      Else
         If String.IsNullOrEmpty(CodArtigo.Text) = True Then CodArtigo.Tag = CodArtigo.Text
      End If

      If String.IsNullOrEmpty(CodArtigo.Tag) = False Then

         If String.IsNullOrEmpty(Condição) = True Then
            Condição = "AND (Movimentos.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "') "
            MovArmazem.CondImprimir = "AND ({Movimentos.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0204") & " " & CodArtigo.Text
         Else
            Condição &= "AND (Movimentos.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "') "
            MovArmazem.CondImprimir &= "AND ({Movimentos.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "') "
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0204") & " " & CodArtigo.Text
         End If
      End If

      ' Opens one parenthesised group holding the cost-centre and client clauses. The matching ")
      ' " is added further down under the same condition.
      If CBCentroCusto.Checked = True Or CBCliente.Checked = True Then
         Condição &= "AND ("
         MovArmazem.CondImprimir &= "AND ("

      End If

      '_______ Centro Custo ________
      If Me.CBCentroCusto.Checked = True Then
         ' The entry-type test is added whenever the box is ticked, even without a code, so a
         ' ticked box alone limits results to entries of type 'I'.
         Condição &= "(Movimentos.FlgTipEnt = 'I') "
         MovArmazem.CondImprimir &= "({Movimentos.FlgTipEnt} = 'I') "

         If String.IsNullOrEmpty(CodCentroCusto.Tag) = True Then
            If String.IsNullOrEmpty(CodCentroCusto.Text) = False Then
               CodCentroCusto.Tag = CodCentroCusto.Text
               CarregarCentroCusto()
            End If
         Else
            If String.IsNullOrEmpty(CodCentroCusto.Text) = True Then CodCentroCusto.Tag = CodCentroCusto.Text
         End If

         If String.IsNullOrEmpty(CodCentroCusto.Tag) = False Then
            ' The clause matches the exact cost-centre code or a LIKE pattern that ToChildTree
            ' derives from the code plus "."; the print version uses ToChildTreePrint for the
            ' report syntax.
            Condição &= "AND (Movimentos.CodCenCst = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR Movimentos.CodCenCst LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTree & "') "
            MovArmazem.CondImprimir &= "AND ({Movimentos.CodCenCst} = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR {Movimentos.CodCenCst} LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTreePrint & "') "

            ' Here the newline choice looks at the summary itself, since Condição is already
            ' non-empty because of the group opener.
            If MovArmazem.FiltroMovArmazem <> "" Then
               MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0062") & " " & CodCentroCusto.Text
            Else
               MovArmazem.FiltroMovArmazem = Funções.LoadString("F0062") & " " & CodCentroCusto.Text
            End If
         End If
      End If

      '_______ Cliente ________
      If CBCliente.Checked = True Then

         ' With both boxes ticked, the client part is joined with OR. Since AND binds tighter than
         ' OR, cost centre C1 and client K1 give "AND ((FlgTipEnt = 'I') AND (CodCenCst ...) OR
         ' (FlgTipEnt = 'E') AND (CodCliNte = 'K1') ) ", that is, either case.
         If Me.CBCentroCusto.Checked = False Then

            Condição &= "(Movimentos.FlgTipEnt = 'E') "
            MovArmazem.CondImprimir &= "({Movimentos.FlgTipEnt} = 'E') "

         Else
            Condição &= "OR (Movimentos.FlgTipEnt = 'E') "
            MovArmazem.CondImprimir &= "OR ({Movimentos.FlgTipEnt} = 'E') "
         End If

         If String.IsNullOrEmpty(CodCliente.Tag) = True Then
            If String.IsNullOrEmpty(CodCliente.Text) = False Then
               CodCliente.Tag = CodCliente.Text
               CarregarCliente()
            End If
         Else
            If String.IsNullOrEmpty(CodCliente.Text) = True Then CodCliente.Tag = CodCliente.Text
         End If
         ' The client code is compared exactly; without a code, only the entry-type test for 'E'
         ' applies.
         If CodCliente.Tag <> "" Then
            Condição &= "AND (Movimentos.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "') "
            MovArmazem.CondImprimir &= "AND ({Movimentos.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "') "

            If MovArmazem.FiltroMovArmazem <> "" Then
               MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text
            Else
               MovArmazem.FiltroMovArmazem = Funções.LoadString("F0063") & " " & CodCliente.Text
            End If
         End If
      End If

      If CBCentroCusto.Checked = True Or CBCliente.Checked = True Then
         ' Closes the group opened above, keeping the OR inside the parentheses.
         Condição &= ") "
         MovArmazem.CondImprimir &= ") "
      End If

      '_______ Rubrica ________
      If String.IsNullOrEmpty(CodRubrica.Tag) = True Then
         If String.IsNullOrEmpty(CodRubrica.Text) = False Then
            CodRubrica.Tag = CodRubrica.Text
            CarregarRubrica()
         End If
      Else
         If String.IsNullOrEmpty(CodRubrica.Text) = True Then CodRubrica.Tag = CodRubrica.Text
      End If

      If String.IsNullOrEmpty(CodRubrica.Tag) = False Then
         ' Same exact-or-ToChildTree pattern as the cost centre, applied to the movement's account
         ' column.
         Condição &= "AND (Movimentos.CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR Movimentos.CodConta_ LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTree & "') "
         MovArmazem.CondImprimir &= "AND ({Movimentos.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR {Movimentos.CodConta_} LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint & "') "

         If String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem) = True Then
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0064") & " " & CodRubrica.Text
         Else
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Funções.LoadString("F0064") & " " & CodRubrica.Text
         End If
      End If

      ' Reached only after all validations pass. Setting OK closes the modal form with the three
      ' outputs filled.
      Me.DialogResult = System.Windows.Forms.DialogResult.OK

   End Sub

#End Region

#Region "Seleccionar Artigo"

   ''' <summary>
   ''' Configures the shared item picker for single selection in this form's warehouse, with no
   ''' warehouse choice and empty work-order and object codes, then shows it modally.
   ''' </summary>
   Public Sub SeleccionarArtigo()

      With Principal.SelArtigosArmazem

         .Armazem = Armazem
         .SelArmazem = False
         .MultiArtigos = False
         .CodigoOT = ""
         .CódigoObjecto = ""
         .ShowDialog()
         ' Processes pending window messages after the picker closes, before its result is read.
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            ' ObjPrincipal names the list the user chose from. The main list gives the code from
            ' the selected item's Tag, and the substitutes list gives it from the item's Text.
            If .ObjPrincipal = .LVParam.Name Then
               CodArtigo.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Tag

            ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
               CodArtigo.Tag = DirectCast(.LVSubstitutos, ListView).SelectedItems(0).Text
            End If

            CarregarArtigo()
         End If
      End With

   End Sub

#End Region

#Region "Seleccionar Centro Custo"

   ''' <summary>
   ''' Configures the cost-centre tree picker for single selection with filtering on. The current
   ''' code, if any, is passed as Nível1.
   ''' </summary>
   Public Sub SeleccionarCentroCusto()

      With Principal.SelCentrosCusto

         .Filtro = True
         .MultiCentrosCusto = False
         .Parametrização = False

         If CodCentroCusto.Tag <> "" Then
            .Nível1 = CodCentroCusto.Tag
         End If
         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then

            ' The chosen code is the selected tree node's Tag, which is then loaded into the box.
            CodCentroCusto.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
            CarregarCentroCusto()
         End If
      End With

   End Sub

#End Region

#Region "Seleccionar Cliente"

   ''' <summary>
   ''' Configures the client picker for single selection with filtering, preselecting the current
   ''' code through Item when one is set.
   ''' </summary>
   Public Sub SeleccionarCliente()

      With Principal.SelCliente

         .Filtro = True
         .MultiCliente = False
         .Parametrização = False

         If CodCliente.Tag <> "" Then
            .Item = CodCliente.Tag
         End If

         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            ' The code is taken from the first selected list item's Text, then loaded.
            CodCliente.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text

            CarregarCliente()

         End If
      End With

   End Sub

#End Region

#Region "Selecionar Encomenda"

   ''' <summary>
   ''' The order picker is opened with an empty supplier code and both EncEmitidas and EncTerminadas
   ''' set; the current order code is not passed to it.
   ''' </summary>
   Public Sub SeleccionarEncomenda()

      With Principal.SelEncomendas
         .CodigoFornecedor = ""
         .EncEmitidas = True
         .EncTerminadas = True
         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            ' The code is taken from the selected item's Text, then loaded.
            CodEncomenda.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text

            CarregarEncomenda()
         End If
      End With

   End Sub

#End Region

#Region "Seleccionar Fornecedor"
   ''' <summary>
   ''' Configures the supplier picker for single selection, preselecting the current code through
   ''' Item when one is set.
   ''' </summary>
   Public Sub SeleccionarFornecedor()

      With Principal.SelFornecedor
         .MultiFornecedor = False
         .Parametrização = False

         If CodFornecedor.Tag <> "" Then
            .Item = CodFornecedor.Tag
         End If

         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            CodFornecedor.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text

            CarregarFornecedor()

         End If
      End With

   End Sub

#End Region

#Region "Selecionar Responsável"

   ''' <summary>
   ''' The employee picker is set to single selection only, without passing the current code.
   ''' </summary>
   Public Sub SeleccionarResponsavel()
      With Principal.SelFuncionarios

         .MultiFuncionarios = False
         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            CodResponsavel.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text

            CarregarResponsavel()

         End If
      End With

   End Sub

#End Region

#Region "Selecionar Rubrica"

   ''' <summary>
   ''' Configures the rubric tree picker. The current code, if any, is passed as Nível1, and the
   ''' result is read from the selected node's Tag.
   ''' </summary>
   Public Sub SeleccionarRubrica()

      With Principal.SelRubricas

         .MultiRubricas = False
         .Parametrização = False

         If CodRubrica.Tag <> "" Then
            .Nível1 = CodRubrica.Tag
         End If

         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            CodRubrica.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
            CarregarRubrica()

         End If
      End With

   End Sub

#End Region

#Region "Selecionar Documento Entrda"

   ''' <summary>
   ''' Configures the document-type picker, preselecting the current code. On OK the reload also
   ''' refreshes the reference labels.
   ''' </summary>
   Public Sub SeleccionarTipoDocumento()
      With Principal.SelTiposDocumentos

         .Parametrização = False
         .MultiTiposDocumentos = False

         If CodTipoDocumento.Tag <> "" Then
            .Item = CodTipoDocumento.Tag
         End If

         .ShowDialog()
         Application.DoEvents()

         If .DialogResult = Windows.Forms.DialogResult.OK Then
            CodTipoDocumento.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text

            CarregarTipoDocumento()

         End If
      End With
   End Sub

#End Region

#End Region

End Class
