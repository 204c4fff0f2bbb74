' Collects the references of a cost record through modal selectors, converts and balances its cost
' with and without VAT, validates the form, and sets which fields may be edited. Each Seleccionar
' method configures a shared selector, shows it, and on OK stores the chosen code in the target
' control's Tag. It then calls the matching Carregar method to load and display that code.
' ValidarDados runs checks in a fixed order and stops at the first failure. It relies on
' CodIntDocCusto, which VerificarDocumentoCusto fills, and on the Reg* records loaded by the
' Carregar methods.
Imports System.Data.SqlClient
Imports WinCtrl
Imports System.Drawing.Color
Imports ObsaRen.Funções
Imports ObsaRen.Validações

Partial Public Class RegEncOutroRec
    Inherits System.Windows.Forms.Form

#Region "Funções da Janela"

#Region "Seleccionar Elementos"

#Region "Seleccionar Centro de Custo"

    ''' <summary>
    ''' Opens the single-choice cost-centre tree with the current code preselected. On OK, the
    ''' selected node's Tag becomes the code. CodCenCusto.Tag is shared with SeleccionarCliente: the
    ''' same control holds either a cost-centre code or a client code, and ValidarDados tells them
    ''' apart through CenCusto.Tag ("CenCusto" or "Cliente").
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            ' Preselects the current code only when a code is already stored.
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodCenCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar Cliente"

    ''' <summary>
    ''' Same flow as the cost-centre selector, but it uses the client list. The text of the first
    ''' selected item is written into CodCenCusto.Tag.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With SelCliente
            .Filtro = True
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodCenCusto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar Moeda do Custo"

    ''' <summary>
    ''' Shows the currency converter next to the cost field. On OK with a numeric result, it stores
    ''' the converted cost and recomputes the total with VAT. For example, a cost of 100 with TXIVA
    ''' 23 gives 100 * 1.23 = 123. If the VAT rate is not numeric, the total is set equal to the
    ''' cost.
    ''' </summary>
    Public Sub SeleccionarMoedaCusto()
        Dim Param As New ConversorMoedaArz

        With Param
            ' Places the dialog a quarter of its own width to the left of the field and 20 pixels
            ' below the field's top edge.
            .Location = New Point(Custo.PointToScreen(Point.Empty).X - Param.Width / 4, Custo.PointToScreen(Point.Empty).Y + 20)
            .UNDArmazem = LBMoeda.Text
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = Custo.Text
            ' The converter is read-only when the order's cost may not be changed.
            .RegBloqueado = Not EncomendaAlterarCusto
            .ShowDialog()

            If .DialogResult = DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) Then
                    Custo.Tag = .ValorFinal.Text
                    Custo.Text = .ValorFinal.Text
                    If IsNumeric(Custo.Tag) And IsNumeric(TXIVA.Text) Then
                        CustoTotal.Tag = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100)
                    Else
                        CustoTotal.Tag = Custo.Tag
                    End If
                    ' Tag keeps the unrounded product, while Text receives its ToDecimal form. The
                    ' other converter path reads back from Tag.
                    CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                    ' Apply is enabled only when neither the record nor its cost document is
                    ' locked or archived.
                    If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
                End If
            End If
        End With
        ' The converter is created on each call and disposed here, unlike the shared selectors,
        ' which are reused.
        Param.Dispose()

        Custo.Focus()
    End Sub

#End Region

#Region "Seleccionar Moeda do Custo Total"

    ''' <summary>
    ''' Reverse of SeleccionarMoedaCusto: the total is entered and the cost is derived by removing
    ''' VAT. For example, a total of 123 with TXIVA 23 gives 123 / 1.23 = 100. When the VAT rate is
    ''' not numeric, the cost is set to 0 rather than copied from the total.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()
        Dim Param As New ConversorMoedaArz

        With Param
            .Location = New Point(CustoTotal.PointToScreen(Point.Empty).X - Param.Width / 4, CustoTotal.PointToScreen(Point.Empty).Y + 20)
            'PARAMETROS ENVIADOS AO REGISTO DE MOEDA
            .UNDArmazem = LBMoedaTotal.Text
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoTotal.Text
            .RegBloqueado = Not EncomendaAlterarCusto
            .ShowDialog()

            If .DialogResult = DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) Then
                    CustoTotal.Tag = .ValorFinal.Text
                    CustoTotal.Text = .ValorFinal.Text
                    If IsNumeric(CustoTotal.Tag) And IsNumeric(TXIVA.Text) Then
                        Custo.Tag = CDbl(CustoTotal.Tag) / (1 + TXIVA.Text / 100)
                    Else
                        Custo.Tag = 0
                    End If
                    Custo.Text = CDbl(Custo.Tag).ToDecimal

                    If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
                End If
            End If
        End With
        Param.Dispose()

        CustoTotal.Focus()
    End Sub

#End Region

#Region "Seleccionar Objecto"

    ''' <summary>
    ''' Single-choice object list with no preselection. On OK, the first selected item's text
    ''' becomes the object code and is loaded.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar Ordem de Trabalho"

    ''' <summary>
    ''' Single-choice work-order list with no preselection. The chosen code goes to CodOT.Tag and
    ''' CarregarOT loads it.
    ''' </summary>
    Public Sub SeleccionarOT()
        With SelTiposTrabalho
            .MultiOTS = False
            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodOT.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarOT()
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar Rubrica"

    ''' <summary>
    ''' Opens the rubric tree limited by RubApontamento, preselecting the current rubric when one is
    ''' stored. The selected node's Tag becomes the code.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With SelRubricas
            .MultiRubricas = False
            .Parametrização = False

            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar Tipo de Documento"

    ''' <summary>
    ''' Single-choice document-type list with the current type preselected. The chosen code is
    ''' loaded by CarregarTipoDocumento.
    ''' </summary>
    Public Sub SeleccionarTIpoDocumento()
        With SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            If CodTipoDocumento.Tag <> "" Then .Item = CodTipoDocumento.Tag

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = DialogResult.OK Then
                CodTipoDocumento.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With
    End Sub

#End Region

#End Region

#Region "Validar Dados"

    ''' <summary>
    ''' Each failing check switches to the first tab, lets it repaint through DoEvents, shows a
    ''' localized message, focuses the offending control and returns False. Order matters:
    ''' cost-document checks run first, then description, date and amounts, then the work order,
    ''' object and cost centre or client, then currency compatibility, and finally the rubric. The
    ''' rubric check is the only path that returns True.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim StrMensagem As String = String.Empty

        ' The cost-document checks apply only while that group box is enabled.
        If GBDocCusto.Enabled Then
            ' When VerificarCORC fails, this returns False without showing a message of its own
            ' and skips every other check.
            If VerificarCORC(Utilizador, True) = False Then
                ValidarDados = False
                Exit Function
            Else
                If MoedaGlobal = "" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4242"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodTipoDocumento.Focus()
                    Return False
                End If

                ' The text "<-->" is treated the same as an empty selection, here and in the later
                ' code checks.
                If CodTipoDocumento.Tag = String.Empty Or CodTipoDocumento.Text.Trim = "<-->" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0131"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodTipoDocumento.Focus()
                    Return False
                ElseIf RefDocumento.Text.Trim = "" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0132"), MsgBoxStyle.Information, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                ElseIf DscDocCusto.Text.Trim = "" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F1297"), MsgBoxStyle.Information, LoadString("F0020"))
                    DscDocCusto.Focus()
                    Return False
                ElseIf CodFornecedor.Text.Trim = "<-->" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0774"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodFornecedor.Focus()
                    Return False
                ElseIf VerificarUtilizadorDocumentoCusto(Utilizador, CodIntDocCusto, False) = False Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F5010"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                ElseIf VerificarDocumentoCustoArquivado(CodIntDocCusto) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3645"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            End If
        End If

        If DscRegisto.Text.Trim = "" Then 'Verificar a descição
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0896"), MsgBoxStyle.Information, LoadString("F0020"))
            DscRegisto.Focus()
            Return False
        ElseIf Data.DateValue = "" Then 'Verificar se a data do registo foi preenchida
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0775"), MsgBoxStyle.Information, LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue) Then 'Verificar se a introduzida é uma data
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0776"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf CStr(CodObjecto.Tag) <> "" AndAlso CDate(Data.DateValue) < RegObjecto.DatObjecto Then 'Verifica se a data do documento é superior a data do objecto
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If Produto = "AWW" Or Produto = "AWWE" Then
                StrMensagem = LoadString("F2212") + " " + Environment.NewLine + _
                RegObjecto.CodObjecto + " - (" + RegObjecto.DatObjecto.ToString(DateFormat) + ")."
            Else
                StrMensagem = LoadString("F2211") + " " + Environment.NewLine + _
                RegObjecto.CodObjecto + " - (" + RegObjecto.DatObjecto.ToString(DateFormat) + ")."
            End If
            MsgBox(StrMensagem, MsgBoxStyle.Exclamation, LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf CDate(Data.DateValue) > Now Then 'Verifica se a data é superior ao dia de hoje
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2013"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsNumeric(Custo.Text) Then 'Verificar se o custo é um numero
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0897"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Custo.Focus()
            Return False
        ElseIf Double.IsInfinity(Custo.Text) Then 'Verificar se o custo é um numero
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0897"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Custo.Focus()
            Return False
        ElseIf Not IsNumeric(TXIVA.Text) Then 'Verificar se a percentagem de iva é um numero
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0783"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf Double.IsInfinity(TXIVA.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0783"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            TXIVA.Focus()
            Return False
        ElseIf Not IsNumeric(CustoTotal.Text) Then 'Verificar se o custo com Iva é um numero
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        ElseIf Double.IsInfinity(CustoTotal.Text) Then ' Verificar se o custo com Iva é um numero
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        End If


        ' The work-order checks run only while CodOT is enabled, which VerificarBotoes decides.
        If CodOT.Enabled Then 'Se o código estiver activo é porque é para fazer a verificação
            If CodOT.Text.Trim = "<-->" Then 'Verificar se o codigo de OT foi preenchido
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0430"), MsgBoxStyle.Information, LoadString("F0020"))
                CodOT.Focus()
                Return False
            ElseIf CStr(CodOT.Tag) <> "" AndAlso (RegOT1.EstadoOT <> "EM" And RegOT1.EstadoOT <> "TM") Then 'Verificar se pode escrever custos numa OT em execução ou parada
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4433"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodOT.Focus()
                Return False
            ElseIf CStr(CodOT.Tag) <> "" AndAlso Not VerificarUtilizadorOT(Utilizador, CStr(CodOT.Tag), False) Then 'Verificar se tem autorização para efectuar registo numa determinada tarefa ou OT
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F2988"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodOT.Focus()
                Return False
            End If
        End If

        ' Object checks run only while the object field is enabled: it must be filled, and a
        ' chosen object must be active.
        If CodObjecto.Enabled And CodObjecto.Text.Trim = "<-->" Then 'verificar se o codigo de Objecto foi preenchido
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(LoadString("F1524"), MsgBoxStyle.Information, LoadString("F0020"))
            Else
                MsgBox(LoadString("F0193"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And CStr(CodObjecto.Tag) <> "" And RegObjecto.Activo = False Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(LoadString("F3141"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Else
                MsgBox(LoadString("F3140"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            End If
            CodObjecto.Focus()
            Return False
        ElseIf CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = "<-->" Then 'Verificar se meteu o centro de custo
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If CenCusto.Tag = "CenCusto" Then
                MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))  'É obrigatório preencher um Centro de Custo.
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020")) 'É obrigatório preencher um Cliente.
            End If
            CodCenCusto.Focus()
            Return False
        ElseIf CenCusto.Tag = "CenCusto" AndAlso CStr(CodCenCusto.Tag) <> "" AndAlso RegCentroCusto.Inactivo Then
            TB1.SelectedIndex = 0
            Application.DoEvents()

            MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodCenCusto.Focus()
            Return False
        End If


        ' The cost document's currency must match the currency of the chosen cost centre or
        ' client, depending on which mode CenCusto.Tag selects.
        If GBDocCusto.Enabled Then
            If CenCusto.Tag = "CenCusto" Then
                If Not VerificarDocumentoCustoMoeda(CodIntDocCusto, CodIntCadap, RegCentroCusto.CodMoeda) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            ElseIf CenCusto.Tag = "Cliente" Then
                If Not VerificarDocumentoCustoMoeda(CodIntDocCusto, CodIntCadap, RegCliente.CodMoeda) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4245"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            End If
        End If


        If CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0314"), MsgBoxStyle.Information, LoadString("F0020"))
            CodRubrica.Focus()
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "Verificar Botões"

    ''' <summary>
    ''' Keeps the work order, the object and the cost centre mutually exclusive. A chosen work order
    ''' disables the object and centre; otherwise a chosen object disables the work order and
    ''' centre; with neither chosen, all three are enabled.
    ''' </summary>
    Public Sub VerificarBotoes()
        If CodOT.Text <> "" And CodOT.Text <> "<-->" Then
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = False
            Objecto.Enabled = False
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
        ElseIf CodObjecto.Text <> "" And CodObjecto.Text <> "<-->" Then
            CodOT.Enabled = False
            OT.Enabled = False
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
        Else
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = True
            CenCusto.Enabled = True

            ' With nothing chosen, a Shift+Tab keystroke keeps the focus where it is. Otherwise
            ' the focus moves forward: from CodOT to the Objecto button, and from CodObjecto to
            ' the CenCusto button.
            If Key = (Keys.Shift Or Keys.Tab) Then Exit Sub

            If ControlFocus = CodOT.Name Then
                CenCusto.State = System.Windows.Forms.VisualStyles.PushButtonState.Normal
                Objecto.Focus()
            ElseIf ControlFocus = CodObjecto.Name Then
                CenCusto.Focus()
            End If
        End If
    End Sub

#End Region

#Region "Verificar Documento de Custo"

    ''' <summary>
    ''' Looks up an existing cost document by document type, reference and supplier. If found, it
    ''' fills the internal codes, description and references from the first row, with nulls becoming
    ''' empty strings. The codes are cleared first, so a lookup that finds nothing leaves them empty
    ''' for ValidarDados.
    ''' </summary>
    Public Sub VerificarDocumentoCusto()
        Dim StrSql As String = String.Empty
        Dim DocPermitirAlterar As Boolean = False

        CodIntDocCusto = "" ' Código interno do documento de custo
        CodDocumentoCusto = "" ' Código do documento de custo

        ' Values are passed through FixString before being placed in the query text.
        StrSql = "SELECT CodGastos, CodDocCst, DscGastos, CodRef01_, CodRef02_ FROM Gastos " & _
                 "WHERE CodTipMov = '" + FixString(CodTipoDocumento.Tag) + "' AND " & _
                       "CodRefere = '" + FixString(RefDocumento.Text) + "' AND " & _
                       "CodForNcd = '" + FixString(CodFornecedor.Tag) + "'"

        DS = BDSelect(StrSql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                ' If reading the row fails partway, the values already assigned stay set and
                ' DocPermitirAlterar remains False.
                Try
                    With DS.Tables(0).Rows(0)
                        CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                        CodDocumentoCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")
                        DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                        Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                        Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                        DocPermitirAlterar = True
                    End With
                Catch ex As Exception
                End Try
            End If
        End If

        ' Empties the shared dataset's tables after the row has been read.
        DS.Clear()

        ' The description and reference fields are editable only when TipoCusto is on,
        ' VerificarCORC passes and no existing document was found. A found document locks them.
        If Propriedades.TipoCusto = True And VerificarCORC(Utilizador, False) Then
            DscDocCusto.Enabled = Not DocPermitirAlterar
            Ref01.Enabled = Not DocPermitirAlterar
            Ref02.Enabled = Not DocPermitirAlterar
        Else
            DscDocCusto.Enabled = False
            Ref01.Enabled = False
            Ref02.Enabled = False
        End If
    End Sub

#End Region

#End Region

End Class
