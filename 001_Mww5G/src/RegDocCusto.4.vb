' Drives the cost-document dialog. On load it localizes the captions and sets up the three list
' views and their sorters. It then either opens an existing document or starts a new one,
' depending on the form's Tag ("AbrirCusto" or "IncluirCusto"). Change handlers enable Aplicar
' only while Alterar is True and the document is not archived, so each programmatic reset turns
' Alterar off first and back on at the end. The supplier and document-type boxes keep a typed
' prefix in their Tag, while CodEncomenda mirrors the order combo's items shifted by one for a
' leading blank entry.
Imports WF = System.Windows.Forms
Imports ObsaRen

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

#Region "Rotinas"

    Private Sub RegDocCusto_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Copies the shared file and language settings into form fields before anything below
        ' reads them; Ficheiros decides later whether attachments can be added.
        Ficheiros = Propriedades.Ficheiros
        Idioma = Propriedades.Idioma

        ' A local currency is used only when it is set and differs from the global one, and
        ' CarregarMoeda then loads its rate; otherwise the global currency is used with a rate of
        ' 1.
        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
            RegMoedaDocCusto.CodMoeda = MoedaLocal
            CarregarMoeda(RegMoedaDocCusto)
        Else
            RegMoedaDocCusto.CodMoeda = MoedaGlobal
            RegMoedaDocCusto.Valor = 1
        End If

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipDocumento)
            Me.Text = .LoadString("F0041")

            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") & ":"
            LBData.Text = .LoadString("F0104") & ":"
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"
            LBDscDocumento.Text = .LoadString("F0137") & ":"
            CBVistoPorTodos.Text = .LoadString("F4421")
            ' Right-aligns the checkbox to x = 726 once its localized caption has set its width,
            ' then stretches the description box from x 118 to 16 pixels short of it; a 100-pixel
            ' checkbox gives X = 626 and a description width of 492.
            CBVistoPorTodos.Location = New Point(726 - CBVistoPorTodos.Width, CBVistoPorTodos.Location.Y)
            DscDocumento.Size = New Size(CBVistoPorTodos.Location.X - 16 - 118, DscDocumento.Height)
            Fornecedor.Text = .LoadString("F0013")
            Encomenda.Text = .LoadString("F2688")
            GBIVA.Text = .LoadString("F0098")
            GBValor.Text = .LoadString("F0103")
            LBValor.Text = .LoadString("F0103") & ":"
            CBValorFixo.Text = .LoadString("F0010")
            ' Keeps this checkbox's right edge at x = 166 whatever the caption length.
            CBValorFixo.Location = New Point(166 - CBValorFixo.Width, 20)
            LBValorIVA.Text = .LoadString("F0092") & ":"
            LBValorTotal.Text = .LoadString("F0100").ToUpper & ":"
            GBEstado.Text = .LoadString("F0095")
            LBEstadoDoc.Text = .LoadString("F0095") & ":"
            LBImputar.Text = .LoadString("F0096") & ":"
            LBImputado.Text = .LoadString("F0097") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            TBItensCusto.Text = .LoadString("F0101")
            TBDocumentos.Text = .LoadString("F0224")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            RepetirMenuItem.Text = .LoadString("F0361")
            ExcluirMenuItem.Text = .LoadString("F0089")
            RegAbastecimentoMenuItem.Text = .LoadString("F0721")
            RegMaoObraMenuItem.Text = .LoadString("F0110")
            RegArtigoMenuItem.Text = .LoadString("F0583")
            RegOutrosMenuItem.Text = .LoadString("F0584")
            RegAbastecimento.Text = .LoadString("F0721")
            RegMaoObra.Text = .LoadString("F0110")
            RegArtigo.Text = .LoadString("F0583")
            RegOutros.Text = .LoadString("F0584")
            IncluirDocumentoMenuItem.Text = .LoadString("F0047")
            AbrirDocumentoMenuItem.Text = .LoadString("F0086")
            ExcluirDocumentoMenuItem.Text = .LoadString("F0089")
        End With

        With ToolTip
            .SetToolTip(Novo, Funções.LoadString("F0047"))
            .SetToolTip(Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Repetir, Funções.LoadString("F0361"))
            .SetToolTip(Excluir, Funções.LoadString("F0089"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
        End With

        With LVIVA
            .Columns.Add(Funções.LoadString("F0099"), 75, WF.HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 119, WF.HorizontalAlignment.Right)
            ' VAT rows sort ascending by column 0, compared as numbers.
            CSListagemIVA.SortColumn = 0
            CSListagemIVA.Data = False
            CSListagemIVA.Numeric = True
            CSListagemIVA.Order = WF.SortOrder.Ascending
            .ListViewItemSorter = CSListagemIVA
            .Sort()
            Funções.RedimListView(LVIVA)
        End With

        ' Points the ListView field at the cost-item list, so code using that field acts on
        ' LVDocCusto.
        ListView = LVDocCusto

        With LVDocCusto
            .Columns.Add(Funções.LoadString("F0102"), 230, WF.HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0103"), 70, WF.HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0104"), 85, WF.HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0050"), 70, WF.HorizontalAlignment.Left)
            ' The fifth column's caption key depends on Principal.Produto: either listed value
            ' picks F0617, and any other value picks F0051.
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, WF.HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 70, WF.HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 70, WF.HorizontalAlignment.Left)
            ' Cost items start sorted ascending by column 2, compared as dates.
            CSListagem.SortColumn = 2
            CSListagem.Data = True
            CSListagem.Numeric = False
            CSListagem.Order = WF.SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()
            Funções.RedimListView(LVDocCusto)
        End With

        With LVDocumentos
            ' Clear removes columns as well as items, leaving only the single column added next.
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 665, WF.HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = WF.SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
            Funções.RedimListView(LVDocumentos)
        End With

        ' The attach-document controls are enabled only when documents are copied and the target
        ' folder exists; when CopiarDocumentos is False, their enabled state is left untouched.
        If Ficheiros.CopiarDocumentos Then
            If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                IncluirDocumento.Enabled = True
                IncluirDocumentoMenuItem.Enabled = True
            Else
                IncluirDocumento.Enabled = False
                IncluirDocumentoMenuItem.Enabled = False
            End If
        End If

        UtilizadorNormaMateriais.AddRange(Funções.CarregarUtilizadorNormaMateriais(Utilizador))

        ' Open mode loads the stored document, focuses the item list and starts with Aplicar
        ' disabled, since nothing has changed yet.
        If Me.Tag = "AbrirCusto" Then
            AbrirDocumentoCusto()
            LVDocCusto.Select()
            Aplicar.Enabled = False
        End If

        ' Include mode hides record navigation; Alterar stays False while the fields are reset, so
        ' the change handlers do not enable Aplicar, and becomes True only afterwards.
        If Me.Tag = "IncluirCusto" Then
            Me.Text = Funções.LoadString("F0090")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' If the new record cannot be created, DialogResult is set to Cancel, but the
            ' remaining initialisation still runs.
            If IncluirDocumentoCusto() = False Then
                Me.DialogResult = WF.DialogResult.Cancel
            End If
            Alterar = False
            CarregarTipoDocumento()
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            CodIntEncomenda = -1
            CodEncomenda.Clear()
            ' The combo always starts with one blank item, so order i in CodEncomenda sits at
            ' combo index i + 1.
            CBEncomenda.Items.Clear()
            CBEncomenda.Items.Add("")
            DocArquivado = False
            Valor.Tag = 0
            Valor.Text = 0R.ToDecimal
            ValorIVA.Tag = 0
            ValorIVA.Text = 0R.ToDecimal
            ValorTotal.Tag = 0
            ValorTotal.Text = 0R.ToDecimal
            VerificarValorFixo()
            ' Focus goes to the reference when a document type was preloaded, otherwise to the
            ' type code.
            If CodTipoDocumento.Text <> "" Then
                RefDocumento.Select()
            Else
                CodTipoDocumento.Select()
            End If
            CalcularImputacao()
            Aplicar.Enabled = False
            Alterar = True
        End If

    End Sub

    Private Sub Abrir_Click(sender As Object, e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        AbrirItem()
    End Sub

    Private Sub AbrirDocumento_Click(sender As System.Object, e As System.EventArgs) Handles AbrirDocumento.Click, AbrirDocumentoMenuItem.Click
        AbrirRegDocumento()
    End Sub

    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        ' Both modes save only after VerificarCORC and the CST001 access check pass; in open mode
        ' a successful save just disables Aplicar.
        If Me.Tag = "AbrirCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
            If GravarDocumentoCusto() = True Then
                Aplicar.Enabled = False
            End If
        End If
        If Me.Tag = "IncluirCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
            ' After a successful save in include mode, the form is reset for another document:
            ' Alterar drops first so the resets do not re-enable Aplicar, the Tag-backed lookups
            ' are cleared and reloaded, and IncluirDocumentoCusto creates a new record.
            If GravarDocumentoCusto() = True Then
                Alterar = False
                CodTipoDocumento.Tag = ""
                CarregarTipoDocumento()
                RefDocumento.Text = ""
                Ref01.Text = ""
                Ref02.Text = ""
                DscDocumento.Text = ""
                CBVistoPorTodos.Checked = False
                CodFornecedor.Tag = ""
                CarregarFornecedor()
                CodIntEncomenda = -1
                CodEncomenda.Clear()
                CBEncomenda.Items.Clear()
                CBEncomenda.Items.Add("")
                DocArquivado = False
                CBValorFixo.Checked = False
                VerificarValorFixo()
                Valor.Tag = 0
                Valor.Text = 0R.ToDecimal
                ValorIVA.Tag = 0
                ValorIVA.Text = 0R.ToDecimal
                ValorTotal.Tag = 0
                ValorTotal.Text = 0R.ToDecimal
                LVIVA.Items.Clear()
                LVDocCusto.Items.Clear()
                LVDocumentos.Items.Clear()
                If IncluirDocumentoCusto() = False Then
                    Me.DialogResult = WF.DialogResult.Cancel
                End If
                CalcularImputacao()
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag = "AbrirCusto" Then
            ' Cancelling an open document restores CodDocCusto from CodDocCustoBD, then rewrites
            ' the items and recomputes the document value before closing.
            CodDocCusto = CodDocCustoBD
            GravarItemsCusto()
            ActualizarValorDocumentoCusto()
            Me.DialogResult = WF.DialogResult.Cancel
        End If
        If Me.Tag = "IncluirCusto" Then
            ' Cancelling a new document deletes the record created for it; if that fails,
            ' DialogResult None keeps the dialog open.
            If ApagarDocumentoCusto() = True Then
                Me.DialogResult = WF.DialogResult.Cancel
            Else
                Me.DialogResult = WF.DialogResult.None
            End If
        End If
    End Sub

    Private Sub CBEncomenda_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CBEncomenda.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarEncomenda()
        End If
    End Sub

    Private Sub CBEncomenda_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CBEncomenda.KeyPress
        ' Forces typed order codes to upper case as they are entered.
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    Private Sub CBEncomenda_LostFocus(sender As Object, e As System.EventArgs) Handles CBEncomenda.LostFocus
        ' Acts only when text was typed and no real order is selected (index -1 or the blank item
        ' 0).
        If (CBEncomenda.SelectedIndex = -1 Or CBEncomenda.SelectedIndex = 0) AndAlso CBEncomenda.Text <> "" Then
            If CodEncomenda.IndexOf(CBEncomenda.Text) = -1 Then
                ' Archived documents never gain orders; otherwise the code is appended and loaded,
                ' and if it is still in CodEncomenda afterwards its combo entry (index + 1) is
                ' selected, else the text shows <-->.
                If Not DocArquivado Then
                    CodEncomenda.Add(CBEncomenda.Text)
                    CarregarEncomenda(CBEncomenda.Text)
                    If CodEncomenda.IndexOf(CBEncomenda.Text) <> -1 Then
                        CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(CBEncomenda.Text) + 1
                    Else
                        CBEncomenda.Text = "<-->"
                    End If
                End If
            Else
                ' An order already linked is just reselected; for example, CodEncomenda index 0
                ' becomes combo index 1.
                CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(CBEncomenda.Text) + 1
            End If
        End If
    End Sub

    Private Sub CBEncomenda_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBEncomenda.SelectedIndexChanged
        ' No selection or the blank entry leaves the box editable for typing a code; a real order
        ' locks it to a list and moves focus to the items.
        If CBEncomenda.SelectedIndex = -1 Or CBEncomenda.SelectedIndex = 0 Then
            CBEncomenda.DropDownStyle = WF.ComboBoxStyle.DropDown
        Else
            CBEncomenda.DropDownStyle = WF.ComboBoxStyle.DropDownList
            LVDocCusto.Select()
            LVDocCusto.Focus()
        End If
    End Sub

    Private Sub CBValorFixo_CheckedChanged(sender As Object, e As EventArgs) Handles CBValorFixo.CheckedChanged
        VerificarValorFixo()
        If Alterar = True Then
            ActualizarValorDocumentoCusto()
        End If
    End Sub

    Private Sub CBVistoPorTodos_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBVistoPorTodos.CheckedChanged
        If Alterar = True Then Aplicar.Enabled = True
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening, CMDocumentos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so it persists between events and is shared by both menus handled
        ' here; it is True only during the nested Show.
        If NoRato Then Exit Sub
        NoRato = True
        CType(sender, WF.ContextMenuStrip).Show(WF.Control.MousePosition.X, WF.Control.MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodFornecedor_GotFocus(sender As Object, e As System.EventArgs) Handles CodFornecedor.GotFocus, CodTipoDocumento.GotFocus, RefDocumento.GotFocus, DscDocumento.GotFocus, Ref01.GotFocus, Ref02.GotFocus, Valor.GotFocus, ValorIVA.GotFocus, ValorTotal.GotFocus
        ' Entering any of these boxes selects all of its text, so typing replaces it.
        DirectCast(sender, WF.TextBox).SelectAll()
    End Sub

    Private Sub CodFornecedor_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

    Private Sub CodFornecedor_LostFocus(sender As Object, e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            ' Tag holds the typed prefix, kept while the text still starts with it and replaced
            ' otherwise: Tag F1 with text F12 stays F1, while text G2 sets Tag to G2. An empty box
            ' clears Tag before CarregarFornecedor reloads.
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub

    Private Sub CodFornecedor_TextChanged(sender As Object, e As System.EventArgs) Handles CodFornecedor.TextChanged, CodTipoDocumento.TextChanged
        ' Edits mark the document changed only while Alterar is True and it is not archived.
        If Alterar = True And DocArquivado = False Then Aplicar.Enabled = True
        Dim But As WF.TextBox = DirectCast(sender, WF.TextBox)
        ' Drops the stored prefix once the text no longer starts with it; Tag F1 with text F
        ' clears Tag. A Nothing Tag is skipped.
        If But.Tag IsNot Nothing AndAlso Not But.Text.StartsWith(But.Tag) Then But.Tag = ""
    End Sub

    Private Sub CodTipoDocumento_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarTipoDocumento()
        End If
    End Sub

    Private Sub CodTipoDocumento_LostFocus(sender As Object, e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        ' Applies the same prefix rule as the supplier box before CarregarTipoDocumento runs.
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        Else
            If CodTipoDocumento.Tag <> "" Then
                If Not CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) Then
                    CodTipoDocumento.Tag = CodTipoDocumento.Text
                End If
            Else
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        End If
        CarregarTipoDocumento()
    End Sub

    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar = True And DocArquivado = False Then Aplicar.Enabled = True
    End Sub

    Private Sub DscDocumento_TextChanged(sender As System.Object, e As System.EventArgs) Handles DscDocumento.TextChanged, RefDocumento.TextChanged, Ref01.TextChanged, Ref02.TextChanged
        If Alterar = True And DocArquivado = False Then Aplicar.Enabled = True
    End Sub

    Private Sub Encomenda_Click(sender As Object, e As System.EventArgs) Handles Encomenda.Click
        SeleccionarEncomenda()
        If CBEncomenda.DropDownStyle = WF.ComboBoxStyle.DropDown Then CBEncomenda.Focus()
    End Sub

    Private Sub EstadoDoc_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles EstadoDoc.Paint, Imputar.Paint, Imputado.Paint, ValorImputar.Paint, ValorImputado.Paint
        ' Subtracting one from the width and height keeps the right and bottom edges of the border
        ' inside the control; sender is late bound, so all five controls share this code.
        Dim rct As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rct)
    End Sub

    Private Sub Excluir_Click(sender As Object, e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Removing items, like adding or removing attachments, requires both VerificarCORC and the
        ' CST001 check to pass.
        If VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
            ExcluirItem()
        End If
    End Sub

    Private Sub ExcluirDocumento_Click(sender As System.Object, e As System.EventArgs) Handles ExcluirDocumento.Click, ExcluirDocumentoMenuItem.Click
        If VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
            ExcluirRegDocumento()
        End If
    End Sub

    Private Sub Fornecedor_Click(sender As Object, e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub IncluirDocumento_Click(sender As System.Object, e As System.EventArgs) Handles IncluirDocumento.Click, IncluirDocumentoMenuItem.Click
        If VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
            IncluirRegDocumento()
        End If
    End Sub

    Private Sub LimparEncomenda_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LimparEncomenda.MouseDown
        Dim VarUltEnc As Integer = -1
        ' Only a left click with a real order selected unlinks it; otherwise the typed text is
        ' cleared.
        If e.Button = WF.MouseButtons.Left Then
            If CBEncomenda.SelectedIndex <> -1 And CBEncomenda.SelectedIndex <> 0 Then
                Dim res As MsgBoxResult
                Dim Rst As New DataSet
                Dim Sql As String = String.Empty
                Dim blnCriarIndicadores As Boolean
                Dim Ind As InputIndicador
                ' Archived documents skip the question and behave as if No was chosen, so nothing
                ' is deleted.
                If Not DocArquivado Then
                    res = MsgBox(Funções.LoadString("F3636"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                Else
                    res = MsgBoxResult.No
                End If
                If res = MsgBoxResult.Yes Then
                    ' The linked Cadap rows are read before they are deleted, because the loop
                    ' below needs them to drop matching items and queue indicators.
                    Sql = "SELECT Cadap.CodTipReg, Cadap.UltAptReg, Cadap.DatAptReg, Cadap.UltRqcEnc, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte " &
                          " FROM (Cadap LEFT JOIN ReqEnc ON Cadap.UltRqcEnc = ReqEnc.UltRqcEnc) " &
                          "WHERE Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' AND ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda(CBEncomenda.SelectedIndex - 1)) & "'"
                    Rst = Funções.BDSelect(Sql)
                    ' Propriedades.MotorBD picks the DELETE syntax: the JET form deletes through
                    ' the alias T, and the SQL form names the table after DELETE.
                    If Propriedades.MotorBD = "JET" Then
                        Sql = "DELETE T.* FROM Cadap AS T LEFT JOIN ReqEnc ON T.UltRqcEnc = ReqEnc.UltRqcEnc " &
                              "WHERE ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda(CBEncomenda.SelectedIndex - 1)) & "' AND T.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                    Else
                        If Propriedades.MotorBD = "SQL" Then
                            Sql = "DELETE Cadap FROM Cadap LEFT JOIN ReqEnc ON Cadap.UltRqcEnc = ReqEnc.UltRqcEnc " &
                                  "WHERE ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda(CBEncomenda.SelectedIndex - 1)) & "' AND Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                        End If
                    End If
                    ' Cadap rows go first; only the GastosEnc delete's result decides whether the
                    ' list and combo are updated.
                    Funções.BDDelete(Sql)
                    If Propriedades.MotorBD = "JET" Then
                        Sql = "DELETE T.* FROM GastosEnc AS T LEFT JOIN ReqEnc ON T.UltRqcEnc = ReqEnc.UltRqcEnc " &
                              "WHERE ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda(CBEncomenda.SelectedIndex - 1)) & "' AND T.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                    Else
                        If Propriedades.MotorBD = "SQL" Then
                            Sql = "DELETE GastosEnc FROM GastosEnc LEFT JOIN ReqEnc ON GastosEnc.UltRqcEnc = ReqEnc.UltRqcEnc " &
                                  "WHERE ReqEnc.CodRqcEnc = '" & Funções.FixString(CodEncomenda(CBEncomenda.SelectedIndex - 1)) & "' AND GastosEnc.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                        End If
                    End If
                    If Funções.BDDelete(Sql) Then
                        ' Removes the order from both lists, then selects a neighbour. With items
                        ' blank, A, B and B selected (index 2), A becomes selected. With A
                        ' selected (index 1), B moves into index 1 and stays selected.
                        Dim vSelectedIndex As Integer = CBEncomenda.SelectedIndex
                        CodEncomenda.RemoveAt(CBEncomenda.SelectedIndex - 1)
                        CBEncomenda.Items.RemoveAt(CBEncomenda.SelectedIndex)
                        If CBEncomenda.Items.Count >= vSelectedIndex Then
                            CBEncomenda.SelectedIndex = If(CBEncomenda.Items.Count = vSelectedIndex, vSelectedIndex - 1, vSelectedIndex)
                        Else
                            CBEncomenda.SelectedIndex = -1
                        End If
                        If Rst.Tables.Count <> 0 Then
                            ' Any exception ends this loop without a message, and items removed
                            ' before it stay removed.
                            Try
                                For Each rw As DataRow In Rst.Tables(0).Rows
                                    ' VarUltEnc ends up holding the last row's order entry, or -1
                                    ' if that row has none.
                                    VarUltEnc = If(Not rw.IsNull("UltRqcEnc"), rw("UltRqcEnc"), -1)
                                    If Not rw.IsNull("CodTipReg") AndAlso rw("CodTipReg") <> "" AndAlso Not rw.IsNull("UltAptReg") Then
                                        ' Cost items are matched by Name, which is CodTipReg
                                        ' followed by UltAptReg.
                                        Dim itm As WF.ListViewItem = LVDocCusto.Items.Cast(Of WF.ListViewItem).FirstOrDefault(Function(CodItem) CodItem.Name = rw("CodTipReg") & rw("UltAptReg"))
                                        If itm IsNot Nothing Then
                                            If Not rw.IsNull("CodOrdClb") AndAlso rw("CodOrdClb") <> "" Then
                                                Ind = New InputIndicador With {.Ano = If(Not rw.IsNull("DatAptReg"), CType(rw("DatAptReg"), Date).Year, Now.Year),
                                                                               .CodObjeto = If(Not rw.IsNull("CodObjeto"), rw("CodObjeto"), ""),
                                                                               .CodSistema = If(Not rw.IsNull("CodSistem"), rw("CodSistem"), ""),
                                                                               .FlgTipEntidade = If(Not rw.IsNull("FlgTipEnt"), rw("FlgTipEnt"), "")
                                                                               }
                                                If Ind.FlgTipEntidade = "I" Then
                                                    Ind.CodEntidade = If(Not rw.IsNull("CodCenCst"), rw("CodCenCst"), "")
                                                ElseIf Ind.FlgTipEntidade = "E" Then
                                                    Ind.CodEntidade = If(Not rw.IsNull("CodCliNte"), rw("CodCliNte"), "")
                                                Else
                                                    Ind.FlgTipEntidade = "I"
                                                    Ind.CodEntidade = ""
                                                End If
                                                FAguardarIndicadores.InputIndCustos.Add(Ind)
                                                blnCriarIndicadores = True
                                            End If
                                            ' Matched items leave the list whether or not an
                                            ' indicator was queued.
                                            LVDocCusto.Items.Remove(itm)
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        Rst.Clear()
                        ' The indicator worker starts only if something was queued and it is not
                        ' already running.
                        If blnCriarIndicadores = True AndAlso FAguardarIndicadores.BWIndCustos.IsBusy = False Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                        ' When an order entry was found, its reception state and the order itself
                        ' are refreshed.
                        If VarUltEnc <> -1 Then
                            Encomendas.ActualizarRecepcaoEncomenda(VarUltEnc, Utilizador.CodFuncionario)
                            ActualizarEncomenda(VarUltEnc)
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
                ' The supplier fields stay editable only while no order is linked to the document.
                Fornecedor.Enabled = (CodEncomenda.Count = 0)
                CodFornecedor.Enabled = (CodEncomenda.Count = 0)
                LVDocCusto.Select()
                LVDocCusto.Focus()
            Else
                CBEncomenda.Text = ""
            End If
        End If
    End Sub

#End Region

End Class
