' Shows the stock quantity, unit cost and value of each article, either for the warehouse code the
' caller puts in Armazem or for the wider set of warehouses the user may see, and prints the
' result through a Crystal Reports document. With no start date the figures come straight from the
' article balances. With a date, each row is first listed at zero and then filled from the latest
' movement on or before that day. Every load fills the list view and, in step with it, the private
' Artigos list. A dated report needs GravarValoresStock to copy Artigos into RelValStock under a
' new code held in CodIntValStock; ApagarValoresStock removes that set before Calcular reloads,
' before each print and when the form closes. Load must run before Shown or Calcular, because it
' fills the combo whose index 0 is the single warehouse and index 1 the wider set.
Imports ObsaRen

Public Class ValStock

    '=== Classe Funções ===================================================================================

    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Gives the form its database calls (BDSelect, BDDelete, BDInserir), FixString for values
    ''' placed inside SQL text, and the localized texts read by LoadString; its Produto is set in
    ''' Load.
    ''' </summary>
    Private ReadOnly Funções As New Functions
    ''' <summary>
    ''' Loads the warehouse record for Armazem into RegArmazem, whose Texto becomes the first combo
    ''' entry.
    ''' </summary>
    Private ReadOnly Parametros As New Parametros
    ''' <summary>
    ''' Read for Idioma, DateFormat, the database engine name in MotorBD and, in SQL mode, the
    ''' Conexão given to the bulk copy.
    ''' </summary>
    Private ReadOnly Propriedades As New Properties

    '=== Classe de Artigos ================================================================================

    Private Class Artigo
        ''' <summary>
        ''' Warehouse key of the row. Single-warehouse loads store the public Armazem here, and
        ''' all-warehouse loads store the row's CodArmaze. Together with CodArtigo it is the key the
        ''' dated load uses to find the Artigo behind a list view row.
        ''' </summary>
        Public Property CodArmazem As String
        Public Property CodArtigo As String
        ''' <summary>
        ''' Unit cost: CstMedArt for current balances, or CstTotArt from the latest movement in a
        ''' dated load; the value column is QtdArtigo times CstArtigo.
        ''' </summary>
        Public Property CstArtigo As Decimal
        ''' <summary>
        ''' Quantity: SldExsArt for current balances, or QtdTotArt from the latest movement in a
        ''' dated load; zero when the source is null or no movement exists.
        ''' </summary>
        Public Property QtdArtigo As Decimal
    End Class

    '=== Variáveis Privadas ===============================================================================

    Private ReadOnly Artigos As New List(Of Artigo)
    ''' <summary>
    ''' Compares items by SortColumn in Order, as text or as numbers depending on the Numeric flag
    ''' that ColumnClick sets for the chosen column.
    ''' </summary>
    Private ReadOnly CSArtigos As New ListViewSorter
    ''' <summary>
    ''' While False, changes to the combo and the date do not enable Calcular or disable Imprimir;
    ''' Load clears it while it refills and selects the combo.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Code of the row set last written to RelValStock; -1 means nothing is saved, and
    ''' ApagarValoresStock returns it to -1 only after a successful delete.
    ''' </summary>
    Private CodIntValStock As Integer = -1
    ''' <summary>
    ''' Report selection formula listing the permitted warehouses in braces field syntax; filled
    ''' only by CarregarArtigosTodosArmazens and read by the undated all-warehouse print.
    ''' </summary>
    Private CondImpArmazem As String = String.Empty
    ''' <summary>
    ''' Starting value only; Load replaces it with Propriedades.Idioma before any query uses it.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Record of the warehouse named by Armazem; its Texto is the first combo entry and, in upper
    ''' case, the text swapped out of the print filter for the all-warehouse reports.
    ''' </summary>
    Private RegArmazem As New Parametros.Armazem

    '=== Variáveis Públicas ===============================================================================

    Public Armazem As String

    '=== Construtor da Janela =============================================================================

    Public Sub New()
        InitializeComponent()
        ' Starts with an ascending text sort on column 0. Calcular starts disabled because Shown
        ' performs the first load itself.
        CSArtigos.SortColumn = 0
        CSArtigos.Data = False
        CSArtigos.Numeric = False
        CSArtigos.Order = SortOrder.Ascending
        Calcular.Enabled = False
    End Sub

    '=== Janela ===========================================================================================

    Private Sub ValStock_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Removes any RelValStock rows saved for a dated report, so they do not outlive the form.
        ApagarValoresStock()
    End Sub

    ''' <summary>
    ''' Escape closes the form the same way Fechar does; every other key is ignored.
    ''' </summary>
    Private Sub ValStock_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode <> Keys.Escape Then Exit Sub
        Artigos.Clear()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ValStock_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps the previous combo choice when Load runs on a combo that already has entries; on a
        ' first load it stays 0, the single warehouse.
        Dim IdxArm As Integer = 0
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Idioma = Propriedades.Idioma
        With Funções
            Me.Text = .LoadString("F2176")
            LBArmazem.Text = .LoadString("F1943") & ":"
            LBDataInicio.Text = .LoadString("F0840") & ":"
            LimparFiltro.Text = .LoadString("F0002")
            LBTotal.Text = .LoadString("F0100") & ":"
            Calcular.Text = .LoadString("F0989")
            Imprimir.Text = .LoadString("F0074")
            Fechar.Text = .LoadString("F0004")
        End With
        ' Suppresses the change handler, so filling and selecting the combo below does not mark
        ' the list as needing a recompute.
        Alterar = False
        With CBArmazem
            If .Items.Count <> 0 Then IdxArm = .SelectedIndex
            .Items.Clear()
            ' The caller must set Armazem before the form loads; CarregarArmazem fills RegArmazem
            ' for that code and the current user.
            RegArmazem.CodArmazem = Armazem
            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            ' Index 0 is this warehouse and index 1 the localized all-warehouses label; the load
            ' and print methods branch only on these two indexes.
            .Items.Add(RegArmazem.Texto)
            .Items.Add(Funções.LoadString("F3682"))
            .SelectedIndex = IdxArm
        End With
        Alterar = True
        With LVArtigos
            .Clear()
            .View = View.Details
            ' The column order matches the subitems every loader adds: article or warehouse text,
            ' quantity, unit, unit cost and value, with the numeric columns aligned right.
            .Columns.Add(Funções.LoadString("F0045"), 300, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1951"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F3857"), 100, HorizontalAlignment.Right)
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With
        ' Hidden until a dated load or an all-warehouse load shows progress.
        PBar.Visible = False
    End Sub

    Private Sub ValStock_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The first load runs here, after the form is on screen. A date takes priority over the
        ' combo, and CarregarArtigosData handles both combo indexes. An unparsable date ends the
        ' handler silently, leaving the list empty.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            If Not ValidarDados(False) Then Exit Sub
            Cursor = Cursors.WaitCursor
            Calcular.Enabled = False
            ' Lets the wait cursor and the disabled button paint before the blocking load starts.
            Application.DoEvents()
            CarregarArtigosData()
            ' After a dated load, printing is enabled only if rows exist; the undated branches
            ' below enable it even for an empty list.
            Imprimir.Enabled = LVArtigos.Items.Count <> 0
            Cursor = Cursors.Default
            Exit Sub
        End If
        If CBArmazem.SelectedIndex = 0 Then
            Cursor = Cursors.WaitCursor
            Calcular.Enabled = False
            Application.DoEvents()
            CarregarArtigosArmazem()
            Imprimir.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If
        If CBArmazem.SelectedIndex = 1 Then
            Cursor = Cursors.WaitCursor
            Calcular.Enabled = False
            Application.DoEvents()
            CarregarArtigosTodosArmazens()
            Imprimir.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If
    End Sub

    '=== Eventos ==========================================================================================

    Private Sub Calcular_Click(sender As Object, e As EventArgs) Handles Calcular.Click
        ' Follows the same branching as Shown, but an invalid date shows a message, and each
        ' branch first deletes any RelValStock set saved by an earlier print.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            If Not ValidarDados(True) Then Exit Sub
            Cursor = Cursors.WaitCursor
            Calcular.Enabled = False
            ' Removes the saved set before Artigos is replaced, so the stored rows never belong to
            ' figures that are no longer shown.
            ApagarValoresStock()
            CarregarArtigosData()
            Imprimir.Enabled = LVArtigos.Items.Count <> 0
            Cursor = Cursors.Default
            Exit Sub
        End If
        If CBArmazem.SelectedIndex = 0 Then
            Cursor = Cursors.WaitCursor
            Calcular.Enabled = False
            ApagarValoresStock()
            CarregarArtigosArmazem()
            Imprimir.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If
        If CBArmazem.SelectedIndex = 1 Then
            Cursor = Cursors.WaitCursor
            Calcular.Enabled = False
            ApagarValoresStock()
            CarregarArtigosTodosArmazens()
            Imprimir.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Any change after Load marks the list as stale: Calcular is enabled and printing is disabled
    ''' until a recompute.
    ''' </summary>
    Private Sub CBArmazem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBArmazem.SelectedIndexChanged
        If Alterar Then
            Calcular.Enabled = True
            Imprimir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the same staleness rule as the warehouse combo.
    ''' </summary>
    Private Sub DataInicio_DateValueChanged() Handles DataInicio.DateValueChanged
        If Alterar Then
            Calcular.Enabled = True
            Imprimir.Enabled = False
        End If
    End Sub

    Private Sub DataInicio_LostFocus(sender As Object, e As EventArgs) Handles DataInicio.LostFocus
        ' Rewrites a parsable date in Propriedades.DateFormat when the field loses focus.
        ' Unparsable text stays as typed and is rejected later by ValidarDados.
        If IsDate(DataInicio.DateValue) Then
            DataInicio.DateValue = CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat)
        End If
    End Sub

    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        Artigos.Clear()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click
        ' Returns to current balances for the single warehouse. The two assignments can fire the
        ' change handlers that enable Calcular, so Calcular is disabled again at the end, matching
        ' the state after a fresh load.
        CBArmazem.SelectedIndex = 0
        DataInicio.DateValue = ""
        CarregarArtigosArmazem()
        LVArtigos.Select()
        LVArtigos.Focus()
        Calcular.Enabled = False
        Imprimir.Enabled = True
    End Sub

    Private Sub LVArtigos_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        ' Columns 1, 3 and 4 (quantity, unit cost, value) compare as numbers; columns 0 and 2
        ' compare as text; Data is False for every column.
        Select Case e.Column
            Case 0
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 1
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 2
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 3
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 4
                CSArtigos.Data = False
                CSArtigos.Numeric = True
        End Select
        ' Clicking the sorted column reverses the direction, and clicking another column starts it
        ' ascending. For example, clicking column 3 sorts by unit cost ascending, a second click
        ' sorts it descending, and then clicking column 0 sorts by text ascending.
        If e.Column = CSArtigos.SortColumn Then
            If CSArtigos.Order = SortOrder.Ascending Then CSArtigos.Order = SortOrder.Descending Else CSArtigos.Order = SortOrder.Ascending
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = SortOrder.Ascending
        End If
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click
        ' Disabled while the print dialog is open, so a second click cannot start another print.
        Imprimir.Enabled = False
        ImprimirValoresStock()
        Imprimir.Enabled = True
    End Sub

    Private Sub Total_Paint(sender As Object, e As PaintEventArgs) Handles Total.Paint
        ' The rectangle is one pixel smaller than the control in each direction, so the right and
        ' bottom lines stay inside the painted area; a 100×20 control gets a 99×19 border.
        Dim [ReDim] As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, [ReDim])
    End Sub

    '=== Funçoes, Métodos e Rotinas =======================================================================

    Public Sub ApagarValoresStock()
        ' Nothing is deleted while no set is saved. If the delete fails, CodIntValStock keeps its
        ' code, and GravarValoresStock checks that code to refuse a new write.
        If CodIntValStock = -1 Then Exit Sub
        If Funções.BDDelete("DELETE FROM RelValStock WHERE UltValStk = " & CodIntValStock) Then CodIntValStock = -1
    End Sub

    ''' <summary>
    ''' Loads current balances for the single warehouse in one query. SldExsArt is the quantity and
    ''' CstMedArt the unit cost, and each row's value and the grand total both come from their
    ''' product.
    ''' </summary>
    Public Sub CarregarArtigosArmazem()
        Dim VListItem As New List(Of ListViewItem)
        Dim Campos As String
        Dim CstTotal As Decimal = 0
        ' Inputs are disabled while loading. The sorter is detached, so the view is sorted once
        ' after all items are added.
        CBArmazem.Enabled = False
        DataInicio.Enabled = False
        Artigos.Clear()
        LVArtigos.Groups.Clear()
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LBArtigos.Text = ""
        Total.Text = ""
        Application.DoEvents()
        ' Principal.CondiçãoMateriaisArmazem supplies the filtering clause. When NroNormaMateriais
        ' is non-zero, an AND test on the ARQ03Func row (joined by class, family and sub-family)
        ' keeps only articles whose CodFunCnr equals the user's employee code.
        Campos = "SELECT DISTINCT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) &
                 ", Artigos.SldExsArt, MestreArtigos.UndArtigo, Artigos.CstMedArt " &
                 "FROM ((Artigos LEFT JOIN MestreArtigos " &
                 "ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func " &
                 "ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND " &
                 "MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Principal.CondiçãoMateriaisArmazem &
                 If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
        Using VDataSet = Funções.BDSelect(Campos)
            If VDataSet.Tables.Count <> 0 Then
                Try
                    For Each Artg As DataRow In VDataSet.Tables(0).Rows
                        ' Rows with a null or empty article code are skipped. The item Tag holds
                        ' the bare article code, and the item text is the code followed by the
                        ' description.
                        If Not Artg.IsNull("CodArtigo") AndAlso Artg("CodArtigo") <> "" Then
                            Dim VListItm As New ListViewItem With {.Tag = Artg("CodArtigo"), .Text = Artg("CodArtigo") & DscParam.DscMestreArtigos(Artg, Idioma, True)}
                            Dim Armz As New Artigo With {.CodArmazem = Armazem, .CodArtigo = Artg("CodArtigo")}
                            ' A null quantity or cost becomes 0, so the row still counts in the
                            ' item total but adds nothing to the value total.
                            Armz.QtdArtigo = If(Artg.IsNull("SldExsArt"), 0, Artg("SldExsArt"))
                            VListItm.SubItems.Add(Armz.QtdArtigo.ToString("#,##0.00"))
                            VListItm.SubItems.Add(If(Artg.IsNull("UndArtigo"), "", Artg("UndArtigo")))
                            Armz.CstArtigo = If(Artg.IsNull("CstMedArt"), 0, Artg("CstMedArt"))
                            VListItm.SubItems.Add(Armz.CstArtigo.ToString("#,##0.000"))
                            ' For example, 12.5 units at a cost of 3.200 give a value of 40.00,
                            ' shown in column 4 and added to CstTotal; quantities and values use
                            ' two decimals and costs use three.
                            CstTotal += Armz.QtdArtigo * Armz.CstArtigo
                            VListItm.SubItems.Add((Armz.QtdArtigo * Armz.CstArtigo).ToString("#,##0.00"))
                            VListItem.Add(VListItm)
                            Artigos.Add(Armz)
                        End If
                    Next
                    ' Items enter the view in one AddRange after the loop. An exception inside the
                    ' loop shows the Erro dialog and skips this line, leaving the view empty.
                    LVArtigos.Items.AddRange(VListItem.ToArray)
                Catch Ex As Exception
                    Dim VError As New Erro With {.Produto = Principal.Produto}
                    VError.CodErro.Text = Ex.Message
                    VError.ShowDialog()
                End Try
            End If
            VDataSet.Clear()
        End Using
        CBArmazem.Enabled = True
        DataInicio.Enabled = True
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
        Funções.RedimListView(LVArtigos)
        ' The count shown is the number of items, and the label is blank when there are none.
        LBArtigos.Text = If(LVArtigos.Items.Count <> 0, LVArtigos.Items.Count & " " & Funções.LoadString("F0431"), "")
        Total.Text = CstTotal.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' Works in two passes. The first lists every article, or every article per warehouse, with
    ''' zero figures. The second looks up the latest movement on or before the chosen day for each
    ''' row and overwrites the quantity, cost and value.
    ''' </summary>
    Public Sub CarregarArtigosData()
        Dim VListItem As New List(Of ListViewItem)
        Dim CondArmazens As String = String.Empty
        Dim CstTotal As Decimal = 0
        Dim CNome As String = String.Empty
        Dim Sql As String = String.Empty
        CBArmazem.Enabled = False
        DataInicio.Enabled = False
        Artigos.Clear()
        LVArtigos.Groups.Clear()
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LBArtigos.Text = ""
        Total.Text = ""
        Application.DoEvents()
        ' Index 0 uses the same article query as the current-balance load, but without quantity
        ' and cost; every Artigo is keyed to Armazem.
        If CBArmazem.SelectedIndex = 0 Then
            Sql = "SELECT DISTINCT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo " &
                  "FROM ((Artigos LEFT JOIN MestreArtigos " &
                  "ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func " &
                  "ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND " &
                  "MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Principal.CondiçãoMateriaisArmazem &
                  If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            Using VDataSet = Funções.BDSelect(Sql)
                If VDataSet.Tables.Count <> 0 Then
                    Try
                        For Each Artg As DataRow In VDataSet.Tables(0).Rows
                            If Not Artg.IsNull("CodArtigo") AndAlso Artg("CodArtigo") <> "" Then
                                Dim VListItm As New ListViewItem
                                VListItm.Tag = Artg("CodArtigo")
                                VListItm.Text = Artg("CodArtigo") & DscParam.DscMestreArtigos(Artg, Idioma, True)
                                Dim Artg1 As New Artigo With {.CodArmazem = Armazem, .CodArtigo = Artg("CodArtigo")}
                                ' Placeholder zeros; columns 1, 3 and 4 are overwritten in the
                                ' second pass when a movement is found.
                                VListItm.SubItems.Add(0R.ToDecimal)
                                VListItm.SubItems.Add(If(Artg.IsNull("UndArtigo"), "", Artg("UndArtigo")))
                                VListItm.SubItems.Add(0R.ToString("#,##0.000"))
                                VListItm.SubItems.Add(0R.ToDecimal)
                                VListItem.Add(VListItm)
                                Artigos.Add(Artg1)
                            End If
                        Next
                    Catch Ex As Exception
                        Dim VError As New Erro With {.Produto = Principal.Produto}
                        VError.CodErro.Text = Ex.Message
                        VError.ShowDialog()
                    End Try
                End If
                VDataSet.Clear()
            End Using
        ElseIf CBArmazem.SelectedIndex = 1 Then
            ' Builds an OR list of permitted warehouse codes. Any user other than one fixed user
            ' code gets the decrypted codes from their AcessosArz rows, while that code gets every
            ' code in the Armazem table. For example, entries A1 and B2 give (Artigos.CodArmaze =
            ' 'A1' OR Artigos.CodArmaze = 'B2'), with Trim dropping the last space before the
            ' bracket.
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                Sql = "SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'"
                Using VDataSet = Funções.BDSelect(Sql)
                    If VDataSet.Tables.Count <> 0 Then
                        Try
                            For Each Artg As DataRow In VDataSet.Tables(0).Rows
                                ' Access rows whose decrypted value is empty add nothing to the
                                ' list.
                                If Not Artg.IsNull("CodRotAcs") AndAlso Funções.Desencriptar(Artg("CodRotAcs")) <> "" Then
                                    CondArmazens &= If(CondArmazens = "", "(", "OR ") & "Artigos.CodArmaze = '" & Funções.FixString(Funções.Desencriptar(Artg("CodRotAcs"))) & "' "
                                End If
                            Next
                            CondArmazens = CondArmazens.Trim & If(CondArmazens <> "", ")", "")
                        Catch Ex As Exception
                            Dim VError As New Erro With {.Produto = Principal.Produto}
                            VError.CodErro.Text = Ex.Message
                            VError.ShowDialog()
                        End Try
                    End If
                    VDataSet.Clear()
                End Using
            Else
                Sql = "SELECT CodArmaze FROM Armazem ORDER BY CodArmaze"
                Using VDataSet = Funções.BDSelect(Sql)
                    If VDataSet.Tables.Count <> 0 Then
                        Try
                            For Each Art As DataRow In VDataSet.Tables(0).Rows
                                If Not Art.IsNull("CodArmaze") AndAlso Art("CodArmaze") <> "" Then
                                    CondArmazens &= If(CondArmazens = "", "(", "OR ") & "Artigos.CodArmaze = '" & Funções.FixString(Art("CodArmaze")) & "' "
                                End If
                            Next
                            CondArmazens = CondArmazens.Trim & If(CondArmazens <> "", ")", "")
                        Catch Ex As Exception
                            Dim VError As New Erro With {.Produto = Principal.Produto}
                            VError.CodErro.Text = Ex.Message
                            VError.ShowDialog()
                        End Try
                    End If
                    VDataSet.Clear()
                End Using
            End If
            ' The Replace only widens the query if CondiçãoMateriaisArmazem holds the exact text
            ' Artigos.CodArmaze = '<Armazem>' with the same FixString escaping; otherwise the
            ' query stays limited to one warehouse. When no warehouse was found CondArmazens is empty
            ' and the Replace just removes that test.
            Sql = "SELECT DISTINCT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Artigos.CodArmaze, Armazem.DscArmaze, MestreArtigos.UndArtigo " &
                  "FROM (((Artigos LEFT JOIN MestreArtigos " &
                  "ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Armazem " &
                  "ON Artigos.CodArmaze = Armazem.CodArmaze) LEFT JOIN ARQ03Func " &
                  "ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND " &
                  "MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Principal.CondiçãoMateriaisArmazem.Replace("Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "'", CondArmazens) & " " &
                  If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
                  "ORDER BY Artigos.CodArtigo"
            ' Each result row is one article in one warehouse, ordered by article code.
            Using VDataSet = Funções.BDSelect(Sql)
                If VDataSet.Tables.Count <> 0 Then
                    Try
                        For Each Artg As DataRow In VDataSet.Tables(0).Rows
                            If Not Artg.IsNull("CodArtigo") AndAlso Artg("CodArtigo") <> "" Then
                                Dim Artg1 As New Artigo With {.CodArtigo = Artg("CodArtigo")}
                                With Artg1
                                    CNome = Artg("CodArtigo") & DscParam.DscMestreArtigos(Artg, Idioma, True)
                                    ' Groups are looked up by header text (code plus description).
                                    ' The first row for an article creates the group and stores
                                    ' the article code in its Tag, and the second pass reads that
                                    ' Tag as the article key.
                                    Dim LVGroup = LVArtigos.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Header = CNome)
                                    If LVGroup Is Nothing Then
                                        LVGroup = New ListViewGroup With {.Tag = Artg("CodArtigo"), .Header = CNome, .HeaderAlignment = HorizontalAlignment.Left}
                                        LVArtigos.Groups.Add(LVGroup)
                                    End If
                                    ' A row without a warehouse code still creates its group, but
                                    ' adds no item and no Artigo. Otherwise the item Tag holds the
                                    ' warehouse code, and the item text adds " - " and the
                                    ' warehouse name when one exists.
                                    If Not Artg.IsNull("CodArmaze") AndAlso Artg("CodArmaze") <> "" Then
                                        .CodArmazem = Artg("CodArmaze")
                                        Dim LVListItem As New ListViewItem With {.Tag = Artg("CodArmaze"), .Text = Artg("CodArmaze")}
                                        With LVListItem
                                            If Not Artg.IsNull("DscArmaze") AndAlso Artg("DscArmaze") <> "" Then
                                                .Text &= " - " & Artg("DscArmaze")
                                            End If
                                            .Group = LVGroup
                                            .SubItems.Add(0R.ToDecimal)
                                            .SubItems.Add(If(Artg.IsNull("UndArtigo"), "", Artg("UndArtigo")))
                                            .SubItems.Add(0R.ToString("#,##0.000"))
                                            .SubItems.Add(0R.ToDecimal)
                                            VListItem.Add(LVListItem)
                                            Artigos.Add(Artg1)
                                        End With
                                    End If
                                End With
                            End If
                        Next
                    Catch Ex As Exception
                        Dim VError As New Erro With {.Produto = Principal.Produto}
                        VError.CodErro.Text = Ex.Message
                        VError.ShowDialog()
                    End Try
                End If
                VDataSet.Clear()
            End Using
        End If
        ' The progress bar takes one step per listed item during the movement lookups.
        With PBar
            .Minimum = 0
            .Maximum = VListItem.Count
            .Step = 1
            .Value = 0
            .Visible = True
        End With
        For Each LVItem In VListItem
            Dim ValStk As Artigo = Nothing
            ' The flag test is written as the engine's boolean literal. Sql holds only this
            ' fragment for a moment and is then embedded into the full query below.
            If Propriedades.MotorBD = "JET" Then
                Sql = "AND FlgCnsLid = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "AND FlgCnsLid = 1 "
            End If
            If CBArmazem.SelectedIndex = 0 Then
                ' TOP 1 with both sorts descending picks the newest movement dated up to
                ' DiaCompleto of the chosen date, and the highest UltMovMto among movements on the
                ' same date. QtdTotArt and CstTotArt on that row are taken as the stock and unit
                ' cost on that day.
                Sql = "SELECT TOP 1 QtdTotArt, CstTotArt " &
                      "FROM Movimentos " &
                      "WHERE CodArmaze = '" & Funções.FixString(Armazem) & "' AND " &
                            "CodArtigo = '" & Funções.FixString(LVItem.Tag) & "' AND " &
                            "DatMovMto <= " & Funções.FData(Funções.DiaCompleto(DataInicio.DateValue)) & " " &
                            Sql &
                      "ORDER BY DatMovMto DESC, UltMovMto DESC"
                ' In this mode every Artigo has CodArmazem equal to Armazem, so the article code
                ' alone decides the match.
                ValStk = Artigos.FirstOrDefault(Function(X) X.CodArmazem = Armazem And X.CodArtigo = LVItem.Tag)

            ElseIf CBArmazem.SelectedIndex = 1 Then
                ' In all-warehouse mode the item Tag is the warehouse code and its group Tag the
                ' article code, and these are the same keys stored on the Artigo.
                Sql = "SELECT TOP 1 QtdTotArt, CstTotArt " &
                      "FROM Movimentos " &
                      "WHERE CodArmaze = '" & Funções.FixString(LVItem.Tag) & "' AND " &
                            "CodArtigo = '" & Funções.FixString(LVItem.Group.Tag) & "' AND " &
                            "DatMovMto <= " & Funções.FData(Funções.DiaCompleto(DataInicio.DateValue)) & " " &
                            Sql &
                      "ORDER BY DatMovMto DESC, UltMovMto DESC"
                ValStk = Artigos.FirstOrDefault(Function(X) X.CodArmazem = LVItem.Tag And X.CodArtigo = LVItem.Group.Tag)
            End If
            ' A row with no movement on or before the date keeps its zeros and adds nothing to the
            ' total. An exception while reading is ignored, leaving that row as far as it was
            ' updated.
            If ValStk IsNot Nothing Then
                Using VDataSet = Funções.BDSelect(Sql)
                    If VDataSet.Tables.Count <> 0 AndAlso VDataSet.Tables(0).Rows.Count <> 0 Then
                        Try
                            With VDataSet.Tables(0).Rows(0)
                                ValStk.QtdArtigo = If(.IsNull("QtdTotArt"), 0, .Item("QtdTotArt"))
                                LVItem.SubItems(1).Text = ValStk.QtdArtigo.ToString("#,##0.00")
                                ValStk.CstArtigo = If(.IsNull("CstTotArt"), 0, .Item("CstTotArt"))
                                LVItem.SubItems(3).Text = ValStk.CstArtigo.ToString("#,##0.000")
                                CstTotal += ValStk.QtdArtigo * ValStk.CstArtigo
                                LVItem.SubItems(4).Text = (ValStk.QtdArtigo * ValStk.CstArtigo).ToString("#,##0.00")
                            End With
                        Catch Ex As Exception
                        End Try
                    End If
                    VDataSet.Clear()
                End Using
            End If
            PBar.PerformStep()
            Application.DoEvents()
        Next
        ' Ends one short of the maximum, or at 0 when there are no items; with 10 items the bar
        ' shows 9.
        PBar.Value = Math.Max(PBar.Maximum - 1, 0)
        ' The second pass edits the items before they join the view, so they are added once, all
        ' together.
        LVArtigos.Items.AddRange(VListItem.ToArray)
        CBArmazem.Enabled = True
        DataInicio.Enabled = True
        PBar.Visible = False
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
        Funções.RedimListView(LVArtigos)
        ' Single mode counts items. All-warehouse mode counts groups, that is articles, since each
        ' item there is one warehouse of an article.
        If CBArmazem.SelectedIndex = 0 Then
            LBArtigos.Text = If(LVArtigos.Items.Count = 0, "", LVArtigos.Items.Count & " " & Funções.LoadString("F0431"))
        ElseIf CBArmazem.SelectedIndex = 1 Then
            LBArtigos.Text = If(LVArtigos.Groups.Count = 0, "", LVArtigos.Groups.Count & " " & Funções.LoadString("F0431"))
        End If
        Total.Text = CstTotal.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' Loads current balances for every permitted warehouse, with one group per article and one
    ''' item per warehouse. Alongside the SQL list it builds CondImpArmazem, which the undated
    ''' all-warehouse print needs.
    ''' </summary>
    Public Sub CarregarArtigosTodosArmazens()
        Dim VListItem As New List(Of ListViewItem)
        Dim CondArmazens As String = String.Empty
        Dim CstTotal As Decimal = 0
        Dim CNome As String = String.Empty
        Dim Sql As String = String.Empty
        Artigos.Clear()
        CBArmazem.Enabled = False
        DataInicio.Enabled = False
        LVArtigos.Groups.Clear()
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LBArtigos.Text = ""
        Total.Text = ""
        ' Cleared first, so a failed access lookup leaves no formula from an earlier load.
        CondImpArmazem = ""
        Application.DoEvents()
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            Sql = "SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'"
            Using VDataSet = Funções.BDSelect(Sql)
                If VDataSet.Tables.Count <> 0 Then
                    Try
                        For Each Artg As DataRow In VDataSet.Tables(0).Rows
                            If Not Artg.IsNull("CodRotAcs") AndAlso Funções.Desencriptar(Artg("CodRotAcs")) <> "" Then
                                CondArmazens &= If(CondArmazens = "", "(", "OR ") & "Artigos.CodArmaze = '" & Funções.FixString(Funções.Desencriptar(Artg("CodRotAcs"))) & "' "
                                ' Adds the same code in report formula syntax, with the field name
                                ' in braces, for ImprimirValoresStock to put in place of the
                                ' single-warehouse test.
                                CondImpArmazem &= If(CondImpArmazem = "", "(", "OR ") & "{Artigos.CodArmaze} = '" & Funções.FixString(Funções.Desencriptar(Artg("CodRotAcs"))) & "' "
                            End If
                        Next
                        CondArmazens = CondArmazens.Trim & If(CondArmazens <> "", ")", "")
                        ' The bracket is closed on CondArmazens being non-empty; this holds because
                        ' both strings grow in the same loop and are empty together.
                        CondImpArmazem = CondImpArmazem.Trim & If(CondArmazens <> "", ")", "")
                    Catch Ex As Exception
                        Dim VError As New Erro With {.Produto = Principal.Produto}
                        VError.CodErro.Text = Ex.Message
                        VError.ShowDialog()
                    End Try
                End If
                VDataSet.Clear()
            End Using
        Else
            Sql = "SELECT CodArmaze FROM Armazem ORDER BY CodArmaze"
            Using VDataSet = Funções.BDSelect(Sql)
                If VDataSet.Tables.Count <> 0 Then
                    Try
                        For Each Art As DataRow In VDataSet.Tables(0).Rows
                            If Not Art.IsNull("CodArmaze") AndAlso Art("CodArmaze") <> "" Then
                                CondArmazens &= If(CondArmazens = "", "(", "OR ") & "Artigos.CodArmaze = '" & Funções.FixString(Art("CodArmaze")) & "' "
                                CondImpArmazem &= If(CondImpArmazem = "", "(", "OR ") & "{Artigos.CodArmaze} = '" & Funções.FixString(Art("CodArmaze")) & "' "
                            End If
                        Next
                        CondArmazens = CondArmazens.Trim & If(CondArmazens <> "", ")", "")
                        CondImpArmazem = CondImpArmazem.Trim & If(CondArmazens <> "", ")", "")
                    Catch Ex As Exception
                        Dim VError As New Erro With {.Produto = Principal.Produto}
                        VError.CodErro.Text = Ex.Message
                        VError.ShowDialog()
                    End Try
                End If
                VDataSet.Clear()
            End Using
        End If
        ' Uses the same grouped query as the dated all-warehouse load, plus the SldExsArt and
        ' CstMedArt balance columns.
        Sql = "SELECT DISTINCT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Artigos.CodArmaze, Armazem.DscArmaze, Artigos.SldExsArt, MestreArtigos.UndArtigo, Artigos.CstMedArt " &
              "FROM (((Artigos LEFT JOIN MestreArtigos " &
              "ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Armazem " &
              "ON Artigos.CodArmaze = Armazem.CodArmaze) LEFT JOIN ARQ03Func " &
              "ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
              Principal.CondiçãoMateriaisArmazem.Replace("Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "'", CondArmazens) & " " &
              If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
              "ORDER BY Artigos.CodArtigo"
        Using VDataSet = Funções.BDSelect(Sql)
            If VDataSet.Tables.Count <> 0 Then
                Try
                    With PBar
                        .Minimum = 0
                        .Value = 0
                        ' The maximum is the number of result rows, and every row steps the bar,
                        ' skipped ones included.
                        .Maximum = VDataSet.Tables(0).Rows.Count
                        .Step = 1
                        .Visible = True
                    End With
                    For Each Artg As DataRow In VDataSet.Tables(0).Rows
                        If Not Artg.IsNull("CodArtigo") AndAlso Artg("CodArtigo") <> "" Then
                            Dim Artg1 As New Artigo With {.CodArtigo = Artg("CodArtigo")}
                            With Artg1
                                CNome = Artg("CodArtigo") & DscParam.DscMestreArtigos(Artg, Idioma, True)
                                Dim LVGroup = LVArtigos.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Header = CNome)
                                If LVGroup Is Nothing Then
                                    LVGroup = New ListViewGroup With {.Tag = Artg("CodArtigo"), .Header = CNome, .HeaderAlignment = HorizontalAlignment.Left}
                                    LVArtigos.Groups.Add(LVGroup)
                                End If
                                If Not Artg.IsNull("CodArmaze") AndAlso Artg("CodArmaze") <> "" Then
                                    .CodArmazem = Artg("CodArmaze")
                                    Dim LVListItem As New ListViewItem With {.Tag = Artg("CodArmaze"), .Text = Artg("CodArmaze")}
                                    With LVListItem
                                        If Not Artg.IsNull("DscArmaze") AndAlso Artg("DscArmaze") <> "" Then
                                            .Text &= " - " & Artg("DscArmaze")
                                        End If
                                        .Group = LVGroup
                                        ' Uses the same arithmetic as the single-warehouse load;
                                        ' two warehouses holding 5 and 3 units at 2.000 add 10.00
                                        ' and 6.00, making a total of 16.00.
                                        Artg1.QtdArtigo = If(Artg.IsNull("SldExsArt"), 0, Artg("SldExsArt"))
                                        .SubItems.Add(Artg1.QtdArtigo.ToString("#,##0.00"))
                                        .SubItems.Add(If(Artg.IsNull("UndArtigo"), "", Artg("UndArtigo")))
                                        Artg1.CstArtigo = If(Artg.IsNull("CstMedArt"), 0, Artg("CstMedArt"))
                                        .SubItems.Add(Artg1.CstArtigo.ToString("#,##0.000"))
                                        CstTotal += Artg1.QtdArtigo * Artg1.CstArtigo
                                        .SubItems.Add((Artg1.QtdArtigo * Artg1.CstArtigo).ToString("#,##0.00"))
                                        VListItem.Add(LVListItem)
                                        Artigos.Add(Artg1)
                                    End With
                                End If
                            End With
                        End If
                        PBar.PerformStep()
                        Application.DoEvents()
                    Next
                    PBar.Value = Math.Max(PBar.Maximum - 1, 0)
                    LVArtigos.Items.AddRange(VListItem.ToArray)
                Catch Ex As Exception
                    Dim VError As New Erro With {.Produto = Principal.Produto}
                    VError.CodErro.Text = Ex.Message
                    VError.ShowDialog()
                End Try
            End If
            VDataSet.Clear()
        End Using
        CBArmazem.Enabled = True
        DataInicio.Enabled = True
        PBar.Visible = False
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
        Funções.RedimListView(LVArtigos)
        ' The count shown is the number of article groups, not warehouse rows.
        LBArtigos.Text = If(LVArtigos.Groups.Count <> 0, LVArtigos.Groups.Count & " " & Funções.LoadString("F0431"), "")
        Total.Text = CstTotal.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' Copies Artigos into RelValStock under a new UltValStk code, so a dated report can select
    ''' exactly these rows. Returns False when the previous set could not be removed, when an insert
    ''' fails, or when the bulk copy throws.
    ''' </summary>
    Public Function GravarValoresStock() As Boolean
        ApagarValoresStock()
        ' The previous set is still stored, because its delete failed.
        If CodIntValStock <> -1 Then Return False
        ' The code is kept before any row is written, so rows left by a failure stay tied to
        ' CodIntValStock and are removed by the next ApagarValoresStock.
        CodIntValStock = Funções.CalcularCódigoRelValoresStock()
        If Propriedades.MotorBD = "JET" Then
            ' For JET, each article is written with one parameterized insert, and the same
            ' five-entry array is overwritten for every article.
            Dim Params(4) As Functions.Param
            With PBar
                .Minimum = 0
                ' The maximum uses the list view count, which matches Artigos after a normal load
                ' because every load adds one Artigo for each item.
                .Maximum = LVArtigos.Items.Count
                .Step = 1
                .Value = 0
                .Visible = True
            End With
            For Each Art As Artigo In Artigos
                Params(0).Campo = "UltValStk"
                Params(0).Tipo = DbType.Double
                Params(0).Valor = CodIntValStock
                Params(1).Campo = "CodArmaze"
                Params(1).Tipo = DbType.String
                Params(1).Valor = Art.CodArmazem
                Params(2).Campo = "CodArtigo"
                Params(2).Tipo = DbType.String
                Params(2).Valor = Art.CodArtigo
                Params(3).Campo = "QtdTotArt"
                Params(3).Tipo = DbType.Double
                Params(3).Valor = Art.QtdArtigo
                Params(4).Campo = "CstTotArt"
                Params(4).Tipo = DbType.Double
                Params(4).Valor = Art.CstArtigo
                If Not Funções.BDInserir("RelValStock", Params) Then
                    PBar.Visible = False
                    Return False
                End If
                PBar.PerformStep()
                Application.DoEvents()
            Next
            PBar.Value = Math.Max(PBar.Maximum - 1, 0)
            Application.DoEvents()
            ' Keeps the finished bar visible for a quarter of a second before hiding it.
            Threading.Thread.Sleep(250)
            PBar.Visible = False
        ElseIf Propriedades.MotorBD = "SQL" Then
            ' For SQL Server, the rows are staged in a DataTable and sent in one SqlBulkCopy with
            ' name-to-name column mappings; the Decimal quantity and cost are stored in Double
            ' columns.
            Dim TStock As New DataTable
            Using BulkCopy As New SqlClient.SqlBulkCopy(Propriedades.Conexão)
            With BulkCopy
                With .ColumnMappings
                    .Add("UltValStk", "UltValStk")
                    .Add("CodArmaze", "CodArmaze")
                    .Add("CodArtigo", "CodArtigo")
                    .Add("QtdTotArt", "QtdTotArt")
                    .Add("CstTotArt", "CstTotArt")
                End With
                With TStock.Columns
                    .Add(New DataColumn("UltValStk", GetType(Double)))
                    .Add(New DataColumn("CodArmaze", GetType(String)))
                    .Add(New DataColumn("CodArtigo", GetType(String)))
                    .Add(New DataColumn("QtdTotArt", GetType(Double)))
                    .Add(New DataColumn("CstTotArt", GetType(Double)))
                End With
                For Each Art As Artigo In Artigos
                    Dim VRow As DataRow = TStock.NewRow
                    VRow.Item("UltValStk") = CodIntValStock
                    VRow.Item("CodArmaze") = Art.CodArmazem
                    VRow.Item("CodArtigo") = Art.CodArtigo
                    VRow.Item("QtdTotArt") = Art.QtdArtigo
                    VRow.Item("CstTotArt") = Art.CstArtigo
                    TStock.Rows.Add(VRow)
                Next
                Try
                    ' An exception from the write returns False, and CodIntValStock keeps the new
                    ' code for the next delete.
                    .DestinationTableName = "RelValStock"
                    .WriteToServer(TStock)
                Catch E As Exception
                    Return False
                End Try
            End With
            End Using
        End If
        Return True
    End Function

    ''' <summary>
    ''' Chooses one of four report setups from the combo index and whether a date is given. Undated
    ''' reports select from the live tables through a formula, while dated reports first save
    ''' Artigos and select on the saved code.
    ''' </summary>
    Public Sub ImprimirValoresStock()
        Using FImprimir As New Imprimir
        With FImprimir
            Dim CrReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' The rows written below stay stored until the next ApagarValoresStock, so the report
            ' can read them while its dialog is open.
            ApagarValoresStock()
            ' The undated single-warehouse report uses CondiçãoImpMateriaisArmazem plus the same
            ' employee restriction as the queries, written in braces field syntax.
            If CBArmazem.SelectedIndex = 0 And String.IsNullOrEmpty(DataInicio.DateValue) Then
                .Tag = "ValStock"
                .Condição = Principal.CondiçãoImpMateriaisArmazem &
                            If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
                .Filtro = Principal.FMateriaisArmazem
                .ShowDialog()
            ElseIf CBArmazem.SelectedIndex = 0 And Not String.IsNullOrEmpty(DataInicio.DateValue) Then
                ' Waits two seconds under a wait cursor, then loads the report definition. The
                ' dialog opens only if the document exists and GravarValoresStock succeeds, and
                ' the filter text then adds the date in DateFormat.
                Cursor = Cursors.WaitCursor
                Application.DoEvents()
                Threading.Thread.Sleep(2000)
                Main.CarregarRelatorio("VlrStk", CrReport)
                If CrReport IsNot Nothing AndAlso GravarValoresStock() Then
                    Cursor = Cursors.Default
                    .Tag = "ValStockData"
                    .Condição = "{RelValStock.UltValStk} = " & CodIntValStock
                    .Filtro = Principal.FMateriaisArmazem & Environment.NewLine &
                              Funções.LoadString("F0840") & ": " & CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat)
                    .ShowDialog()
                End If
                Cursor = Cursors.Default
            ElseIf CBArmazem.SelectedIndex = 1 And String.IsNullOrEmpty(DataInicio.DateValue) Then
                .Tag = "ValStockTodos"
                ' Swaps the single-warehouse test in the formula for CondImpArmazem, so this
                ' branch depends on CarregarArtigosTodosArmazens having run since the last change
                ' of choice.
                .Condição = Principal.CondiçãoImpMateriaisArmazem.Replace("{Artigos.CodArmaze} = '" & Funções.FixString(Armazem) & "'", CondImpArmazem) & " " &
                            If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
                ' The filter caption swaps the text made of the F2025 string, a space and the
                ' upper-case warehouse text for the all-warehouses label used in the combo.
                .Filtro = Principal.FMateriaisArmazem.Replace(Funções.LoadString("F2025") & " " & RegArmazem.Texto.ToUpper, Funções.LoadString("F3682"))
                .ShowDialog()
            ElseIf CBArmazem.SelectedIndex = 1 And Not String.IsNullOrEmpty(DataInicio.DateValue) Then
                Cursor = Cursors.WaitCursor
                Application.DoEvents()
                Threading.Thread.Sleep(2000)
                ' Loads a separate report definition for the dated all-warehouse case; otherwise
                ' it follows the same save-then-select order as the dated single-warehouse branch.
                Main.CarregarRelatorio("VlrStkA", CrReport)
                If CrReport IsNot Nothing AndAlso GravarValoresStock() Then
                    Cursor = Cursors.Default
                    .Tag = "ValStockTodosData"
                    .Condição = "{RelValStock.UltValStk} = " & CodIntValStock
                    .Filtro = Principal.FMateriaisArmazem.Replace(Funções.LoadString("F2025") & " " & RegArmazem.Texto.ToUpper, Funções.LoadString("F3682")) &
                              Environment.NewLine &
                              Funções.LoadString("F0840") & ": " & CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat)
                    .ShowDialog()
                End If
                Cursor = Cursors.Default
            End If
            ' The report document is closed and disposed whichever branch ran.
            If CrReport IsNot Nothing Then CrReport.Close() : CrReport.Dispose()
        End With
        End Using
    End Sub

    ''' <summary>
    ''' True only when DataInicio parses as a date. With Show True, a failure also shows a message
    ''' and returns focus to the date field, while Shown passes False so that opening the form stays
    ''' silent.
    ''' </summary>
    Public Function ValidarDados(Show As Boolean) As Boolean
        If Not IsDate(DataInicio.DateValue) Then
            If Show Then
                MsgBox(Funções.LoadString("F0956"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataInicio.Focus()
            End If
            Return False
        End If
        Return True
    End Function

End Class
