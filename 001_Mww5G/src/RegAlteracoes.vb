' Windows form that browses audit-log entries of nine kinds, chosen in CBTabela, and shows them in
' LVAlteracoes filtered by operation, date range and one or two codes. Choosing a kind rebuilds
' the list view columns and records the layout key in Modulo. Pressing Carregar validates the
' dates and runs the matching loader. Each loader builds two filters side by side: a SQL WHERE
' clause run through Funcoes.BDSelect, and a Crystal Reports selection formula kept in
' CondImprimir for printing. Each loader then fills the list view and the Operacoes list, which is
' matched to rows by the UltAptLog id held in every item's Tag. Selection changes and the Detalhes
' button read Operacoes to decide whether a row has a detail dialog.
Imports ObsaRen
Imports CrystalDecisions.Shared

Public Class RegAlteracoes

#Region " Variaveis "

  ''' <summary>
  ''' Crystal Reports record-selection formula, using the {Table.Field} syntax, built by the most
  ''' recent loader and handed unchanged to the print dialog. Every loader rebuilds it from scratch
  ''' before appending clauses, so filters from an earlier load never leak into the next print.
  ''' </summary>
  Private CondImprimir As String = String.Empty
  ''' <summary>
  ''' Comparer shared by every sort of LVAlteracoes. SortColumn, Order and the Data/Numeric flags
  ''' are set in Load and ColumnClick. It is reattached after each column rebuild because
  ''' ListView.Clear drops the columns the sort icon is drawn on.
  ''' </summary>
  Private CSAlteracoes As New ListViewSorter
  ''' <summary>
  ''' Helper bound to the current product; it supplies localized strings through LoadString keys,
  ''' SQL execution through BDSelect, the SQL and print date formatting, and the list view column
  ''' sizing used throughout the form.
  ''' </summary>
  Private Funcoes As New Functions With {.Produto = Principal.Produto}
  ''' <summary>
  ''' Settings object for the same product; the loaders read DateFormat from it, and Load reads the
  ''' RegAlteracoes settings from it.
  ''' </summary>
  Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
  ''' <summary>
  ''' Replaced in Load by the instance held in Propriedades; only MotAlteracoes is read later, in
  ''' LVAlteracoes_SelectedIndexChanged.
  ''' </summary>
  Private PropAlteracoes As New ObsaRen.RegAlteracoes
  ''' <summary>
  ''' Table, field and direction for the printed report. Load sets its defaults and ColumnClick
  ''' keeps it in step with the on-screen sort, so the print dialog receives the same order the user
  ''' sees, where a field name exists for the clicked column.
  ''' </summary>
  Private OrdImprimir As Functions.OrdemImp
  ''' <summary>
  ''' Key of the column layout now shown ("Objectos", "OT", "Biblioteca", "FMP", "Utilizadores",
  ''' "Sistemas", "TipTrabalho", "TipObjeto", "ParamLeitura"). It starts empty, so the first
  ''' CBTabela selection always builds columns. Detalhes_Click also passes it as the table name to
  ''' the update-details dialog.
  ''' </summary>
  Private Modulo As String = String.Empty
  ''' <summary>
  ''' One entry per loaded log row, kept beside the list view items so the row's operation code and
  ''' observations can be found without re-querying the database.
  ''' </summary>
  Private Class Operacao
    ''' <summary>
    ''' UltAptLog of the log row, the same value stored in the matching ListViewItem.Tag; lookups
    ''' compare the two.
    ''' </summary>
    Public Property CodIntRegisto As Integer
    ''' <summary>
    ''' "I", "U", "D" or an empty string for a missing or unknown operation code; only "U" and "D"
    ''' can enable Detalhes.
    ''' </summary>
    Public Property DscOperacao As String
    ''' <summary>
    ''' Filled only by the Biblioteca, Fichas and Utilizadores loaders, whose queries select
    ''' ObsOpecao; the other loaders leave it unset.
    ''' </summary>
    Public Property ObsOperacao As String
  End Class

  ''' <summary>
  ''' Cleared and refilled by every loader in the same order as the list view items. Entries are
  ''' matched by id, not by position, so re-sorting the list view does not break the pairing.
  ''' </summary>
  Private Operacoes As New List(Of Operacao)

#End Region

#Region " Load "

  ''' <summary>
  ''' Sets up the form: loads settings and localized texts, configures the initial sort, fills both
  ''' combo boxes and disables the buttons until data exists. The order of these steps matters
  ''' because filling CBTabela triggers the column build.
  ''' </summary>
  Private Sub RegAlteracoes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

#Region " Carregar Propriedades "

    ' Read before anything uses PropAlteracoes.MotAlteracoes, which decides whether deletions can show
    ' details.
    PropAlteracoes = Propriedades.RegAlteracoes

#End Region

#Region " Carregar Idioma "

    With Funcoes

      ' Icon is converted from the Log bitmap resource; the texts below come from localized string
      ' keys, with ":" appended for the labels.
      Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Log)
      Me.Text = .LoadString("F4300")

      Me.GBCriterio.Text = .LoadString("F0180")

      Me.LBTabela.Text = .LoadString("F3464") & ":"
      Me.LBOperacao.Text = .LoadString("F1315") & ":"

      Me.LBDataInicio.Text = .LoadString("F0123") & ":"
      Me.LBDataFim.Text = .LoadString("F0124") & ":"

      Me.Carregar.Text = .LoadString("F4302")
      Me.Detalhes.Text = .LoadString("F1112")
      Me.Imprimir.Text = .LoadString("F0074")
      Me.Fechar.Text = .LoadString("F0004")

    End With

#End Region

    ' The sorter must be configured before CBTabela gets its SelectedIndex below. That assignment
    ' raises SelectedIndexChanged, which attaches this sorter and draws its icon on SortColumn.
    ' The initial view is newest first by the date column, which the comparer treats as dates
    ' because Data is True.
    CSAlteracoes.SortColumn = 0
    CSAlteracoes.Data = True ' Coluna 0 é do tipo Data
    CSAlteracoes.Numeric = False
    CSAlteracoes.Order = SortOrder.Descending

    ' The position of each entry is the contract every other method relies on. 0 Objectos and 1
    ' Calibra share the LogAudit table; 2 Biblioteca; 3 FMP (Fichas); 4 Utilizadores; 5 Sistemas;
    ' 6 Tipos de Trabalho; 7 Tipos de Objeto; 8 Parametrização de Leituras. Inserting or
    ' reordering entries shifts the dispatch in Carregar_Click, the layouts, the ColumnClick
    ' mapping and the delete-details rule.
    With CBTabela ' ComboBox das Tabelas Log
      .Items.Add(Funcoes.LoadString("F0574"))
      .Items.Add(Funcoes.LoadString("F0575"))
      .Items.Add(Funcoes.LoadString("F2561"))
      .Items.Add(Funcoes.LoadString("F0226"))
      .Items.Add(Funcoes.LoadString("F0250"))
      .Items.Add(Funcoes.LoadString("F0235"))
      .Items.Add(Funcoes.LoadString("F0245"))
      .Items.Add(Funcoes.LoadString("F0247"))
      .Items.Add(Funcoes.LoadString("F2395"))
      ' Moving from -1 to 0 raises CBTabela_SelectedIndexChanged. Because Modulo is still empty,
      ' this builds the Objectos column layout before the form is first shown.
      .SelectedIndex = 0
    End With

    ' Index 0 is a blank entry meaning no operation filter; indices 1, 2 and 3 are mapped by every
    ' loader to the codes 'I', 'U' and 'D' in both the SQL and the print formula.
    With CBOperacao ' ComboBox das Operações
      .Items.Add("")
      .Items.Add(Funcoes.LoadString("F4303"))
      .Items.Add(Funcoes.LoadString("F4304"))
      .Items.Add(Funcoes.LoadString("F4305"))
      .SelectedIndex = 0
    End With

    ' Default report order is ascending by LogData on LogAudit. The list view itself starts
    ' descending, so the first print and the first screen order differ until a column header is
    ' clicked.
    OrdImprimir.Tabela = "LogAudit"
    OrdImprimir.Campo = "LogData"
    OrdImprimir.Ordem = SortDirection.AscendingOrder

    ' Both buttons stay disabled until there is something to act on: a load with results enables
    ' Imprimir, and selecting a qualifying row enables Detalhes.
    Detalhes.Enabled = False
    Imprimir.Enabled = False

    ' DEFINIR LOCALIZAÇÃO DOS BOTOES
    Imprimir.Visible = False
    ' With Imprimir hidden, Detalhes and Carregar are placed at fixed coordinates on the bottom
    ' row of the form.
    Detalhes.Location = New Point(600, 486)
    Carregar.Location = New Point(520, 486)

  End Sub

#End Region

#Region " Carregar Log de Alterações "

  ''' <summary>
  ''' Dispatches to the loader for the selected log kind; each loader runs ValidarDados itself and
  ''' does nothing if the dates are rejected.
  ''' </summary>
  Private Sub Carregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Carregar.Click

    ' Objectos and Calibra are both stored in LogAudit; CarregarLogAudit tells them apart by
    ' filtering CodTabela on the same SelectedIndex.
    If CBTabela.SelectedIndex = 0 Or CBTabela.SelectedIndex = 1 Then ' Log Audit
      CarregarLogAudit()
    ElseIf CBTabela.SelectedIndex = 2 Then ' Log Audit Biblioteca
      CarregarLogAuditBiblioteca()
    ElseIf CBTabela.SelectedIndex = 3 Then ' Log Audit Fichas
      CarregarLogAuditFichas()
    ElseIf CBTabela.SelectedIndex = 4 Then ' Log Audit Utilizadores
      CarregarLogAuditUtilizadores()
    ElseIf CBTabela.SelectedIndex = 5 Then ' Log Audit Sistemas
      CarregarLogAuditSistemas()
    ElseIf CBTabela.SelectedIndex = 6 Then ' Log Audit Tipos Trabalho
      CarregarLogAuditTiposTrabalho()
    ElseIf CBTabela.SelectedIndex = 7 Then ' Log Audit Tipos Objetos
      CarregarLogAuditTiposObjectos()
    ElseIf CBTabela.SelectedIndex = 8 Then ' Log Audit Parametrizaçao Leiturar
      CarregarLogAuditParamLeituras()
    End If

  End Sub

  ''' <summary>
  ''' Rebuilds the list view columns, the code labels and the visibility of the second code box for
  ''' the chosen log kind. Each branch runs only when Modulo differs from the branch's key, so
  ''' choosing the same kind again keeps the rows already loaded.
  ''' </summary>
  Private Sub CBTabela_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBTabela.SelectedIndexChanged

    ' Set by whichever branch rebuilt the columns; the shared reset at the end runs only in that
    ' case.
    Dim [Redim] As Boolean = False

    If CBTabela.SelectedIndex = 0 Then ' Log Audit
      ' The guard compares against Modulo, not the previous index, so a layout is rebuilt only
      ' when its key actually changes.
      If Modulo <> "Objectos" Then
        ' For products "AWW" and "AWWE" the code label and column heading use string F0617; any
        ' other product uses F0051. The same test is repeated for the FMP layout.
        LBCodigo01.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":"
        With LVAlteracoes
          ' ListView.Clear removes both items and columns. Rows loaded for the previous kind
          ' disappear here, and the five columns below must match the sub-item order the loader
          ' adds: date, code, operation, user, then LogURName.
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "Objectos"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 1 Then
      If Modulo <> "OT" Then
        ' Calibra rows are keyed by CodOrdClb, so this layout differs from Objectos only in the
        ' heading of the code column.
        LBCodigo01.Text = Funcoes.LoadString("F0050") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0050"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "OT"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 2 Then ' Biblioteca
      If Modulo <> "Biblioteca" Then
        ' Biblioteca layout; its loader fills the code column from the logged CodPlnMan or,
        ' failing that, the joined Biblioteca row.
        LBCodigo01.Text = Funcoes.LoadString("F1934") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1934"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "Biblioteca"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 3 Then ' FMP
      If Modulo <> "FMP" Then
        ' FMP is the only layout with a second code. Columns become date, object code, ficha code,
        ' operation, user, LogURName (six in all), and the second code box is shown so the loader
        ' can filter on CodFicha_.
        LBCodigo01.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":"
        LBCodigo02.Text = Funcoes.LoadString("F0181") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0181"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        ' Codigo02 is shown here and hidden by every other branch; only CarregarLogAuditFichas
        ' reads it.
        LBCodigo02.Visible = True : Codigo02.Visible = True
        Modulo = "FMP"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 4 Then ' Utilizadores
      If Modulo <> "Utilizadores" Then
        ' Users layout; the code column holds CodUser from LogAuditFuncionario.
        LBCodigo01.Text = Funcoes.LoadString("F0579") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0579"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "Utilizadores"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 5 Then ' Sistemas
      If Modulo <> "Sistemas" Then
        ' Sistemas layout; the code column holds CodSistem.
        LBCodigo01.Text = Funcoes.LoadString("F0528") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0528"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "Sistemas"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 6 Then ' Tipos de Trabalho
      If Modulo <> "TipTrabalho" Then
        ' Layouts 6, 7 and 8 share the F0181 heading but use different Modulo keys, so switching
        ' among them still clears and rebuilds the list.
        LBCodigo01.Text = Funcoes.LoadString("F0181") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0181"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "TipTrabalho"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 7 Then ' Objectos
      If Modulo <> "TipObjeto" Then
        ' Tipos de Objeto layout; the code column holds CodTipObj.
        LBCodigo01.Text = Funcoes.LoadString("F0181") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0181"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "TipObjeto"
        [Redim] = True
      End If
    ElseIf CBTabela.SelectedIndex = 8 Then ' Parametrizaçao de Leitura
      If Modulo <> "ParamLeitura" Then
        ' Parametrização de Leituras layout; the code column holds CodPonto_.
        LBCodigo01.Text = Funcoes.LoadString("F0181") & ":"
        With LVAlteracoes
          .Clear()
          .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0181"), 80, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1315"), 90, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F0122"), 180, HorizontalAlignment.Left)
          .Columns.Add(Funcoes.LoadString("F1433"), 140, HorizontalAlignment.Left)
        End With
        LBCodigo02.Visible = False : Codigo02.Visible = False
        Modulo = "ParamLeitura"
        [Redim] = True
      End If

    End If

    ' Shared reset after a rebuild. The code filters are emptied because their meaning changed
    ' with the table. The sorter is reattached and re-applied, the sort arrow is redrawn on the
    ' new headers, and the columns are resized through RedimListView.
    If [Redim] Then

      Codigo01.Text = ""
      Codigo02.Text = ""
      ' Clear dropped the headers the sort icon lived on, so the comparer and icon are set again;
      ' the sort itself acts on an empty list at this point.
      LVAlteracoes.ListViewItemSorter = CSAlteracoes
      LVAlteracoes.Sort()
      LVAlteracoes.SetSortIcon(CSAlteracoes.SortColumn, CSAlteracoes.Order)
      Funcoes.RedimListView(LVAlteracoes)
    End If

  End Sub

#End Region

#Region " Detalhes do Registo "

  ''' <summary>
  ''' Opens the detail dialog for the first selected row. Updates open RegAlteracoesLista with the
  ''' log id, the observations and the current table key. Deletions open the motive dialog locked
  ''' read-only with the stored observations. Any other operation opens nothing.
  ''' </summary>
  Private Sub Detalhes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detalhes.Click

    ' Count is an Integer used as a condition: any non-zero count is True, so this runs whenever
    ' at least one row is selected.
    If LVAlteracoes.SelectedItems.Count Then
      ' Finds the Operacoes entry whose CodIntRegisto equals the item's Tag (the UltAptLog id);
      ' FirstOrDefault yields Nothing when no entry matches, and both branches below test for
      ' that.
      Dim CodOperacao As Operacao = (From X As Operacao In Operacoes Where X.CodIntRegisto = LVAlteracoes.SelectedItems(0).Tag).FirstOrDefault
      If Not IsNothing(CodOperacao) AndAlso CodOperacao.DscOperacao = "U" Then
        Dim Obs As New RegAlteracoesLista() With _
        {
          .CodRegisto = LVAlteracoes.SelectedItems(0).Tag,
          .Observacoes = CodOperacao.ObsOperacao,
          .Tabela = Modulo
        }
        ' ShowDialog blocks until the dialog closes; Tabela tells the dialog which log kind the id
        ' belongs to, since ids from different log tables are not distinguished otherwise.
        Obs.ShowDialog()
      ElseIf Not IsNothing(CodOperacao) AndAlso CodOperacao.DscOperacao = "D" Then
        ' Bloqueado = True opens the motive dialog for viewing only. ObsOperacao is filled only by
        ' the Biblioteca, Fichas and Utilizadores loaders, which matches the tables for which the
        ' selection handler enables this branch.
        Dim Obs As New ObsaRen.RegAlteracoesMot() With {.Produto = Principal.Produto, .Bloqueado = True, .Observacoes = CodOperacao.ObsOperacao}
        Obs.ShowDialog()
      End If
    End If

    ' Returns focus to the list after a dialog closes, or after a click with nothing selected, so
    ' keyboard navigation continues there.
    LVAlteracoes.Select()
    LVAlteracoes.Focus()

  End Sub

#End Region

#Region " Imprimir "

  ''' <summary>
  ''' Opens the print dialog with the selection formula and ordering from the last load. The Tag
  ''' "RegAlteracoes" is passed to the dialog along with the formula and order.
  ''' </summary>
  Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click

    Dim Imp As New Imprimir() With {.Tag = "RegAlteracoes", .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
    Imp.ShowDialog()

  End Sub

#End Region

#Region " Ordenar Colunas "

  ''' <summary>
  ''' Sorts the list view by the clicked column and mirrors the choice in OrdImprimir for printing.
  ''' Clicking the current sort column flips the direction; clicking another column starts
  ''' ascending.
  ''' </summary>
  Private Sub LVAlteracoes_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVAlteracoes.ColumnClick

    ' Only the LogAudit kinds (0 and 1) and Biblioteca (2) set a report table here; for the other
    ' kinds OrdImprimir.Tabela keeps whatever value it already had.
    If CBTabela.SelectedIndex = 0 Or CBTabela.SelectedIndex = 1 Then ' Log Audit
      OrdImprimir.Tabela = "LogAudit"
    ElseIf CBTabela.SelectedIndex = 2 Then ' Log Audit Biblioteca
      OrdImprimir.Tabela = "LogAuditBiblioteca"
    End If

    ' Only column 0 is compared as a date; every other column is compared as text. Codes such as
    ' "10" and "9" therefore sort as strings, with "10" before "9".
    Select Case e.Column

      Case 0 ' Coluna 0 Data
        CSAlteracoes.Data = True
        CSAlteracoes.Numeric = False
        OrdImprimir.Campo = "LogData"
      Case 1 ' Coluna 1 CodObjeto/CodOrdClb
        CSAlteracoes.Data = False
        CSAlteracoes.Numeric = False
        If CBTabela.SelectedIndex = 0 Then
          ' The report field follows the code column of each kind: CodObjeto for Objectos,
          ' CodOrdClb for Calibra and CodPlnMan for Biblioteca; other kinds leave Campo unchanged.
          OrdImprimir.Campo = "CodObjeto"
        ElseIf CBTabela.SelectedIndex = 1 Then
          OrdImprimir.Campo = "CodOrdClb"
        ElseIf CBTabela.SelectedIndex = 2 Then
          OrdImprimir.Campo = "CodPlnMan"
        End If
      Case 2 ' Coluna 2 Operação
        CSAlteracoes.Data = False
        CSAlteracoes.Numeric = False
        ' The operation column has no report field, so Campo becomes an empty string while the
        ' on-screen sort still applies.
        OrdImprimir.Campo = ""
      Case 3 ' Coluna 3 ID do Utilizador
        CSAlteracoes.Data = False
        CSAlteracoes.Numeric = False
        OrdImprimir.Campo = "CodFunCnr"
      Case 4
        CSAlteracoes.Data = False
        CSAlteracoes.Numeric = False
        OrdImprimir.Campo = "LogURName"

    End Select

    ' Example: the list starts descending on column 0; clicking column 0 makes it ascending, and
    ' clicking column 3 next makes column 3 the sort column, ascending.
    If e.Column = CSAlteracoes.SortColumn Then
      ' Reverter a actual ordem de sorting
      If CSAlteracoes.Order = SortOrder.Ascending Then
        CSAlteracoes.Order = SortOrder.Descending
        OrdImprimir.Ordem = SortDirection.DescendingOrder
      Else
        CSAlteracoes.Order = SortOrder.Ascending
        OrdImprimir.Ordem = SortDirection.AscendingOrder
      End If
    Else
      ' Nova Coluna a ser ordenada
      CSAlteracoes.SortColumn = e.Column
      CSAlteracoes.Order = SortOrder.Ascending
      OrdImprimir.Ordem = SortDirection.AscendingOrder
    End If

    ' The comparer is reassigned before Sort so the flags changed above take effect, then the
    ' header arrow is redrawn for the new column and direction.
    LVAlteracoes.ListViewItemSorter = CSAlteracoes
    LVAlteracoes.Sort()
    LVAlteracoes.SetSortIcon(CSAlteracoes.SortColumn, CSAlteracoes.Order)

  End Sub

#End Region

#Region " SelectedIndexChanged "

  ''' <summary>
  ''' Enables Detalhes only when the selected row has details to show. Any update row qualifies. A
  ''' delete row qualifies only for Biblioteca, FMP or Utilizadores, and only when the MotAlteracoes
  ''' setting is on. Everything else, including an empty selection, leaves the button disabled.
  ''' </summary>
  Private Sub LVAlteracoes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVAlteracoes.SelectedIndexChanged

    ' Disabled first so every path that does not re-enable it, including deselection, ends
    ' disabled.
    Detalhes.Enabled = False

    If LVAlteracoes.SelectedItems.Count Then
      ' The same Tag-to-CodIntRegisto lookup as in Detalhes_Click; rows with an unknown operation
      ' have DscOperacao "" and fall through both branches.
      Dim CodOperacao As Operacao = (From X As Operacao In Operacoes Where X.CodIntRegisto = LVAlteracoes.SelectedItems(0).Tag).FirstOrDefault
      If Not IsNothing(CodOperacao) AndAlso CodOperacao.DscOperacao = "U" Then
        Detalhes.Enabled = True
      ElseIf Not IsNothing(CodOperacao) AndAlso CodOperacao.DscOperacao = "D" Then
        ' Indices 2, 3 and 4 are the loaders that read ObsOpecao, so only their deletions carry
        ' observations for the motive dialog.
        If (CBTabela.SelectedIndex = 2 Or CBTabela.SelectedIndex = 3 Or CBTabela.SelectedIndex = 4) AndAlso PropAlteracoes.MotAlteracoes Then
          Detalhes.Enabled = True
        End If
      End If
    End If

  End Sub

#End Region

#Region " Carregar Log Audit "

  ''' <summary>
  ''' Loads Objectos (index 0) or Calibra (index 1) entries from LogAudit. It validates the dates,
  ''' builds the SQL and print filters, runs the query, fills LVAlteracoes and Operacoes, and
  ''' enables printing if rows were found.
  ''' </summary>
  Public Sub CarregarLogAudit()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' This loader always starts with the CodTabela clause, so every later clause can begin with
      ' "AND " without checking. It also resets CondImprimir by assignment instead of clearing it
      ' first.
      If CBTabela.SelectedIndex = 0 Then
        Condição = "WHERE LogAudit.CodTabela = 'Objectos' "
        CondImprimir = "{LogAudit.CodTabela} = 'Objectos' "
      ElseIf CBTabela.SelectedIndex = 1 Then
        Condição = "WHERE LogAudit.CodTabela = 'Calibra' "
        CondImprimir = "{LogAudit.CodTabela} = 'Calibra' "
      End If

      ' Example: Calibra with operation index 2 gives "WHERE LogAudit.CodTabela = 'Calibra' AND
      ' LogAudit.CodOpecao = 'U' " for SQL and "{LogAudit.CodTabela} = 'Calibra' AND
      ' {LogAudit.CodOpecao} = 'U' " for the report.
      If CBOperacao.SelectedIndex = 1 Then
        Condição = Condição & "AND LogAudit.CodOpecao = 'I' "
        CondImprimir = CondImprimir & "AND {LogAudit.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = Condição & "AND LogAudit.CodOpecao = 'U' "
        CondImprimir = CondImprimir & "AND {LogAudit.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = Condição & "AND LogAudit.CodOpecao = 'D' "
        CondImprimir = CondImprimir & "AND {LogAudit.CodOpecao} = 'D' "
      End If

      ' An empty or non-date DateValue fails IsDate and adds no clause, so a blank start date
      ' means no lower bound. The date is formatted with FData for the SQL text and with FImpData
      ' for the formula.
      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & "AND LogAudit.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & "AND {LogAudit.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      ' The end date passes through DiaCompleto before either formatter, and both filters receive
      ' that same adjusted value.
      If IsDate(DataFim.DateValue) Then
        Condição = Condição & "AND LogAudit.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & "AND {LogAudit.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If

      ' The typed code is used as a LIKE pattern after ToSearchBox (for SQL) or ToSearchBoxPrint
      ' (for the report) and FixString. The column searched follows the selected kind: CodObjeto
      ' or CodOrdClb.
      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        If CBTabela.SelectedIndex = 0 Then
          Condição = Condição & "AND LogAudit.CodObjeto LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' "
          CondImprimir = CondImprimir & "AND {LogAudit.CodObjeto} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' "
        ElseIf CBTabela.SelectedIndex = 1 Then
          Condição = Condição & "AND LogAudit.CodOrdClb LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' "
          CondImprimir = CondImprimir & "AND {LogAudit.CodOrdClb} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' "
        End If
      End If

      With LVAlteracoes

        ' The old rows and their Operacoes entries are discarded together before the query runs,
        ' so the two collections start empty and stay paired.
        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' The filter built above is placed after the FROM clause. The LEFT JOIN to Funcionario
        ' keeps log rows whose user code has no employee record; their NomFunCnr is then null.
        Condição = "SELECT LogAudit.UltAptLog, LogAudit.LogData, " _
                 & "LogAudit.CodObjeto, LogAudit.CodOrdClb, " _
                 & "LogAudit.CodOpecao, LogAudit.CodFunCnr, " _
                 & "Funcionario.NomFunCnr, " _
                 & "LogAudit.LogURName " _
                 & "FROM (LogAudit LEFT JOIN Funcionario " _
                 & "ON LogAudit.CodFunCnr = Funcionario.CodFunCnr) " & Condição



        ' The DataSet is disposed when the Using block ends; only its first table is read.
        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          ' Tables.Count is used as a condition, so a result with no tables skips the loop and
          ' leaves the list empty; that case then reaches the no-results message.
          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                ' Rows without UltAptLog are skipped entirely, so no item exists that could not be
                ' paired with an Operacoes entry.
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog")}
                  ' Item text is the log date in the configured DateFormat plus " HH:mm:ss", or
                  ' empty when LogData is null. Column 0 is compared as a date when sorting.
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))
                  ' Colunas do ListView
                  If CBTabela.SelectedIndex = 0 Then ' Log Audit
                    ' The code column follows the kind: CodObjeto for Objectos, CodOrdClb for
                    ' Calibra; a null value shows as an empty cell.
                    Item.SubItems.Add(If(LnAudit.IsNull("CodObjeto"), "", LnAudit("CodObjeto")))
                  ElseIf CBTabela.SelectedIndex = 1 Then ' Log Audit
                    Item.SubItems.Add(If(LnAudit.IsNull("CodOrdClb"), "", LnAudit("CodOrdClb")))
                  End If

                  ' The stored code is upper-cased before comparing, so 'u' and 'U' both count as
                  ' an update. The operation column shows the localized text, while Operac keeps
                  ' the one-letter code that the selection handler tests.
                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  ' Reset on every row because the variable is declared once outside the loop.
                  ' Example: CodFunCnr "J01" with a name gives "J01 - " followed by the name;
                  ' "J01" with a null or empty name stays "J01"; a null or empty code gives an
                  ' empty cell even if a name exists.
                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  ' Last column: LogURName as stored, or empty when null.
                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)

                  ' Added right after the item so both collections grow in the same order from the
                  ' same row.
                  Operacoes.Add(Operac)

                End If
              Next
              ' Items are collected first and added in one AddRange call inside the Try. If a row
              ' throws midway, none of this load's items reach the list, although Operacoes
              ' already holds the entries built before the failure.
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              ' Any exception while reading rows, such as a conversion failure on an unexpected
              ' column value, is shown in the Erro dialog with its message, and the load goes on
              ' to the no-results handling.
              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          ' Empties the DataSet's tables before disposal.
          TlAudit.Clear()
        End Using

      End With

      ' Columns are resized while updates are still suspended, and drawing resumes only
      ' afterwards. BeginUpdate was called inside the With block, so this EndUpdate must stay on
      ' every path that follows it.
      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      ' Zero rows, whether from an empty result, a result with no table or an exception, disable
      ' printing and show the localized no-records message. Otherwise printing is enabled for the
      ' filter just stored in CondImprimir.
      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para Biblioteca "

  ''' <summary>
  ''' Loads LogAuditBiblioteca entries. It follows the same steps as CarregarLogAudit, but has no
  ''' fixed first clause, joins Biblioteca for the current code, and keeps ObsOpecao for the
  ''' deletion details.
  ''' </summary>
  Public Sub CarregarLogAuditBiblioteca()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Cleared here because, unlike CarregarLogAudit, every clause below may be the first one.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditBiblioteca.CodOpecao = 'I' "
        CondImprimir = "{LogAuditBiblioteca.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditBiblioteca.CodOpecao = 'U' "
        CondImprimir = "{LogAuditBiblioteca.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditBiblioteca.CodOpecao = 'D' "
        CondImprimir = "{LogAuditBiblioteca.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        ' The first clause gets "WHERE " in SQL and no prefix in the formula; later clauses get
        ' "AND ". Example: no operation and a start date only gives "WHERE
        ' LogAuditBiblioteca.LogData >= ... " and a formula beginning with
        ' "{LogAuditBiblioteca.LogData} >= ".
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditBiblioteca.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditBiblioteca.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditBiblioteca.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditBiblioteca.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If

      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' A row matches if either the code written in the log or the current code of the joined
        ' Biblioteca record fits the pattern. The parentheses keep the OR from swallowing the
        ' preceding AND clauses.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "(Biblioteca.CodPlnMan LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' OR LogAuditBiblioteca.CodPlnMan LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "') "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "({Biblioteca.CodPlnMan} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' OR {LogAuditBiblioteca.CodPlnMan} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "') "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' The two CodPlnMan columns are aliased so the log's copy and the live Biblioteca value
        ' can be read separately. The LEFT JOIN on UltPlnMan keeps log rows whose library record
        ' no longer exists, and those rows have a null CodPlnManBli.
        Condição = "SELECT LogAuditBiblioteca.UltAptLog, LogAuditBiblioteca.LogData, " _
                 & "LogAuditBiblioteca.CodPlnMan AS CodPlnManLog, Biblioteca.CodPlnMan AS CodPlnManBli, " _
                 & "LogAuditBiblioteca.CodOpecao, LogAuditBiblioteca.CodFunCnr, Funcionario.NomFunCnr, " _
                 & "LogAuditBiblioteca.LogURName, LogAuditBiblioteca.ObsOpecao " _
                 & "FROM ((LogAuditBiblioteca " _
                 & "LEFT JOIN Biblioteca ON LogAuditBiblioteca.UltPlnMan = Biblioteca.UltPlnMan) " _
                 & "LEFT JOIN Funcionario on LogAuditBiblioteca.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  ' ObsOperacao defaults to an empty string when ObsOpecao is null; this value
                  ' feeds both detail dialogs in Detalhes_Click.
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog"), .ObsOperacao = If(Not LnAudit.IsNull("ObsOpecao"), LnAudit("ObsOpecao"), "")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))
                  ' Colunas do ListView : CodPlnManLog (LOG) CodPlnManBli (Biblio)
                  If Not LnAudit.IsNull("CodPlnManLog") AndAlso LnAudit("CodPlnManLog") <> "" Then
                    ' The code stored in the log wins; the live Biblioteca code is shown only when
                    ' the logged one is null or empty, and an empty cell when both are missing.
                    Item.SubItems.Add(LnAudit("CodPlnManLog"))
                  ElseIf Not LnAudit.IsNull("CodPlnManBli") AndAlso LnAudit("CodPlnManBli") <> "" Then
                    Item.SubItems.Add(LnAudit("CodPlnManBli"))
                  Else
                    Item.SubItems.Add("")
                  End If

                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  ' Added in step with Items so every list row has its Operacoes entry.
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para FMP "

  ''' <summary>
  ''' Loads LogAuditFichas entries for the FMP kind. It is the only loader that filters on two
  ''' codes, object and ficha, and shows two code columns; like Biblioteca it keeps ObsOpecao for
  ''' the detail dialogs.
  ''' </summary>
  Public Sub CarregarLogAuditFichas()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Reset before building, because any of the clauses below may be the first.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditFichas.CodOpecao = 'I' "
        CondImprimir = "{LogAuditFichas.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditFichas.CodOpecao = 'U' "
        CondImprimir = "{LogAuditFichas.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditFichas.CodOpecao = 'D' "
        CondImprimir = "{LogAuditFichas.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditFichas.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditFichas.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditFichas.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditFichas.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If

      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' Codigo01 filters the object code, matching either the code stored in the log or the one
        ' on the joined Fichas record.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "(Fichas.CodObjeto LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' OR LogAuditFichas.CodObjeto LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "') "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "({Fichas.CodObjeto} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' OR {LogAuditFichas.CodObjeto} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "') "
      End If

      ' Codigo02, shown only in the FMP layout, filters the ficha code in the same way. When both
      ' boxes are filled, both parenthesized conditions must hold.
      If Not String.IsNullOrEmpty(Codigo02.Text) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "(Fichas.CodFicha_ LIKE '" & Funcoes.FixString(Codigo02.Text.ToSearchBox) & "' OR LogAuditFichas.CodFicha_ LIKE '" & Funcoes.FixString(Codigo02.Text.ToSearchBox) & "') "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "({Fichas.CodFicha_} LIKE '" & Funcoes.FixString(Codigo02.Text.ToSearchBoxPrint) & "' OR {LogAuditFichas.CodFicha_} LIKE '" & Funcoes.FixString(Codigo02.Text.ToSearchBoxPrint) & "') "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' Log and live values are aliased separately (CodFichaLog/CodFichaFMP,
        ' CodObjetoLog/CodObjetoFMP). Fichas is joined on UltAptFic, so logged rows remain when
        ' the ficha no longer exists.
        Condição = "SELECT LogAuditFichas.UltAptLog, LogAuditFichas.LogData, " _
                 & "LogAuditFichas.CodFicha_ AS CodFichaLog, Fichas.CodFicha_ AS CodFichaFMP, " _
                 & "LogAuditFichas.CodObjeto AS CodObjetoLog, Fichas.CodObjeto AS CodObjetoFMP, " _
                 & "LogAuditFichas.CodOpecao, LogAuditFichas.CodFunCnr, Funcionario.NomFunCnr, " _
                 & "LogAuditFichas.LogURName, LogAuditFichas.ObsOpecao " _
                 & "FROM ((LogAuditFichas " _
                 & "LEFT JOIN Fichas ON LogAuditFichas.UltAptFic = Fichas.UltAptFic) " _
                 & "LEFT JOIN Funcionario ON LogAuditFichas.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  ' Keeps ObsOpecao, or an empty string when it is null, for the detail dialogs.
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog"), .ObsOperacao = If(Not LnAudit.IsNull("ObsOpecao"), LnAudit("ObsOpecao"), "")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))
                  ' Colunas do ListView : CodObjetoLog (LOG) CodObjetoFMP (FMP)
                  If Not LnAudit.IsNull("CodObjetoLog") AndAlso LnAudit("CodObjetoLog") <> "" Then
                    ' First code column: the logged object code, else the live Fichas one, else
                    ' empty. This matches the FMP layout's second column.
                    Item.SubItems.Add(LnAudit("CodObjetoLog"))
                  ElseIf Not LnAudit.IsNull("CodObjetoFMP") AndAlso LnAudit("CodObjetoFMP") <> "" Then
                    Item.SubItems.Add(LnAudit("CodObjetoFMP"))
                  Else
                    Item.SubItems.Add("")
                  End If
                  ' Colunas do ListView : CodFichaLog (LOG) CodFichaFMP (FMP)
                  If Not LnAudit.IsNull("CodFichaLog") AndAlso LnAudit("CodFichaLog") <> "" Then
                    ' Second code column, with the same precedence for the ficha code. This keeps
                    ' the six sub-items aligned with the six FMP headers.
                    Item.SubItems.Add(LnAudit("CodFichaLog"))
                  ElseIf Not LnAudit.IsNull("CodFichaFMP") AndAlso LnAudit("CodFichaFMP") <> "" Then
                    Item.SubItems.Add(LnAudit("CodFichaFMP"))
                  Else
                    Item.SubItems.Add("")
                  End If

                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para Parametrização Leituras "

  ''' <summary>
  ''' Loads LogAuditParamLeitura entries. It has a single code filter on CodPonto_, no extra join
  ''' beyond Funcionario, and leaves ObsOperacao unset.
  ''' </summary>
  Public Sub CarregarLogAuditParamLeituras()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Reset before the first clause, so the print filter never carries clauses from an earlier
      ' load.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditParamLeitura.CodOpecao = 'I' "
        CondImprimir = "{LogAuditParamLeitura.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditParamLeitura.CodOpecao = 'U' "
        CondImprimir = "{LogAuditParamLeitura.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditParamLeitura.CodOpecao = 'D' "
        CondImprimir = "{LogAuditParamLeitura.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditParamLeitura.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditParamLeitura.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditParamLeitura.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditParamLeitura.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If
      ' Condição Para o código procurado
      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' The point code is matched only against the value stored in the log, since no live table
        ' is joined here.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditParamLeitura.CodPonto_ LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditParamLeitura.CodPonto_} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' Reads only log columns plus the employee name; ObsOpecao is not selected, which is why
        ' deletions of this kind never enable Detalhes.
        Condição = "SELECT LogAuditParamLeitura.UltAptLog, LogAuditParamLeitura.LogData, " _
                 & "LogAuditParamLeitura.CodPonto_, LogAuditParamLeitura.CodOpecao, LogAuditParamLeitura.CodFunCnr, " _
                 & "Funcionario.NomFunCnr, " _
                 & "LogAuditParamLeitura.LogURName " _
                 & "FROM (LogAuditParamLeitura LEFT JOIN Funcionario on LogAuditParamLeitura.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))

                  ' Code column: CodPonto_ as logged, or empty when null.
                  Item.SubItems.Add(If(LnAudit.IsNull("CodPonto_"), "", LnAudit("CodPonto_")))

                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para Sistemas "

  ''' <summary>
  ''' Loads LogAuditSistemas entries, filtered by CodSistem. It follows the same steps as the other
  ''' single-code loaders and does not read observations.
  ''' </summary>
  Public Sub CarregarLogAuditSistemas()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Reset before the first clause.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditSistemas.CodOpecao = 'I' "
        CondImprimir = "{LogAuditSistemas.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditSistemas.CodOpecao = 'U' "
        CondImprimir = "{LogAuditSistemas.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditSistemas.CodOpecao = 'D' "
        CondImprimir = "{LogAuditSistemas.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditSistemas.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditSistemas.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditSistemas.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditSistemas.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If
      ' Condição Para o código procurado
      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' The LIKE pattern is applied to CodSistem as stored in the log.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditSistemas.CodSistem LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditSistemas.CodSistem} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' Only the employee table is joined; rows whose CodFunCnr has no Funcionario record still
        ' appear, with just the code in the user column.
        Condição = "SELECT LogAuditSistemas.UltAptLog, LogAuditSistemas.LogData, " _
                 & "LogAuditSistemas.CodSistem, LogAuditSistemas.CodOpecao, LogAuditSistemas.CodFunCnr, " _
                 & "Funcionario.NomFunCnr, " _
                 & "LogAuditSistemas.LogURName " _
                 & "FROM (LogAuditSistemas LEFT JOIN Funcionario on LogAuditSistemas.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))

                  ' Code column: CodSistem, or empty when null.
                  Item.SubItems.Add(If(LnAudit.IsNull("CodSistem"), "", LnAudit("CodSistem")))

                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para Tipos de Objectos "

  ''' <summary>
  ''' Loads LogAuditTipObjeto entries, filtered by CodTipObj. It uses the F0181 layout it shares
  ''' with the work-type and reading-parameter kinds.
  ''' </summary>
  Public Sub CarregarLogAuditTiposObjectos()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Reset before the first clause.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditTipObjeto.CodOpecao = 'I' "
        CondImprimir = "{LogAuditTipObjeto.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditTipObjeto.CodOpecao = 'U' "
        CondImprimir = "{LogAuditTipObjeto.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditTipObjeto.CodOpecao = 'D' "
        CondImprimir = "{LogAuditTipObjeto.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditTipObjeto.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditTipObjeto.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditTipObjeto.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditTipObjeto.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If
      ' Condição Para o código procurado
      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' The pattern matches CodTipObj from the log only.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditTipObjeto.CodTipObj LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditTipObjeto.CodTipObj} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' Same column set as the other single-code loaders; without ObsOpecao, deletions here have
        ' no detail dialog.
        Condição = "SELECT LogAuditTipObjeto.UltAptLog, LogAuditTipObjeto.LogData, " _
                 & "LogAuditTipObjeto.CodTipObj, LogAuditTipObjeto.CodOpecao, LogAuditTipObjeto.CodFunCnr, " _
                 & "Funcionario.NomFunCnr, " _
                 & "LogAuditTipObjeto.LogURName " _
                 & "FROM (LogAuditTipObjeto LEFT JOIN Funcionario on LogAuditTipObjeto.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))

                  ' Code column: CodTipObj, or empty when null.
                  Item.SubItems.Add(If(LnAudit.IsNull("CodTipObj"), "", LnAudit("CodTipObj")))

                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para Tipos de Trabalho "

  ''' <summary>
  ''' Loads LogAuditTipTrabalho entries. Each row carries two codes, CodTipMan and CodTipTrb, both
  ''' searched by the code filter but shown in one code column.
  ''' </summary>
  Public Sub CarregarLogAuditTiposTrabalho()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Reset before the first clause.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditTipTrabalho.CodOpecao = 'I' "
        CondImprimir = "{LogAuditTipTrabalho.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditTipTrabalho.CodOpecao = 'U' "
        CondImprimir = "{LogAuditTipTrabalho.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditTipTrabalho.CodOpecao = 'D' "
        CondImprimir = "{LogAuditTipTrabalho.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditTipTrabalho.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditTipTrabalho.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditTipTrabalho.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditTipTrabalho.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If
      ' Condição Para o código procurado
      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' One typed pattern is tried against both codes, and a row matches if either fits; the
        ' parentheses keep the OR inside this clause.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "(LogAuditTipTrabalho.CodTipMan LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' OR LogAuditTipTrabalho.CodTipTrb LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "') "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "({LogAuditTipTrabalho.CodTipMan} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' OR {LogAuditTipTrabalho.CodTipTrb} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "') "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' Both codes are selected so the display can fall back from one to the other.
        Condição = "SELECT LogAuditTipTrabalho.UltAptLog, LogAuditTipTrabalho.LogData, " _
                 & "LogAuditTipTrabalho.CodTipMan, LogAuditTipTrabalho.CodTipTrb, " _
                 & "LogAuditTipTrabalho.CodOpecao, LogAuditTipTrabalho.CodFunCnr, " _
                 & "Funcionario.NomFunCnr, " _
                 & "LogAuditTipTrabalho.LogURName " _
                 & "FROM (LogAuditTipTrabalho LEFT JOIN Funcionario on LogAuditTipTrabalho.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))

                  ' CodTipMan is shown when present; otherwise CodTipTrb; otherwise an empty cell.
                  ' Example: a row with an empty CodTipMan and CodTipTrb "T1" shows "T1".
                  If Not LnAudit.IsNull("CodTipMan") AndAlso LnAudit("CodTipMan") <> "" Then
                    Item.SubItems.Add(LnAudit("CodTipMan"))
                  ElseIf Not LnAudit.IsNull("CodTipTrb") AndAlso LnAudit("CodTipTrb") <> "" Then
                    Item.SubItems.Add(LnAudit("CodTipTrb"))
                  Else
                    Item.SubItems.Add("")
                  End If
                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Carregar Log Audit para Utilizadores "

  ''' <summary>
  ''' Loads LogAuditFuncionario entries for the users kind, filtered by CodUser. Like Biblioteca and
  ''' FMP it keeps ObsOpecao, so deletions can show their motive when MotAlteracoes is on.
  ''' </summary>
  Public Sub CarregarLogAuditUtilizadores()

    Dim Condição As String = String.Empty
    Dim Items As New List(Of ListViewItem)
    Dim UtilizadorID As String = String.Empty

    If ValidarDados() Then

      ' Reset before the first clause.
      CondImprimir = ""

      If CBOperacao.SelectedIndex = 1 Then
        Condição = "WHERE LogAuditFuncionario.CodOpecao = 'I' "
        CondImprimir = "{LogAuditFuncionario.CodOpecao} = 'I' "
      ElseIf CBOperacao.SelectedIndex = 2 Then
        Condição = "WHERE LogAuditFuncionario.CodOpecao = 'U' "
        CondImprimir = "{LogAuditFuncionario.CodOpecao} = 'U' "
      ElseIf CBOperacao.SelectedIndex = 3 Then
        Condição = "WHERE LogAuditFuncionario.CodOpecao = 'D' "
        CondImprimir = "{LogAuditFuncionario.CodOpecao} = 'D' "
      End If

      If IsDate(DataInicio.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditFuncionario.LogData >= " & Funcoes.FData(DataInicio.DateValue) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditFuncionario.LogData} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
      End If

      If IsDate(DataFim.DateValue) Then
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditFuncionario.LogData <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditFuncionario.LogData} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
      End If
      ' Condição Para o código procurado
      If Not String.IsNullOrEmpty(Codigo01.Text) Then
        ' The pattern matches the logged CodUser, the account the change was made to. The
        ' CodFunCnr column read below records who made the change.
        Condição = Condição & If(Condição <> "", "AND ", "WHERE ") & "LogAuditFuncionario.CodUser LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBox) & "' "
        CondImprimir = CondImprimir & If(CondImprimir <> "", "AND ", "") & "{LogAuditFuncionario.CodUser} LIKE '" & Funcoes.FixString(Codigo01.Text.ToSearchBoxPrint) & "' "
      End If

      With LVAlteracoes

        .Items.Clear()
        .BeginUpdate()
        Operacoes.Clear()

        ' Funcionario is joined on CodFunCnr, the author of the change, to show that person's name
        ' beside the code.
        Condição = "SELECT LogAuditFuncionario.UltAptLog, LogAuditFuncionario.LogData, " _
                 & "LogAuditFuncionario.CodUser, LogAuditFuncionario.CodOpecao, LogAuditFuncionario.CodFunCnr, " _
                 & "Funcionario.NomFunCnr, " _
                 & "LogAuditFuncionario.LogURName, LogAuditFuncionario.ObsOpecao " _
                 & "FROM (LogAuditFuncionario LEFT JOIN Funcionario on LogAuditFuncionario.CodFunCnr = Funcionario.CodFunCnr) " & Condição

        Using TlAudit As DataSet = Funcoes.BDSelect(Condição)

          If TlAudit.Tables.Count Then
            Try
              For Each LnAudit As DataRow In TlAudit.Tables(0).Rows
                If Not LnAudit.IsNull("UltAptLog") Then
                  Dim Item As New ListViewItem With {.Tag = LnAudit("UltAptLog")}
                  ' Keeps ObsOpecao, or an empty string when null, for the detail dialogs opened
                  ' from Detalhes_Click.
                  Dim Operac As New Operacao With {.CodIntRegisto = LnAudit("UltAptLog"), .ObsOperacao = If(Not LnAudit.IsNull("ObsOpecao"), LnAudit("ObsOpecao"), "")}
                  Item.Text = If(LnAudit.IsNull("LogData"), "", CDate(LnAudit("LogData")).ToString(Propriedades.DateFormat & " HH:mm:ss"))

                  ' Code column: CodUser, or empty when null.
                  Item.SubItems.Add(If(LnAudit.IsNull("CodUser"), "", LnAudit("CodUser")))

                  If Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "I" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4303"))
                    Operac.DscOperacao = "I"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "U" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4304"))
                    Operac.DscOperacao = "U"
                  ElseIf Not LnAudit.IsNull("CodOpecao") AndAlso LnAudit("CodOpecao").ToString.ToUpper = "D" Then
                    Item.SubItems.Add(Funcoes.LoadString("F4305"))
                    Operac.DscOperacao = "D"
                  Else
                    Item.SubItems.Add("")
                    Operac.DscOperacao = ""
                  End If

                  UtilizadorID = ""
                  If Not LnAudit.IsNull("CodFunCnr") AndAlso LnAudit("CodFunCnr") <> "" Then
                    UtilizadorID = LnAudit("CodFunCnr")
                    If Not LnAudit.IsNull("NomFunCnr") AndAlso LnAudit("NomFunCnr") <> "" Then
                      UtilizadorID &= " - " & LnAudit("NomFunCnr")
                    End If
                  End If
                  Item.SubItems.Add(UtilizadorID)

                  Item.SubItems.Add(If(LnAudit.IsNull("LogURName"), "", LnAudit("LogURName")))

                  ' Anexar ao Array
                  Items.Add(Item)
                  Operacoes.Add(Operac)

                End If
              Next
              LVAlteracoes.Items.AddRange(Items.ToArray)

            Catch ex As Exception

              Dim Erro As New Erro() With {.Produto = Principal.Produto}
              Erro.CodErro.Text = ex.Message
              Erro.ShowDialog()

            End Try
          End If
          TlAudit.Clear()
        End Using

      End With

      Funcoes.RedimListView(LVAlteracoes)
      LVAlteracoes.EndUpdate()

      If LVAlteracoes.Items.Count = 0 Then
        Imprimir.Enabled = False
        MsgBox(Funcoes.LoadString("F1090"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
      Else
        Imprimir.Enabled = True
      End If

    End If

  End Sub

#End Region

#Region " Validações "

  ''' <summary>
  ''' Checks the two date boxes before any loader builds its filters. An empty box is allowed and
  ''' means no bound. The first failing check shows its message, focuses the relevant box and
  ''' returns Nothing, which a Boolean function turns into False, so the loader does nothing.
  ''' </summary>
  Public Function ValidarDados() As Boolean

    ' Validar Data de Inicio
    If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not IsDate(DataInicio.DateValue) Then
      ' A start date that is filled in but not a valid date is rejected first, so the end-date
      ' checks are not reached.
      MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
      DataInicio.Focus() : Return Nothing

      ' Validar Data de Fim
    ElseIf Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso Not IsDate(DataFim.DateValue) Then
      ' Same rule for the end date, checked only after the start date passed.
      MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
      DataFim.Focus() : Return Nothing

      ' Validar Datas de Inicio e Fim
    ElseIf Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
      ' Both dates are valid here, so CDate cannot fail. Example: a start date one day after the
      ' end date is rejected with F0022 and focus moves to the end date; equal dates pass.
      MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
      DataFim.Focus() : Return Nothing

    Else
      ' Reached when each box is empty or valid and the range, if both are given, is not reversed.
      Return True
    End If

  End Function

#End Region

End Class
