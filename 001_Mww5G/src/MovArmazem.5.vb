' Routes the shared print, include, clear-filter and column-sort commands of the warehouse
' movements form to the routine for the kind of movement being shown. The form's Tag selects that
' kind: returns, entries, inventories, two kinds of exits, or transfers. For returns and entries,
' ModuloDevolucoes or ModuloEntradas further selects a sub-mode. The handlers share form-level
' state: the record-limit and condition strings, the CSListagem comparer and OrdemImprimir. A
' column click updates CSListagem for the on-screen sort and OrdemImprimir with the table, field
' and direction to use when printing. Clearing the filter resets that state to a ten-record view
' and reloads the list through the same Tag dispatch.
Imports Microsoft.VisualBasic.ApplicationServices
Imports GalteTra.DtbMww
Imports WindowsControl.ListViewExtensions
Imports ObsaRen

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

    '****************************************************************************************************
    'VARIAVEIS LOCAIS
    '****************************************************************************************************
    '****************************************************************************************************
    'VARIAVEIS PARTILHADAS ENTRE OUTROS FORMS
    '****************************************************************************************************
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Each movement type has its own separate If block keyed on Tag, not an ElseIf chain. Only
        ' the block whose string equals Tag prints anything. A Tag that matches none of these
        ' strings makes the button and its menu item do nothing.
        If Tag = "Devolucoes" Then

            ' Returns are split by ModuloDevolucoes into supplier returns and warehouse returns.
            ' Any other value of that variable falls through with neither a print nor a message.
            If ModuloDevolucoes = "Fornecedores" Then
                ' Two checks are made before printing, the whole list first and then the
                ' selection. An empty list and a list with nothing selected therefore each get
                ' their own message. A selection is required only in the returns and entries
                ' modes.
                If LVMovimentos.Items.Count <> 0 Then
                    If LVMovimentos.SelectedItems.Count <> 0 Then
                        ' Reached only when the list has rows and at least one of them is
                        ' selected.
                        ImprimirDevolucoesFornecedores()
                    Else
                        ' Messages are looked up by key through Funções.LoadString. The same key,
                        ' F0020, is used as the caption for every message in this handler, while
                        ' the body key differs per mode and per failed check.
                        MsgBox(Funções.LoadString("F4355"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Else
                    ' Shown when the list has no rows at all; the selection check is never reached
                    ' in that case.
                    MsgBox(Funções.LoadString("F4347"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            ElseIf ModuloDevolucoes = "Armazem" Then
                ' Warehouse returns repeat the supplier-returns checks with their own pair of
                ' message keys, F4354 for no selection and F4348 for an empty list.
                If LVMovimentos.Items.Count <> 0 Then
                    If LVMovimentos.SelectedItems.Count <> 0 Then
                        ImprimirDevolucoesArmazem()
                    Else
                        MsgBox(Funções.LoadString("F4354"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funções.LoadString("F4348"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If

        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "EntradasArmazem" Then

            ' Entries follow the same two-level check as returns, split by ModuloEntradas into
            ' document entries and article entries. Any other value prints nothing.
            If ModuloEntradas = "Entradas" Then
                If LVMovimentos.Items.Count <> 0 Then
                    If LVMovimentos.SelectedItems.Count <> 0 Then
                        ' Runs only with a non-empty list and a selection, the same precondition
                        ' as the returns prints.
                        ImprimirEntradas()
                    Else
                        MsgBox(Funções.LoadString("F1974"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funções.LoadString("F1975"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            ElseIf ModuloEntradas = "EntradasArtigos" Then
                ' Article entries use message keys F3863 and F3864 rather than the F1974/F1975
                ' pair of the document entries branch.
                If LVMovimentos.Items.Count <> 0 Then
                    If LVMovimentos.SelectedItems.Count <> 0 Then
                        ImprimirEntradasArtigos()
                    Else
                        MsgBox(Funções.LoadString("F3863"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funções.LoadString("F3864"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If

        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "Inventarios" Then
            ' Inventories only need the list to have rows; unlike returns and entries, no selected
            ' row is demanded before printing.
            If LVMovimentos.Items.Count <> 0 Then
                ImprimirInventarios()
            Else
                MsgBox(Funções.LoadString("F2042"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "SaidasArmazemAbastecimento" Then
            ' Exits by supply need only a non-empty list. The empty-list message key F1988 is
            ' shared with the exits-by-article block below.
            If LVMovimentos.Items.Count <> 0 Then
                ImprimirSaidasAbastecimento()
            Else
                MsgBox(Funções.LoadString("F1988"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "SaidasArmazemArtigo" Then
            ' Same check and same message key as the supply exits, only the print routine differs.
            If LVMovimentos.Items.Count <> 0 Then
                ImprimirSaidasArtigo()
            Else
                MsgBox(Funções.LoadString("F1988"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "TransferenciasArmazem" Then
            ' Transfers also print whenever the list has rows, regardless of selection.
            If LVMovimentos.Items.Count <> 0 Then
                ImprimirTransferencias()
            Else
                MsgBox(Funções.LoadString("F2085"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the inclusion routine for the current movement type. It is bound to both the toolbar
    ''' button and its menu item. No block handles the returns Tag, so the button does nothing in
    ''' that mode.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        ' The same Tag-per-block dispatch as printing; a Tag matching none of the strings does
        ' nothing.
        If Tag = "EntradasArmazem" Then

            If ModuloEntradas = "Entradas" Then
                ' The license check runs first and the per-user access check runs only if it
                ' passes. Both calls must return True before the inclusion routine is reached.
                ' Each call is made with True as its last argument, as every gate in this handler
                ' is.
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    ' Both entries sub-modes are guarded by the same access code, MAT005, so
                    ' granting it enables inclusion of document entries and article entries alike.
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        IncluirEntrada()
                    End If
                End If

            ElseIf ModuloEntradas = "EntradasArtigos" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        IncluirEntradaArtigo()
                    End If
                End If

            End If
        End If

        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "Inventarios" Then
            ' Inventories go through the same license gate but require access code MAT008.
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                    IncluirInventario()
                End If
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "SaidasArmazemAbastecimento" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                ' Supply exits require access code MAT009, distinct from the MAT006 used for
                ' article exits.
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) Then
                    IncluirSaidaAbastecimento()
                End If
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "SaidasArmazemArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                ' Article exits are gated by MAT006.
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                    IncluirSaidaArtigo()
                End If
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "TransferenciasArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                ' Transfers are gated by MAT007. Changing any of these codes changes which user
                ' permission controls the corresponding inclusion.
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                    IncluirTransferencia()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drops every active filter and record limit, restores the default ten-record view and reloads
    ''' the list for the current mode. The toolbar button and the menu item run the same code.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        ' Both clear-filter controls are disabled together, since after this no filter remains to
        ' clear.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Black text marks a search typed by the user and gray marks the placeholder. Only a real
        ' search is replaced, and clicking while the placeholder is already shown leaves the box
        ' untouched.
        If ProcurarPor.ForeColor = Color.Black Then
            ' The box is emptied and switched to gray before the placeholder string F0363 is
            ' written, so the placeholder ends up shown in the gray style.
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If
        ' Resets the record limit to ten, which agrees with Reg10 being checked below.
        NRegistos = "TOP 10 "
        ' All four condition strings are emptied, covering the on-screen record condition, the
        ' print conditions and the stored movement filter. The reload and later prints therefore
        ' start with no restriction other than the ten-record limit.
        CondRegistos = ""
        CondRegImprimir = ""
        CondImprimir = ""
        FiltroMovArmazem = ""
        ' The record-range options exist both on the toolbar and in the menu. Each pair is set
        ' identically so that Reg10 is the only checked option in both places, matching NRegistos.
        Reg10.Checked = True
        Reg10MenuItem.Checked = True
        RegMes.Checked = False
        RegMesMenuItem.Checked = False
        RegAno.Checked = False
        RegAnoMenuItem.Checked = False
        RegTodos.Checked = False
        RegTodosMenuItem.Checked = False

        ' Reload dispatch mirrors the print and include handlers. It must run after the state
        ' above is reset, because the Carregar routines are called with no arguments and the reset
        ' is what the new list has to reflect.
        If Tag = "Devolucoes" Then

            ' For returns, an unknown ModuloDevolucoes reloads nothing, although the filter state
            ' above has already been cleared.
            If ModuloDevolucoes = "Fornecedores" Then
                CarregarDevolucoesFornecedores()
            ElseIf ModuloDevolucoes = "Armazem" Then
                CarregarDevolucoesArmazem()
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "EntradasArmazem" Then

            ' Entries reload according to ModuloEntradas in the same way.
            If ModuloEntradas = "Entradas" Then
                CarregarEntradas()
            ElseIf ModuloEntradas = "EntradasArtigos" Then
                CarregarEntradasArtigos()
            End If
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "Inventarios" Then
            ' Inventories, exits and transfers each have a single loader with no sub-mode.
            CarregarInventarios()
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "SaidasArmazemAbastecimento" Then
            CarregarSaidasAbastecimento()
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "SaidasArmazemArtigo" Then
            CarregarSaidasArtigo()
        End If
        '*****************************************************************************************************************************************************************************************************************************************************
        If Tag = "TransferenciasArmazem" Then
            CarregarTransferencias()
        End If
    End Sub
    ''' <summary>
    ''' Sorts the list by the clicked column and keeps the print order in step with it. For each
    ''' mode the column index chooses how CSListagem compares values and which table and field
    ''' OrdemImprimir will sort the printed report by.
    ''' </summary>
    Private Sub LVMovimentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVMovimentos.ColumnClick
        '****************************************************************************************************
        If Tag = "Devolucoes" Then
            If ModuloDevolucoes = "Fornecedores" Then
                ' The Case numbers must match the column order the supplier-returns list is built
                ' with. Adding, removing or reordering columns in that list requires renumbering
                ' these cases.
                Select Case e.Column
                    Case 0  'CodEntrda
                        ' Data set to True compares as dates and Numeric set to True compares as
                        ' numbers; both False compares as text. Tabela and Campo together name the
                        ' field that OrdemImprimir will order the report by.
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "CodEntrda"
                    ' Column 1 is the only date column in this mode.
                    Case 1  'DatMovMto
                        CSListagem.Data = True
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "DatMovMto"
                    Case 2  'CodRqcEnc
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "ReqEnc"
                        OrdemImprimir.Campo = "CodRqcEnc"
                    Case 3  'CodArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CodArtigo"
                    Case 4  'CodForNcd
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "CodForNcd"
                    Case 5  'CodLotArt
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CodLotArt"
                    ' Quantity, cost and value columns (6, 8 and 9) are the numeric ones here, so
                    ' that, for example, 10 sorts after 9 rather than before it.
                    Case 6  'QtdMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "QtdMovMto"
                    ' The unit comes from MestreArtigos while the neighbouring quantity comes from
                    ' Movimentos, so each column's table must be set individually.
                    Case 7  'UndArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "MestreArtigos"
                        OrdemImprimir.Campo = "UndArtigo"
                    Case 8  'CstMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CstMovMto"
                    Case 9  'ValMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "ValMovMto"
                End Select
            End If
            '****************************************************************************************************
            If ModuloDevolucoes = "Armazem" Then
                ' Warehouse returns have eleven columns (0 to 10), laid out differently from
                ' supplier returns. The same column index can therefore map to a different field
                ' depending on ModuloDevolucoes.
                Select Case e.Column
                    Case 0  'CodDocCst
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Cadap"
                        OrdemImprimir.Campo = "CodDocCst"
                    Case 1  'CodArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CodArtigo"
                    Case 2  'DscArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "MestreArtigos"
                        OrdemImprimir.Campo = "DscArtigo"
                    ' In this layout the date is column 3, whereas supplier returns have it at
                    ' column 1.
                    Case 3  'DatMovMto
                        CSListagem.Data = True
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "DatMovMto"
                    Case 4  'QtdMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "QtdMovMto"
                    Case 5  'UndArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "MestreArtigos"
                        OrdemImprimir.Campo = "UndArtigo"
                    Case 6  'ValMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "ValMovMto"
                    Case 7  'CodOrdClb
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Cadap"
                        OrdemImprimir.Campo = "CodOrdClb"
                    Case 8  'CodObjeto
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Cadap"
                        OrdemImprimir.Campo = "CodObjeto"
                    ' Columns 7 to 10 take their fields from Cadap.
                    Case 9  'Entidade
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Cadap"
                        OrdemImprimir.Campo = "Entidade"
                    Case 10  'CodConta_
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Cadap"
                        OrdemImprimir.Campo = "CodConta_"
                End Select
            End If
        End If
        '****************************************************************************************************
        If Tag = "EntradasArmazem" Then
            ' Document entries define cases only for columns 0 to 5. A click on any other index
            ' matches no case and leaves the previous Data, Numeric, Tabela and Campo values in
            ' place.
            If ModuloEntradas = "Entradas" Then
                Select Case e.Column
                    Case 0 'CodEntrda
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "CodEntrda"
                    ' The entries date comes from Entradas.DatEntrda, not from Movimentos as in
                    ' the article-level layouts.
                    Case 1 'DatEntrda
                        CSListagem.Data = True
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "DatEntrda"
                    Case 2  'CodForNcd
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "CodForNcd"
                    Case 3 'CodRqcEnc
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "ReqEnc"
                        OrdemImprimir.Campo = "CodRqcEnc"
                    Case 4 'DscEntrda
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "DscEntrda"
                    ' The entry value is the only numeric column in this layout.
                    Case 5 'VlrEntrda
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "VlrEntrda"
                End Select
            End If
            '****************************************************************************************************
            If ModuloEntradas = "EntradasArtigos" Then
                ' Article entries add the item number as numeric column 1, shifting the remaining
                ' fields one position to the right compared with supplier returns.
                Select Case e.Column
                    Case 0 'CodEntrda
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "CodEntrda"
                    Case 1 'ItmMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "ItmMovMto"
                    Case 2 'DatMovMto
                        CSListagem.Data = True
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "DatMovMto"
                    Case 3 'CodRqcEnc
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "ReqEnc"
                        OrdemImprimir.Campo = "CodRqcEnc"
                    Case 4 'CodArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CodArtigo"
                    Case 5  'CodForNcd
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Entradas"
                        OrdemImprimir.Campo = "CodForNcd"
                    Case 6  'CodLotArt
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CodLotArt"
                    Case 7 'QtdMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "QtdMovMto"
                    Case 8 'UndArtigo
                        CSListagem.Data = False
                        CSListagem.Numeric = False
                        OrdemImprimir.Tabela = "MestreArtigos"
                        OrdemImprimir.Campo = "UndArtigo"
                    ' Cost and value (9 and 10) are numeric, alongside quantity at 7 and the item
                    ' number at 1.
                    Case 9 'CstMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "CstMovMto"
                    Case 10  'ValMovMto
                        CSListagem.Data = False
                        CSListagem.Numeric = True
                        OrdemImprimir.Tabela = "Movimentos"
                        OrdemImprimir.Campo = "ValMovMto"
                End Select
            End If
        End If
        '****************************************************************************************************
        If Tag = "Inventarios" Then
            ' Every inventory column comes from the Inventario table, so Tabela is set once before
            ' the Select. It is set even for a column index with no case, while Campo then keeps
            ' its previous value.
            OrdemImprimir.Tabela = "Inventario"
            Select Case e.Column
                ' The inventory layout starts with its date column, unlike the other modes, which
                ' start with a code.
                Case 0 'Datinvtar
                    CSListagem.Data = True
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "DatInvTar"
                Case 1 'CodInvTar
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "CodInvTar"
                Case 2 'DscInvTar
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "DscInvTar"
                ' The percentage column is compared numerically.
                Case 3 'PctRlzInv
                    CSListagem.Data = False
                    CSListagem.Numeric = True
                    OrdemImprimir.Campo = "PctRlzInv"
            End Select
        End If
        '****************************************************************************************************
        If Tag = "SaidasArmazemAbastecimento" Then
            ' Supply exits have thirteen columns (0 to 12) drawn from Cadap, MestreArtigos and
            ' Objectos.
            Select Case e.Column
                Case 0 'CodDocCst
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodDocCst"
                Case 1 'CodFunCnr
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodFunCnr"
                Case 2 'CodArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodArtigo"
                Case 3 'DscArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "MestreArtigos"
                    OrdemImprimir.Campo = "DscArtigo"
                Case 4 'DatAptReg
                    CSListagem.Data = True
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "DatAptReg"
                ' Column 5 is numeric and column 6, from Objectos, is compared as text.
                Case 5 'ObjRegAtu
                    CSListagem.Data = False
                    CSListagem.Numeric = True
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "ObjRegAtu"
                Case 6 'ObjRegUnd
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Objectos"
                    OrdemImprimir.Campo = "ObjRegUnd"
                ' Quantity (7) and value (9) are numeric; the unit between them is text from
                ' MestreArtigos.
                Case 7 'QtdArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = True
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "QtdArtigo"

                Case 8 'UndArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "MestreArtigos"
                    OrdemImprimir.Campo = "UndArtigo"
                Case 9 'ValAptReg
                    CSListagem.Data = False
                    CSListagem.Numeric = True
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "ValAptReg"
                Case 10  'CodObjeto
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodObjeto"
                Case 11 'Entidade
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "Entidade"
                Case 12 'CodConta_
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodConta_"
            End Select
        End If
        '****************************************************************************************************
        If Tag = "SaidasArmazemArtigo" Then
            ' Article exits also have thirteen columns, but column 1 takes CodFunCnr from
            ' Movimentos rather than from Cadap as in supply exits. Column 2 is an extra Cadap
            ' field that shifts the article columns one place to the right.
            Select Case e.Column
                Case 0 'CodDocCst
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodDocCst"
                Case 1 'CodFunCnr
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Movimentos"
                    OrdemImprimir.Campo = "CodFunCnr"
                Case 2 'UltReqInt
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "UltReqInt"
                Case 3 'CodArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodArtigo"
                Case 4 'DscArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "MestreArtigos"
                    OrdemImprimir.Campo = "DscArtigo"
                ' The date is column 5 here, against column 4 in supply exits.
                Case 5 'DatAptReg
                    CSListagem.Data = True
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "DatAptReg"
                Case 6 'QtdArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = True
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "QtdArtigo"
                Case 7  'UndArtigo
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "MestreArtigos"
                    OrdemImprimir.Campo = "UndArtigo"
                Case 8  'ValAptReg
                    CSListagem.Data = False
                    CSListagem.Numeric = True
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "ValAptReg"
                ' Columns 9 to 12 are all Cadap text fields.
                Case 9  'CodOrdClb
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodOrdClb"
                Case 10  'CodObjeto
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodObjeto"
                Case 11 'Entidade
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "Entidade"
                Case 12 'CodConta_
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Tabela = "Cadap"
                    OrdemImprimir.Campo = "CodConta_"
            End Select
        End If
        '****************************************************************************************************
        If Tag = "TransferenciasArmazem" Then
            ' All transfer columns belong to the Transferencias table, so only Campo varies per
            ' case. As with inventories, Tabela is set once before the Select.
            OrdemImprimir.Tabela = "Transferencias"
            Select Case e.Column
                Case 0  'CodTrfcia
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "CodTrfcia"
                ' Column 1 is the only date column among the five transfer columns.
                Case 1  'DatTrfcia
                    CSListagem.Data = True
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "DatTrfcia"
                Case 2  'CodArz02_
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "CodArz02_"
                Case 3 'CodFunCnr
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "CodFunCnr"
                Case 4  'DscTrfcia
                    CSListagem.Data = False
                    CSListagem.Numeric = False
                    OrdemImprimir.Campo = "DscTrfcia"
            End Select
        End If

        '****************************************************************************************************
        If e.Column = CSListagem.SortColumn Then
            ' The screen direction and the print direction are flipped separately by their own
            ' expressions. They stay in agreement only as long as both held matching directions
            ' before the click.
            CSListagem.Order = If(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            ' Any print direction other than AscendingOrder becomes AscendingOrder, so a first
            ' flip from an unset value yields ascending.
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            ' SortColumn is only recorded here. The first click on a new column falls into this
            ' branch, and only a later click on the same column reaches the toggle.
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If
        ' The comparer is attached after all of its settings are updated, and Sort then reorders
        ' the rows using the new column, type and direction.
        LVMovimentos.ListViewItemSorter = CSListagem
        LVMovimentos.Sort()
        ' Marks the sorted column header with the current direction through the imported
        ' ListViewExtensions extension, using the values just stored in CSListagem.
        LVMovimentos.SetSortIcon(CSListagem.SortColumn, CSListagem.Order)

    End Sub
End Class
