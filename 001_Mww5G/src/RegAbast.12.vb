' Fills the cost-record form from one database row and lets the user pick related codes through
' shared selection dialogs. LerRegisto reads the row by the record key CodReg, and LerSaidaArmazem
' reads it by the movement key CodIntMovimento. Both join the record to its stock movement and its
' cost document, then copy each column into a control's Tag or a form field. Each code is followed
' at once by its Carregar loader, so the display follows the code. Both hold Alterar False while
' filling, then run LerDocumentos and CalcularUltimoRegisto. The Seleccionar methods open a dialog
' on Principal, write the chosen code back into the same Tag and call the same loaders.
Imports System.Data.OleDb
Imports ObsaRen.Component
Imports ObjectListView

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the record whose UltAptReg equals CodReg. The two LEFT JOINs mean a record with no
    ''' stock movement or no cost document still comes back, with those columns null.
    ''' </summary>
    Public Sub LerRegisto()
        Dim SQL As String = String.Empty
        Dim BloqueiaArtigo As Boolean = False

        ' Alterar stays False for the whole load and becomes True only at the end, after
        ' LerDocumentos and CalcularUltimoRegisto. It is also set True when no row is found or an
        ' exception is caught.
        Alterar = False
        SQL = "SELECT " &
            "Cadap.CodGastos, " &
            "Cadap.CodTipMov, " &
            "Cadap.CodRefere, " &
            "Cadap.CodForNcd, " &
            "Cadap.CodDocCst, " &
            "Cadap.UltMovMto, " &
            "Cadap.FlgArmaze, " &
            "Cadap.CodFunCnr, " &
            "Movimentos.CodArmaze, " &
            "Cadap.CodArtigo, " &
            "Movimentos.CodLotArt, " &
            "Cadap.CodObjeto, " &
            "Cadap.DatAptReg, " &
            "Cadap.QtdArtigo, " &
            "Cadap.QtdArtDev, " &
            "Cadap.CstArtigo, " &
            "Cadap.CstArtigoLoc, " &
            "Cadap.ObjRegAtu, " &
            "Cadap.ObjRegPar, " &
            "Cadap.ObjRegIni, " &
            "Cadap.ObjRegCon, " &
            "Cadap.CodTaxIva, " &
            "Cadap.ValIvaReg, " &
            "Cadap.ValIvaRegLoc, " &
            "Cadap.FlgTipEnt, " &
            "Cadap.CodCenCst, " &
            "Cadap.CodCliNte, " &
            "Cadap.CodConta_, " &
            "Cadap.ObsAptReg, " &
            "Gastos.FlgActivo, " &
            "Cadap.CodMoeda_, " &
            "Cadap.VlrMoeda_ " &
            "FROM ((Cadap " &
            "LEFT JOIN Movimentos ON " &
            "Cadap.UltAptReg = Movimentos.UltAptReg) " &
            "LEFT JOIN Gastos ON " &
            "Cadap.CodGastos = Gastos.CodGastos) " &
            "WHERE " &
            "Cadap.UltAptReg = " & CodReg

        ' When the query returns no table or no row, no field in the form is changed, but the
        ' documents and last-reading steps below still run.
        Using DBQuery As DataSet = BDSelect(SQL)
            If DBQuery.Tables.Count <> 0 AndAlso DBQuery.Tables.Item(0).Rows.Count <> 0 Then
                Try
                    With DBQuery.Tables.Item(0).Rows(0)
                        ' CodIntDocCustoBD keeps the cost document as loaded. CodIntDocCusto
                        ' starts equal to it and can later be replaced by
                        ' SeleccionarDocumentoCusto.
                        CodIntDocCustoBD = If(.IsNull("CodGastos") = False, .Item("CodGastos"), "")
                        CodIntDocCusto = CodIntDocCustoBD
                        CodDocCusto.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                        ' Each code goes into the control's Tag first and its loader runs right
                        ' after, so the loader reads the new code. The order (type, then supplier,
                        ' then VerificarDocumentoCusto) is kept as written.
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(.IsNull("CodRefere") = False, .Item("CodRefere"), "")
                        CodFornecedor.Tag = If(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "")
                        CarregarFornecedor()
                        VerificarDocumentoCusto()
                        CodDocumentoCusto = If(.IsNull("CodDocCst") = False, .Item("CodDocCst"), "")
                        ' A record without a movement gets -1 here. This is the same key that
                        ' LerSaidaArmazem filters on.
                        CodIntMovimento = If(.IsNull("UltMovMto") = False, .Item("UltMovMto"), -1)
                        ' FlgArmaze decides whether the item comes from a warehouse. It is passed
                        ' to DesactivarArtigo and also gates the warehouse and lot codes below,
                        ' which are left empty when it is False, even if the movement has values.
                        BloqueiaArtigo = If(.IsNull("FlgArmaze") = False, .Item("FlgArmaze"), False)
                        DesactivarArtigo(BloqueiaArtigo)
                        CodOperador.Tag = If(.IsNull("CodFunCnr") = False, .Item("CodFunCnr"), "")
                        CarregarFuncionario()
                        CodArmazem.Tag = If(BloqueiaArtigo AndAlso .IsNull("CodArmaze") = False, .Item("CodArmaze"), "")
                        CarregarArmazem()
                        CodObjecto.Tag = If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                        CarregarObjecto()
                        CodArtigo.Tag = If(.IsNull("CodArtigo") = False, .Item("CodArtigo"), "")
                        CarregarArtigo()
                        CodLote.Tag = If(BloqueiaArtigo AndAlso .IsNull("CodLotart") = False, .Item("CodLotArt"), "")
                        CarregarLote()
                        ' Date and time both come from DatAptReg, and a null date clears both.
                        Data.DateValue = If(.IsNull("DatAptReg") = False, CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        Hora.Text = If(.IsNull("DatAptReg") = False, CDate(.Item("DatAptReg")).ToString("HH:mm"), "")
                        RegTotal.Tag = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                        RegTotal.Text = FormatarNumero(CDbl(RegTotal.Tag))
                        ' With no stored partial reading, the partial falls back to the total's
                        ' displayed text, which CDbl then parses back to a number.
                        RegParcial.Tag = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), RegTotal.Text)
                        RegParcial.Text = FormatarNumero(CDbl(RegParcial.Tag))
                        ' QuantSaidaArmazem keeps the full issued quantity, while the displayed
                        ' quantity subtracts returns and never goes below zero. Issued 5 and
                        ' returned 2 shows 3; returned 7 gives -2 and shows 0.
                        QuantSaidaArmazem = If(.IsNull("QtdArtigo") = False, .Item("QtdArtigo"), 0)
                        Quantidade.Tag = QuantSaidaArmazem
                        Quantidade.Tag = CDbl(Quantidade.Tag) - CDbl(If(.IsNull("QtdArtDev") = False, .Item("QtdArtDev"), 0))
                        If CDbl(Quantidade.Tag) < 0 Then Quantidade.Tag = 0
                        Quantidade.Text = CDbl(Quantidade.Tag).ToDecimal
                        ' The local-currency columns are read only when a local currency is set
                        ' and differs from the global one; otherwise the base columns are used.
                        ' The same test chooses the total column below.
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            CustoUnitario.Tag = If(.IsNull("CstArtigoLoc") = False, .Item("CstArtigoLoc"), 0)
                            CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                        Else
                            CustoUnitario.Tag = If(.IsNull("CstArtigo") = False, .Item("CstArtigo"), 0)
                            CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                        End If
                        ' A rate that matches a list entry exactly selects that entry. A rate not
                        ' in the list is typed into the box so it still shows. A null rate leaves
                        ' the box as it was.
                        If .IsNull("CodTaxIva") = False Then
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            CustoTotal.Tag = If(.IsNull("ValIvaRegLoc") = False, .Item("ValIvaRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(.IsNull("ValIvaReg") = False, .Item("ValIvaReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If
                        ' FlgTipEnt "I" or "i" means a cost centre, and "E" or "e" means a client.
                        ' Null or any other value falls back to cost centre. VerificarOrigem runs
                        ' after the Tag is set and before the code is loaded.
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If
                        VerificarOrigem()
                        If CenCusto.Tag = "CenCusto" Then
                            ' CodCenCusto holds either a cost-centre code or a client code,
                            ' depending on CenCusto.Tag, and only the matching column and loader
                            ' are used.
                            CodCenCusto.Tag = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        ElseIf CenCusto.Tag = "Cliente" Then
                            CodCenCusto.Tag = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                            CarregarCliente()
                        End If
                        CodRubrica.Tag = If(.IsNull("CodConta_") = False, .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observações.Text = If(.IsNull("ObsAptReg") = False, .Item("ObsAptReg"), "")
                        ' The cost document counts as archived only when its FlgActivo is present
                        ' and False. A record with no joined cost document is not archived.
                        DocCustoArquivado = If(.IsNull("FlgActivo") = False AndAlso Not CBool(.Item("FlgActivo")), True, False)
                        Me.RegMoeda.CodMoeda = If(.IsNull("CodMoeda_") = False, .Item("CodMoeda_"), "")
                        ' A missing currency rate becomes 1.
                        Me.RegMoeda.Valor = If(.IsNull("VlrMoeda_") = False, .Item("VlrMoeda_"), 1)
                        ' Missing meter readings become Double.MaxValue rather than 0.
                        RegFParcial = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), Double.MaxValue)
                        RegFInicial = If(.IsNull("ObjRegIni") = False, .Item("ObjRegIni"), Double.MaxValue)
                        RegFContador = If(.IsNull("ObjRegCon") = False, .Item("ObjRegCon"), Double.MaxValue)
                    End With
                Catch ex As Exception
                    ' Any failure while filling shows its message in the error dialog. Fields
                    ' filled before the failing line keep their new values.
                    With New ObsaRen.Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DBQuery.Clear()
        End Using

        ' These run after the row is copied, so they see the loaded codes and readings.
        LerDocumentos()
        CalcularUltimoRegisto()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Performs the same load as LerRegisto but is keyed by the movement. It finds the record whose
    ''' UltMovMto equals CodIntMovimento, takes CodReg from that row, and loads the item through
    ''' CarregarArtigoArmazem.
    ''' </summary>
    Public Sub LerSaidaArmazem()
        Dim SQL As String = String.Empty
        Dim BloqueiaArtigo As Boolean = False

        Alterar = False
        SQL = "SELECT " &
            "Cadap.UltAptReg, " &
            "Cadap.CodGastos, " &
            "Cadap.CodTipMov, " &
            "Cadap.CodRefere, " &
            "Cadap.CodForNcd, " &
            "Cadap.CodDocCst, " &
            "Cadap.FlgArmaze, " &
            "Cadap.CodFunCnr, " &
            "Movimentos.CodArmaze, " &
            "Cadap.CodArtigo, " &
            "Movimentos.CodLotArt, " &
            "Cadap.CodObjeto, " &
            "Cadap.DatAptReg, " &
            "Cadap.QtdArtigo, " &
            "Cadap.QtdArtDev, " &
            "Cadap.CstArtigo, " &
            "Cadap.CstArtigoLoc, " &
            "Cadap.ObjRegAtu, " &
            "Cadap.ObjRegPar, " &
            "Cadap.ObjRegIni, " &
            "Cadap.ObjRegCon, " &
            "Cadap.CodTaxIva, " &
            "Cadap.ValIvaReg, " &
            "Cadap.ValIvaRegLoc, " &
            "Cadap.FlgTipEnt, " &
            "Cadap.CodCenCst, " &
            "Cadap.CodCliNte, " &
            "Cadap.CodConta_, " &
            "Cadap.ObsAptReg, " &
            "Gastos.FlgActivo, " &
            "Cadap.CodMoeda_, " &
            "Cadap.VlrMoeda_ " &
            "FROM ((Cadap " &
            "LEFT JOIN Movimentos ON " &
            "Cadap.UltAptReg = Movimentos.UltAptReg) " &
            "LEFT JOIN Gastos ON " &
            "Cadap.CodGastos = Gastos.CodGastos) " &
            "WHERE " &
            "Cadap.UltMovMto = " & CodIntMovimento

        Using DBQuery As DataSet = BDSelect(SQL)
            If DBQuery.Tables.Count <> 0 AndAlso DBQuery.Tables.Item(0).Rows.Count <> 0 Then
                Try
                    With DBQuery.Tables.Item(0).Rows(0)
                        ' When several records share one movement, only the first row returned is
                        ' used. A null key gives -1.
                        CodReg = If(.IsNull("UltAptReg") = False, .Item("UltAptReg"), -1)
                        CodIntDocCustoBD = If(.IsNull("CodGastos") = False, .Item("CodGastos"), "")
                        CodIntDocCusto = CodIntDocCustoBD
                        CodDocCusto.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(.IsNull("CodRefere") = False, .Item("CodRefere"), "")
                        CodFornecedor.Tag = If(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "")
                        CarregarFornecedor()
                        VerificarDocumentoCusto()
                        CodDocumentoCusto = If(.IsNull("CodDocCst") = False, .Item("CodDocCst"), "")
                        BloqueiaArtigo = If(.IsNull("FlgArmaze") = False, .Item("FlgArmaze"), False)
                        DesactivarArtigo(BloqueiaArtigo)
                        CodOperador.Tag = If(.IsNull("CodFunCnr") = False, .Item("CodFunCnr"), "")
                        CarregarFuncionario()
                        CodArmazem.Tag = If(BloqueiaArtigo AndAlso .IsNull("CodArmaze") = False, .Item("CodArmaze"), "")
                        CarregarArmazem()
                        CodObjecto.Tag = If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                        CarregarObjecto()
                        CodArtigo.Tag = If(.IsNull("CodArtigo") = False, .Item("CodArtigo"), "")
                        CarregarArtigoArmazem()
                        ' Unlike LerRegisto, the lot is filled whenever the column has a value,
                        ' whatever FlgArmaze says. The warehouse above is still gated by
                        ' FlgArmaze.
                        CodLote.Tag = If(.IsNull("CodLotart") = False, .Item("CodLotArt"), "")
                        CarregarLote()
                        Data.DateValue = If(.IsNull("DatAptReg") = False, CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        Hora.Text = If(.IsNull("DatAptReg") = False, CDate(.Item("DatAptReg")).ToString("HH:mm"), "")
                        RegTotal.Tag = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                        RegTotal.Text = FormatarNumero(CDbl(RegTotal.Tag))
                        RegParcial.Tag = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), RegTotal.Text)
                        RegParcial.Text = FormatarNumero(CDbl(RegParcial.Tag))
                        QuantSaidaArmazem = If(.IsNull("QtdArtigo") = False, .Item("QtdArtigo"), 0)
                        ' Here the displayed quantity is the full issued quantity, with no
                        ' subtraction of returned units.
                        Quantidade.Tag = QuantSaidaArmazem
                        Quantidade.Text = CDbl(Quantidade.Tag).ToDecimal
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            CustoUnitario.Tag = If(.IsNull("CstArtigoLoc") = False, .Item("CstArtigoLoc"), 0)
                            CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                        Else
                            CustoUnitario.Tag = If(.IsNull("CstArtigo") = False, .Item("CstArtigo"), 0)
                            CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                        End If
                        If .IsNull("CodTaxIva") = False Then
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            ' The total is the stored total with VAT, as CalcularCustoTotal works
                            ' it out. For example, 4 × 2.500 at 23 gives 12.3. A missing total
                            ' gives 0.
                            CustoTotal.Tag = If(.IsNull("ValIvaRegLoc") = False, .Item("ValIvaRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(.IsNull("ValIvaReg") = False, .Item("ValIvaReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If
                        VerificarOrigem()
                        If CenCusto.Tag = "CenCusto" Then
                            CodCenCusto.Tag = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        ElseIf CenCusto.Tag = "Cliente" Then
                            CodCenCusto.Tag = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                            CarregarCliente()
                        End If
                        CodRubrica.Tag = If(.IsNull("CodConta_") = False, .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observações.Text = If(.IsNull("ObsAptReg") = False, .Item("ObsAptReg"), "")
                        DocCustoArquivado = If(.IsNull("FlgActivo") = False AndAlso Not CBool(.Item("FlgActivo")), True, False)
                        Me.RegMoeda.CodMoeda = If(.IsNull("CodMoeda_") = False, .Item("CodMoeda_"), "")
                        Me.RegMoeda.Valor = If(.IsNull("VlrMoeda_") = False, .Item("VlrMoeda_"), 1)
                        RegFParcial = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), Double.MaxValue)
                        RegFInicial = If(.IsNull("ObjRegIni") = False, .Item("ObjRegIni"), Double.MaxValue)
                        RegFContador = If(.IsNull("ObjRegCon") = False, .Item("ObjRegCon"), Double.MaxValue)
                    End With
                Catch ex As Exception
                    With New ObsaRen.Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DBQuery.Clear()
        End Using

        LerDocumentos()
        CalcularUltimoRegisto()
        Alterar = True
    End Sub

#Region "Selecções"

    ''' <summary>
    ''' Opens the warehouse picker with the current code preselected. CarregarArmazem runs only when
    ''' the picked code differs from the current one.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With Principal.SelArmazens
            .Parametrização = False
            .ValidarArmazem = True
            If CodArmazem.Tag <> "" Then .Item = CodArmazem.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If CodArmazem.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                    CarregarArmazem()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Passes the current object code and text to the article picker, or empty values when no
    ''' object is set. The picked item's Tag becomes the article code.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        ' Pesquisa através de Objectos
        With Principal.SelArtigos
            .MultiArtigos = False
            .CodigoOT = "" ' Vem vazio para mostrar todos os artigos independentemente se foi utilizado na ordem de trabalho ou não
            .CodObjecto.Tag = If(String.IsNullOrEmpty(CType(CodObjecto.Tag, String)) = False, CodObjecto.Tag, "")
            .CodObjecto.Text = If(String.IsNullOrEmpty(CType(CodObjecto.Tag, String)) = False, CodObjecto.Text, "")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                CarregarArtigo()
            End If
        End With
    End Sub

    Public Sub SeleccionarArtigoArmazem()
        With Principal.SelArtigosArmazem
            .Armazem = CodArmazem.Tag
            ' SelArmazem is 0 when the form's Tag is "AbrirSaidaArmazem" or "IncluirSaidaArmazem",
            ' and 1 for any other Tag.
            .SelArmazem = If(Me.Tag = "AbrirSaidaArmazem" Or Me.Tag = "IncluirSaidaArmazem", 0, 1)
            .MultiArtigos = False
            .CodigoOT = "" ' Vem vazio para mostrar todos os artigos independentemente se foi utilizado na ordem de trabalho ou não
            .CódigoObjecto = If(String.IsNullOrEmpty(CType(CodObjecto.Tag, String)) = False, CodObjecto.Tag, "")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The warehouse is always replaced by the dialog's CodObjecto.Tag. The article
                ' comes from the main list's Tag or from the substitutes list's Text, depending on
                ' which list the dialog reports as principal. If it reports neither, the old
                ' article code stays but is still reloaded.
                CodArmazem.Tag = .CodObjecto.Tag
                CarregarArmazem()
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigoArmazem()
            End If
        End With
    End Sub

    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            ' The current code is passed as Nível1 so the tree opens on it, and the picked node's
            ' Tag becomes the new code.
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the client code into CodCenCusto.Tag. This is the same Tag that the load methods fill
    ''' with a client code when CenCusto.Tag is "Cliente".
    ''' </summary>
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' NaoFornecedor is the inverse of OPAplDirecta. A pick in the tree sets the document type. A
    ''' pick in the list sets the specific cost document and reloads it only when it differs from
    ''' CodIntDocCusto, leaving CodIntDocCustoBD as loaded.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()
        With Principal.SelDocumentosCusto
            .NaoFornecedor = Not OPAplDirecta.Checked
            .VaiParaInactivo = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If .ObjPrincipal = .TVParam.Name Then
                    CodDocCusto.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoDocumento()
                Else
                    If CodIntDocCusto <> .LVParam.SelectedItems(0).Tag Then
                        CodIntDocCusto = .LVParam.SelectedItems(0).Tag
                        CarregarDocumentoCusto()
                    End If
                End If
            End If
        End With
    End Sub

#End Region

End Class
