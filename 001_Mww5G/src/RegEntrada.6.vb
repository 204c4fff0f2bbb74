' Loads, edits and validates one warehouse goods-entry document on a form. LerEntrada reads the
' Entradas row for CodIntEntrada into the controls and locks editing when the entry is
' consolidated. It then calls LerArtigos, CalcularCustoArtigos and LerEncomendas, which link and
' list the purchase orders tied to the entry. The Seleccionar… methods open pick dialogs, store
' the chosen code in a control's Tag, then call the matching Carregar… method to refresh the
' display. ValidarDados checks the fields in a fixed order before saving and rejects a document
' that duplicates another entry.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegEntrada
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"
#Disable Warning IDE0069 ' Os campos descartáveis devem ser descartados
#Enable Warning IDE0069 ' Os campos descartáveis devem ser descartados
#End Region

#Region "Acções Sobre a Lista de Encomendas"
    ''' <summary>
    ''' Rebuilds CodEncomenda and the CBEncomenda items side by side. The combo starts with a blank
    ''' item, so combo index = list index + 1 (the first order is combo index 1).
    ''' </summary>
    Public Sub LerEncomendas()
        Dim tmpParam(1) As Param
        Dim Row As DataRow
        Dim SQLTexto As String
        Dim EncAdicionada As Boolean = False

        CodEncomenda.Clear()
        Me.CBEncomenda.Items.Clear()
        Me.CBEncomenda.Items.Add("")

        ' CodIntEncomenda is -1 when LerEntrada found no UltRqcEnc, and 0 is also skipped; only a
        ' real order id is linked to the entry.
        If Not (CodIntEncomenda = -1) And Not CodIntEncomenda = 0 Then
            SQLTexto = "SELECT UltRqcEnc FROM EntradasEnc WHERE UltEntrda = " & CodIntEntrada & " AND UltRqcEnc = " & CodIntEncomenda
            Using tmpDataSet As DataSet = Funções.BDSelect(SQLTexto)
                If tmpDataSet.Tables.Count <> 0 AndAlso tmpDataSet.Tables(0).Rows.Count <> 0 Then EncAdicionada = True
                tmpDataSet.Clear()
            End Using

            ' The link row is inserted only when the SELECT above found none, so repeated calls
            ' never duplicate EntradasEnc rows.
            If EncAdicionada = False Then
                tmpParam(0).Campo = "UltEntrda" : tmpParam(0).Tipo = DbType.Double : tmpParam(0).Valor = CodIntEntrada
                tmpParam(1).Campo = "UltRqcEnc" : tmpParam(1).Tipo = DbType.Double : tmpParam(1).Valor = CodIntEncomenda
                Funções.BDInserir("EntradasEnc", tmpParam)
            End If
        End If

        ' The LEFT JOIN yields a null CodRqcEnc for a link whose ReqEnc row is absent; the loop
        ' below skips such rows and empty codes.
        SQLTexto = "SELECT ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc FROM (EntradasEnc LEFT JOIN ReqEnc ON EntradasEnc.UltRqcEnc = ReqEnc.UltRqcEnc) WHERE EntradasEnc.UltEntrda = " & CodIntEntrada & " ORDER BY ReqEnc.CodRqcEnc"
        Using tmpDataSet As DataSet = Funções.BDSelect(SQLTexto)
            If tmpDataSet.Tables.Count <> 0 Then
                Try
                    For Each Row In tmpDataSet.Tables(0).Rows
                        If Not Row.IsNull("CodRqcEnc") AndAlso Row("CodRqcEnc") <> "" Then
                            CodEncomenda.Add(Row("CodRqcEnc").ToString.ToUpper)
                            ' Item text is the upper-cased code, plus " - " and the upper-cased
                            ' description when that is neither null nor empty, e.g. code "e12"
                            ' with "parafusos" gives "E12 - PARAFUSOS", while "e12" with no
                            ' description gives "E12".
                            Me.CBEncomenda.Items.Add(Row("CodRqcEnc").ToString.ToUpper + If(Not Row.IsNull("DscRqcEnc"), If(Row("DscRqcEnc") <> "", " - " + Row("DscRqcEnc").ToString.ToUpper, ""), ""))
                        End If
                    Next Row
                Catch Exep As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = Exep.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            tmpDataSet.Clear()
        End Using

        ' When orders are linked, the supplier fields are locked, the first order is selected and
        ' the combo accepts list items only. Otherwise the supplier is editable, and the combo
        ' allows typing only for a non-consolidated entry.
        If CodEncomenda.Count <> 0 Then
            Me.Fornecedor.Enabled = False
            Me.CodFornecedor.Enabled = False
            Me.CBEncomenda.SelectedIndex = 1
            Me.CBEncomenda.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            Me.Fornecedor.Enabled = True
            Me.CodFornecedor.Enabled = True
            Me.CBEncomenda.SelectedIndex = -1
            Me.CBEncomenda.DropDownStyle = If(EntradaConsolidada, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
        End If
    End Sub
#End Region

#Region "Leitura dos dados da Base de Dados"
    ''' <summary>
    ''' Opens the entry selected in the warehouse list (MovArmazem.ListView, Tag = UltEntrda): Reg and
    ''' TotalReg give its position for the record label, and LerEntrada fills the form.
    ''' </summary>
    Public Sub AbrirEntrada()
        With MovArmazem.ListView
            ' Reg is zero-based, so the 3rd of 10 items shows "3 / 10". A selected item is
            ' required, because SelectedItems(0) is read directly.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodIntEntrada = CInt(.SelectedItems(0).Tag)
        End With
        LerEntrada()
    End Sub

    ''' <summary>Opens the selected line in RegEntradaArtigo; a change there recalculates the entry's costs.</summary>
    Public Sub AbrirArtigo()
        If LVArtigos.SelectedItems.Count <> 0 Then
            ' After the dialog closes, a True RegAlterado enables Aplicar, resizes the list and
            ' recalculates costs, then is reset so the next dialog starts clean.
            With New RegEntradaArtigo With {.Tag = "AbrirEntradaArtigo", .CodIntDocEntrada = CodIntEntrada, .Armazem = Armazem.Tag}
                .ShowDialog()
            End With
            If RegAlterado = True Then
                Aplicar.Enabled = True
                Funções.RedimListView(LVArtigos)
                CalcularCustoArtigos()
                RegAlterado = False
            End If
        Else
            ' With no line selected, only an information message is shown. Focus returns to the
            ' list in both cases.
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Public Sub LerEntrada()
        Dim SQLTexto As String = String.Empty

        ' Alterar stays False while the controls are being filled and becomes True only at the end
        ' of this method.
        Alterar = False

        Me.LVArtigos.Items.Clear()

        SQLTexto = "SELECT CodTipMov, DocEntrda, DatEntrda, CodRef01_, CodRef02_, DscEntrda, CodForNcd, CodFunCnr, VlrEntrda, IvaEntrda, VliEntrda, FlgCnsLid, UltRqcEnc FROM Entradas WHERE UltEntrda = " & CodIntEntrada
        Using tmpDataSet As DataSet = Funções.BDSelect(SQLTexto)
            If tmpDataSet.Tables.Count <> 0 Then
                If tmpDataSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        With tmpDataSet.Tables(0).Rows(0)
                            ' Each code goes into a control's Tag and the matching Carregar… call
                            ' reads it right after; null columns become "" for text fields and 0
                            ' for amounts.
                            Me.CodTipoDocumento.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "") : CarregarTipoDocumento()
                            Me.RefDocumento.Text = If(Not .IsNull("DocEntrda"), .Item("DocEntrda"), "")
                            ' Date and time come from the same DatEntrda value: the date in
                            ' Propriedades.DateFormat, the time as 24-hour "HH:mm" (e.g. 14:05).
                            Me.Data.DateValue = If(Not .IsNull("DatEntrda"), CDate(.Item("DatEntrda")).ToString(Propriedades.DateFormat), "")
                            Me.Hora.Text = If(Not .IsNull("DatEntrda"), CDate(.Item("DatEntrda")).ToString("HH:mm"), "")
                            Me.Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                            Me.Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                            Me.DscDocumento.Text = If(Not .IsNull("DscEntrda"), .Item("DscEntrda"), "")
                            Me.CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "") : CarregarFornecedor()
                            Me.CodResponsavel.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "") : CarregarResponsavel()
                            ' Tag keeps the raw amount and Text shows it through ToDecimal, so
                            ' later code can read the unformatted value from Tag.
                            Me.Valor.Tag = If(Not .IsNull("VlrEntrda"), .Item("VlrEntrda"), 0) : Me.Valor.Text = CDbl(Me.Valor.Tag).ToDecimal
                            Me.ValorIVA.Tag = If(Not .IsNull("IvaEntrda"), .Item("IvaEntrda"), 0) : Me.ValorIVA.Text = CDbl(Me.ValorIVA.Tag).ToDecimal
                            Me.ValorTotal.Tag = If(Not .IsNull("VliEntrda"), .Item("VliEntrda"), 0) : Me.ValorTotal.Text = CDbl(Me.ValorTotal.Tag).ToDecimal
                            Me.EntradaConsolidada = If(Not .IsNull("FlgCnsLid"), .Item("FlgCnsLid"), False)
                            ' A null order becomes -1, which LerEncomendas treats as "no order to
                            ' link".
                            Me.CodIntEncomenda = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                        End With
                    Catch Exep As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Exep.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            tmpDataSet.Clear()
        End Using

        ' A consolidated entry locks date, time, order selection, the include, exclude and
        ' consolidate actions, and their menu items.
        Me.Data.Enabled = Not EntradaConsolidada
        Me.Hora.Enabled = Not EntradaConsolidada
        Me.Encomenda.Enabled = Not EntradaConsolidada
        Me.LimparEncomenda.Enabled = Not EntradaConsolidada
        Me.Incluir.Enabled = Not EntradaConsolidada
        Me.IncluirMenuItem.Enabled = Not EntradaConsolidada
        Me.Excluir.Enabled = Not EntradaConsolidada
        Me.ExcluirMenuItem.Enabled = Not EntradaConsolidada
        Me.Consolidar.Enabled = Not EntradaConsolidada
        Me.ConsolidarMenuItem.Enabled = Not EntradaConsolidada

        ' This call order depends on the row read above: LerEncomendas uses CodIntEncomenda and
        ' EntradaConsolidada set there.
        LerArtigos() : CalcularCustoArtigos() : LerEncomendas()

        Alterar = True
    End Sub
#End Region

#Region "Lista de Artigos"
    ''' <summary>
    ''' Holds a movement id, an article code and a lots flag as auto-properties.
    ''' </summary>
    Public Class MovEntrada
        Public Property CodIntMovimento() As Integer
        Public Property CodArtigo() As String
        Public Property Lotes() As Boolean
    End Class

    ''' <summary>
    ''' Pairs an article code with a lot code.
    ''' </summary>
    Public Class ArtLote
        Public Property CodArtigo() As String
        Public Property CodLote() As String
    End Class
#End Region

#Region "Selecionar Encomendas"
    ''' <summary>
    ''' Runs only with "ENC007" access. The dialog lists emitted, unfinished orders, filtered by the
    ''' current supplier code (or "" when none is set).
    ''' </summary>
    Public Sub SeleccionarEncomenda()
        If Funções.VerificarAcesso(Utilizador, "ENC007", True) Then
            With SelEncomendas
                .CodigoFornecedor = If(Not String.IsNullOrEmpty(Me.CodFornecedor.Tag), Me.CodFornecedor.Tag, "")
                .EncEmitidas = True
                .EncTerminadas = False
                If .ShowDialog = DialogResult.OK Then
                    ' An order already in the list is just selected (index + 1 for the blank
                    ' item). A new one is added to CodEncomenda, CarregarEncomenda loads it, and
                    ' it is selected only if it is still in the list afterwards.
                    If CodEncomenda.IndexOf(.LVParam.SelectedItems.Item(0).Text) <> -1 Then
                        Me.CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(.LVParam.SelectedItems.Item(0).Text) + 1
                    Else
                        CodEncomenda.Add(.LVParam.SelectedItems.Item(0).Text)
                        CarregarEncomenda(.LVParam.SelectedItems.Item(0).Text)
                        If CodEncomenda.IndexOf(.LVParam.SelectedItems.Item(0).Text) <> -1 Then Me.CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(.LVParam.SelectedItems.Item(0).Text) + 1
                    End If
                End If
            End With
        End If
    End Sub
#End Region

#Region "Selecionar Fornecedor"
    ''' <summary>
    ''' Single-supplier pick; the current supplier code, when set, is passed as the preselected
    ''' item.
    ''' </summary>
    Public Sub SeleccionarFornecedor()
        With SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False

            If Me.CodFornecedor.Tag <> "" Then .Item = Me.CodFornecedor.Tag

            If .ShowDialog = DialogResult.OK Then
                ' The chosen code is stored in Tag, and CarregarFornecedor rebuilds the visible
                ' supplier fields from it.
                Me.CodFornecedor.Tag = .LVParam.SelectedItems.Item(0).Text
                Call CarregarFornecedor()
            End If
        End With
    End Sub
#End Region

#Region "Selecionar Responsável"
    Public Sub SeleccionarResponsavel()
        ' Unlike the supplier and document-type pickers, no current value is preselected here.
        With SelFuncionarios
            .MultiFuncionarios = False

            If .ShowDialog = DialogResult.OK Then
                Me.CodResponsavel.Tag = .LVParam.SelectedItems.Item(0).Text
                Call CarregarResponsavel()
            End If
        End With
    End Sub
#End Region

#Region "Selecionar Tipo de Documento"
    Public Sub SeleccionarTIpoDocumento()
        With SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False

            ' Preselects the current document type; after OK the new code goes to Tag and
            ' CarregarTipoDocumento refreshes the display.
            If Me.CodTipoDocumento.Tag <> "" Then .Item = Me.CodTipoDocumento.Tag

            If .ShowDialog = DialogResult.OK Then
                Me.CodTipoDocumento.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarTipoDocumento()
            End If
        End With
    End Sub
#End Region

#Region "Validar Introdução de Dados"
    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first failure, showing a message, focusing
    ''' that field and returning False. The order is type, reference, date, time, the combined date
    ''' and time, the description, then the supplier.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' Text equal to "<-->" is rejected the same as an empty document type; the supplier check
        ' below does the same.
        If Me.CodTipoDocumento.Text.Trim = String.Empty Or Me.CodTipoDocumento.Text.Trim = "" Or Me.CodTipoDocumento.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.CodTipoDocumento.Focus()
            Return False
        ElseIf Me.RefDocumento.Text.Trim = String.Empty Or Me.RefDocumento.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F0132"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.RefDocumento.Focus()
            Return False
        ElseIf Me.Data.DateValue = String.Empty Or Me.Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F0133"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        ElseIf Not IsDate(Me.Data.DateValue) Then
            MsgBox(Funções.LoadString("F0152"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(Me.Hora.Text.Trim) Then
            MsgBox(Funções.LoadString("F2004"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        ElseIf Not IsDate(Me.Data.DateValue & " " & Me.Hora.Text) Then
            MsgBox(Funções.LoadString("F2005"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        ElseIf CDate(Me.Data.DateValue & " " & Me.Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        ElseIf Me.DscDocumento.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DscDocumento.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(Me.CodFornecedor.Text.Trim) Or Me.CodFornecedor.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.CodFornecedor.Focus()
            Return False
        Else
            ' An empty or Nothing supplier Tag is set to "" so the query below can use the plain
            ' <> "" test.
            If String.IsNullOrEmpty(Me.CodFornecedor.Tag) Then Me.CodFornecedor.Tag = ""

            ' Looks for another entry with the same document type and reference and either the
            ' same supplier or no supplier at all. Text values go through FixString before they
            ' are concatenated into the SQL.
            Dim SQLTexto As String = "SELECT UltEntrda FROM Entradas WHERE CodTipMov = '" & Funções.FixString(Me.CodTipoDocumento.Tag) & "' AND DocEntrda = '" & Funções.FixString(Me.RefDocumento.Text) & "' " & If(Me.CodFornecedor.Tag <> "", "AND CodForNcd = '" & Funções.FixString(Me.CodFornecedor.Tag) & "'", "AND (CodForNcd IS NULL OR CodForNcd = '')")
            Using tmpDataSet As DataSet = Funções.BDSelect(SQLTexto)
                If tmpDataSet.Tables.Count <> 0 Then
                    If tmpDataSet.Tables(0).Rows.Count <> 0 Then
                        Try
                            If Not tmpDataSet.Tables(0).Rows(0).IsNull("UltEntrda") Then
                                ' Only the first matching row is checked. A match on this same
                                ' entry passes, so re-saving an existing entry is allowed, and an
                                ' exception during the check leaves validation passing.
                                If CodIntEntrada <> tmpDataSet.Tables(0).Rows(0).Item("UltEntrda") Then
                                    MsgBox(Funções.LoadString("F0159"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    tmpDataSet.Clear()
                                    Me.RefDocumento.Focus()
                                    Return False
                                End If
                            End If
                        Catch Exep As Exception
                        End Try
                    End If
                End If
                tmpDataSet.Clear()
            End Using
        End If

        Return True
    End Function
#End Region

End Class
