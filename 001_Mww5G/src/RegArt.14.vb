' Loads one stored cost record, chosen by CodReg, from Cadap (left-joined to Movimentos, Gastos
' and, in the OT reader, MestreArtigos) into the form's controls, fields and currency settings.
' Both readers set Alterar to False first and back to True only at the end, so anything that
' checks Alterar is held off while the controls are filled. Each code goes into a control's Tag
' just before the matching Carregar call runs. If an exception occurs while reading the row, an
' error dialog appears and the remaining assignments are skipped, but LerDocumentos still runs
' afterwards.
Imports System.ComponentModel
Imports System.Data.SqlClient

Imports System
Imports nsDec = WindowsControl


Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

#Region "Estruturas"

#End Region

#Region "Variaveis Globais"

#Region "Campos"

#End Region

#Region "Privadas"

#End Region

#End Region

#Region "Controlos"

#End Region

#Region "Leitura"

    ''' <summary>
    ''' Fills the whole form from the Cadap row for CodReg, including order, object, system and
    ''' imputation data, then updates the buttons or disables imputation depending on how the form
    ''' was opened.
    ''' </summary>
    Public Sub LerRegisto()
        Dim Sql As String = String.Empty
        Dim SaidaArmazem As Boolean = False

        Alterar = False

        ' The LEFT JOINs keep the Cadap row even when no Movimentos or Gastos row matches; those
        ' columns then come back null and fall to the defaults used below.
        Sql = "SELECT Cadap.CodGastos, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.CodDocCst, Cadap.DatAptReg, Cadap.UltMovMto, Cadap.UltRqcEnc, Cadap.FlgArmaze, Movimentos.CodFunCnr, Cadap.UltReqInt, Movimentos.CodArmaze, Cadap.ItmEncArt, Cadap.CodArtigo, Cadap.QtdArtigo, Movimentos.CodLotArt, Cadap.QtdArtDev, Cadap.CstArtigo, Cadap.CstArtigoLoc, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.ValIvaRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodSistem, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ FROM ((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) WHERE Cadap.UltAptReg = " & CStr(CodReg)

        Using Dados As DataSet = Funções.BDSelect(Sql)
            ' When no row matches, the controls keep whatever they held before, yet the steps
            ' after the Using block still run.
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    Dim Linha As DataRow = Dados.Tables(0).Rows(0)

                    ' Both fields are set to the same stored code, so they start out equal after a
                    ' read.
                    CodIntDocCustoBD = CStr(If(Not Linha.IsNull("CodGastos"), Linha("CodGastos"), ""))
                    CodIntDocCusto = CodIntDocCustoBD
                    CodDocCusto.Tag = If(Not Linha.IsNull("CodTipMov"), Linha("CodTipMov"), "")
                    CarregarTipoDocumento()
                    RefDocumento.Text = CStr(If(Not Linha.IsNull("CodRefere"), Linha("CodRefere"), ""))
                    CodFornecedor.Tag = If(Not Linha.IsNull("CodForNcd"), Linha("CodForNcd"), "")
                    CarregarFornecedor()
                    VerificarDocumentoCusto()
                    CodDocumentoCusto = CStr(If(Not Linha.IsNull("CodDocCst"), Linha("CodDocCst"), ""))
                    ' A null movement or order reference is stored as -1.
                    CodIntMovimento = CInt(If(Not Linha.IsNull("UltMovMto"), Linha("UltMovMto"), -1))
                    CodIntEncomenda = CInt(If(Not Linha.IsNull("UltRqcEnc"), Linha("UltRqcEnc"), -1))

                    ' FlgArmaze decides whether this is a warehouse exit; it drives
                    ' DesactivarArtigo and chooses whether employee, request and warehouse are
                    ' loaded or cleared.
                    SaidaArmazem = CBool(If(Not Linha.IsNull("FlgArmaze"), Linha("FlgArmaze"), False))
                    DesactivarArtigo(SaidaArmazem)

                    If SaidaArmazem Then
                        CodFuncionario.Tag = If(Not Linha.IsNull("CodFunCnr"), Linha("CodFunCnr"), "")
                        CarregarFuncionario()
                        ' The request number is zero-padded to seven digits, e.g. 42 becomes
                        ' "0000042"; null, -1 or 0 give an empty box.
                        PedArmazem.Text = If(Not Linha.IsNull("UltReqInt") AndAlso CInt(Linha("UltReqInt")) <> -1 AndAlso CInt(Linha("UltReqInt")) <> 0, CInt(Linha("UltReqInt")).ToString("0000000"), "")
                        CodArmazem.Tag = If(Not Linha.IsNull("CodArmaze"), Linha("CodArmaze"), "")
                        CarregarArmazem()
                    Else
                        ' For non-warehouse records the Tags are emptied before each Carregar
                        ' call, so no code left from a previous record is loaded.
                        CodFuncionario.Tag = ""
                        CarregarFuncionario()
                        PedArmazem.Text = ""
                        CodArmazem.Tag = ""
                        CarregarArmazem()
                    End If

                    ItemArtigo = CInt(If(Not Linha.IsNull("ItmEncArt"), Linha("ItmEncArt"), -1))
                    CodArtigo.Tag = If(Not Linha.IsNull("CodArtigo"), Linha("CodArtigo"), "")
                    CarregarArtigo()
                    ' A lot is only taken for warehouse exits; otherwise the lot Tag is empty.
                    CodLote.Tag = If(SaidaArmazem AndAlso Not Linha.IsNull("CodLotart"), Linha("CodLotArt"), "")
                    CarregarLote()

                    ' Date and time both come from DatAptReg; a null date leaves both empty.
                    Data.DateValue = If(Not Linha.IsNull("DatAptReg"), CDate(Linha("DatAptReg")).ToString(Propriedades.DateFormat), "")
                    Hora.Text = If(Not Linha.IsNull("DatAptReg"), CDate(Linha("DatAptReg")).ToString("HH:mm"), "")

                    ' QuantSaidaArmazem keeps the gross quantity, while the Tag holds the net
                    ' after returns, clamped at zero: 10 issued and 3 returned gives 7, and 2
                    ' issued and 5 returned gives 0.
                    QuantSaidaArmazem = CDbl(If(Not Linha.IsNull("QtdArtigo"), Linha("QtdArtigo"), 0))
                    Quantidade.Tag = If(Not Linha.IsNull("QtdArtigo"), Linha("QtdArtigo"), 0) - If(Not Linha.IsNull("QtdArtDev"), Linha("QtdArtDev"), 0)
                    If CDbl(Quantidade.Tag) < 0 Then
                        Quantidade.Tag = 0
                    End If
                    Quantidade.Text = CStr(Quantidade.Tag)

                    ' Local-currency columns are used only when a local currency is set and
                    ' differs from the global one; the unit cost is shown with three decimals,
                    ' e.g. 1234.5 as 1,234.500 with the current culture's separators.
                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                        CustoUnitario.Tag = If(Not Linha.IsNull("CstArtigoLoc"), Linha("CstArtigoLoc"), 0)
                        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                    Else
                        CustoUnitario.Tag = If(Not Linha.IsNull("CstArtigo"), Linha("CstArtigo"), 0)
                        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                    End If

                    ' An exactly matching tax entry is selected in the list; otherwise the rate is
                    ' typed into the box as text. A null rate leaves the combo unchanged.
                    If Not Linha.IsNull("CodTaxIva") Then
                        If TXIVA.FindStringExact(CDbl(Linha("CodTaxIva")).ToDecimal()) <> -1 Then
                            TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(Linha("CodTaxIva")).ToDecimal())
                        Else
                            TXIVA.Text = CDbl(Linha("CodTaxIva")).ToDecimal()
                        End If
                    End If

                    ' The stored total follows the same currency rule as the unit cost.
                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                        CustoTotal.Tag = If(Not Linha.IsNull("ValIvaRegLoc"), Linha("ValIvaRegLoc"), 0)
                        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
                    Else
                        CustoTotal.Tag = If(Not Linha.IsNull("ValIvaReg"), Linha("ValIvaReg"), 0)
                        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
                    End If

                    CodOT.Tag = If(Not Linha.IsNull("CodOrdClb"), Linha("CodOrdClb"), "")
                    CarregarOT()
                    ' The record is marked blocked only when the order loaded by CarregarOT has
                    ' state "HI".
                    RegBloqueado = RegOT1.EstadoOT = "HI"

                    CodObjecto.Tag = If(Not Linha.IsNull("CodObjeto"), Linha("CodObjeto"), "")
                    CarregarObjecto()
                    CodSistema = CStr(If(Not Linha.IsNull("CodSistem"), Linha("CodSistem"), ""))

                    ' FlgTipEnt "E" (any case) means a client; "I", null or any other value means
                    ' a cost centre. VerificarOrigem runs only after this Tag is set.
                    If Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString().ToUpper() = "I" Then
                        CenCusto.Tag = "CenCusto"
                    ElseIf Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString().ToUpper() = "E" Then
                        CenCusto.Tag = "Cliente"
                    Else
                        CenCusto.Tag = "CenCusto"
                    End If
                    VerificarOrigem()

                    ' The same control receives either the cost-centre code or the client code,
                    ' according to the Tag chosen above.
                    If CenCusto.Tag = "CenCusto" Then
                        CodCenCusto.Tag = If(Not Linha.IsNull("CodCenCst"), Linha("CodCenCst"), "")
                        CarregarCentroCusto()
                    ElseIf CenCusto.Tag = "Cliente" Then
                        CodCenCusto.Tag = If(Not Linha.IsNull("CodCliNte"), Linha("CodCliNte"), "")
                        CarregarCliente()
                    End If

                    CodRubrica.Tag = If(Not Linha.IsNull("CodConta_"), Linha("CodConta_"), "")
                    CarregarRubrica()
                    Observacoes.Text = CStr(If(Not Linha.IsNull("ObsAptReg"), Linha("ObsAptReg"), ""))
                    ' True only when a Gastos row was joined and its FlgActivo is false; a missing
                    ' Gastos row gives False.
                    DocCustoArquivado = Not Linha.IsNull("FlgActivo") AndAlso Not CBool(Linha("FlgActivo"))

                    Me.RegMoeda.CodMoeda = CStr(If(Not Linha.IsNull("CodMoeda_"), Linha("CodMoeda_"), ""))
                    ' A null exchange value defaults to 1.
                    Me.RegMoeda.Valor = CDbl(If(Not Linha.IsNull("VlrMoeda_"), Linha("VlrMoeda_"), 1))

                    Linha = Nothing
                Catch ex As Exception
                    ' The error dialog shows only the exception message; the fields assigned
                    ' before the failure keep their new values.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Dados.Clear()
        End Using

        ' When the form was opened with Tag "AbrirSaidaPedido", imputation is disabled instead of
        ' the buttons being updated.
        If Me.Tag = "AbrirSaidaPedido" Then
            DesactivarImputação()
        Else
            VerificarBotões()
        End If

        ' Runs whether or not a row was found, while Alterar is still False.
        LerDocumentos()

        Alterar = True
    End Sub

    ''' <summary>
    ''' Reads the same record as LerRegisto but also fetches the article's class, family and
    ''' sub-family. It skips order, object, system and imputation columns, and it does not update
    ''' buttons or imputation at the end.
    ''' </summary>
    Public Sub LerRegistoOT()
        Dim Sql As String = String.Empty
        Dim SaidaArmazem As Boolean = False

        Alterar = False

        ' The extra MestreArtigos join supplies the classification used in the materials-standard
        ' check below; a missing article gives nulls there.
        Sql = "SELECT Cadap.CodGastos, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.CodDocCst, Cadap.DatAptReg, Cadap.UltMovMto, Cadap.UltRqcEnc, Cadap.FlgArmaze, Movimentos.CodFunCnr, Cadap.UltReqInt, Movimentos.CodArmaze, Cadap.ItmEncArt, Cadap.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, Movimentos.CodLotArt, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CstArtigo, Cadap.CstArtigoLoc, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.ValIvaRegLoc, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ FROM (((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) WHERE Cadap.UltAptReg = " & CStr(CodReg)

        Using Dados As DataSet = Funções.BDSelect(Sql)
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    Dim Linha As DataRow = Dados.Tables(0).Rows(0)

                    CodIntDocCustoBD = CStr(If(Not Linha.IsNull("CodGastos"), Linha("CodGastos"), ""))
                    CodIntDocCusto = CodIntDocCustoBD
                    CodDocCusto.Tag = If(Not Linha.IsNull("CodTipMov"), Linha("CodTipMov"), "")
                    CarregarTipoDocumento()
                    RefDocumento.Text = CStr(If(Not Linha.IsNull("CodRefere"), Linha("CodRefere"), ""))
                    CodFornecedor.Tag = If(Not Linha.IsNull("CodForNcd"), Linha("CodForNcd"), "")
                    CarregarFornecedor()
                    VerificarDocumentoCusto()
                    CodDocumentoCusto = CStr(If(Not Linha.IsNull("CodDocCst"), Linha("CodDocCst"), ""))
                    CodIntMovimento = CInt(If(Not Linha.IsNull("UltMovMto"), Linha("UltMovMto"), -1))
                    CodIntEncomenda = CInt(If(Not Linha.IsNull("UltRqcEnc"), Linha("UltRqcEnc"), -1))

                    ' A linked order (CodIntEncomenda other than -1) forces the record to be
                    ' treated as a non-warehouse entry, whatever FlgArmaze holds.
                    If CodIntEncomenda <> -1 Then
                        SaidaArmazem = False
                    Else
                        SaidaArmazem = CBool(If(Not Linha.IsNull("FlgArmaze"), Linha("FlgArmaze"), False))
                    End If
                    DesactivarArtigo(SaidaArmazem)

                    If SaidaArmazem Then
                        CodFuncionario.Tag = If(Not Linha.IsNull("CodFunCnr"), Linha("CodFunCnr"), "")
                        CarregarFuncionario()
                        PedArmazem.Text = If(Not Linha.IsNull("UltReqInt") AndAlso CInt(Linha("UltReqInt")) <> -1 AndAlso CInt(Linha("UltReqInt")) <> 0, CInt(Linha("UltReqInt")).ToString("0000000"), "")
                        CodArmazem.Tag = If(Not Linha.IsNull("CodArmaze"), Linha("CodArmaze"), "")
                        CarregarArmazem()
                    Else
                        CodFuncionario.Tag = ""
                        CarregarFuncionario()
                        PedArmazem.Text = ""
                        CodArmazem.Tag = ""
                        CarregarArmazem()
                    End If

                    ItemArtigo = CInt(If(Not Linha.IsNull("ItmEncArt"), Linha("ItmEncArt"), -1))
                    CodArtigo.Tag = If(Not Linha.IsNull("CodArtigo"), Linha("CodArtigo"), "")
                    CarregarArtigo()

                    ' When the user has a materials standard and the article has a non-empty
                    ' class, family and sub-family, the record is locked unless
                    ' RegOT.UtilizadorNormaMateriais has an entry matching all three. The flag is
                    ' never reset to False here, so any earlier True remains.
                    If Principal.Utilizador.NroNormaMateriais <> 0 AndAlso Not Linha.IsNull("CodClasse") AndAlso Linha("CodClasse") <> "" AndAlso Not Linha.IsNull("CodFamLia") AndAlso Linha("CodFamLia") <> "" AndAlso Not Linha.IsNull("CodSubFml") AndAlso Linha("CodSubFml") <> "" AndAlso RegOT.UtilizadorNormaMateriais.FirstOrDefault(Function(Artigo As ObsaRen.Functions.MestreArtigos) Artigo.CodClasse = CStr(Linha("CodClasse")) AndAlso Artigo.CodFamilia = CStr(Linha("CodFamLia")) AndAlso Artigo.CodSubFamilia = CStr(Linha("CodSubFml"))) Is Nothing Then
                        RegBloqueadoLogin = True
                    End If

                    ' As in LerRegisto, the lot is only read for warehouse exits.
                    CodLote.Tag = If(SaidaArmazem AndAlso Not Linha.IsNull("CodLotart"), Linha("CodLotArt"), "")
                    CarregarLote()

                    Data.DateValue = If(Not Linha.IsNull("DatAptReg"), CDate(Linha("DatAptReg")).ToString(Propriedades.DateFormat), "")
                    Hora.Text = If(Not Linha.IsNull("DatAptReg"), CDate(Linha("DatAptReg")).ToString("HH:mm"), "")

                    QuantSaidaArmazem = CDbl(If(Not Linha.IsNull("QtdArtigo"), Linha("QtdArtigo"), 0))
                    ' Net quantity is computed as issued minus returned and clamped at zero, while
                    ' QuantSaidaArmazem keeps the gross figure.
                    Quantidade.Tag = If(Not Linha.IsNull("QtdArtigo"), Linha("QtdArtigo"), 0) - If(Not Linha.IsNull("QtdArtDev"), Linha("QtdArtDev"), 0)
                    If CDbl(Quantidade.Tag) < 0 Then
                        Quantidade.Tag = 0
                    End If
                    Quantidade.Text = CStr(Quantidade.Tag)

                    ' Local-currency cost columns apply only when a local currency exists and
                    ' differs from the global one.
                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                        CustoUnitario.Tag = If(Not Linha.IsNull("CstArtigoLoc"), Linha("CstArtigoLoc"), 0)
                        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                    Else
                        CustoUnitario.Tag = If(Not Linha.IsNull("CstArtigo"), Linha("CstArtigo"), 0)
                        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                    End If

                    ' The tax rate either selects the exact list entry or is placed as text; a
                    ' null rate changes nothing.
                    If Not Linha.IsNull("CodTaxIva") Then
                        If TXIVA.FindStringExact(CDbl(Linha("CodTaxIva")).ToDecimal()) <> -1 Then
                            TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(Linha("CodTaxIva")).ToDecimal())
                        Else
                            TXIVA.Text = CDbl(Linha("CodTaxIva")).ToDecimal()
                        End If
                    End If

                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                        CustoTotal.Tag = If(Not Linha.IsNull("ValIvaRegLoc"), Linha("ValIvaRegLoc"), 0)
                        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
                    Else
                        CustoTotal.Tag = If(Not Linha.IsNull("ValIvaReg"), Linha("ValIvaReg"), 0)
                        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
                    End If

                    CodRubrica.Tag = If(Not Linha.IsNull("CodConta_"), Linha("CodConta_"), "")
                    CarregarRubrica()
                    Observacoes.Text = CStr(If(Not Linha.IsNull("ObsAptReg"), Linha("ObsAptReg"), ""))
                    ' Marked archived only when a joined Gastos row has FlgActivo false.
                    DocCustoArquivado = Not Linha.IsNull("FlgActivo") AndAlso Not CBool(Linha("FlgActivo"))

                    Me.RegMoeda.CodMoeda = CStr(If(Not Linha.IsNull("CodMoeda_"), Linha("CodMoeda_"), ""))
                    ' Missing exchange value falls back to 1.
                    Me.RegMoeda.Valor = CDbl(If(Not Linha.IsNull("VlrMoeda_"), Linha("VlrMoeda_"), 1))
                Catch ex As Exception
                    ' On failure only the message is shown and the rest of the row is left unread.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Dados.Clear()
        End Using

        ' Loaded regardless of whether the query returned a row, before Alterar is turned back on.
        LerDocumentos()

        Alterar = True
    End Sub

#End Region

End Class
