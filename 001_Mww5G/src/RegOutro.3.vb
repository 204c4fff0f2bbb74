' Configures one form for viewing, adding or repeating a cost record, according to the mode string
' that the caller stores in Me.Tag. The Load handler first loads the localized captions and works
' out whether the imputation target is a cost centre or a client. It then sets up the documents
' list and runs the branch for the current mode, which either opens an existing record or prepares
' a fresh or repeated one. Aplicar_Click saves under the same mode strings after licence and
' access checks; in the inclusion modes it then resets the fields so the next record can be
' entered without closing the form. The Alterar flag and each code box's Tag tie the edit handlers
' together: Tag holds the resolved code that the Carregar... lookups use, and Alterar keeps
' programmatic resets from re-enabling Aplicar.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices
Imports GalteTra.BaseDeDados.SQL
Imports WinCtrl.WindowsControl
Imports VB = Microsoft.VisualBasic

Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

#Region "Métodos"
    ''' <summary>
    ''' Ficheiros must be assigned first, because the document-folder check further down reads its
    ''' CopiarDocumentos and PastaDocumentos members.
    ''' </summary>
    Private Sub RegOutro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ficheiros = Propriedades.Ficheiros

        ' A non-empty MoedaGlobal overrides the currency from the properties, and the chosen value
        ' is shown in both the cost and total currency labels.
        If MoedaGlobal = "" Then Moeda = Propriedades.UnidadeMonetária Else Moeda = MoedaGlobal

#Region "Carregar Idioma"
        With Funções
            TBRegisto.Text = .LoadString("F0112") ' Registo
            GBDocCusto.Text = .LoadString("F0041") ' Documento de Custo
            DocCusto.Text = .LoadString("F0069") ' Documento
            LBRefDocumento.Text = .LoadString("F0767") & ":" ' Referência do Documento
            LBDscDocCusto.Text = .LoadString("F0012") & ":" ' Descrição
            Fornecedor.Text = .LoadString("F0013") ' Entidade
            LBRef01.Text = .LoadString("F0087") & ":" ' Ref. 1
            LBRef02.Text = .LoadString("F0088") & ":" ' Ref. 2
            GBItem.Text = .LoadString("F0102") ' Item
            LBCódigo.Text = .LoadString("F0102") & ":" ' Código
            LBDescrição.Text = .LoadString("F0137") & ":" ' Descrição
            LBData.Text = .LoadString("F0104") & ":" ' Data
            LBCusto.Text = .LoadString("F0128") & ":" ' Custo
            LBMoedaCusto.Text = Moeda
            LBIVA.Text = .LoadString("F0138") & " %:" ' IVA
            LBCustoTotal.Text = .LoadString("F0672") & ":" ' Custo Total
            LBMoedaTotal.Text = Moeda
            GBImputação.Text = .LoadString("F0049") ' Imputação
            OT.Text = .LoadString("F0050") ' Ordem de Trabalho
            LBEstadoOT.Text = .LoadString("F0095") & ":" ' Estado
            ' The products "AWW" and "AWWE" use a different caption for the object button than
            ' every other product.
            If Produto = "AWW" Or Produto = "AWWE" Then  ' Objecto
                Objecto.Text = .LoadString("F0617")
            Else
                Objecto.Text = .LoadString("F0051")
            End If
            ' Skipped in both OT modes, where the imputation block is later disabled by
            ' DesactivarImputação. Otherwise LoginEntidade.Tag picks the target: "" or "CenCusto"
            ' gives a cost centre and "Cliente" gives a client. If the login entity has a code,
            ' the split button is hidden and that code is preloaded into CodCenCusto.Tag so the
            ' later Carregar... call resolves it. Any other LoginEntidade.Tag value leaves
            ' CenCusto.Tag untouched here.
            If Me.Tag <> "AbrirRegistoOT" And Me.Tag <> "IncluirRegistoOT" Then
                If LoginEntidade.Tag = "" Or LoginEntidade.Tag = "CenCusto" Then
                    Me.CenCusto.Tag = "CenCusto"
                    Me.CenCusto.Text = .LoadString("F0052") ' Centro de Custo
                    If LoginEntidade.CodeText <> "" Then
                        CenCusto.ShowSplit = False
                        CodCenCusto.Tag = LoginEntidade.CodeText
                    End If
                End If
                If LoginEntidade.Tag = "Cliente" Then
                    Me.CenCusto.Tag = "Cliente"
                    Me.CenCusto.Text = .LoadString("F0053") ' Cliente
                    If LoginEntidade.CodeText <> "" Then
                        CenCusto.ShowSplit = False
                        CodCenCusto.Tag = LoginEntidade.CodeText
                    End If
                End If
            End If
            Rubrica.Text = .LoadString("F0054") ' Rubrica de Custo
            TBObservações.Text = .LoadString("F0134") ' Observações
            OK.Text = .LoadString("F0075") ' OK
            Cancelar.Text = .LoadString("F0076") ' Cancelar
            Aplicar.Text = .LoadString("F0011") ' Aplicar

            TBDocumentos.Text = .LoadString("F0224") ' Documentos
            CenCustoMenuItem.Text = .LoadString("F0141") ' Abrir Centro de Custo
            ClienteMenuItem.Text = .LoadString("F0053") ' Cliente
            IncluirDocumentoMenuItem.Text = .LoadString("F0047") ' Incluir Documento
            AbrirDocumentoMenuItem.Text = .LoadString("F0086") ' Abrir Documento
            ExcluirDocumentoMenuItem.Text = .LoadString("F0089") ' Excluir Documento
        End With
#End Region

        ' With automatic record codes the user cannot type the code; CalcularCodRegisto fills it
        ' in the inclusion and repetition paths.
        If RegOutroItemAuto = True Then CodRegisto.Enabled = False

        ' Only the SQL engine raises the description limit to 2500 characters; other engines keep
        ' the limit set in the designer.
        If MotorBD = "SQL" Then DscRegisto.MaxLength = 2500

        With ToolTip
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047")) ' Incluir Documento
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086")) ' Abrir Documento
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089")) ' Excluir Documento
        End With

#Region "LISTVIEW"
        ' A single description column, sorted ascending as plain text through the CSDocumentos
        ' comparer (Data and Numeric both False, column 0), and then resized by RedimListView.
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 675, HorizontalAlignment.Left) '  Descrição
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0 ' Documento
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
            Funções.RedimListView(LVDocumentos)
        End With
#End Region

        ' Only when document copying is on do the include-document button and menu item depend on
        ' the documents folder existing; when copying is off their enabled state is not touched
        ' here.
        If Ficheiros.CopiarDocumentos = True Then
            If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) = True Then
                IncluirDocumento.Enabled = True : IncluirDocumentoMenuItem.Enabled = True
            Else
                IncluirDocumento.Enabled = False : IncluirDocumentoMenuItem.Enabled = False
            End If
        End If

        ' The IVA combo must be filled before the inclusion branches below, because they compute
        ' CustoTotal from TXIVA.Text.
        Funções.CarregarIVACadap(TXIVA) ' Carregar ComboBox IVA

        ' The mode branches are separate If blocks compared against the single Me.Tag string, so
        ' at most one runs. The opening modes hide record navigation, load the record, disable OK
        ' when it is locked or its cost document is archived, and leave Aplicar off until
        ' something is edited.
        If Me.Tag = "AbrirDocItemCusto" Then
            Me.Text = Funções.LoadString("F0112") ' Registo
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            GBDocCusto.Enabled = False
            AbrirDocItemCusto()
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirItemCusto" Then
            Me.Text = Funções.LoadString("F0112") ' Registo
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            AbrirItemCusto()
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirRegisto" Then
            Me.Text = Funções.LoadString("F0112") ' Registo
            Me.CenCusto.Tag = "CenCusto"
            Me.CenCusto.Text = Funções.LoadString("F0052") ' Centro de Custo
            ' The cost-document group is disabled when TipoCusto is off or the CORC licence check
            ' (called with False as its second argument) fails.
            If Propriedades.TipoCusto = False Or Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then GBDocCusto.Enabled = False
            AbrirRegisto()
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirRegistoOT" Then
            Me.Text = Funções.LoadString("F0112") ' Registo
            If Propriedades.TipoCusto = False Or Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then GBDocCusto.Enabled = False
            DesactivarImputação()
            AbrirRegistoOT()
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirDocItemCusto" Then
            Me.Text = Funções.LoadString("F0894") 'Inclusão de Registo
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            ' The identifiers are reset to -1 and empty before CalcularCodRegisto, so keys from a
            ' previously opened record cannot carry over into the new one.
            CodReg = -1
            CodIntDocCustoBD = ""
            CodRegistoBD = -1
            DocCustoArquivado = False
            GBDocCusto.Enabled = False
            CalcularCodRegisto()
            ' Tag keeps the raw document value and Text the formatted one; the total relies on
            ' implicit string-to-number conversion. Example: ValorDocumento 100 and TXIVA "23"
            ' give CustoTotal.Tag = 100 * (1 + 23 / 100) = 123.
            Custo.Tag = ValorDocumento ' TAG = VALOR TOTAL DO DOCUMENTO
            Custo.Text = ValorDocumento.ToDecimal
            CustoTotal.Tag = Custo.Text * (1 + TXIVA.Text / 100) ' IVA
            CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal
            With Me.RegMoeda
                .CodMoeda = Moeda
                .Valor = 1
            End With
            If Me.CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            Else
                If Me.CenCusto.Tag = "Cliente" Then CarregarCliente()
            End If
            CodRubrica.Tag = Propriedades.RubOutros
            CarregarRubrica()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirItemCusto" Then
            Me.Text = Funções.LoadString("F0894") ' Inclusão de Registo
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            CodReg = -1
            CodIntDocCustoBD = ""
            CodRegistoBD = -1
            DocCustoArquivado = False
            CalcularCodRegisto()
            ' New item costs are dated today; with a cost of 0, the IVA formula below always
            ' yields a total of 0, whatever the rate.
            Data.DateValue = Now.Date
            Custo.Tag = 0
            Custo.Text = CDbl(0).ToDecimal
            CustoTotal.Tag = Custo.Text * (1 + TXIVA.Text / 100) ' IVA
            CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal
            With Me.RegMoeda
                .CodMoeda = Moeda
                .Valor = 1
            End With
            If Me.CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            Else
                If Me.CenCusto.Tag = "Cliente" Then CarregarCliente()
            End If
            CodRubrica.Tag = Propriedades.RubOutros
            CarregarRubrica()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirRegisto" Then
            Me.Text = Funções.LoadString("F0894") ' Inclusão de Registo
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If Propriedades.TipoCusto = False Or Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then GBDocCusto.Enabled = False
            CodReg = -1
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodRegistoBD = -1
            CalcularCodRegisto()
            ' Unlike the item-cost modes, this mode sets the total to 0 directly instead of
            ' applying the IVA formula.
            Data.DateValue = Now.Date
            Custo.Tag = 0
            Custo.Text = CDbl(0).ToDecimal
            CustoTotal.Tag = 0
            CustoTotal.Text = CDbl(0).ToDecimal
            With Me.RegMoeda
                .CodMoeda = Moeda
                .Valor = 1
            End With
            If Me.CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            Else
                If Me.CenCusto.Tag = "Cliente" Then CarregarCliente()
            End If
            ' The object is preloaded only in the Parque module, and VerificarBotões is called
            ' only in this inclusion mode.
            If Modulo = "Parque" Then CarregarObjecto()
            CodRubrica.Tag = Propriedades.RubOutros
            CarregarRubrica()
            VerificarBotões()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirRegistoOT" Then
            Me.Text = Funções.LoadString("F0894") ' Inclusão de Registo
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If Propriedades.TipoCusto = False Or Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then GBDocCusto.Enabled = False
            CodReg = -1
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodRegistoBD = -1
            CalcularCodRegisto()
            ' The date defaults to today only when none was set beforehand, so a date already
            ' placed on the form is kept.
            If String.IsNullOrEmpty(Data.DateValue) Then Data.DateValue = Now.Date
            Custo.Tag = 0
            Custo.Text = CDbl(0).ToDecimal
            CustoTotal.Tag = 0
            CustoTotal.Text = CDbl(0).ToDecimal
            With Me.RegMoeda
                .CodMoeda = Moeda
                .Valor = 1
            End With
            ' In OT inclusion the imputation block is disabled, and only the cost heading is
            ' preloaded.
            DesactivarImputação()
            CodRubrica.Tag = Propriedades.RubOutros
            CarregarRubrica()
            Aplicar.Enabled = False
        End If

        ' The repetition modes prefill the form from an existing record through
        ' RepetirDocItemCusto or RepetirItemCusto. Unlike the other branches, they do not switch
        ' Aplicar off here.
        If Me.Tag = "RepetirDocItemCusto" Then
            Me.Text = Funções.LoadString("F2964") ' Repetir Registos
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            GBDocCusto.Enabled = False
            RepetirDocItemCusto()
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
        End If

        If Me.Tag = "RepetirItemCusto" Then
            Me.Text = Funções.LoadString("F2964") ' Repetir Registos
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            RepetirItemCusto()
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
        End If
    End Sub

    Private Sub AbrirDocumento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbrirDocumento.Click, AbrirDocumentoMenuItem.Click
        ' ABRIR DOCUMENTO
        AbrirRegistoDocumento()
    End Sub

    ''' <summary>
    ''' Every mode runs its save behind an access-code check. CST001 modes also need the CORC
    ''' licence check, here with True as the second argument; AbrirRegisto and IncluirRegisto use
    ''' PAR010, and the OT modes use MAN001. Aplicar is switched off only when the save returns
    ''' True, so a failed save leaves it available to retry.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' APLICAR AS ALTERAÇÕES
        Me.Cursor = Cursors.WaitCursor

        If Me.Tag = "AbrirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                    If GravarDocItemCusto() = True Then Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "AbrirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                    If GravarRegisto() = True Then Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "AbrirRegisto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) = True Then
                If GravarRegisto() = True Then Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirRegistoOT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If GravarRegisto() = True Then Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "IncluirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                    ' Alterar is set to False while the fields are reset, so the code boxes'
                    ' TextChanged handler does not turn Aplicar back on.
                    If IncluirDocItemCusto() = True Then
                        Alterar = False
                        CodReg = -1
                        If RegOutroItemAuto = True Then
                            CalcularCodRegisto()
                        Else
                            CodRegisto.Text = ""
                        End If
                        DscRegisto.Text = DscDocCusto.Text
                        ' The next line is prefilled with what remains of the document value.
                        ' Example: ValorDocumento 100 and Custo "30" leave 70. If Custo were 120,
                        ' the result would be -20, which is clamped to 0.
                        ValorDocumento = ValorDocumento - Custo.Text
                        If ValorDocumento < 0 Then ValorDocumento = 0
                        Custo.Tag = ValorDocumento : Custo.Text = ValorDocumento.ToDecimal
                        ' The total is recomputed from the new remaining cost and the IVA rate
                        ' still selected in TXIVA.
                        CustoTotal.Tag = Custo.Text * (1 + TXIVA.Text / 100) ' IVA
                        CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal
                        Observações.Text = "" : CodRegisto.Focus()
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                    If IncluirRegisto() = True Then
                        Alterar = False
                        CodReg = -1
                        If RegOutroItemAuto = True Then
                            CalcularCodRegisto()
                        Else
                            CodRegisto.Text = ""
                        End If
                        ' After an item-cost inclusion the description resets to the cost
                        ' document's description and both amounts return to 0 for the next entry.
                        DscRegisto.Text = DscDocCusto.Text
                        Custo.Tag = 0
                        Custo.Text = CDbl(0).ToDecimal
                        CustoTotal.Tag = 0
                        CustoTotal.Text = CDbl(0).ToDecimal
                        Observações.Text = "" : CodRegisto.Focus()
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirRegisto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) = True Then
                If IncluirRegisto() = True Then
                    Alterar = False
                    CodReg = -1
                    If RegOutroItemAuto = True Then
                        CalcularCodRegisto()
                    Else
                        CodRegisto.Text = ""
                    End If
                    ' These inclusion modes reset the form in the same way as the item-cost one: a
                    ' new or empty code, the document's description, zero amounts and empty notes.
                    DscRegisto.Text = DscDocCusto.Text
                    Custo.Tag = 0
                    Custo.Text = CDbl(0).ToDecimal
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal
                    Observações.Text = "" : CodRegisto.Focus()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        If Me.Tag = "IncluirRegistoOT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If IncluirRegisto() = True Then
                    Alterar = False
                    CodReg = -1
                    If RegOutroItemAuto = True Then
                        CalcularCodRegisto()
                    Else
                        CodRegisto.Text = ""
                    End If
                    DscRegisto.Text = DscDocCusto.Text
                    Custo.Tag = 0
                    Custo.Text = CDbl(0).ToDecimal
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal
                    Observações.Text = "" : CodRegisto.Focus()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        ' After repeating, only the code is recomputed, and only when codes are automatic. All
        ' other fields keep their values so the same data can be saved again; with manual codes
        ' CodRegisto keeps the previous text.
        If Me.Tag = "RepetirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                    If IncluirDocItemCusto() = True Then
                        Alterar = False
                        CodReg = -1
                        If RegOutroItemAuto = True Then
                            CalcularCodRegisto()
                        End If
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        If Me.Tag = "RepetirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                    If IncluirRegisto() = True Then
                        Alterar = False
                        CodReg = -1
                        If RegOutroItemAuto = True Then
                            CalcularCodRegisto()
                        End If
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Confirmation is asked only in the item-cost inclusion and repetition modes, and only
        ' while Aplicar is enabled, meaning there are unsaved edits. Yes returns Cancel; No sets
        ' None so the form stays open. When Aplicar is off in those modes, this handler sets no
        ' DialogResult.
        If Me.Tag = "IncluirItemCusto" Or Me.Tag = "RepetirItemCusto" Then
            If Aplicar.Enabled = True Then
                If MsgBox(Funções.LoadString("F1299"), vbYesNo + vbQuestion + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                End If
            End If
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' The button follows CenCusto.Tag and picks a cost centre or a client. Focus then returns to
    ''' the code box, whose GotFocus handler selects its text.
    ''' </summary>
    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        ' SELECCIONAR CENTRO DE CUSTO ou CLIENTE
        If Me.CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        Else
            If Me.CenCusto.Tag = "Cliente" Then SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' The menu items only switch the target type stored in CenCusto.Tag; VerificarOrigem handles
    ''' what follows from the switch.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        Me.CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        Me.CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    Private Sub CMDocumentos_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMDocumentos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' MENU CONTEXTUAL DOCUMENTOS
        NoRato = True
        CMDocumentos.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodDocCusto.KeyDown
        ' F4 opens the cost-document picker; the other code boxes use the same key for their own
        ' pickers.
        If e.KeyCode = Keys.F4 Then SeleccionarDocumentoCusto()
    End Sub

    ''' <summary>
    ''' One handler serves all six code boxes; DirectCast requires that each sender is a TextBox.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.GotFocus, CodFornecedor.GotFocus, CodCenCusto.GotFocus, CodObjecto.GotFocus, CodOT.GotFocus, CodRubrica.GotFocus
        '  SELECCIONA TEXTO EXISTENTE
        DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If Me.CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            Else
                If Me.CenCusto.Tag = "Cliente" Then SeleccionarCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty text clears the resolved code. If a code is already held and the text still starts
    ''' with it, the code is kept: Tag "CC01" with text "CC01 - Obras" stays "CC01". Otherwise the
    ''' typed text becomes the code, and the lookup for the current target type then runs.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then CodCenCusto.Tag = CodCenCusto.Text
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        If Me.CenCusto.Tag = "CenCusto" Then
            CarregarCentroCusto()
        Else
            If Me.CenCusto.Tag = "Cliente" Then CarregarCliente()
        End If
    End Sub

    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If Me.CenCusto.Tag = "CenCusto" Then If e.KeyChar = "" Then CodCenCusto.Tag = ""
    End Sub

    ''' <summary>
    ''' Runs only while Alterar is True, and enables Aplicar unless the record is locked or
    ''' archived. It also clears a code box's Tag once the text no longer starts with it: Tag "F01"
    ''' with text changed to "F0" clears the Tag, so a stale resolved code is not kept.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.TextChanged, CodFornecedor.TextChanged, CodCenCusto.TextChanged, CodObjecto.TextChanged, CodOT.TextChanged, CodRubrica.TextChanged
        If Alterar = True Then
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            Dim TB As System.Windows.Forms.TextBox = sender
            If Not TB.Tag Is Nothing Then If TB.Text.StartsWith(TB.Tag) = False Then TB.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Applies the same Tag rules as the cost-centre box, then reloads the document type from the
    ''' resolved code.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.LostFocus
        If CodDocCusto.Text = "" Then
            CodDocCusto.Tag = ""
        ElseIf CodDocCusto.Tag <> "" Then
            If CodDocCusto.Text.StartsWith(CodDocCusto.Tag) = False Then CodDocCusto.Tag = CodDocCusto.Text
        Else
            CodDocCusto.Tag = CodDocCusto.Text
        End If
        CarregarTipoDocumento()
    End Sub

    ''' <summary>
    ''' F4 opens the supplier/entity picker for this code box.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
    End Sub
#End Region

End Class
