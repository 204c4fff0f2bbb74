' Supports a form for entering a cost line with its date, net and total amounts, percentage rate,
' supplier, object, work order, cost center or client and rubric. Each selection method opens a
' shared picker dialog held by Principal. On OK it stores the chosen key in a control's Tag and
' calls a Carregar loader, which fills the form and the Reg* records that ValidarDados later
' reads. The two currency methods keep Custo and CustoTotal consistent through the rate in TXIVA.
' The form's Tag must hold a mode string before VerificarAcesso or ValidarDados runs, because both
' branch on it.
Option Explicit On

Imports WindowsControl
Imports ObsaRen

Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

#Region "Selecção de Dados"

    ''' <summary>
    ''' Opens the shared cost-document picker with supplier and inactive-item options switched off.
    ''' The flags are reset on every call because the dialog object persists in Principal and keeps
    ''' whatever the last caller set. ObjPrincipal tells which control the user confirmed from: a
    ''' tree node carries a document type, and a list row carries a document's internal code.
    ''' SelectedItems.Item(0) and SelectedNode assume the dialog only returns OK with something
    ''' selected.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()
        With Principal.SelDocumentosCusto
            .NaoFornecedor = False
            .VaiParaInactivo = False
            '-----------------------
            .ShowDialog()
            ' Lets pending paint and input messages run after the modal dialog closes, before the
            ' loader repopulates the form.
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                If .ObjPrincipal = CType(.TVParam, TreeView).Name Then
                    CodDocCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                    CarregarTipoDocumento()
                Else
                    ' Reloads only when a different document was picked, so reconfirming the
                    ' current document leaves the form untouched.
                    If CodIntDocCusto <> CType(.LVParam, ListView).SelectedItems.Item(0).Tag Then
                        CodIntDocCusto = CStr(CType(.LVParam, ListView).SelectedItems.Item(0).Tag)
                        CarregarDocumentoCusto()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-supplier picker. It is preselected with the current supplier only when
    ''' CodFornecedor.Tag already holds one.
    ''' </summary>
    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            '-----------------------
            If CodFornecedor.Tag <> "" Then .Item = CStr(CodFornecedor.Tag)
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' Compares against the loaded supplier record rather than the Tag, so choosing the
                ' supplier already loaded skips CarregarFornecedor.
                If Me.RegFornecedor.CodFornecedor <> CType(.LVParam, ListView).SelectedItems.Item(0).Text Then
                    CodFornecedor.Tag = CType(.LVParam, ListView).SelectedItems.Item(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens a new currency converter seeded with Custo's text and the form's currency. If the user
    ''' confirms a numeric result, it writes that result to Custo and derives CustoTotal from the
    ''' rate. The dialog is read-only when Custo is disabled.
    ''' </summary>
    Public Sub SeleccionarMoedaCusto()
        Dim frm As New ConversorMoeda
        With frm
            ' Places the dialog 20 pixels below Custo's top-left screen corner, shifted left by a
            ' quarter of the dialog's own width.
            .Location = New Point(CInt(Custo.PointToScreen(Point.Empty).X - (frm.Width / 4)), Custo.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = Me.RegMoeda.CodMoeda
            .CodMoeda.Valor = Me.RegMoeda.Valor
            .Valor = Custo.Text
            If Custo.Enabled = True Then .RegBloqueado = False Else .RegBloqueado = True
            .ShowDialog()
            If .DialogResult = DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) Then
                    ' Tag keeps the raw numeric text and Text is what is shown. The later
                    ' conversions read Tag.
                    Custo.Tag = .ValorFinal.Text
                    Custo.Text = .ValorFinal.Text
                    ' Example: Custo 100 with TXIVA 23 gives 100 × (1 + 23/100) = 123. If TXIVA is
                    ' not numeric, the total simply equals the cost.
                    If IsNumeric(TXIVA.Text) Then CustoTotal.Tag = CType(Custo.Tag, Double) * (1 + CType(TXIVA.Text, Double) / 100) Else CustoTotal.Tag = Custo.Tag
                    CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal
                    ' Aplicar is only enabled when the form is not locked and the linked cost
                    ' document is not archived.
                    If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
                End If
            End If
        End With
        ' The converter is created on each call, so it is disposed here, and focus returns to the
        ' field it was opened from.
        frm.Dispose()
        Custo.Focus()
    End Sub
    ''' <summary>
    ''' Mirror of SeleccionarMoedaCusto for the total field: the confirmed total is written to
    ''' CustoTotal and the net cost is derived back from it.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()
        Dim frm As New ConversorMoeda
        With frm
            .Location = New Point(CInt(CustoTotal.PointToScreen(Point.Empty).X - (frm.Width / 4)), CustoTotal.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = Me.RegMoeda.CodMoeda
            .CodMoeda.Valor = Me.RegMoeda.Valor
            .Valor = CustoTotal.Text
            If CustoTotal.Enabled = True Then .RegBloqueado = False Else .RegBloqueado = True
            .ShowDialog()
            If .DialogResult = DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) Then
                    CustoTotal.Tag = .ValorFinal.Text
                    CustoTotal.Text = .ValorFinal.Text
                    ' Reverses the rate. Example: total 123 with TXIVA 23 gives 123 / 1.23 = 100.
                    ' If TXIVA is not numeric, the cost equals the total.
                    If IsNumeric(TXIVA.Text) Then Custo.Tag = CType(CustoTotal.Tag, Double) / (1 + CType(TXIVA.Text, Double) / 100) Else Custo.Tag = CustoTotal.Tag
                    Custo.Text = CType(Custo.Tag, Double).ToDecimal
                    If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
                End If
            End If
        End With
        frm.Dispose()
        CustoTotal.Focus()
    End Sub

    ''' <summary>
    ''' Single-object picker. Unlike the supplier picker, it reloads even if the same object is
    ''' chosen again.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            '-----------------------
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems.Item(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single work-order picker. The chosen code goes to CodOT.Tag and CarregarOT fills RegOT1,
    ''' whose state ValidarDados checks later.
    ''' </summary>
    Public Sub SeleccionarOT()
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            '-----------------------
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodOT.Tag = CType(.LVParam, ListView).SelectedItems.Item(0).Text
                CarregarOT()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-rubric picker restricted by RubApontamento. It is preselected through Nível1 when a
    ''' rubric is already set, and the result is read from the tree's selected node.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CStr(CodRubrica.Tag)
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub
#End Region

#Region "Validar dados"
    ''' <summary>
    ''' Returns False at the first failing rule. Each failure shows a message by resource key,
    ''' usually switches TB1 to its first tab, and focuses the offending field. The cost-document
    ''' block runs only while GBDocCusto is enabled. The cost-line rules form one ElseIf chain, so
    ''' only one of them can fail per call. The document currency and rubric checks still run when
    ''' the chain passes.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Msg As String = String.Empty

        'DOCUMENTO DE CUSTO
        If GBDocCusto.Enabled = True Then
            'VERIFICAR SE EXISTE LICENÇA !
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then
                ' A missing license ends validation silently here. VerificarCORC is called with
                ' True, which the other checks in this file pair with showing its own message.
                Return False
            End If

            ' A document cannot be validated without a default currency configured globally.
            If Principal.MoedaGlobal = "" Then 'SE NÃO EXISTIR MOEDA DEFAULT
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F4242"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            ' "<-->" is the text these code fields show when nothing is selected. Either an empty
            ' Tag or that text counts as missing.
            If CodDocCusto.Tag = String.Empty Or CodDocCusto.Text.Trim = "<-->" Then  'Tem que ter um Documento
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            If RefDocumento.Text.Trim = "" Then  'Tem que ter uma Referência
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0773"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            If DscDocCusto.Text.Trim = "" Then  'Tem que ter uma Descrição
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DscDocCusto.Focus()
                Return False
            End If

            If CodFornecedor.Text.Trim = "<-->" Then  'Tem que ter um Fornecedor
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0774"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodFornecedor.Focus()
                Return False
            End If

            ' Checks that the current user may use this cost document, identified by
            ' CodIntDocCusto. It is passed False, unlike the license call.
            If Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, False) = False Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F5010"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            ' An archived cost document can no longer receive entries.
            If Funções.VerificarDocumentoCustoArquivado(CodIntDocCusto) = True Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3645"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If
        End If

        'Item de CUSTO
        If CodRegisto.Text.Trim = "" Then  'Tem que ter um Código!
            ' The cost-line chain begins here: code, description, date, amounts and rate, work
            ' order, object, cost center or client.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0895"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRegisto.Focus()
            Return False

        ElseIf DscRegisto.Text.Trim = "" Then  'Tem que ter uma Descrição!
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0896"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscRegisto.Focus()
            Return False

        ElseIf Data.DateValue = "" Then  'Tem que ter Data
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf IsDate(Data.DateValue) = False Then  'Tem que ter Data
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf Not String.IsNullOrEmpty(CStr(CodObjecto.Tag)) AndAlso CDate(Data.DateValue) < RegObjecto.DatObjecto Then
            'CONTROLO DE DATAS DOS OBJECTOS
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                ' Reached when an object is set and the entry date is earlier than the object's
                ' own date. The message key depends on Principal.Produto, and the object's date is
                ' appended in the configured format. This branch keeps the current tab.
                Msg = Funções.LoadString("F2212") & " " & Environment.NewLine & RegObjecto.CodObjecto & " - (" & RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ")."
            Else
                Msg = Funções.LoadString("F2211") & " " & Environment.NewLine & RegObjecto.CodObjecto & " - (" & RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ")."
            End If
            MsgBox(Msg, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf Now.Date < CDate(Data.DateValue) Then  'Não pode ser posterior à data actual !
            ' Entries dated after today are rejected. Today itself is accepted, because Now.Date
            ' has no time part.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2014"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

        ElseIf Not IsNumeric(Custo.Text) Then
            ' Custo, TXIVA and CustoTotal each get two checks: the text must be numeric, and its
            ' Double conversion must not be infinite. Each field reuses one message for both
            ' checks.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Custo.Focus()
            Return False

        ElseIf Double.IsInfinity(CType(Custo.Text, Double)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Custo.Focus()
            Return False

        ElseIf Not IsNumeric(TXIVA.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            TXIVA.Focus()
            Return False

        ElseIf Double.IsInfinity(CType(TXIVA.Text, Double)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            TXIVA.Focus()
            Return False

        ElseIf Not IsNumeric(CustoTotal.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False

        ElseIf Double.IsInfinity(CType(CustoTotal.Text, Double)) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False

        ElseIf CodOT.Enabled = True AndAlso CodOT.Text.Trim = "<-->" Then  'Tem que ter uma Ordem de Trabalho
            ' Work-order rules apply only while CodOT is enabled: a work order must be chosen,
            ' RegOT1.EstadoOT must be "EM" or "TM", and the user must have access to that order.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodOT.Focus()
            Return False

        ElseIf CodOT.Enabled = True AndAlso Not String.IsNullOrEmpty(CStr(CodOT.Tag)) AndAlso (RegOT1.EstadoOT <> "EM" And RegOT1.EstadoOT <> "TM") Then  'Em abertura OU Em Manutenção
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4433"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodOT.Focus()
            Return False

        ElseIf CodOT.Enabled = True AndAlso Not String.IsNullOrEmpty(CStr(CodOT.Tag)) AndAlso Funções.VerificarUtilizadorOT(Principal.Utilizador, CStr(CodOT.Tag), False) = False Then  'Acesso à OrdemTrabalho
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2988"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodOT.Focus()
            Return False

        ElseIf CodObjecto.Enabled = True And CodObjecto.Text.Trim = "<-->" Then  'Tem que ter um objecto
            ' Object rules apply only while CodObjecto is enabled: one must be chosen and the
            ' loaded record must be active. The message key varies by product.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            CodObjecto.Focus()
            Return False

        ElseIf CodObjecto.Enabled = True And Not String.IsNullOrEmpty(CStr(CodObjecto.Tag)) And RegObjecto.Activo = False Then 'Objecto bloqueado
            ' RegObjecto.Activo is only consulted when CodObjecto.Tag holds a code.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F3141"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F3140"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
            CodObjecto.Focus()
            Return False

        ElseIf Me.Tag <> "AbrirRegistoOT" And Me.Tag <> "IncluirRegistoOT" Then
            ' The cost center or client is skipped in the two work-order modes of Me.Tag.
            ' CenCusto.Tag decides which kind of target is expected and which message is shown. A
            ' Tag that is neither value still fails, but without a message.
            If CodCenCusto.Text = String.Empty Or CodCenCusto.Text = "" Or CodCenCusto.Text = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
                CodCenCusto.Focus()
                Return False
            End If

            ' Inactivity is only checked for cost centers, using the RegCentroCusto record loaded
            ' for CodCenCusto.
            If CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CStr(CodCenCusto.Tag)) AndAlso RegCentroCusto.Inactivo = True Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F5066"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If
        End If

        'IMPUTAÇÃO PARA DOC. CUSTO
        If GBDocCusto.Enabled = True Then
            ' For document entries, the currency of the chosen cost center or client must exist on
            ' the document. The check passes CodIntDocCusto and CodReg. No check is made when
            ' CenCusto.Tag is neither value.
            If CenCusto.Tag = "CenCusto" Then
                'Verificação da existencia da Moeda do Centro Custo no Documento
                If Funções.VerificarDocumentoCustoMoeda(CodIntDocCusto, CodReg, RegCentroCusto.CodMoeda) = False Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4245"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If

            ElseIf CenCusto.Tag = "Cliente" Then
                'Verificação da existencia da Moeda do Cliente no Documento
                If Funções.VerificarDocumentoCustoMoeda(CodIntDocCusto, CodReg, RegCliente.CodMoeda) = False Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4245"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                End If
            End If
        End If

        'VERIFICAÇÃO DA RUBRICA
        If CodRubrica.Text.Trim() = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then  'Tem que ter uma Rubrica
            ' The rubric is required in every mode. Trim() and Trim are the same call, so the
            ' first two comparisons test the same thing.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRubrica.Focus()
            Return False

        Else
            ' Only reached when every earlier rule passed.
            Return True
        End If
    End Function
#End Region

#Region "Verificar Acesso"
    ''' <summary>
    ''' Maps the mode string in Me.Tag to a permission check. The six DocItemCusto and ItemCusto
    ''' modes (Abrir, Incluir, Repetir) require the license plus CST001. AbrirRegisto and
    ''' IncluirRegisto require PAR010. AbrirRegistoOT and IncluirRegistoOT require MAN001. Any other
    ''' Tag denies access.
    ''' </summary>
    Public Function VerificarAcesso() As Boolean
        'VERIFICAÇÃO DE LICENÇA PARA CUSTOS
        If Me.Tag = "AbrirDocItemCusto" Then
            ' OrElse stops at a failed license, so the access check and its message are skipped in
            ' that case.
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False OrElse Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then
                Return False
            End If
            Return True

        ElseIf Me.Tag = "AbrirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False OrElse Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "AbrirRegisto" Then
            ' Plain register modes need no license, only the PAR010 permission.
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "AbrirRegistoOT" Then
            ' Work-order register modes need the MAN001 permission instead.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "IncluirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False OrElse Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "IncluirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False OrElse Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "IncluirRegisto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "IncluirRegistoOT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "RepetirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False OrElse Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then
                Return False
            Else
                Return True
            End If

        ElseIf Me.Tag = "RepetirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False OrElse Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then
                Return False
            Else
                Return True
            End If

        Else
            ' An unrecognised or empty mode is refused without showing a message.
            Return False
        End If
    End Function

#End Region

End Class
