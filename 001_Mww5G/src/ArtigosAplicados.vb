' Shows the AuxPeca rows (object, article, description, location, quantity, unit) either for the
' one object in the header box or for a set of objects chosen through a filter dialog, and lets
' the user add, open, delete and print them or check warehouse stock. It follows the main window's
' current object list or tree, keeping a position Reg and a count TotalReg so the move buttons
' step through the same sequence. The NObjectos flag decides the path through CarregarObjecto.
' When it is false, loading an object also reloads the rows through CarregarRegistos. When it is
' true, the rows come from several objects and selecting a row only refreshes the header. Each SQL
' restriction is repeated in Crystal Reports formula syntax in CondImprimir, so a printout selects
' the same rows as the screen.
Imports ObsaRen
Imports ObsaRen.Functions
Imports WindowsControl
Public Class ArtigosAplicados

	''' <summary>
	''' Shared so they are reachable without a form instance; Load and LimparFiltro reset them,
	''' CarregarConjunto rebuilds them and CarregarObjecto overwrites them for a single object.
	''' </summary>
	Public Shared CondImprimir As String = String.Empty
	Public Shared FiltroArtAplicado As String = String.Empty

	''' <summary>
	''' Set to LVArtigos on Load, so the grid is reachable through the class itself.
	''' </summary>
	Public Shared ListView As ListView

	''' <summary>
	''' Table, field and direction handed to the print dialog; the column-click handler keeps it in
	''' step with the on-screen sort.
	''' </summary>
	Public OrdemImprimir As OrdemImp

	Private ReadOnly CSArtigos As New ListViewSorter
	Private ReadOnly DscParam As New DscParametros
	Private ReadOnly Funções As New Functions
	Private ReadOnly Parque As New Parque
	Private ReadOnly Propriedades As New Properties
	Private ReadOnly FConjuntoArtigosAplicados As New ConjuntoArtigosAplicados

	''' <summary>
	''' Language index passed to DscParametros for the description columns; replaced by the
	''' configured language on Load.
	''' </summary>
	Private Idioma As Integer = 2

	''' <summary>
	''' True when the grid holds rows from several objects, after a set filter or an insert; then
	''' row selection updates only the header box and CarregarObjecto does not reload the rows.
	''' </summary>
	Private NObjectos As Boolean = False

	Private Node As TreeNode
	''' <summary>
	''' Reg is the zero-based position in the main window's list or among sibling tree nodes and
	''' TotalReg their count, shown as "Reg + 1 / TotalReg".
	''' </summary>
	Private Reg As Integer = 0
	Private TotalReg As Integer = 0
	''' <summary>
	''' Header box text saved when it gets focus, so LostFocus can restore it or tell whether it
	''' changed.
	''' </summary>
	Private Texto As String = String.Empty
	''' <summary>
	''' Object last loaded, kept so the same code is not queried again.
	''' </summary>
	Private RegObjecto As Objecto

	Private Sub ArtigosAplicados_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

		' Escape closes the dialog with OK rather than Cancel.
		If e.KeyCode = Keys.Escape Then

			DialogResult = DialogResult.OK

		End If

	End Sub

	Private Sub ArtigosAplicados_Load(sender As Object, e As EventArgs) Handles Me.Load

		' The product code must reach the helper objects before any LoadString or property read
		' below.
		Funções.Produto = Principal.Produto
		Parque.Produto = Principal.Produto
		Propriedades.Produto = Principal.Produto
		Idioma = Propriedades.Idioma
		ListView = LVArtigos

		LimparFiltro.Enabled = False
		LimparFiltroMenuItem.Enabled = False

		With Funções

			Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.NormaMat)
			Text = .LoadString("F0219")
			Incluir.Text = .LoadString("F0047")
			Abrir.Text = .LoadString("F0086")
			Excluir.Text = .LoadString("F0089")
			Imprimir.Text = .LoadString("F0074")
			StockArmazem.Text = .LoadString("F1973")
			MoveFirst.Text = .LoadString("F0186")
			MovePrevious.Text = .LoadString("F0187")
			MoveNext.Text = .LoadString("F0188")
			MoveLast.Text = .LoadString("F0189")
			Conjunto.Text = .LoadString("F0190")
			LimparFiltro.Text = .LoadString("F0002")

			' The AWW and AWWE products use other resource keys for object captions here and
			' throughout the form.
			Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
			IncluirMenuItem.Text = .LoadString("F0047")
			AbrirMenuItem.Text = .LoadString("F0086")
			ExcluirMenuItem.Text = .LoadString("F0089")
			ImprimirMenuItem.Text = .LoadString("F0074")
			StockArmazemMenuItem.Text = .LoadString("F1973")
			ConjuntoMenuItem.Text = .LoadString("F0190")
			LimparFiltroMenuItem.Text = .LoadString("F0002")

		End With

		' Clears shared values left from an earlier opening of the form.
		CondImprimir = ""
		FiltroArtAplicado = ""

		OrdemImprimir.Tabela = "AuxPeca"
		OrdemImprimir.Campo = "CodArtigo"
		OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

		With LVArtigos

			.View = View.Details

			.Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0114")), 100, HorizontalAlignment.Left)
			.Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
			.Columns.Add(Funções.LoadString("F0137"), 260, HorizontalAlignment.Left)
			.Columns.Add(Funções.LoadString("F0191"), 180, HorizontalAlignment.Left)
			.Columns.Add(Funções.LoadString("F0192"), 80, HorizontalAlignment.Right)
			.Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)

			' The sorter and icon are set before any rows exist, so later loads reuse this sorter
			' state.
			CSArtigos.SortColumn = 0
			CSArtigos.Order = SortOrder.Ascending
			.ListViewItemSorter = CSArtigos
			.Sort()

			.Select()
			.SetSortIcon(CSArtigos.SortColumn, CSArtigos.Order)

		End With

		' Takes the current object from the main window and loads its rows.
		AbrirObjecto()

	End Sub

	Private Sub ArtigosAplicados_Resize(sender As Object, e As EventArgs) Handles Me.Resize

		Funções.RedimListView(LVArtigos)

	End Sub

	Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

		' Open, delete and stock all need a selected row and show the same notice otherwise.
		If LVArtigos.SelectedItems.Count <> 0 Then

			AbrirArtigoAplicado()

		Else

			MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

		End If

	End Sub

	Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus
		Texto = CodObjecto.Text
	End Sub

	Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

		If e.KeyCode = Keys.Enter Then

			' Clearing Texto makes the text count as changed, so when focus moves to the grid
			' LostFocus verifies the code even if it was not edited.
			Texto = ""
			NObjectos = False
			LVArtigos.Select()

		ElseIf e.KeyCode = Keys.F4 Then

			' F4 opens the object picker, as the Objecto button does.
			SeleccionarObjecto()

		End If

	End Sub

	Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

		With CodObjecto

			' An empty box is not accepted; the earlier text comes back.
			If .Text = "" Then

				.Text = Texto

			ElseIf .Text <> Texto Then

				' Tag holds the bare code while Text may show "code - description". If the text
				' still starts with the tag, the same code is kept; otherwise the whole text
				' becomes the code. Example: tag "P01" with text "P01 - PUMP" keeps "P01", while
				' text "P02" sets the tag to "P02".
				If .Tag <> "" Then

					If Not .Text.StartsWith(.Tag) Then

						.Tag = .Text

					End If

				Else

					.Tag = .Text

				End If

				' Verification loads the object and, in single-object mode, its rows.
				NObjectos = False
				VerificarObjecto()

				' If the box is empty after the lookup, the earlier text returns and the grid is
				' treated as multi-object, so row selection will not reload it.
				If .Text = "" Then

					.Text = Texto
					NObjectos = True

				End If

			End If

		End With

	End Sub

	Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged

		With CodObjecto

			If .Tag IsNot Nothing Then

				' An edit that breaks the prefix match clears the stored code, so LostFocus then
				' takes the new text as the code.
				If Not .Text.StartsWith(.Tag) Then

					.Tag = ""

				End If

			End If

		End With

	End Sub

	Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
		CarregarConjunto()
	End Sub

	Private Sub CMArtigos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMArtigos.Opening

		' Show raises Opening again; that inner call only lets the menu open.
		Static NoRato As Boolean
		If NoRato Then Exit Sub
		NoRato = True
		CMArtigos.Show(Control.MousePosition.X, Control.MousePosition.Y)
		NoRato = False

	End Sub

	Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

		' Insert and delete both require permission code PAR005 for the current user.
		If Funções.VerificarAcesso(Principal.Utilizador, "PAR005", True) Then

			If LVArtigos.SelectedItems.Count <> 0 Then

				ExcluirArtigoAplicado()

			Else

				MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

			End If

		End If

	End Sub

	Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

		' Printing is refused on an empty grid, with a product-specific message.
		If LVArtigos.Items.Count <> 0 Then

			ImprimirArtigosAplicados()

		Else

			MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1553", "F0592")), MsgBoxStyle.Information, Funções.LoadString("F0020"))

		End If

	End Sub

	Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

		If Funções.VerificarAcesso(Principal.Utilizador, "PAR005", True) Then

			IncluirArtigoAplicado()

		End If

	End Sub

	Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

		LimparFiltro.Enabled = False
		LimparFiltroMenuItem.Enabled = False

		NObjectos = False

		CondImprimir = ""
		FiltroArtAplicado = ""

		' Restores the header and navigation from the main window's object at Reg; with no items,
		' or no object node selected, the box is blanked and navigation disabled.
		With Main.FPrincipal

			If .ModoVisualizacaoObjectos = "Lista" Then

				With .ListView

					CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
					CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text, "")
					CodObjecto.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, SystemColors.WindowText)

					MoveFirst.Enabled = .Items.Count <> 0
					MoveLast.Enabled = .Items.Count <> 0
					MoveNext.Enabled = .Items.Count <> 0
					MovePrevious.Enabled = .Items.Count <> 0
					Registo.Enabled = .Items.Count <> 0

				End With

			ElseIf .ModoVisualizacaoObjectos = "Arvore" Then

				With .TVObj

					CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
					CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
					CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.ForeColor, SystemColors.WindowText)

					MoveFirst.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
					MoveLast.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
					MoveNext.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
					MovePrevious.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
					Registo.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0

				End With

			End If

		End With

		' NObjectos is false here, so this reloads the grid for that single object.
		CarregarObjecto(CodObjecto.Tag)

	End Sub

	Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick

		' Each column sets the sorter's comparison mode and the matching report table and field;
		' only column 4, the quantity, compares as a number.
		Select Case e.Column

			Case 0
				CSArtigos.Data = False
				CSArtigos.Numeric = False
				OrdemImprimir.Tabela = "AuxPeca"
				' The print order follows the object code, as the list does.
				OrdemImprimir.Campo = "CodObjeto"

			Case 1
				CSArtigos.Data = False
				CSArtigos.Numeric = False
				OrdemImprimir.Tabela = "AuxPeca"
				OrdemImprimir.Campo = "CodArtigo"

			Case 2
				CSArtigos.Data = False
				CSArtigos.Numeric = False
				OrdemImprimir.Tabela = "AuxPeca"
				OrdemImprimir.Campo = "DscArtigo"

			Case 3
				CSArtigos.Data = False
				CSArtigos.Numeric = False
				OrdemImprimir.Tabela = "AuxPeca"
				OrdemImprimir.Campo = "LocMontge"

			Case 4
				CSArtigos.Data = False
				CSArtigos.Numeric = True
				OrdemImprimir.Tabela = "AuxPeca"
				OrdemImprimir.Campo = "QtdArtigo"

			Case 5
				CSArtigos.Data = False
				CSArtigos.Numeric = False
				OrdemImprimir.Tabela = "MestreArtigos"
				OrdemImprimir.Campo = "UndArtigo"

		End Select

		' Clicking the sorted column flips both screen and print direction; a new column starts
		' ascending in both.
		If e.Column = CSArtigos.SortColumn Then

			CSArtigos.Order = If(CSArtigos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
			OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)

		Else

			CSArtigos.SortColumn = e.Column
			CSArtigos.Order = SortOrder.Ascending
			OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

		End If

		' Reassigning the sorter before Sort makes the ListView apply the updated column and
		' order.
		LVArtigos.ListViewItemSorter = CSArtigos
		LVArtigos.Sort()

		LVArtigos.SetSortIcon(CSArtigos.SortColumn, CSArtigos.Order)

	End Sub

	Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick

		If LVArtigos.SelectedItems.Count <> 0 Then
			AbrirArtigoAplicado()
		End If

	End Sub

	Private Sub LVArtigos_KeyDown(sender As Object, e As KeyEventArgs) Handles LVArtigos.KeyDown

		If LVArtigos.SelectedItems.Count <> 0 Then

			If e.KeyCode = Keys.Enter Then AbrirArtigoAplicado()

		End If

	End Sub

	Private Sub LVArtigos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVArtigos.SelectedIndexChanged

		' The header follows the selected row only in multi-object mode; in single-object mode
		' every row already belongs to the header's object.
		If NObjectos AndAlso LVArtigos.SelectedItems.Count <> 0 Then

			CarregarObjecto(LVArtigos.SelectedItems(0).Text)

		End If

	End Sub

	Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

		' Each move button acts only when the position changes and beeps otherwise; it drops any
		' set filter, loads the target object with its rows and updates the counter.
		If Reg <> 0 Then

			Reg = 0

			NObjectos = False

			LimparFiltro.Enabled = False
			LimparFiltroMenuItem.Enabled = False

			With Main.FPrincipal

				' List mode selects the item in the main window's list; tree mode moves among the
				' siblings of the selected node, so Reg indexes that parent's children.
				If .ModoVisualizacaoObjectos = "Lista" Then

					With .ListView

						CarregarObjecto(.Items(Reg).Text)

						.Items(Reg).Selected = True
						.Items(Reg).Focused = True
						.Items(Reg).EnsureVisible()

					End With

				ElseIf .ModoVisualizacaoObjectos = "Arvore" Then

					With .TVObj

						' Node follows the sibling that becomes selected.
						Node = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode.EnsureVisible()

						CarregarObjecto(.SelectedNode.Tag)

					End With

				End If

			End With

			Registo.Text = Reg + 1 & " / " & TotalReg

		Else

			Beep()

		End If

	End Sub

	Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

		' The last position is TotalReg - 1; with 7 objects Reg becomes 6 and the counter shows "7
		' / 7".
		If Reg <> TotalReg - 1 Then

			Reg = TotalReg - 1

			NObjectos = False

			LimparFiltro.Enabled = False
			LimparFiltroMenuItem.Enabled = False

			With Main.FPrincipal

				If .ModoVisualizacaoObjectos = "Lista" Then

					With .ListView

						CarregarObjecto(.Items(Reg).Text)

						.Items(Reg).Selected = True
						.Items(Reg).Focused = True
						.Items(Reg).EnsureVisible()

					End With

				ElseIf .ModoVisualizacaoObjectos = "Arvore" Then

					With .TVObj

						Node = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode.EnsureVisible()

						CarregarObjecto(.SelectedNode.Tag)

					End With

				End If

			End With

			Registo.Text = Reg + 1 & " / " & TotalReg

		Else

			Beep()

		End If

	End Sub

	Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

		If Reg <> TotalReg - 1 Then

			' There is no wrap-around: at the last record the guard above beeps instead.
			Reg += 1

			NObjectos = False

			LimparFiltro.Enabled = False
			LimparFiltroMenuItem.Enabled = False

			With Main.FPrincipal

				If .ModoVisualizacaoObjectos = "Lista" Then

					With .ListView

						CarregarObjecto(.Items(Reg).Text)

						.Items(Reg).Selected = True
						.Items(Reg).Focused = True
						.Items(Reg).EnsureVisible()

					End With

				ElseIf .ModoVisualizacaoObjectos = "Arvore" Then

					With .TVObj

						Node = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode.EnsureVisible()

						CarregarObjecto(.SelectedNode.Tag)

					End With

				End If

			End With

			Registo.Text = Reg + 1 & " / " & TotalReg

		Else

			Beep()

		End If

	End Sub

	Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

		If Reg <> 0 Then

			' At the first record the guard beeps instead of moving to a negative index.
			Reg -= 1

			NObjectos = False

			LimparFiltro.Enabled = False
			LimparFiltroMenuItem.Enabled = False

			With Main.FPrincipal

				If .ModoVisualizacaoObjectos = "Lista" Then

					With .ListView

						CarregarObjecto(.Items(Reg).Text)

						.Items(Reg).Selected = True
						.Items(Reg).Focused = True
						.Items(Reg).EnsureVisible()

					End With

				ElseIf .ModoVisualizacaoObjectos = "Arvore" Then

					With .TVObj

						Node = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode = .SelectedNode.Parent.Nodes(Reg)
						.SelectedNode.EnsureVisible()

						CarregarObjecto(.SelectedNode.Tag)

					End With

				End If

			End With

			Registo.Text = Reg + 1 & " / " & TotalReg

		Else

			Beep()

		End If

	End Sub

	Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
		SeleccionarObjecto()
	End Sub

	Private Sub StockArmazem_Click(sender As Object, e As EventArgs) Handles StockArmazem.Click, StockArmazemMenuItem.Click
		If LVArtigos.SelectedItems.Count <> 0 Then StockArmazens() Else MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
	End Sub

	Public Sub AbrirArtigoAplicado()

		Dim frm As New RegArtigoAplicado With {
		  .Tag = "AbrirArtigoAplicado"}
		frm.ShowDialog()

		' Focus returns to the grid once the modal dialog closes.
		LVArtigos.Select()
		LVArtigos.Focus()

	End Sub

	Public Sub AbrirObjecto()

		' List mode uses the main list's selected item or, with none, selects the item at Reg (0
		' on first load); tree mode counts the selected node's siblings, or the root's children
		' when no object node is selected.
		If Principal.ModoVisualizacaoObjectos = "Lista" Then

			With Principal.ListView

				TotalReg = .Items.Count

				If TotalReg <> 0 Then

					If .SelectedItems.Count <> 0 Then

						Reg = .SelectedItems(0).Index

					Else

						.Items(Reg).Selected = True
						.Items(Reg).Focused = True
						.Items(Reg).EnsureVisible()

					End If

					Registo.Text = Reg + 1 & " / " & TotalReg
					CarregarObjecto(.Items(Reg).Text)

				Else

					CodObjecto.Tag = ""
					CodObjecto.Text = ""
					CodObjecto.ForeColor = SystemColors.WindowText

					LVArtigos.Items.Clear()
					' With no objects the counter shows Reg rather than Reg + 1, for example "0 /
					' 0" on first load.
					Registo.Text = Reg & " / " & TotalReg

					MoveFirst.Enabled = False
					MoveLast.Enabled = False
					MoveNext.Enabled = False
					MovePrevious.Enabled = False
					Registo.Enabled = False

				End If

			End With

		ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

			With Principal.TVObj

				If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
					' Level 0 is the root itself; if the root has no children, TotalReg keeps its
					' earlier value, which is 0 on first load.
					If .SelectedNode.Parent.Nodes.Count <> 0 Then TotalReg = .SelectedNode.Parent.Nodes.Count
				ElseIf .Nodes(0).Nodes.Count <> 0 Then
					TotalReg = .Nodes(0).Nodes.Count
				End If

				If TotalReg <> 0 Then

					If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

						Node = .SelectedNode
						Reg = .SelectedNode.Index

					Else

						' With no object node selected, the root child at Reg is selected so the
						' tree and the header agree.
						.SelectedNode = .Nodes(0).Nodes(Reg)
						.SelectedNode.EnsureVisible()

						Node = .SelectedNode

					End If

					Registo.Text = Reg + 1 & " / " & TotalReg
					CarregarObjecto(.SelectedNode.Tag)

				Else

					CodObjecto.Tag = ""
					CodObjecto.Text = ""
					CodObjecto.ForeColor = SystemColors.WindowText

					LVArtigos.Items.Clear()
					Registo.Text = Reg & " / " & TotalReg

					MoveFirst.Enabled = False
					MoveLast.Enabled = False
					MoveNext.Enabled = False
					MovePrevious.Enabled = False
					Registo.Enabled = False

				End If

			End With

		End If

	End Sub

	Public Sub CarregarConjunto()

		Dim Condição As String = String.Empty

		FConjuntoArtigosAplicados.Tag = "ArtigosAplicados"

		' Nothing changes unless the filter dialog returns OK.
		If FConjuntoArtigosAplicados.ShowDialog = DialogResult.OK Then

			LVArtigos.Items.Clear()

			CodObjecto.Tag = ""
			CodObjecto.Text = ""
			CodObjecto.ForeColor = SystemColors.WindowText

			If Principal.ModoVisualizacao = "DMM" Then

				' JET takes True for boolean columns and SQL takes 1; each view mode adds its own
				' flag column to the active-object test.
				If Propriedades.MotorBD = "JET" Then Condição = "WHERE FlgActivo = True AND ObjEime__ = True " Else If Propriedades.MotorBD = "SQL" Then Condição = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
				' The print fragment repeats the SQL restriction with fields written as
				' {Table.Field}; like every CondImprimir fragment it starts with AND so fragments
				' can be chained.
				CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "

			ElseIf Principal.ModoVisualizacao = "Parque" Then

				If Propriedades.MotorBD = "JET" Then Condição = "WHERE FlgActivo = True " Else If Propriedades.MotorBD = "SQL" Then Condição = "WHERE FlgActivo = 1 "
				CondImprimir = "AND {Objectos.FlgActivo} = True "

			ElseIf Principal.ModoVisualizacao = "Viatura" Then

				If Propriedades.MotorBD = "JET" Then Condição = "WHERE FlgActivo = True AND ObjFrota_ = True " Else If Propriedades.MotorBD = "SQL" Then Condição = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
				CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "

			End If

			' A cost-centre login limits objects to internal entities whose cost centre is the
			' login code or lies under it, matched with a LIKE pattern that ToChildTree builds
			' from the code plus a dot.
			If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

				Condição &= "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
				CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "

			ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

				Condição &= "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
				' The print version also accepts a lower-case 'e' entity flag.
				CondImprimir &= "AND ({Objectos.FlgTipEnt} = 'E' OR {Objectos.FlgTipEnt} = 'e') AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

			ElseIf Principal.Utilizador.NroEntidades <> 0 Then

				If Principal.Utilizador.TipoEntidade = "I" Then

					Condição &= "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
					CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

				ElseIf Principal.Utilizador.TipoEntidade = "E" Then

					Condição &= "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
					CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

				ElseIf Principal.Utilizador.TipoEntidade = "A" Then

					Condição &= "AND ((CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
					CondImprimir &= "AND (({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "

				End If

			End If

			' A user with assigned systems is further limited to objects in those systems.
			If Principal.Utilizador.NroSistemas <> 0 Then

				Condição &= "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
				CondImprimir &= "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

			End If

			' The object restrictions become a subquery on AuxPeca.CodObjeto. Trim drops the
			' trailing space before the closing parenthesis, and the dialog's condition follows
			' directly, continuing the WHERE clause.
			Condição = "WHERE AuxPeca.CodObjeto IN (SELECT CodObjeto FROM Objectos " & Condição.Trim & ") " & FConjuntoArtigosAplicados.Condição
			CondImprimir &= FConjuntoArtigosAplicados.CondImprimir
			FiltroArtAplicado = FConjuntoArtigosAplicados.FiltroArtAplicados

			' Set before loading, so the CarregarObjecto call below refreshes only the header and
			' keeps the multi-object rows.
			NObjectos = True

			CarregarRegistos(Condição)

			With LVArtigos

				If .Items.Count <> 0 Then

					.Items(0).Selected = True
					.Items(0).Focused = True
					.Items(0).EnsureVisible()

					CarregarObjecto(.Items(0).Text)

				End If

			End With

			LimparFiltro.Enabled = True
			LimparFiltroMenuItem.Enabled = True

			' Stepping through the main window's objects stays off while a set filter is active;
			' LimparFiltro turns it back on.
			MoveFirst.Enabled = False
			MoveLast.Enabled = False
			MoveNext.Enabled = False
			MovePrevious.Enabled = False
			Registo.Enabled = False

		End If

	End Sub

	Public Sub CarregarObjecto(Objecto As String)

		With RegObjecto

			' The object is reloaded only when no code is cached or the code differs, so selecting
			' more rows of the same object runs no query.
			If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> Objecto Then

				.CodObjecto = Objecto

				' The loader gets the login entity type and code for a cost-centre or customer
				' login, otherwise the user.
				If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
					Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
				ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
					Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
				Else
					Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
				End If

			End If
			
			CodObjecto.Tag = .CodObjecto
			CodObjecto.Text = .Texto.ToUpper
			' Inactive objects are shown in grey.
			CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

		End With

		' In single-object mode the print selection and caption are narrowed to this object and
		' the grid reloaded; with an empty code the print values keep their previous contents but
		' the query still runs.
		If Not NObjectos Then

			If CodObjecto.Tag <> "" Then
				CondImprimir = "AND {AuxPeca.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
				FiltroArtAplicado = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1591", "F1590")) & " " & CodObjecto.Text
			End If

			CarregarRegistos("WHERE AuxPeca.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' ")

		End If

	End Sub

	Public Sub CarregarRegistos(Condicao As String)

		Dim SQLQuery As String = String.Empty

		Dim ListView_Default As New List(Of ListViewItem)
		Dim Row As DataRow

		Cursor = Cursors.WaitCursor

		LVArtigos.Items.Clear()
		' The sorter is detached so adding rows does not sort as they arrive; it is attached again
		' after loading.
		LVArtigos.ListViewItemSorter = Nothing

		StatusLabel.Text = ""

		' Lets the cleared grid and status label repaint before the query runs.
		Application.DoEvents()

		' Left joins keep AuxPeca rows whose article, component or class assignment is missing.
		' The component columns for every language are fetched so DscOrgao can build the
		' description from the row. Condicao must start with WHERE and end with a space, because
		' the material-norm filter and ORDER BY are appended directly after it.
		SQLQuery = "SELECT DISTINCT " &
				   "Auxpeca.UltAuxpeca, " &
				   "AuxPeca.CodObjeto, " &
				   "AuxPeca.CodArtigo, " &
				   DscParam.DscMestreArtigos(Idioma) & ", " &
				   "Orgaos.CodOrgao_, " &
				   "Orgaos.CodOrgaoBR, " &
				   "Orgaos.CodOrgaoCN, " &
				   "Orgaos.CodOrgaoCZ, " &
				   "Orgaos.CodOrgaoDE, " &
				   "Orgaos.CodOrgaoEN, " &
				   "Orgaos.CodOrgaoES, " &
				   "Orgaos.CodOrgaoFR, " &
				   "Orgaos.CodOrgaoIT, " &
				   "Orgaos.CodOrgaoNL, " &
				   "Orgaos.CodOrgaoNO, " &
				   "Orgaos.CodOrgaoPL, " &
				   "Orgaos.CodOrgaoRO, " &
				   "Orgaos.CodOrgaoRU, " &
				   "Orgaos.CodOrgaoSA, " &
				   "Orgaos.CodOrgaoTH, " &
				   "Orgaos.CodOrgaoVN, " &
				   "AuxPeca.QtdArtigo, " &
				   "MestreArtigos.UndArtigo " &
				   "FROM (((AuxPeca LEFT JOIN MestreArtigos ON AuxPeca.CodArtigo = MestreArtigos.CodArtigo) " &
				   "LEFT JOIN Orgaos ON Auxpeca.UltAptOrg = Orgaos.UltAptOrg) " &
				   "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
				   Condicao & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
				   "ORDER BY AuxPeca.CodObjeto, AuxPeca.CodArtigo"

		' Using disposes the DataSet returned by BDSelect.
		Using Registos As DataSet = Funções.BDSelect(SQLQuery)

			If Registos.Tables.Count <> 0 Then

				Try

					' Each row becomes one item. Tag holds UltAuxpeca, which the delete uses as
					' its key. Sub-items follow the column order set on Load, with nulls shown as
					' empty text and a null quantity as 0.
					For Each Row In Registos.Tables(0).Rows

						Dim ListViewItem As New ListViewItem With {
						  .Tag = Row("UltAuxpeca"),
						  .Text = If(Not Row.IsNull("CodObjeto"), Row("CodObjeto"), "")}

						ListViewItem.SubItems.Add(If(Not Row.IsNull("CodArtigo"), Row("CodArtigo"), ""))

						ListViewItem.SubItems.Add(DscParam.DscMestreArtigos(Row, Idioma, False))

						ListViewItem.SubItems.Add(DscParam.DscOrgao(Row, Idioma, False))

						ListViewItem.SubItems.Add(CDbl(If(Not Row.IsNull("QtdArtigo"), Row("QtdArtigo"), 0)).ToDecimal)

						ListViewItem.SubItems.Add(If(Not Row.IsNull("UndArtigo"), Row("UndArtigo"), ""))

						ListView_Default.Add(ListViewItem)

					Next

					' Items are added in one call after the loop, so an exception while building
					' rows leaves the grid empty and shows its message in the error dialog.
					LVArtigos.Items.AddRange(ListView_Default.ToArray)

				Catch ex As Exception

					With New Erro

						.Produto = Principal.Produto
						.CodErro.Text = ex.Message

						.ShowDialog()

					End With

				End Try

			End If

			Registos.Clear()

		End Using

		With LVArtigos

			' Reattaches the sorter and selects the first row; the status shows the row count, or
			' nothing when the grid is empty.
			.ListViewItemSorter = CSArtigos
			.Sort()

			StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0431"), "")

			If .Items.Count <> 0 Then

				.Items(0).Selected = True
				.Items(0).Focused = True
				.Items(0).EnsureVisible()

			End If

			.Select()
			.Focus()

		End With

		Funções.RedimListView(LVArtigos)

		Cursor = Cursors.Default

	End Sub

	Public Sub ExcluirArtigoAplicado()

		Dim Registo As Integer
		Dim SQLStatus As Boolean

		With LVArtigos

			' The confirmation names the article, its description and the object; No is the
			' default button.
			If MsgBox(Funções.LoadString("F0593") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

				' UltAuxpeca from the item's Tag picks the row to delete; the grid changes only
				' when BDDelete reports success.
				SQLStatus = Funções.BDDelete("DELETE FROM Auxpeca WHERE UltAuxpeca = " & .SelectedItems(0).Tag)

				If SQLStatus Then

					Registo = .SelectedItems(0).Index

					.Items.RemoveAt(Registo)

					If .Items.Count <> 0 Then

						' Selection stays at the same position, or the new last one. Example: with
						' 5 rows, deleting index 4 leaves 4 and selects index 3; deleting index 2
						' selects the row that moved into index 2.
						If .Items.Count <= Registo Then Registo = .Items.Count - 1

						.Items(Registo).Selected = True
						.Items(Registo).Focused = True
						.Items(Registo).EnsureVisible()

					End If

					StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0431"), "")

				End If

			End If

			.Select()
			.Focus()

		End With

	End Sub

	Public Sub ImprimirArtigosAplicados()

		' The report condition adds the same material-norm restriction that CarregarRegistos adds
		' in SQL, and takes the filter caption and the current sort.
		Dim frm As New Imprimir With {
		  .Tag = "ArtigosAplicados",
		  .Condição = CondImprimir & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", ""),
		  .Filtro = FiltroArtAplicado,
		  .OrdImprimir = OrdemImprimir}
		frm.ShowDialog()

	End Sub

	Public Sub IncluirArtigoAplicado()

		With New RegArtigoAplicado With {
		  .Tag = "IncluirArtigoAplicado"}

			' The new record's object is the header's object code.
			.CodObjecto.Tag = CodObjecto.Tag
			.ShowDialog()

		End With

		' Multi-object mode makes the CarregarObjecto below refresh the header from the selected
		' row without reloading the rows.
		NObjectos = True

		With LVArtigos

			If .SelectedItems.Count <> 0 Then

				CarregarObjecto(.SelectedItems(0).Text)

			End If

			StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0431"), "")

			.Select()
			.Focus()

		End With

	End Sub

	Public Sub SeleccionarObjecto()

		With Principal.SelObjectos

			' Single selection; the text of the first selected item becomes the code.
			.MultiObjectos = False

			If .ShowDialog = DialogResult.OK Then

				CodObjecto.Tag = .LVParam.SelectedItems(0).Text
				NObjectos = False
				VerificarObjecto()

			End If

		End With

	End Sub

	Public Sub StockArmazens()

		Dim frm As New StockArmazens With {
		  .Tag = "ArtigosAplicados"}
		frm.ShowDialog()

	End Sub

	Public Sub VerificarObjecto()

		' Looks the code up among the main window's objects so navigation can continue from it; a
		' code outside that sequence disables navigation and enables the filter reset instead.
		' Both branches end by loading the object.
		If Principal.ModoVisualizacaoObjectos = "Lista" Then

			With Principal.ListView

				If .Items.Count <> 0 Then

					' Only a main-list item whose text equals the typed code is taken.
					Dim Objecto As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)

					If Objecto Is Nothing Then

						MoveFirst.Enabled = False
						MoveLast.Enabled = False
						MoveNext.Enabled = False
						MovePrevious.Enabled = False
						Registo.Enabled = False

						LimparFiltro.Enabled = True
						LimparFiltroMenuItem.Enabled = True

					Else

						Reg = Objecto.Index

						' In list mode TotalReg keeps its earlier value.
						Registo.Text = Reg + 1 & " / " & TotalReg

						.Items(Reg).Selected = True
						.Items(Reg).Focused = True

						MoveFirst.Enabled = True
						MoveLast.Enabled = True
						MoveNext.Enabled = True
						MovePrevious.Enabled = True
						Registo.Enabled = True

						LimparFiltro.Enabled = False
						LimparFiltroMenuItem.Enabled = False

					End If

				Else

					LimparFiltro.Enabled = True
					LimparFiltroMenuItem.Enabled = True

				End If

			End With

			CarregarObjecto(CodObjecto.Tag)

		ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

			With Principal.TVObj

				If .Nodes(0).Nodes.Count <> 0 Then

					' The search starts below the root node; when found, Reg and TotalReg come
					' from the node's siblings.
					Dim Objecto As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)

					If Objecto Is Nothing Then

						MoveFirst.Enabled = False
						MoveLast.Enabled = False
						MoveNext.Enabled = False
						MovePrevious.Enabled = False
						Registo.Enabled = False

						LimparFiltro.Enabled = True
						LimparFiltroMenuItem.Enabled = True

					Else

						Reg = Objecto.Index
						TotalReg = Objecto.Parent.Nodes.Count

						Registo.Text = Reg + 1 & " / " & TotalReg

						.SelectedNode = Objecto
						.SelectedNode.EnsureVisible()

						MoveFirst.Enabled = True
						MoveLast.Enabled = True
						MoveNext.Enabled = True
						MovePrevious.Enabled = True
						Registo.Enabled = True

						LimparFiltro.Enabled = False
						LimparFiltroMenuItem.Enabled = False

					End If

				Else

					LimparFiltro.Enabled = True
					LimparFiltroMenuItem.Enabled = True

				End If

			End With

			CarregarObjecto(CodObjecto.Tag)

		End If

	End Sub

End Class
