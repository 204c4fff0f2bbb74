' Routes actions on the warehouse movements list to the right handler according to the form's Tag
' text, which selects the kind of movement shown (returns, entries, inventories, supply or article
' exits, transfers), and for entries and returns also by ModuloEntradas or ModuloDevolucoes.
' Opening a row shows a modal registration form preloaded with the current warehouse, then returns
' focus to the list; entries and inventories may also drop the opened row afterwards. The search
' box uses gray text as its placeholder marker and searches only when the text is black. The
' record-range options set NRegistos, CondRegistos and CondRegImprimir just before calling the
' matching Carregar method.
#Region "Imports"

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports WindowsControl.ListViewExtensions

#End Region

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region "Abrir"

    ''' <summary>
    ''' Chooses the opener from the form's Tag; a Tag with no branch here, such as "Devolucoes",
    ''' opens nothing on double-click.
    ''' </summary>
    Private Sub LVMovimentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVMovimentos.DoubleClick

        If Me.Tag = "EntradasArmazem" Then
            ' The Integer count is used as a Boolean, so zero selected rows opens nothing; this
            ' matters because the exit openers read SelectedItems(0) directly.
            If LVMovimentos.SelectedItems.Count Then
                ' Any ModuloEntradas value other than these two leaves the entry row unopened.
                If ModuloEntradas = "Entradas" Then
                    AbrirEntrada()
                ElseIf ModuloEntradas = "EntradasArtigos" Then
                    AbrirEntradaArtigo()
                End If
            End If
        End If

        If Me.Tag = "Inventarios" Then
            If LVMovimentos.SelectedItems.Count Then
                AbrirInventario()
            End If
        End If

        If Me.Tag = "SaidasArmazemAbastecimento" Then
            If LVMovimentos.SelectedItems.Count Then
                AbrirSaidaAbastecimento()
            End If
        End If

        If Me.Tag = "SaidasArmazemArtigo" Then
            If LVMovimentos.SelectedItems.Count Then
                AbrirSaidaArtigo()
            End If
        End If

        If Me.Tag = "TransferenciasArmazem" Then
            If LVMovimentos.SelectedItems.Count Then
                AbrirTransferencia()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same routing as the double-click handler, but only the Enter key opens a row; every
    ''' other key passes through with no effect.
    ''' </summary>
    Private Sub LVMovimentos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVMovimentos.KeyDown

        If Me.Tag = "EntradasArmazem" Then
            If LVMovimentos.SelectedItems.Count Then
                If e.KeyCode = Keys.Enter Then
                    If ModuloEntradas = "Entradas" Then
                        AbrirEntrada()
                    ElseIf ModuloEntradas = "EntradasArtigos" Then
                        AbrirEntradaArtigo()
                    End If
                End If
            End If
        End If

        If Me.Tag = "Inventarios" Then
            If LVMovimentos.SelectedItems.Count Then
                If e.KeyCode = Keys.Enter Then AbrirInventario()
            End If
        End If

        If Me.Tag = "SaidasArmazemAbastecimento" Then
            If LVMovimentos.SelectedItems.Count Then
                If e.KeyCode = Keys.Enter Then AbrirSaidaAbastecimento()
            End If
        End If

        If Me.Tag = "SaidasArmazemArtigo" Then
            If LVMovimentos.SelectedItems.Count Then
                If e.KeyCode = Keys.Enter Then AbrirSaidaArtigo()
            End If
        End If

        If Me.Tag = "TransferenciasArmazem" Then
            If LVMovimentos.SelectedItems.Count Then
                If e.KeyCode = Keys.Enter Then AbrirTransferencia()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the entry dialog with the current warehouse code (Tag) and name (Text), then updates
    ''' the list once the dialog has closed.
    ''' </summary>
    Public Sub AbrirEntrada()

        Dim RegEnt As Mww5G.RegEntrada

        RegEnt = New Mww5G.RegEntrada
        RegEnt.Tag = "AbrirEntrada"
        RegEnt.Armazem.Tag = Me.Armazem.Tag
        RegEnt.Armazem.Text = Me.Armazem.Text
        ' ShowDialog blocks until the user closes the dialog, so the row pruning below sees the
        ' state the dialog left in RegConsolidado; a form shown with ShowDialog is not disposed on
        ' close, hence the explicit Dispose.
        RegEnt.ShowDialog()
        RegEnt.Dispose()

        '' Retirar o check, caso tenha sido consolidada a entrada
        With LVMovimentos
            For Each Item As ListViewItem In .Items
                ' And does not short-circuit, so both tests always run; a row is removed only if
                ' it is selected, shows image 1 and RegConsolidado is False after the dialog.
                If RegConsolidado = False And Item.ImageIndex = 1 Then ' 1 = CheckVerde
                    If Item.Selected Then
                        Dim Index As Integer = Item.Index
                        .Items.RemoveAt(Index)
                        If .Items.Count Then
                            ' Keeps the selection at the same position, or on the new last row.
                            ' With 5 rows and index 4 removed, Count becomes 4, 4 <= 4 sets Index
                            ' to 3; with index 2 removed, 4 > 2 keeps Index 2, which now holds the
                            ' row that moved up.
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                            .Items(Index).EnsureVisible()
                        End If
                    End If
                End If
            Next
            ' An If on an Integer treats zero as False, so an empty list shows an empty label
            ' instead of "0 " plus the resource text.
            StatusMov.Text = If(.Items.Count, .Items.Count & " " & LoadString("F1971"), "")
            ' ItensPorConsolidar is evaluated twice, once for the test and once for the label
            ' text; a zero result clears the label.
            StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), ItensPorConsolidar() & " " & LoadString("F1990"), "")
            ' Returns keyboard focus to the list after the modal dialog so Enter and arrow keys
            ' act on it again.
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Unlike AbrirEntrada, passes only the warehouse code by assigning Armazem directly, does not
    ''' dispose the dialog and neither prunes rows nor refreshes the status labels.
    ''' </summary>
    Public Sub AbrirEntradaArtigo()

        Dim RegEntArt As Mww5G.RegEntradaArtigo

        RegEntArt = New Mww5G.RegEntradaArtigo
        RegEntArt.Tag = "AbrirMovEntradaArtigo"
        RegEntArt.Armazem = Me.Armazem.Tag
        RegEntArt.ShowDialog()

        With LVMovimentos
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Follows the same steps as AbrirEntrada for inventories: modal dialog with warehouse code and
    ''' name, then removal of the selected checked row when RegConsolidado is False.
    ''' </summary>
    Public Sub AbrirInventario()

        '' Chamar Inventário
        Dim RegInvent As Mww5G.RegInventario

        RegInvent = New Mww5G.RegInventario
        RegInvent.Tag = "AbrirInventario"
        RegInvent.Armazem.Tag = Me.Armazem.Tag
        RegInvent.Armazem.Text = Me.Armazem.Text
        RegInvent.ShowDialog()
        RegInvent.Dispose()

        '' Retirar o check, caso tenha sido consolidado o inventário
        With LVMovimentos
            For Each Item As ListViewItem In .Items
                If RegConsolidado = False And Item.ImageIndex = 1 Then ' 1 = CheckVerde
                    If Item.Selected Then
                        Dim Index As Integer = Item.Index
                        .Items.RemoveAt(Index)
                        If .Items.Count Then
                            ' Same reselection rule as in AbrirEntrada: a removed last row moves
                            ' the selection to the new last row.
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                            .Items(Index).EnsureVisible()
                        End If
                    End If
                End If
            Next
            ' Same label logic as for entries, but with the inventory resource strings.
            StatusMov.Text = If(.Items.Count, .Items.Count & " " & LoadString("F2040"), "")
            StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), ItensPorConsolidar() & " " & LoadString("F2044"), "")
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub AbrirSaidaAbastecimento()

        ' The movement id comes from the selected row's Tag, converted with CInt, so a non-numeric
        ' Tag throws; the dialog opens only when VerificarUtilizadorMovimento returns True, while
        ' the list is refocused in both cases.
        If VerificarUtilizadorMovimento(Principal.Utilizador, CInt(LVMovimentos.SelectedItems.Item(0).Tag), True) Then
            Dim Saida As New Mww5G.RegAbast
            Saida.Tag = "AbrirSaidaArmazem"
            Saida.CodArmazem.Tag = Me.Armazem.Tag
            Saida.CodArmazem.Text = Me.Armazem.Text
            Saida.ShowDialog()
            Saida.Dispose()
        End If

        With LVMovimentos
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same user check and dialog pattern as AbrirSaidaAbastecimento, using the article exit form.
    ''' </summary>
    Public Sub AbrirSaidaArtigo()

        If VerificarUtilizadorMovimento(Principal.Utilizador, CInt(LVMovimentos.SelectedItems.Item(0).Tag), True) Then
            Dim SaidaArt As New Mww5G.RegArt
            SaidaArt.Tag = "AbrirSaidaArmazem"
            SaidaArt.CodArmazem.Tag = Me.Armazem.Tag
            SaidaArt.CodArmazem.Text = Me.Armazem.Text
            SaidaArt.ShowDialog()
            SaidaArt.Dispose()
        End If

        With LVMovimentos
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Opens the transfer dialog with the current warehouse as the origin; no user check is made
    ''' before opening.
    ''' </summary>
    Public Sub AbrirTransferencia()

        '' Chamar Transferência 
        Dim RegTrans As Mww5G.RegTransfer

        RegTrans = New Mww5G.RegTransfer
        RegTrans.Tag = "AbrirTransferencia"
        RegTrans.ArmazemOrigem.Tag = Me.Armazem.Tag
        RegTrans.ArmazemOrigem.Text = Me.Armazem.Text
        RegTrans.ShowDialog()
        RegTrans.Dispose()

        With LVMovimentos
            .Select()
            .Focus()
        End With
    End Sub

#End Region

#Region "Margem_Paint"

    ''' <summary>
    ''' Draws a one-pixel gray line along the bottom edge of the margin control. For a 300 x 20
    ''' control the line runs from (0,19) to (299,19); the -1 keeps it on the last visible pixel row
    ''' and column.
    ''' </summary>
    Private Sub Margem_Paint(sender As Object, e As PaintEventArgs) Handles Margem.Paint
        Dim Rect As Object
        ' Rect is declared As Object and sender is read late-bound, so width, height and the Rect
        ' members are resolved at run time.
        Rect = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(CInt(Rect.X), CInt(Rect.Height - 1)), New Point(CInt(Rect.X + Rect.Width - 1), CInt(Rect.Height - 1)))
    End Sub

#End Region

#Region "Procurar Por"

    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus
        ' Gray text marks the placeholder; focusing the box clears it and switches to black so
        ' typed text counts as a real search.
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Also wired to ProcurarEm.KeyDown, so Enter in either control starts the search for the
    ''' current Tag and module.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(sender As Object, e As KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The black color is the only signal that the user typed something, so Enter on the
            ' gray placeholder runs no search.
            If ProcurarPor.ForeColor = Color.Black Then
                If Me.Tag = "Devolucoes" Then
                    If ModuloDevolucoes = "Fornecedores" Then
                        ProcurarDevolucoesFornecedores()
                    ElseIf ModuloDevolucoes = "Armazem" Then
                        ProcurarDevolucoesArmazem()
                    End If
                End If
                If Me.Tag = "EntradasArmazem" Then
                    If ModuloEntradas = "Entradas" Then
                        ProcurarEntradas()
                    ElseIf ModuloEntradas = "EntradasArtigos" Then
                        ProcurarEntradasArtigos()
                    End If
                End If
                If Me.Tag = "Inventarios" Then ProcurarInventarios()
                If Me.Tag = "SaidasArmazemAbastecimento" Then ProcurarSaidasAbastecimento()
                If Me.Tag = "SaidasArmazemArtigo" Then ProcurarSaidasArtigo()
                If Me.Tag = "TransferenciasArmazem" Then ProcurarTransferencias()
            End If
        End If
    End Sub

    Private Sub ProcurarPor_LostFocus(sender As Object, e As EventArgs) Handles ProcurarPor.LostFocus
        ' Restores the placeholder only when the box is empty, setting gray first so GotFocus will
        ' clear it again on the next focus.
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = LoadString("F0363")
        End If
    End Sub

#End Region

#Region "Registos De"

    ''' <summary>
    ''' One of four mutually exclusive range options; each handler keeps the toolbar item and its
    ''' menu twin checked in step, and clicking the option already checked does nothing and reloads
    ''' nothing.
    ''' </summary>
    Private Sub Reg10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reg10.Click, Reg10MenuItem.Click

        If Reg10.Checked = False Then

            Reg10.Checked = True
            Reg10MenuItem.Checked = True
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            '' Tratamento do Filtro
            NRegistos = "TOP 10 "
            ' The last-ten view clears both date conditions, so only the TOP prefix limits the
            ' rows; the prefix ends in a space.
            CondRegistos = ""
            CondRegImprimir = ""
            If Me.Tag = "Devolucoes" Then
                If ModuloDevolucoes = "Fornecedores" Then
                    CarregarDevolucoesFornecedores()
                ElseIf ModuloDevolucoes = "Armazem" Then
                    CarregarDevolucoesArmazem()
                End If
            End If
            If Me.Tag = "EntradasArmazem" Then
                If ModuloEntradas = "Entradas" Then
                    CarregarEntradas()
                ElseIf ModuloEntradas = "EntradasArtigos" Then
                    CarregarEntradasArtigos()
                End If
            End If
            If Me.Tag = "Inventarios" Then CarregarInventarios()
            If Me.Tag = "SaidasArmazemAbastecimento" Then CarregarSaidasAbastecimento()
            If Me.Tag = "SaidasArmazemArtigo" Then CarregarSaidasArtigo()
            If Me.Tag = "TransferenciasArmazem" Then CarregarTransferencias()

        End If
    End Sub

    ''' <summary>
    ''' Limits the list to the current year: Data is the first day of the current year at midnight,
    ''' and NRegistos is cleared so no TOP limit applies.
    ''' </summary>
    Private Sub RegAno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegAno.Click, RegAnoMenuItem.Click

        If RegAno.Checked = False Then

            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = True
            RegAnoMenuItem.Checked = True
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            ''Devem aparecer todos os registos do ano actual
            NRegistos = ""
            Dim Data As New Date(Now.Year, 1, 1)

            '' Tratamento do Filtro
            If Me.Tag = "Devolucoes" Then
                If ModuloDevolucoes = "Fornecedores" Then
                    ' FData builds the condition for the loader's query and FImpData the one for
                    ' the Crystal Reports selection formula, where field names go in braces.
                    CondRegistos = "AND Movimentos.DatMovMto >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & FImpData(Data.Date) & " "
                    CarregarDevolucoesFornecedores()
                ElseIf ModuloDevolucoes = "Armazem" Then
                    CondRegistos = "AND Movimentos.DatMovMto >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & FImpData(Data.Date) & " "
                    CarregarDevolucoesArmazem()
                End If
            End If

            If Me.Tag = "EntradasArmazem" Then
                If ModuloEntradas = "Entradas" Then
                    CondRegistos = "AND Entradas.DatEntrda >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Entradas.DatEntrda} >= " & FImpData(Data.Date) & " "
                    CarregarEntradas()
                ElseIf ModuloEntradas = "EntradasArtigos" Then
                    CondRegistos = "AND Movimentos.DatMovMto >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & FImpData(Data.Date) & " "
                    CarregarEntradasArtigos()
                End If
            End If
            If Me.Tag = "Inventarios" Then
                CondRegistos = "AND Inventario.DatInvTar >= " & FData(Data.Date) & " "
                ' For inventories the print condition has no leading AND, unlike the SQL condition
                ' beside it.
                CondRegImprimir = "{Inventario.DatInvTar} >= " & FImpData(Data.Date) & " "
                CarregarInventarios()
            End If
            ' Supply and article exits both filter on Cadap.DatAptReg, so they share the same date
            ' column.
            If Me.Tag = "SaidasArmazemAbastecimento" Then
                CondRegistos = "AND Cadap.DatAptReg >= " & FData(Data.Date) & " "
                CondRegImprimir = "AND {Cadap.DatAptReg} >= " & FImpData(Data.Date) & " "
                CarregarSaidasAbastecimento()
            End If
            If Me.Tag = "SaidasArmazemArtigo" Then
                CondRegistos = "AND Cadap.DatAptReg >= " & FData(Data.Date) & " "
                CondRegImprimir = "AND {Cadap.DatAptReg} >= " & FImpData(Data.Date) & " "
                CarregarSaidasArtigo()
            End If
            If Me.Tag = "TransferenciasArmazem" Then
                CondRegistos = "AND Transferencias.DatTrfcia >= " & FData(Data.Date) & " "
                ' For transfers the print condition also has no leading AND.
                CondRegImprimir = "{Transferencias.DatTrfcia} >= " & FImpData(Data.Date) & " "
                CarregarTransferencias()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the main part of the split button opens the same dropdown as its arrow, so the
    ''' range is always picked from the list.
    ''' </summary>
    Private Sub Registos_ButtonClick(sender As Object, e As EventArgs) Handles Registos.ButtonClick
        Registos.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Limits the list to the current month: Data is day 1 of the current month and year, so only
    ''' movements from that day on are loaded.
    ''' </summary>
    Private Sub RegMes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegMes.Click, RegMesMenuItem.Click

        If RegMes.Checked = False Then

            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = True
            RegMesMenuItem.Checked = True
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            '' Tratamento do Filtro
            NRegistos = ""
            ' Built from Now at the moment of the click, so a form left open across a month
            ' boundary keeps the old start date until an option is clicked again.
            Dim Data As New Date(Now.Year, Now.Month, 1)
            If Me.Tag = "Devolucoes" Then
                If ModuloDevolucoes = "Fornecedores" Then
                    CondRegistos = "AND Movimentos.DatMovMto >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & FImpData(Data.Date) & " "
                    CarregarDevolucoesFornecedores()
                ElseIf ModuloDevolucoes = "Armazem" Then
                    CondRegistos = "AND Movimentos.DatMovMto >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & FImpData(Data.Date) & " "
                    CarregarDevolucoesArmazem()
                End If
            End If

            If Me.Tag = "EntradasArmazem" Then
                If ModuloEntradas = "Entradas" Then
                    CondRegistos = "AND Entradas.DatEntrda >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Entradas.DatEntrda} >= " & FImpData(Data.Date) & " "
                    CarregarEntradas()
                ElseIf ModuloEntradas = "EntradasArtigos" Then
                    CondRegistos = "AND Movimentos.DatMovMto >= " & FData(Data.Date) & " "
                    CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & FImpData(Data.Date) & " "
                    CarregarEntradasArtigos()
                End If
            End If

            ' Same per-module date columns as the yearly filter; only the start date differs.
            If Me.Tag = "Inventarios" Then
                CondRegistos = "AND Inventario.DatInvTar >= " & FData(Data.Date) & " "
                CondRegImprimir = "{Inventario.DatInvTar} >= " & FImpData(Data.Date) & " "
                CarregarInventarios()
            End If

            If Me.Tag = "SaidasArmazemAbastecimento" Then
                CondRegistos = "AND Cadap.DatAptReg >= " & FData(Data.Date) & " "
                CondRegImprimir = "AND {Cadap.DatAptReg} >= " & FImpData(Data.Date) & " "
                CarregarSaidasAbastecimento()
            End If

            If Me.Tag = "SaidasArmazemArtigo" Then
                CondRegistos = "AND Cadap.DatAptReg >= " & FData(Data.Date) & " "
                CondRegImprimir = "AND {Cadap.DatAptReg} >= " & FImpData(Data.Date) & " "
                CarregarSaidasArtigo()
            End If

            If Me.Tag = "TransferenciasArmazem" Then
                CondRegistos = "AND Transferencias.DatTrfcia >= " & FData(Data.Date) & " "
                CondRegImprimir = "{Transferencias.DatTrfcia} >= " & FImpData(Data.Date) & " "
                CarregarTransferencias()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every limit: no TOP prefix and no date conditions, so the loader receives all
    ''' records for the current Tag and module.
    ''' </summary>
    Private Sub RegTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegTodos.Click, RegTodosMenuItem.Click

        If RegTodos.Checked = False Then

            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = True
            RegTodosMenuItem.Checked = True
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            '' Tratamento do Filtro
            NRegistos = ""
            ' Clearing the print condition as well keeps printed reports in line with the
            ' unfiltered list.
            CondRegistos = ""
            CondRegImprimir = ""
            If Me.Tag = "Devolucoes" Then
                If ModuloDevolucoes = "Fornecedores" Then
                    CarregarDevolucoesFornecedores()
                ElseIf ModuloDevolucoes = "Armazem" Then
                    CarregarDevolucoesArmazem()
                End If
            End If
            If Me.Tag = "EntradasArmazem" Then
                If ModuloEntradas = "Entradas" Then
                    CarregarEntradas()
                ElseIf ModuloEntradas = "EntradasArtigos" Then
                    CarregarEntradasArtigos()
                End If
            End If
            If Me.Tag = "Inventarios" Then CarregarInventarios()
            If Me.Tag = "SaidasArmazemAbastecimento" Then CarregarSaidasAbastecimento()
            If Me.Tag = "SaidasArmazemArtigo" Then CarregarSaidasArtigo()
            If Me.Tag = "TransferenciasArmazem" Then CarregarTransferencias()
        End If
    End Sub

#End Region

End Class
