' Edits the "other" forecast lines (CodTipReg 'O') of one order in table PrevisaoPTs, in one of
' two modes chosen by the form's Tag. In "AbrirOrcOutros" mode it loads the row behind the
' selected item of EstadoPedido.LVOrc3, and the move buttons step through that list, offering to
' save unsaved edits before each jump. In "IncluirOrcOutros" mode it inserts a preliminary row at
' load, holding only a new key and a free service code, and GravarOrcOutros later fills it by an
' update; a cancel or user close deletes that row again. Cost, margin and price are kept
' consistent by the TextChanged handlers. Aplicar.Enabled doubles as the unsaved-changes flag, and
' Alterar suppresses it while fields are filled by code.
Imports Cfg = Mww5G.Principal
Public Class RegOrcOutros
    ''' <summary>
    ''' When False, the TextChanged handlers neither enable Aplicar nor recalculate price or margin;
    ''' LerOrcOutros and the reset in Aplicar_Click set it False while they write the fields
    ''' themselves.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Shared by CalcularCodigo and LerOrcOutros: each replaces it with the result of BDSelect and
    ''' clears it afterwards.
    ''' </summary>
    Dim DS As New DataSet
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Zero-based index of the shown row in EstadoPedido.LVOrc3.Items. TotalReg is the item count
    ''' taken when the row was opened; the move buttons and GravarOrcOutros rely on both.
    ''' </summary>
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0
    ''' <summary>
    ''' Key (column UltAptPrv) of the row being edited or inserted; a value of -1 makes
    ''' IncluirOrcOutros return False without touching the database.
    ''' </summary>
    Dim CodReg As Integer
    ''' <summary>
    ''' CarregarFornecedor writes the code into it, hands it to Funções.CarregarFornecedor and reads
    ''' CodFornecedor and Texto back.
    ''' </summary>
    Dim RegFornecedor As ObsaRen.Functions.Fornecedor
    Dim RegRubrica As New ObsaRen.Parametros.Rubrica 'Propriedades da rubrica

    ''' <summary>
    ''' Order number the caller sets before showing the form; it filters the code search in
    ''' CalcularCodigo and is written to NroPedTrb on every save.
    ''' </summary>
    Public CodPedido As String
    ''' <summary>
    ''' When True, edits never enable Aplicar, and in open mode OK is disabled, so the row cannot be
    ''' saved from this form.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' In insert mode a close by the user deletes the row with key CodReg. After one or more
    ''' Aplicar saves this is the newest preliminary row, so rows already saved stay.
    ''' </summary>
    Private Sub RegOrcOutros_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) AndAlso Me.Tag = "IncluirOrcOutros" Then
            ApagarOrcOutros()
        End If
    End Sub
    Private Sub RegOrcOutros_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AcceptButton = OK
        CancelButton = Cancelar
        ' The product must be set on all three helpers before any LoadString or database call
        ' below.
        Funções.Produto = Cfg.Produto : Parametros.Produto = Cfg.Produto : Propriedades.Produto = Cfg.Produto
        With Funções
            Fornecedor.Text = .LoadString("F0013") 'Fornecedor
            LBCódigo.Text = .LoadString("F0181") + ":" : LBDescrição.Text = .LoadString("F0137") + ":" : LBCustoPrevisto.Text = .LoadString("F0821") + ":"
            LBMargem.Text = .LoadString("F2229") + " (" + "%" + ")" + ":" : LBPrecoPrevisto.Text = .LoadString("F2230") + ":" 'Margem(%)  
            Rubrica.Text = .LoadString("F0054") : OK.Text = .LoadString("F0075") : Cancelar.Text = .LoadString("F0076") : Aplicar.Text = .LoadString("F0011")
        End With
        If Me.Tag = "AbrirOrcOutros" Then 'Abrir  
            Me.Text = Funções.LoadString("F0830") 'Edição de previsão
            AbrirOrcOutros()
            ' Aplicar is disabled after loading because filling the code boxes raises TextChanged
            ' handlers that can enable it.
            If RegBloqueado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirOrcOutros" Then 'Novo/Incluir  
            Me.Text = Funções.LoadString("F0831") 'Inserção de Previsão
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False

            ' Order matters: Código.Text and CodReg must both be known before IncluirOrcOutros,
            ' which writes them as CodSrvico and UltAptPrv of the new row. If the insert fails,
            ' DialogResult is set to Cancel.
            CalcularCodigo()
            CodReg = Funções.CalcularCódigoPrevisãoPT() 'Calcula o valor do código para a Primary key
            If IncluirOrcOutros() = False Then DialogResult = DialogResult.Cancel

            CustoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            Margem.Text = CDbl(0).ToString("#,##0.00")
            PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            ' The rubrica box starts with the code held in Propriedades.RubOutros; CarregarRubrica
            ' turns it into the displayed text.
            CodRubrica.Tag = Propriedades.RubOutros
            CarregarRubrica()

            ' Needed because setting CodRubrica.Text above ran the shared code-box TextChanged
            ' handler with Alterar True, which enabled Aplicar.
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Saves without closing. In insert mode a successful save finishes the current row and
    ''' prepares the form for the next one: new free code, new key and a new preliminary row.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirOrcOutros" Then
            If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                If GravarOrcOutros() = True Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirOrcOutros" Then
            If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                If GravarOrcOutros() = True Then

                    ' Alterar is False while the fields are reset so that clearing them does not
                    ' mark the new row as changed. The rubrica is not cleared and carries over to
                    ' the next row.
                    Alterar = False

                    CodFornecedor.Tag = "" : CodFornecedor.Text = ""
                    ' The query now sees the row just saved, so with codes 001 and 002 taken the
                    ' next code is 003.
                    CalcularCodigo()
                    Descrição.Text = ""
                    CustoPrevisto.Text = CDbl(0).ToString("#,##0.00") : Margem.Text = CDbl(0).ToString("#,##0.00") : PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")

                    CodReg = Funções.CalcularCódigoPrevisãoPT()
                    If IncluirOrcOutros() = False Then DialogResult = DialogResult.Cancel
                    Aplicar.Enabled = False

                    Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In insert mode the form stays open when the delete of the preliminary row fails.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag = "AbrirOrcOutros" Then
            DS.Clear()
            DialogResult = DialogResult.Cancel
        End If
        If Me.Tag = "IncluirOrcOutros" Then
            If ApagarOrcOutros() = True Then
                DS.Clear()
                DialogResult = DialogResult.Cancel
            End If
        End If
    End Sub

    Private Sub CodFornecedor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.GotFocus, CodRubrica.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
    End Sub
    ''' <summary>
    ''' Tag holds the supplier code, Text the code or the text returned by CarregarFornecedor. If
    ''' Text still begins with Tag, the code is kept; otherwise the typed text becomes the new code.
    ''' Example: Tag "A12" with text "A12 X" keeps "A12", typed "B7" gives Tag "B7". An empty box
    ''' clears the code.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = "" : CarregarFornecedor() : Exit Sub
        End If
        If CodFornecedor.Tag <> "" Then : If CodFornecedor.Text.StartsWith(CodFornecedor.Tag) = False Then CodFornecedor.Tag = CodFornecedor.Text
        Else : CodFornecedor.Tag = CodFornecedor.Text
        End If
        CarregarFornecedor()
    End Sub
    ''' <summary>
    ''' Shared by both code boxes. Once the text no longer begins with the stored code, Tag is
    ''' cleared so that LostFocus takes the typed text as the code; an empty Tag matches any text
    ''' and stays.
    ''' </summary>
    Private Sub CodFornecedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.TextChanged, CodRubrica.TextChanged
        If Alterar = True Then
            If Me.RegBloqueado = False Then Aplicar.Enabled = True

            With CType(sender, System.Windows.Forms.TextBox)
                If IsNothing(.Tag) = False Then
                    If .Text.StartsWith(.Tag) = False Then .Tag = ""
                End If
            End With
        End If
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub
    ''' <summary>
    ''' Clears Tag so the whole text becomes the code on LostFocus even when it still begins with
    ''' the old one: with Tag "10", typing ".2" gives code "10.2" instead of keeping "10".
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = "" : CarregarRubrica() : Exit Sub
        End If
        If CodRubrica.Tag <> "" Then : If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then CodRubrica.Tag = CodRubrica.Text
        Else : CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()
    End Sub

    Private Sub Código_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Código.Paint
        ' One pixel is taken from width and height because DrawRectangle draws the right and
        ' bottom edges at x + width and y + height, which would fall outside the control.
        Dim bounds As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, bounds)
    End Sub

    Private Sub CustoPrevisto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoPrevisto.GotFocus, Descrição.GotFocus, Margem.GotFocus, PrecoPrevisto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    Private Sub CustoPrevisto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoPrevisto.KeyPress, PrecoPrevisto.KeyPress
        ' Cost and price use this key filter, while Margem uses ValidarNumeroNegativo;
        ' ValidarDados still rejects negative cost and price.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Blank becomes 0.00 and numbers are reformatted, e.g. "1234.5" to "1,234.50"; text that is
    ''' not numeric is left as typed for ValidarDados to report.
    ''' </summary>
    Private Sub CustoPrevisto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoPrevisto.LostFocus, Margem.LostFocus, PrecoPrevisto.LostFocus
        With CType(sender, System.Windows.Forms.TextBox)
            If .Text = "" Then
                .Text = CDbl(0).ToString("#,##0.00")
            ElseIf IsNumeric(.Text) = True Then
                .Text = CDbl(.Text).ToString("#,##0.00")
            End If
        End With
    End Sub
    Private Sub CustoPrevisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoPrevisto.TextChanged
        ' Only a change typed into the focused box recalculates, so the price written here does
        ' not run PrecoPrevisto_TextChanged and recompute the margin. Example: cost 100, margin 25
        ' gives price 125.00; non-numeric input gives 0.00.
        If Alterar = True And CustoPrevisto.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            If IsNumeric(CustoPrevisto.Text) = True And IsNumeric(Margem.Text) = True Then
                PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
            Else
                PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            End If
        End If
    End Sub

    Private Sub Descrição_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Descrição.TextChanged
        If Alterar = True Then
            If Me.RegBloqueado = False Then Aplicar.Enabled = True
        End If
    End Sub
    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub Margem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Margem.KeyPress
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub
    Private Sub Margem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Margem.TextChanged
        ' Same formula as for a cost change; margin -10 on cost 200 gives price 180.00.
        If Alterar = True And Margem.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            If IsNumeric(CustoPrevisto.Text) = True And IsNumeric(Margem.Text) = True Then
                PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
            Else
                PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Beeps at the first row. With unsaved changes it asks: Cancel stays, Yes saves and stays if
    ''' the save fails, No goes on without saving. If VerificarAcesso refuses, the move goes on and
    ''' the edits are dropped. The target row is then selected in the list and loaded through its
    ''' Tag key.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        If Reg <> 0 Then
            Dim Resp As MsgBoxResult
            If Aplicar.Enabled = True Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020")) '"Guardar o registo corrente?" - "Operação corrente"
                If Resp = MsgBoxResult.Cancel Then Exit Sub
                If Resp = MsgBoxResult.Yes Then
                    If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                        If GravarOrcOutros() = False Then Exit Sub
                    End If
                End If
                Aplicar.Enabled = False
            End If
            Reg = 0
            With EstadoPedido.LVOrc3.Items(Reg) : .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
                LerOrcOutros()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
        Else : Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' Same flow as MoveFirst, with the end index taken from TotalReg as counted at open time.
        If Reg <> TotalReg - 1 Then
            Dim Resp As MsgBoxResult
            If Aplicar.Enabled = True Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020")) '"Guardar o registo corrente?" - "Operação corrente"
                If Resp = MsgBoxResult.Cancel Then Exit Sub
                If Resp = MsgBoxResult.Yes Then
                    If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                        If GravarOrcOutros() = False Then Exit Sub
                    End If
                End If
                Aplicar.Enabled = False
            End If
            Reg = TotalReg - 1
            With EstadoPedido.LVOrc3.Items(Reg) : .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
                LerOrcOutros()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
        Else : Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' Same flow as MoveFirst, moving one row down unless already at TotalReg - 1.
        If Reg <> TotalReg - 1 Then
            Dim Resp As MsgBoxResult
            If Aplicar.Enabled = True Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020")) '"Guardar o registo corrente?" - "Operação corrente"
                If Resp = MsgBoxResult.Cancel Then Exit Sub
                If Resp = MsgBoxResult.Yes Then
                    If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                        If GravarOrcOutros() = False Then Exit Sub
                    End If
                End If
                Aplicar.Enabled = False
            End If
            Reg = Reg + 1
            With EstadoPedido.LVOrc3.Items(Reg) : .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
                LerOrcOutros()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
        Else : Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Same flow as MoveFirst, moving one row up unless already at index 0.
        If Reg <> 0 Then
            Dim Resp As MsgBoxResult
            If Aplicar.Enabled = True Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020")) '"Guardar o registo corrente?" - "Operação corrente"
                If Resp = MsgBoxResult.Cancel Then Exit Sub
                If Resp = MsgBoxResult.Yes Then
                    If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                        If GravarOrcOutros() = False Then Exit Sub
                    End If
                End If
                Aplicar.Enabled = False
            End If
            Reg = Reg - 1
            With EstadoPedido.LVOrc3.Items(Reg) : .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
                LerOrcOutros()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
        Else : Beep()
        End If
    End Sub

    ''' <summary>
    ''' In open mode the save runs only when there are unsaved changes. In insert mode it always
    ''' runs, since the preliminary row holds only key and code. With access refused the form stays
    ''' open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AbrirOrcOutros" Then
            If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                If Aplicar.Enabled = True Then
                    If GravarOrcOutros() = False Then Exit Sub
                End If
                DS.Clear()
                DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirOrcOutros" Then
            If Funções.VerificarAcesso(Cfg.Utilizador, "MAN005", True) = True Then
                If GravarOrcOutros() = True Then
                    DS.Clear()
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub PrecoPrevisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrecoPrevisto.TextChanged
        ' Derives the margin from price and cost: margin = (price / cost - 1) * 100, so cost 80
        ' and price 100 give 25.00. A zero cost gives 0.00 instead of a division by zero.
        If Alterar = True And PrecoPrevisto.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            If IsNumeric(CustoPrevisto.Text) = True And IsNumeric(PrecoPrevisto.Text) = True Then
                If CDbl(CustoPrevisto.Text) <> 0 Then
                    Margem.Text = (((CDbl(PrecoPrevisto.Text) / CDbl(CustoPrevisto.Text)) - 1) * 100).ToString("#,##0.00")
                Else : Margem.Text = CDbl(0).ToString("#,##0.00")
                End If
            Else : Margem.Text = CDbl(0).ToString("#,##0.00")
            End If
        End If
    End Sub

    Private Sub Rubrica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

#Region "Funções privadas"
    ''' <summary>
    ''' Requires an item to be selected in LVOrc3: its index becomes Reg and its Tag the key to
    ''' read.
    ''' </summary>
    Public Sub AbrirOrcOutros()
        With EstadoPedido.LVOrc3
            Reg = .SelectedItems.Item(0).Index : TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            CodReg = CInt(.SelectedItems.Item(0).Tag)
            LerOrcOutros()
        End With
    End Sub
    ''' <summary>
    ''' Deletes by key alone, so it removes whatever row holds UltAptPrv = CodReg.
    ''' </summary>
    Public Function ApagarOrcOutros() As Boolean
        Dim Sql As String = String.Empty
        Sql = "DELETE FROM PrevisaoPTs WHERE UltAptPrv = " + CodReg.ToString
        If Funções.BDDelete(Sql) = True Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Finds the lowest positive number not yet used as a three-digit CodSrvico among this order's
    ''' 'O' or 'o' rows. Example: with 001, 002 and 004 taken, 1 and 2 match and 3 does not, giving
    ''' "003". With no rows the loop is skipped and "001" is used.
    ''' </summary>
    Public Sub CalcularCodigo()
        Dim Valor As Integer = 0
        Dim Sql As String = String.Empty : Dim FimLoop As Boolean = True
        Sql = "SELECT CodSrvico FROM PrevisaoPTs WHERE NroPedTrb = '" + Funções.FixString(CodPedido) + "'" + " AND (CodTipReg = 'O' OR CodTipReg = 'o') ORDER BY CodSrvico"
        DS = Funções.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                With DS.Tables(0)
                    Do
                        FimLoop = True
                        Valor = Valor + 1 'Incremento
                        Try
                            ' The match is on exact text, so a stored "1" does not block "001". An
                            ' exception here leaves FimLoop True and ends the search with the
                            ' current number. Numbers above 999 print with all their digits, e.g.
                            ' "1000".
                            If DS.Tables(0).Select("CodSrvico" + " " + "=" + " '" + Funções.FixString(CDbl(Valor).ToString("000")) + "'").Length <> 0 Then FimLoop = False
                        Catch ex As Exception
                        End Try
                    Loop Until FimLoop = True
                End With
            End If
        End If
        DS.Clear()
        If Valor <> 0 Then
            Código.Text = CDbl(Valor).ToString("000")
        Else : Código.Text = "001"
        End If
    End Sub
    ''' <summary>
    ''' Setting Text raises TextChanged, so outside LerOrcOutros and the insert reset this marks the
    ''' row as changed.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegFornecedor
            .CodFornecedor = CodFornecedor.Tag : Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor : CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Same pattern as CarregarFornecedor, through Parametros.CarregarRubrica with its second
    ''' argument True.
    ''' </summary>
    Public Sub CarregarRubrica()
        With Me.RegRubrica
            .CodRubrica = CodRubrica.Tag : Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica : CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Writes all nine columns to the existing row with key CodReg, so in insert mode
    ''' IncluirOrcOutros must already have created it. After the update it mirrors the values into
    ''' EstadoPedido.LVOrc3 and sets EstadoPedido.RegAlterado; it returns False when validation or
    ''' the update fails.
    ''' </summary>
    Public Function GravarOrcOutros() As Boolean
        Dim Sql As String = String.Empty : Dim Valor As Integer = 0 : Dim FimLoop As Boolean = False : Dim Campos(8) As ObsaRen.Functions.Param
        If ValidarDados() Then
            Campos(0).Campo = "NroPedTrb" : Campos(0).Tipo = DbType.String : Campos(0).Valor = CodPedido
            Campos(1).Campo = "CodTipReg" : Campos(1).Tipo = DbType.String : Campos(1).Valor = "O"
            Campos(2).Campo = "CodForNcd" : Campos(2).Tipo = DbType.String : Campos(2).Valor = CodFornecedor.Tag
            Campos(3).Campo = "CodSrvico" : Campos(3).Tipo = DbType.String : Campos(3).Valor = Código.Text
            Campos(4).Campo = "DscSrvico" : Campos(4).Tipo = DbType.String : Campos(4).Valor = Descrição.Text
            Campos(5).Campo = "ValAptPrv" : Campos(5).Tipo = DbType.Double : Campos(5).Valor = CustoPrevisto.Text
            Campos(6).Campo = "PctAptPrv" : Campos(6).Tipo = DbType.Double : Campos(6).Valor = Margem.Text
            Campos(7).Campo = "PrcAptPrv" : Campos(7).Tipo = DbType.Double : Campos(7).Valor = PrecoPrevisto.Text
            Campos(8).Campo = "CodConta_" : Campos(8).Tipo = DbType.String : Campos(8).Valor = CodRubrica.Tag
            Sql = "UltAptPrv = " + CodReg.ToString
            If Funções.BDActualizar("PrevisaoPTs", Campos, Sql) = True Then
                If Me.Tag = "AbrirOrcOutros" Then 'Actualizar lista
                    ' Open mode overwrites the list item at Reg, so Reg must still point at the
                    ' row loaded from CodReg.
                    With EstadoPedido.LVOrc3.Items(Reg)
                        .Text = Código.Text
                        .SubItems.Item(1).Text = CodFornecedor.Tag
                        .SubItems.Item(2).Text = Descrição.Text.Trim
                        .SubItems.Item(3).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems.Item(4).Text = CDbl(PrecoPrevisto.Text).ToString("#,##0.00")
                        .SubItems.Item(5).Text = CodRubrica.Tag
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If
                If Me.Tag = "IncluirOrcOutros" Then 'Adicionar lista
                    Dim Item As New ListViewItem
                    With Item
                        .Tag = CodReg : .Text = Código.Text : .SubItems.Add(CodFornecedor.Tag) : .SubItems.Add(Descrição.Text.Trim)
                        .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00")) : .SubItems.Add(CDbl(PrecoPrevisto.Text).ToString("#,##0.00")) : .SubItems.Add(CodRubrica.Tag)
                    End With
                    EstadoPedido.LVOrc3.Items.Add(Item)
                    ' FindItemWithText matches items whose text begins with the code, starting at
                    ' index Valor. Items with another Tag are skipped by restarting after them,
                    ' until the item just added, whose Tag is CodReg, is found and selected.
                    Do
                        Item = EstadoPedido.LVOrc3.FindItemWithText(Código.Text, False, Valor) 'Obtem o item actualizado/inserido
                        If Item.Tag = CodReg Then
                            Item.Selected = True : Item.Focused = True : Item.EnsureVisible()
                            FimLoop = True
                        Else : Valor = Item.Index + 1
                        End If
                    Loop Until FimLoop = True
                End If
                EstadoPedido.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Creates the row with only key and service code; every other column is written later by
    ''' GravarOrcOutros.
    ''' </summary>
    Public Function IncluirOrcOutros() As Boolean
        Dim Campos(1) As ObsaRen.Functions.Param
        If CodReg <> -1 Then
            Campos(0).Campo = "UltAptPrv" : Campos(0).Tipo = DbType.Double : Campos(0).Valor = CodReg
            Campos(1).Campo = "CodSrvico" : Campos(1).Tipo = DbType.String : Campos(1).Valor = Código.Text
            If Funções.BDInserir("PrevisaoPTs", Campos) = True Then Return True Else Return False
        Else : Return False
        End If
    End Function
    Public Sub LerOrcOutros()
        Dim Sql As String = String.Empty
        ' Alterar stays False while the row's values are written into the boxes, so loading never
        ' marks the row as changed. It is set True again at the end.
        Alterar = False
        Sql = "SELECT CodForNcd, CodSrvico, DscSrvico, ValAptPrv, PctAptPrv, PrcAptPrv, CodConta_ FROM PrevisaoPTs WHERE UltAptPrv = " + CodReg.ToString
        DS = Funções.BDSelect(Sql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                With DS.Tables(0).Rows(0)
                    Try
                        ' Null columns become an empty code or 0.00. If the key finds no row, the
                        ' boxes keep their previous values.
                        CodFornecedor.Tag = IIf(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "") : CarregarFornecedor()
                        Código.Text = IIf(.IsNull("CodSrvico") = False, .Item("CodSrvico"), "")
                        Descrição.Text = IIf(.IsNull("DscSrvico") = False, .Item("DscSrvico"), "")
                        If .IsNull("ValAptPrv") = False Then
                            CustoPrevisto.Text = CDbl(.Item("ValAptPrv")).ToString("#,##0.00")
                        Else : CustoPrevisto.Text = CDbl(0).ToString("#,##0.00")
                        End If
                        If .IsNull("PctAptPrv") = False Then
                            Margem.Text = CDbl(.Item("PctAptPrv")).ToString("#,##0.00")
                        Else : Margem.Text = CDbl(0).ToString("#,##0.00")
                        End If
                        If .IsNull("PrcAptPrv") = False Then
                            PrecoPrevisto.Text = CDbl(.Item("PrcAptPrv")).ToString("#,##0.00")
                        Else : PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
                        End If
                        CodRubrica.Tag = IIf(.IsNull("CodConta_") = False, .Item("CodConta_"), "") : CarregarRubrica()
                    Catch ex As Exception
                        ' Any error while filling the boxes is shown in an ObsaRen.Erro dialog
                        ' with the exception message, and the remaining fields are left unfilled.
                        With New ObsaRen.Erro
                            .Produto = Cfg.Produto : .CodErro.Text = ex.Message : .ShowDialog()
                        End With
                    End Try
                End With
            End If
        End If
        DS.Clear()
        Alterar = True
    End Sub
    Public Sub SeleccionarFornecedor()
        ' Reuses the selection form held in Cfg.SelFornecedor, in single-choice mode, preselecting
        ' the current code. On OK the text of its first selected item becomes the new code.
        Dim TmrForn As Param3 = Cfg.SelFornecedor
        With TmrForn
            .MultiFornecedor = False : .Parametrização = False
            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            .ShowDialog() : Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text : CarregarFornecedor()
            End If
        End With
    End Sub
    Public Sub SeleccionarRubrica()
        ' Same pattern as SeleccionarFornecedor with Cfg.SelRubricas; on OK the Tag of the
        ' selected tree node becomes the rubrica code.
        Dim TmrRub As Param1 = Cfg.SelRubricas
        With TmrRub
            .MultiRubricas = False : .Parametrização = False : .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            .ShowDialog() : Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag : CarregarRubrica()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks run in order, and the first failure shows its message, focuses the field and returns
    ''' False. Cost and price must be numeric and not negative, the margin only numeric, and the
    ''' rubrica text must not be blank or "&lt;--&gt;". A supplier is optional: a Nothing Tag
    ''' becomes "" and is saved as such.
    ''' </summary>
    Public Function ValidarDados()
        If IsNothing(CodFornecedor.Tag) = True Then CodFornecedor.Tag = ""
        If IsNumeric(CustoPrevisto.Text) = False Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CustoPrevisto.Focus() : Return False
        ElseIf CDbl(CustoPrevisto.Text) < 0 Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CustoPrevisto.Focus() : Return False
        ElseIf IsNumeric(Margem.Text) = False Then
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Margem.Focus() : Return False
        ElseIf IsNumeric(PrecoPrevisto.Text) = False Then
            MsgBox(Funções.LoadString("F2232"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : PrecoPrevisto.Focus() : Return False
        ElseIf CDbl(PrecoPrevisto.Text) < 0 Then
            MsgBox(Funções.LoadString("F2232"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : PrecoPrevisto.Focus() : Return False
        ElseIf CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020")) : CodRubrica.Focus() : Return False
        Else : Return True
        End If
    End Function
#End Region
End Class
