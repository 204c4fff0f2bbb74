' Backs a dialog for editing or adding an "other" cost record, which may be tied to a cost
' document, a work order (OT), an object and a cost centre or client. OK_Click routes by the
' form's Tag to the matching save or insert routine after access checks. The Abrir* methods pick
' the record from a calling form's list and read it. The Carregar* methods fill the lookup fields
' from each control's Tag and cascade: OT loads object, object loads cost centre or client, and
' those set the currency labels. TXIVA handlers keep CustoTotal equal to the cost plus the VAT
' rate.
Imports ObsaRen.Parametros
Imports GalteTra

Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' When the documents list holds focus, OK opens the selected file instead of saving;
        ' TB1_SelectedIndexChanged and AbrirRegistoDocumento put focus back on the list so this
        ' branch is taken.
        If LVDocumentos.Focused = True Then
            If LVDocumentos.SelectedItems.Count <> 0 Then
                AbrirRegistoDocumento()
            End If
        Else
            ' OK is disabled and the wait cursor shown for the whole save so a second click cannot
            ' start a second save; both are restored at the end even when a branch sets
            ' DialogResult.
            OK.Focus()
            OK.Enabled = False
            Cursor = Cursors.WaitCursor
            'Abrir Documentos Cabimento de Custo-Item Cabimento de Custo---------------------------------------------------------------------------
            If Tag = "AbrirDocItemCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                If Aplicar.Enabled Then
                    If GravarDocItemCusto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
            '--------------------------------------------------------------------------------------------------------------------------
            If Tag = "AbrirItemCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
            '----------------------------------------------------------------------------------------------------------------------
            If Tag = "AbrirRegisto" AndAlso Funções.VerificarAcesso(Utilizador, "PAR010", True) Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
            '--------------------------------------------------------------------------------------------------------------------------
            If Tag = "AbrirRegistoOT" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
            '--------------------------------------------------------------------------------------------------------------------------
            If Tag = "IncluirDocItemCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                If IncluirDocItemCusto() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            '---------------------------------------------------------------------------------------------------------------------------
            If Tag = "IncluirItemCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                If IncluirRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            '--------------------------------------------------------------------------------------------------------------------------
            If Tag = "IncluirRegisto" AndAlso Funções.VerificarAcesso(Utilizador, "PAR010", True) Then
                If IncluirRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            '------------------------------------------------------
            If Tag = "IncluirRegistoOT" AndAlso Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
                If IncluirRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            If Tag = "RepetirDocItemCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                If IncluirDocItemCusto() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            If Tag = "RepetirItemCusto" AndAlso VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                If IncluirRegisto() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            ' Reached on success and failure alike; when DialogResult was set, the modal form
            ' closes after this handler returns.
            OK.Enabled = True
            Cursor = Cursors.Default
        End If

    End Sub

    Private Sub OT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OT.Click

        SeleccionarOT()
        CodOT.Focus()

    End Sub

    Private Sub RefDocumento_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefDocumento.LostFocus

        ' The cost-document check runs only in edit mode, not while the form is being filled.
        If Alterar Then VerificarDocumentoCusto()

    End Sub

    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click

        SeleccionarRubrica()
        CodRubrica.Focus()

    End Sub

    Private Sub TB1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB1.SelectedIndexChanged

        ' Index 2 is the third tab. Focusing its list makes OK_Click treat OK as "open the
        ' selected document".
        If TB1.SelectedIndex = 2 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End If

    End Sub

    Private Sub TXIVA_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXIVA.GotFocus

        TXIVA.SelectAll()

    End Sub

    Private Sub TXIVA_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXIVA.KeyPress

        ' Each typed character is replaced by whatever ValidarNumero returns for it, so the filter
        ' decides what can enter the rate box.
        e.KeyChar = CChar(ValidarNumero(CStr(e.KeyChar)))

    End Sub

    Private Sub TXIVA_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXIVA.LostFocus

        With TXIVA
            ' TXIVA is a combo box. An empty rate falls back to the list item that exactly matches
            ' the default VAT rate in ToDecimal format. The total is recomputed here because
            ' TextChanged only recalculates while the box has focus. Example: Custo.Tag 100 and
            ' rate 23 give 100 * (1 + 23 / 100) = 123.
            If .Text = "" Then
                .SelectedIndex = .FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal())
                If IsNumeric(TXIVA.Text) And IsNumeric(Custo.Tag) Then
                    CustoTotal.Tag = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
                    CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
                End If
            End If
            '---------------------------------------------
            If IsNumeric(.Text) Then .Text = CDbl(.Text).ToDecimal()
        End With

    End Sub

    Private Sub TXIVA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXIVA.TextChanged

        ' The Focused test limits recalculation and enabling Aplicar to the user's own edits, not
        ' text set by code while loading.
        If Alterar And TXIVA.Focused Then
            ' Aplicar stays disabled for a locked record or an archived cost document, even though
            ' the total still updates.
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            If IsNumeric(TXIVA.Text) And IsNumeric(Custo.Tag) Then
                CustoTotal.Tag = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
            ElseIf IsNumeric(Custo.Tag) Then
                CustoTotal.Tag = Custo.Tag
            End If
            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
        End If

    End Sub

    Public Sub AbrirDocItemCusto()

        ' The selected item's Tag carries a one-character prefix before the numeric code, e.g.
        ' "X42" gives CodReg 42. A selected item is required; SelectedItems(0) fails on an empty
        ' selection.
        CodReg = CInt(RegDocCusto.ListView.SelectedItems(0).Tag.ToString().Substring(1))
        LerItemCusto()

    End Sub

    Public Sub AbrirItemCusto()

        ' Same prefix-stripping as AbrirDocItemCusto, but taken from the main form's list, and the
        ' record is read with LerRegisto.
        CodReg = CInt(Principal.ListView.SelectedItems(0).Tag.ToString().Substring(1))
        LerRegisto()

    End Sub

    Public Sub AbrirRegisto()

        With RegOutros.ListView
            ' Reg is the zero-based list position and TotalReg the item count, shown one-based:
            ' the third of ten items reads "3 / 10". The Tag here is the bare numeric code, with
            ' no prefix.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            CodReg = CInt(.SelectedItems(0).Tag)
        End With
        LerRegisto()

    End Sub

    Public Sub AbrirRegistoDocumento()

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                ' The item text is a file path. Process.Start opens it with the shell's associated
                ' program; a start failure only shows a message.
                If IO.File.Exists(.SelectedItems(0).Text) Then
                    Try
                        System.Diagnostics.Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        MsgBox(LoadString("F1007"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    End Try
                Else
                    MsgBox(LoadString("F0669"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                End If
            Else
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            ' Focus returns to the list in every case, so the next OK press keeps opening
            ' documents rather than saving.
            .Select()
            .Focus()
        End With

    End Sub

    Public Sub AbrirRegistoOT()

        With RegOT.LV6
            ' Same positioning logic as AbrirRegisto, using the work-order form's list and
            ' LerRegistoOT.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            CodReg = CInt(.SelectedItems(0).Tag)
        End With
        LerRegistoOT()

    End Sub

    'Calcular nr e codigo de registo
    Public Sub CalcularCodRegisto()

        Dim str As String = String.Empty
        ' Cod starts at 1, which is what is used when automatic numbering is off or the query
        ' returns no rows.
        Dim Cod As Integer = 1
        If RegOutroItemAuto = True And RegOutroItemSeq = False Then
            ' Per-document mode: numbers are counted among the type-'O' rows of the current cost
            ' document only.
            str = "SELECT UltAptReg, CodAptReg FROM Cadap WHERE CodTipReg = 'O' AND CodGastos = '" + FixString(CodIntDocCusto) + "'"
            Using Reader As DataSet = BDSelect(str)
                If Reader.Tables.Count <> 0 AndAlso Reader.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Starts one past the row count and moves up once for each row whose code
                        ' collides. Example: rows with codes 1 and 3 belonging to other records
                        ' give Cod 3, which the second row bumps to 4. A row whose UltAptReg is
                        ' CodReg, or is null, hands over its own code and ends the loop, so an
                        ' existing record keeps its number.
                        Cod = Reader.Tables(0).Rows.Count + 1
                        For Each row As DataRow In Reader.Tables(0).Rows
                            If row.IsNull("CodAptReg") = False AndAlso IsNumeric(row("CodAptReg")) Then
                                If row.IsNull("UltAptReg") = False AndAlso CInt(row("UltAptReg")) <> CodReg Then
                                    If Cod = CInt(row("CodAptReg")) Then Cod += 1
                                Else
                                    Cod = CInt(row("CodAptReg")) : Exit For
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                Reader.Clear()
            End Using
        ElseIf RegOutroItemAuto = True And RegOutroItemSeq = True Then
            ' Global sequential mode: the next number is the highest UltCodSrv of all type-'O'
            ' rows plus one, regardless of cost document.
            str = "SELECT TOP 1 UltCodSrv FROM Cadap WHERE CodTipReg = 'O' AND NOT UltCodSrv IS NULL ORDER BY UltCodSrv DESC"
            Using Reader As DataSet = BDSelect(str)
                If Reader.Tables.Count <> 0 AndAlso Reader.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Reader.Tables(0).Rows(0).IsNull("UltCodSrv") = False Then Cod = CInt(Reader.Tables(0).Rows(0)("UltCodSrv")) + 1
                    Catch ex As Exception
                    End Try
                End If
                Reader.Clear()
            End Using
        End If
        With CodRegisto
            ' The Tag keeps the unpadded integer; the Text is zero-padded to RegOutroItemNumSeq
            ' digits, e.g. 7 with 3 digits shows "007". Values outside 1 to 7 leave the Text
            ' unchanged.
            .Tag = Cod
            Select Case RegOutroItemNumSeq
                Case 1 : .Text = Cod.ToString("0")
                Case 2 : .Text = Cod.ToString("00")
                Case 3 : .Text = Cod.ToString("000")
                Case 4 : .Text = Cod.ToString("0000")
                Case 5 : .Text = Cod.ToString("00000")
                Case 6 : .Text = Cod.ToString("000000")
                Case 7 : .Text = Cod.ToString("0000000")
            End Select
        End With

    End Sub

    Public Sub CarregarCentroCusto()

        Dim Incluir As Boolean = False
        With RegCentroCusto
            ' The cost centre is fetched only when the box is empty or holds a code other than the
            ' one cached in RegCentroCusto. Incluir records that a fetch happened.
            If String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCenCusto Then
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
                ' A logged-in entity code restricts the lookup to that entity; otherwise the
                ' user's scope is used.
                If LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
                End If
                Incluir = True
            End If
            ' The Tag is rewritten with the code the loader settled on, and inactive centres are
            ' shown in grey.
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText) : CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
            ' The centre's own currency is shown only when it has one and the local currency is
            ' set and differs from the global one; otherwise the default Moeda label is used.
            If .CodMoeda <> "" AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                LBMoedaCusto.Text = .CodMoeda : LBMoedaTotal.Text = .CodMoeda
            Else
                LBMoedaCusto.Text = Moeda : LBMoedaTotal.Text = Moeda
            End If
            ' RegMoeda gets the centre's currency and rate only after a new fetch, so redisplaying
            ' the same centre does not overwrite it.
            If Incluir = True Then RegMoeda.CodMoeda = .CodMoeda : RegMoeda.Valor = .VlrMoeda
        End With

    End Sub

    Public Sub CarregarCliente()

        Dim Incluir As Boolean = False
        With RegCliente
            ' Mirrors CarregarCentroCusto: the client code shares the CodCenCusto box, with
            ' CenCusto.Tag telling which kind it holds. Clients are always shown in the normal
            ' colour.
            If String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCliente Then
                RegCliente.CodCliente = CodCenCusto.Tag
                If LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Utilizador)
                End If
                Incluir = True
            End If
            CodCenCusto.ForeColor = SystemColors.WindowText : CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
            If .CodMoeda <> "" AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                LBMoedaCusto.Text = .CodMoeda : LBMoedaTotal.Text = .CodMoeda
            Else
                LBMoedaCusto.Text = Moeda : LBMoedaTotal.Text = Moeda
            End If
            If Incluir = True Then Me.RegMoeda.CodMoeda = .CodMoeda : Me.RegMoeda.Valor = .VlrMoeda
        End With

    End Sub

    Public Sub CarregarDocumentoCusto()

        ' -1 marks "no UltRqcEnc", so a stored value of -1 is treated as absent.
        Dim UltRqcEnc As Integer = -1
        Dim Str As String = String.Empty
        Dim Valores(1) As Functions.Param
        Dim Carregados As Boolean = False
        Str = "SELECT CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_, UltRqcEnc FROM Gastos WHERE CodGastos = '" + FixString(CodIntDocCusto) + "'"
        Using Reader As DataSet = BDSelect(Str)
            If Reader.Tables.Count <> 0 AndAlso Reader.Tables(0).Rows.Count <> 0 Then
                Try
                    With Reader.Tables(0).Rows(0)
                        ' RefDocumento is set before CarregarFornecedor runs, so the
                        ' VerificarDocumentoCusto call it may make sees the new reference.
                        CodDocCusto.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "") : CarregarTipoDocumento()
                        RefDocumento.Text = If(.IsNull("CodRefere") = False, .Item("CodRefere"), "")
                        ' The description comes from the cost document and is locked; when
                        ' AlterarTexto is set, it is also copied into the record's own
                        ' description.
                        DscDocCusto.Text = If(.IsNull("DscGastos") = False, .Item("DscGastos"), "") : DscDocCusto.Enabled = False
                        If AlterarTexto = True Then DscRegisto.Text = DscDocCusto.Text
                        CodFornecedor.Tag = If(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "") : CarregarFornecedor()
                        Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                        Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                        UltRqcEnc = If(.IsNull("UltRqcEnc") = False, .Item("UltRqcEnc"), -1)
                    End With
                    Carregados = True
                Catch ex As Exception
                    Dim ErroG As New Erro
                    ErroG.Produto = Principal.Produto
                    ErroG.CodErro.Text = ex.Message
                    ' A read error is shown in the error dialog and leaves Carregados False, so
                    ' the fields are cleared below.
                    ErroG.ShowDialog()
                End Try
            End If
            Reader.Clear()
        End Using
        ' Adds a GastosEnc link row for this document and UltRqcEnc only when none exists yet, so
        ' repeated loads do not duplicate it. When the query returns no table, nothing is
        ' inserted.
        If Carregados = True And UltRqcEnc <> -1 Then
            Str = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" + FixString(CodIntDocCusto) + "' AND UltRqcEnc = " + CStr(UltRqcEnc)
            Using Reader As DataSet = BDSelect(Str)
                If Reader.Tables.Count <> 0 AndAlso Reader.Tables(0).Rows.Count = 0 Then
                    Valores(0).Campo = "CodGastos" : Valores(0).Tipo = DbType.String : Valores(0).Valor = CodIntDocCusto
                    Valores(1).Campo = "UltRqcEnc" : Valores(1).Tipo = DbType.Double : Valores(1).Valor = UltRqcEnc
                    BDInserir("GastosEnc", Valores)
                End If
                Reader.Clear()
            End Using
        End If
        ' No matching document (or a failed read) clears every header field and unlocks the
        ' description for manual entry.
        If Carregados = False Then
            CodDocCusto.Tag = "" : CarregarTipoDocumento()
            RefDocumento.Text = ""
            DscDocCusto.Text = "" : If AlterarTexto = True Then DscRegisto.Text = ""
            DscDocCusto.Enabled = True
            CodFornecedor.Tag = "" : CarregarFornecedor()
            Ref01.Text = ""
            Ref02.Text = ""
        End If

    End Sub

    Public Sub CarregarFornecedor()

        With RegFornecedor
            ' The supplier code is normalised to what the loader returns. In edit mode the
            ' cost-document check is re-run, as when leaving RefDocumento.
            .CodFornecedor = CodFornecedor.Tag
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor : CodFornecedor.Text = .Texto.ToUpper
            If Alterar = True Then VerificarDocumentoCusto()
        End With

    End Sub

    Public Sub CarregarObjecto()

        With RegObjecto
            .CodObjecto = CodObjecto.Tag
            ' The login entity type picks the lookup scope: "I" for a cost centre, "E" for a
            ' client, otherwise the user's own scope.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto : CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' The object's entity type decides whether the shared box holds a cost centre or a
            ' client. VerificarOrigem runs only when that kind actually changes, and it runs
            ' before the code is loaded.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then CenCusto.Tag = "CenCusto" : VerificarOrigem()
                CodCenCusto.Tag = .CodCenCusto : CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then CenCusto.Tag = "Cliente" : VerificarOrigem()
                CodCenCusto.Tag = .CodCliente : CarregarCliente()
            End If
            CodSistema = .CodSistema
            If Alterar = True Then VerificarBotões()
        End With

    End Sub

    Public Sub CarregarOT()

        ' Loading a work order loads its object first, which fills centre or client and
        ' CodSistema. The work order's own values are then applied on top, so they take
        ' precedence.
        With RegOT1
            .CodOT = CodOT.Tag
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT1, "I", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT1, "E", LoginEntidade.CodeText)
            Else
                Funções.CarregarOT(RegOT1, Utilizador)
            End If
            CodOT.Tag = .CodOT : CodOT.Text = .Texto.ToUpper
            ' Known work-order state codes map to localized text; any other code leaves the state
            ' label blank.
            Select Case .EstadoOT
                Case "PR" : EstadoOT.Text = LoadString("F0417")
                Case "EM" : EstadoOT.Text = LoadString("F0418")
                Case "TM" : EstadoOT.Text = LoadString("F0419")
                Case "HI" : EstadoOT.Text = LoadString("F2943")
                Case "NR" : EstadoOT.Text = LoadString("F2349")
                Case Else : EstadoOT.Text = ""
            End Select
            CodObjecto.Tag = .CodObjecto : CarregarObjecto()
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then CenCusto.Tag = "CenCusto" : VerificarOrigem()
                CodCenCusto.Tag = .CodCenCusto : CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then CenCusto.Tag = "Cliente" : VerificarOrigem()
                CodCenCusto.Tag = .CodCliente : CarregarCliente()
            End If
            CodSistema = .CodSistema
            If Alterar = True Then VerificarBotões()
        End With

    End Sub

    Public Sub CarregarRubrica()

        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            ' Reads the cost heading into RegRubrica and writes back its normalised code and
            ' upper-case text.
            Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica : CodRubrica.Text = .Texto.ToUpper
        End With

    End Sub

    Public Sub ActualizarDocumentoCusto()
        ' When the record moved from the cost document held in CodIntDocCustoBD to another one,
        ' both totals are refreshed: the old document first, then the new one.
        If CodIntDocCusto = CodIntDocCustoBD Then
            ActualizarValorDocumentoCusto(CodIntDocCusto)
        Else
            ActualizarValorDocumentoCusto(CodIntDocCustoBD)
            ActualizarValorDocumentoCusto(CodIntDocCusto)
        End If
    End Sub

End Class
