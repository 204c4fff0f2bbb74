' Loads lookup records for the codes held in the form controls' Tag properties and keeps captions,
' colours, enabled states, costs and meter readings in step with them. Most loaders follow the
' same pattern. Each copies a Tag into a record object, has a shared loader fill it, and writes
' the normalised code back to Tag and the record's text, upper-cased, to Text. An Aloc flag
' records whether the code changed, so dependent values such as lot, unit cost or currency are
' reset only on a real change. The loaders call each other in chains: an object can pull in its
' operator, fuel article, cost centre or client and the previous reading, and a warehouse reloads
' the article and, for warehouse exits, the suggested cost document.
Imports ObsaRen
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports WindowsControl

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the readings that precede the entered date and time and derives the previous partial
    ''' reading from them. The three previous values start at zero, so they stay zero when no
    ''' earlier reading exists.
    ''' </summary>
    Sub CalcularUltimoRegisto()
        Dim SqlStmt As String = String.Empty
        Dim DefaultDate As New Date(1800, 1, 1)
        Dim UltimaData As DateTime = Nothing
        Dim CalculoTotal As Boolean = False

        RegAntContador = 0
        RegAntInicial = 0
        RegAntTotal = 0

        ' The date and time are validated before use, so an invalid entry leaves the filter empty
        ' and the query returns the newest reading of any date.
        If IsDate(Data.DateValue & " " & Me.Hora.Text) Then
            If Me.Data.DateValue & " " & Me.Hora.Text >= DefaultDate And Me.Data.DateValue & " " & Me.Hora.Text <= DateTime.MaxValue Then

                ' The comparison is strict, so a reading stored at exactly the entered moment is
                ' not counted as previous.
                SqlStmt = "AND DatAptReg < " & FData(Me.Data.DateValue & " " & Me.Hora.Text) & " "

                ' From the object's initial-reading date onwards, its own initial value and
                ' counter apply, and CalculoTotal stops the database row from replacing them.
                If Me.Data.DateValue & " " & Me.Hora.Text >= RegObjecto.DatRegInicial Then
                    RegAntInicial = RegObjecto.RegInicial
                    RegAntContador = RegObjecto.RegContador
                    CalculoTotal = True
                End If
            End If
        End If

        ' Only readings of type 'A' or 'F' for this object count, and descending DatAptReg with
        ' TOP 1 picks the newest one.
        SqlStmt = "SELECT TOP 1 ObjRegAtu, ObjRegIni, ObjRegCon FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & FixString(CodObjecto.Tag) & "' " & SqlStmt & "ORDER BY DatAptReg DESC"
        Using DsUltimoRegisto As DataSet = BDSelect(SqlStmt)
            If DsUltimoRegisto.Tables.Count <> 0 Then
                If DsUltimoRegisto.Tables(0).Rows.Count <> 0 Then
                    ' A failure while reading the row is ignored, so any value not yet read keeps
                    ' its zero or object-derived value.
                    Try
                        With DsUltimoRegisto.Tables(0).Rows(0)
                            RegAntTotal = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                            If Not CalculoTotal Then
                                RegAntInicial = If(Not .IsNull("ObjRegIni"), .Item("ObjRegIni"), 0)
                                RegAntContador = If(Not .IsNull("ObjRegCon"), .Item("ObjRegCon"), 0)
                            End If
                        End With
                    Catch Exp As Exception
                    End Try
                End If
            End If
            DsUltimoRegisto.Clear()
        End Using
        ' Worked example: a total of 1500, an initial value of 1000 and a counter of 200 give a
        ' previous partial of 1500 - 1000 + 200 = 700.
        RegAntParcial = RegAntTotal - RegAntInicial + RegAntContador

        ' The total is recomputed only while editing and while the date or time field has focus,
        ' which is when the previous reading can have changed.
        If Alterar And (Data.Focused Or Hora.Focused) Then
            If IsNumeric(RegParcial.Text) Then
                ' When the previous partial is below RegFParcial, the previous base is used,
                ' otherwise the RegF base; for example, an initial of 1000, a partial of 750 and a
                ' counter of 200 give 1000 + 750 - 200 = 1550.
                RegTotal.Tag = If(RegAntParcial < RegFParcial, RegAntInicial + CDbl(RegParcial.Text) - RegAntContador, RegFInicial + CDbl(RegParcial.Text) - RegFContador)
                ' Tag keeps the raw number for later arithmetic and Text shows the formatted form.
                RegTotal.Text = FormatarNumero(CDbl(RegTotal.Tag))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the warehouse only when none is loaded yet or the selected code differs, so repeated
    ''' calls with the same code do no lookup.
    ''' </summary>
    Sub CarregarArmazem()
        Dim Aloc As Boolean = False

        With RegArmazem
            If String.IsNullOrEmpty(.CodArmazem) _
            OrElse (.CodArmazem <> CodArmazem.Tag) Then
                .CodArmazem = CodArmazem.Tag
                Parametros.CarregarArmazem(RegArmazem, Utilizador, True)
                Aloc = True
            End If

            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper

            If Aloc Then
                ' Clearing the article code before reloading drops the previously chosen article
                ' whenever the warehouse changes.
                CodArtigo.Tag = ""
                CarregarArtigo()
            End If

            ' For warehouse exits, the cost document suggestion depends on the warehouse, so it is
            ' refreshed on every call.
            If OPSaidaArmazem.Checked Then
                CarregarDocumentoCustoSaidasArmazem()
            End If
        End With
    End Sub


    ''' <summary>
    ''' Loads the article without warehouse context, as used for direct application. Aloc is
    ''' computed before the record's code is overwritten.
    ''' </summary>
    Sub CarregarArtigo()
        Dim Aloc As Boolean = False

        With RegArtigo
            If .CodArtigo <> CodArtigo.Tag Then Aloc = True

            .CodArtigo = CodArtigo.Tag
            Funções.CarregarArtigo(RegArtigo, Utilizador)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper

            ' No stock figure is computed here, so the quantity tooltip is cleared rather than
            ' left showing another article's stock.
            ToolTip.SetToolTip(Quantidade, "")
            LBQuantidade.Text = LoadString("F0117") & If(.UndArtigo <> "", " (" & .UndArtigo & "):", ":")

            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)

            ' Lot controls are always disabled in this path, whatever the article's lot setting.
            LBLote.Enabled = False
            CodLote.Enabled = False
            Lote.Enabled = False

            ' Only a changed article resets the lot and takes the article's own cost, shown with
            ' three decimals, as the unit cost.
            If Aloc Then
                CodLote.Tag = ""
                CodLote.Text = ""
                CustoUnitario.Tag = .CstArtigo
                CustoUnitario.Text = .CstArtigo.ToString("#,##0.000")
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Warehouse-aware counterpart of CarregarArtigo: the article is loaded for the selected
    ''' warehouse, and its lot flag controls the lot fields.
    ''' </summary>
    Sub CarregarArtigoArmazem()
        Dim Aloc As Boolean = False

        With RegArtigo
            If .CodArtigo <> CodArtigo.Tag Then Aloc = True

            .CodArtigo = CodArtigo.Tag
            Funções.CarregarArtigoArmazem(RegArtigo, CodArmazem.Tag, Utilizador)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper

            LBQuantidade.Text = LoadString("F0117") & If(.UndArtigo <> "", " (" & .UndArtigo & "):", ":")

            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            ' Lot controls follow the article's lot setting only in edit mode, and are otherwise
            ' left as they were.
            If Alterar Then
                LBLote.Enabled = .Lotes
                CodLote.Enabled = .Lotes
                Lote.Enabled = .Lotes
            End If

            If Aloc Then
                CodLote.Tag = ""
                CodLote.Text = ""
                ' Stock and cost are computed as of the entered moment, by lot when the article
                ' uses lots and by warehouse otherwise. With an invalid date or time they are
                ' skipped and the tooltip keeps its old text.
                If IsDate(Data.DateValue & " " & Hora.Text) Then
                    If RegArtigo.Lotes Then
                        CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(.Existencia) & " " & .UndArtigo)
                End If
                ' The unit cost is refreshed from CstArtigo even when the date was invalid, in
                ' which case it holds the value from the loader.
                CalcularCustoArtigo(RegArtigo.CstArtigo)
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reloads when the code is empty or differs from the loaded one, so an empty code always
    ''' triggers a lookup. The login entity's code, when present, is passed instead of Utilizador.
    ''' </summary>
    Sub CarregarCentroCusto()
        Dim Aloc As Boolean = False

        With RegCentroCusto
            If String.IsNullOrEmpty(CodCenCusto.Tag) _
            OrElse CodCenCusto.Tag <> .CodCenCusto Then
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
                If LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
                End If
                Aloc = True
            End If
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper

            ' The record's currency is shown only when it has one, a local currency is set and it
            ' differs from the global one; otherwise the default Moeda is shown.
            LBMoedaUnitario.Text = If(.CodMoeda <> "" AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, .CodMoeda, Moeda)
            LBMoedaTotal.Text = If(.CodMoeda <> "" AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, .CodMoeda, Moeda)

            ' Only on a change are the currency code and rate copied into RegMoeda and, in edit
            ' mode, the unit cost recalculated with them.
            If Aloc Then
                RegMoeda.CodMoeda = .CodMoeda
                RegMoeda.Valor = .VlrMoeda
                If Alterar Then CalcularCustoArtigo(RegArtigo.CstArtigo)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as CarregarCentroCusto, but the CodCenCusto control holds a client code here and
    ''' the text colour is always reset to normal.
    ''' </summary>
    Sub CarregarCliente()
        Dim Aloc As Boolean = False

        With RegCliente
            If String.IsNullOrEmpty(CodCenCusto.Tag) _
            OrElse CodCenCusto.Tag <> .CodCliente Then
                RegCliente.CodCliente = CodCenCusto.Tag
                If LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Utilizador)
                End If
                Aloc = True
            End If
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper

            LBMoedaUnitario.Text = If(.CodMoeda <> "" AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, .CodMoeda, Moeda)
            LBMoedaTotal.Text = If(.CodMoeda <> "" AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, .CodMoeda, Moeda)

            If Aloc Then
                RegMoeda.CodMoeda = .CodMoeda
                RegMoeda.Valor = .VlrMoeda
                If Alterar Then CalcularCustoArtigo(RegArtigo.CstArtigo)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the cost-document fields from the Gastos row for CodIntDocCusto. Ok is set only after
    ''' every field is read, so an empty code, a missing row or a failure shown in the error dialog
    ''' all fall through to the reset below.
    ''' </summary>
    Sub CarregarDocumentoCusto()
        Dim SqlStmt As String = String.Empty
        Dim Ok As Boolean = False

        If Not String.IsNullOrEmpty(CodIntDocCusto) Then
            SqlStmt = "SELECT CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_ FROM Gastos WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'"
            Using DsExecUnica As DataSet = BDSelect(SqlStmt)
                If DsExecUnica.Tables.Count <> 0 Then
                    If DsExecUnica.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DsExecUnica.Tables(0).Rows(0)
                                CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                                ' The document type is loaded before the reference texts, so the
                                ' reference captions it sets match the values filled in next.
                                CarregarTipoDocumento()

                                RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")
                                DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                                ' The description comes from the stored document, so it is locked
                                ' while a document is loaded and unlocked when the fields are
                                ' reset.
                                DscDocCusto.Enabled = False

                                CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                                CarregarFornecedor()

                                Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                                Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                            End With
                            Ok = True
                        Catch Exp As Exception
                            Dim Ms As New Erro
                            Ms.Produto = Produto
                            Ms.CodErro.Text = Exp.Message
                            Ms.ShowDialog()
                        End Try
                    End If
                End If
                DsExecUnica.Clear()
            End Using
        End If

        ' The reset clears the dependent type and supplier by reloading them with empty codes, so
        ' their captions and verification run as well.
        If Not Ok Then
            CodDocCusto.Tag = ""
            CarregarTipoDocumento()

            RefDocumento.Text = ""
            DscDocCusto.Text = ""
            DscDocCusto.Enabled = True

            CodFornecedor.Tag = ""
            CarregarFornecedor()

            Ref01.Text = ""
            Ref02.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Suggests a cost document for warehouse exits, and only when cost typing is on and
    ''' VerificarCORC passes. Mode Um uses the configured document and mode Ultimo uses the latest
    ''' one seen for this warehouse; any other mode changes nothing.
    ''' </summary>
    Sub CarregarDocumentoCustoSaidasArmazem()
        Dim SqlStmt As String = String.Empty

        If Propriedades.TipoCusto AndAlso VerificarCORC(Utilizador, False) Then
            If MateriaisParam.SugDocCusto = MateriaisParam.DocCustoSug.Um Then
                CodIntDocCusto = MateriaisParam.CodDocCusto
                CarregarDocumentoCusto()
            ElseIf MateriaisParam.SugDocCusto = MateriaisParam.DocCustoSug.Ultimo Then
                CodIntDocCusto = ""
                If Not String.IsNullOrEmpty(CodArmazem.Tag) Then 'Armazém Preenchido
                    ' The boolean literal depends on the database engine: JET takes True and SQL
                    ' takes 1.
                    If MotorBD = "JET" Then
                        SqlStmt = "WHERE Cadap.FlgArmaze = True "
                    ElseIf MotorBD = "SQL" Then
                        SqlStmt = "WHERE Cadap.FlgArmaze = 1 "
                    End If
                    ' The join to Movimentos restricts rows to the selected warehouse, and
                    ' descending DatAptReg with TOP 1 takes the most recent flagged row.
                    SqlStmt = "SELECT TOP 1 Cadap.CodGastos FROM Cadap LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto " & SqlStmt & "AND Movimentos.CodArmaze = '" & FixString(CodArmazem.Tag) & "' ORDER BY Cadap.DatAptReg DESC"
                    Using DsUltimaEntrada As DataSet = BDSelect(SqlStmt)
                        If DsUltimaEntrada.Tables.Count <> 0 Then
                            If DsUltimaEntrada.Tables(0).Rows.Count <> 0 Then
                                Try
                                    CodIntDocCusto = If(Not DsUltimaEntrada.Tables(0).Rows(0).IsNull("CodGastos"), DsUltimaEntrada.Tables(0).Rows(0).Item("CodGastos"), "")
                                Catch Exp As Exception
                                End Try
                            End If
                        End If
                        DsUltimaEntrada.Clear()
                    End Using
                End If
                ' This runs even when nothing was found, and then the empty code clears the
                ' document fields.
                CarregarDocumentoCusto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other loaders there is no change check, so each call reloads the supplier and, in
    ''' edit mode, re-verifies the cost document.
    ''' </summary>
    Sub CarregarFornecedor()
        With RegFornecedor
            .CodFornecedor = CodFornecedor.Tag
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
            If Alterar Then VerificarDocumentoCusto()
        End With
    End Sub

    Sub CarregarFuncionario()
        With RegFuncionario
            .CodFuncionario = CodOperador.Tag
            ' The login entity type selects the lookup scope: "I" for a cost centre and "E" for a
            ' client, with Utilizador used when no entity code is set.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Utilizador)
            End If

            CodOperador.Tag = .CodFuncionario
            CodOperador.Text = .Texto.ToUpper
            ' Inactive operators are greyed only for products AWW, IWW and MWW.
            CodOperador.ForeColor = If(.Inactivo And (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    ''' <summary>
    ''' The lot is loaded in the context of the current warehouse and article, and a changed lot
    ''' triggers recosting as of the entered moment.
    ''' </summary>
    Sub CarregarLote()
        Dim Aloc As Boolean = False

        With RegLote
            If .CodLote <> CodLote.Tag Then Aloc = True

            .CodArmazem = CodArmazem.Tag
            .CodArtigo = CodArtigo.Tag
            .CodLote = CodLote.Tag
            Funções.CarregarLote(RegLote)
            CodLote.Tag = .CodLote
            CodLote.Text = .CodLote

            If Aloc Then
                If IsDate(Data.DateValue & " " & Hora.Text) Then
                    If RegArtigo.Lotes Then
                        CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)
                End If
                CalcularCustoArtigo(RegArtigo.CstArtigo)
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the object and cascades its defaults into the other fields, which makes it the most
    ''' far-reaching loader in the form.
    ''' </summary>
    Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CodObjecto.Tag
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            LBRegTotal.Text = LoadString("F2462") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")
            LBRegParcial.Text = LoadString("F2460") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")

            ' The object's operator fills the field only when none is chosen, so a user's choice
            ' is not overwritten.
            If .CodOperador <> "" And String.IsNullOrEmpty(CodOperador.Tag) Then
                CodOperador.Tag = .CodOperador
                CarregarFuncionario()
            End If

            ' The fuel article is likewise filled only when empty, through the warehouse-aware
            ' loader when the exit option is checked.
            If .CodCombustivel <> "" And String.IsNullOrEmpty(CodArtigo.Tag) Then
                CodArtigo.Tag = .CodCombustivel
                If OPSaidaArmazem.Checked Then
                    CarregarArtigoArmazem()
                Else
                    CarregarArtigo()
                End If
            End If

            ' The object's entity type switches the cost-centre field between cost-centre and
            ' client mode. VerificarOrigem runs only when the mode actually changes.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarOrigem()
                End If
                CodCenCusto.Tag = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarOrigem()
                End If
                CodCenCusto.Tag = .CodCliente
                CarregarCliente()
            End If

            ' The previous reading is recomputed after the entity fields load and only in edit
            ' mode.
            If Alterar Then CalcularUltimoRegisto()
            ' With an object selected, its entity fixes the cost centre, so those controls are
            ' locked; with none, they are unlocked.
            If .CodObjecto <> "" Then
                Parque.ActualizarReiniciarContador(.CodObjecto)

                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
            Else
                CenCusto.Enabled = True
                CodCenCusto.Enabled = True
            End If

        End With
    End Sub

    ''' <summary>
    ''' Simple reload: the category code is normalised and its text shown upper-cased.
    ''' </summary>
    Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    Sub CarregarTipoDocumento()
        With RegTipoDocumento
            .CodTipoDocumento = CodDocCusto.Tag
            Parametros.CarregarTipoDocumento(RegTipoDocumento)
            CodDocCusto.Tag = .CodTipoDocumento
            ' The text is shown when it equals "<-->"; otherwise the document type code is shown.
            CodDocCusto.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)

            ' Empty reference captions fall back to the default captions.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", LoadString("F0088") & ":")

            If Alterar Then VerificarDocumentoCusto()
        End With
    End Sub

    ''' <summary>
    ''' True locks the entry to a warehouse exit and disables the article, date, quantity and cost
    ''' fields. False forces direct application and unlocks them. The warehouse controls are
    ''' disabled in both cases.
    ''' </summary>
    Sub DesactivarArtigo(ByVal Bloquear As Boolean)
        If Bloquear Then
            OPAplDirecta.Enabled = False

            OPSaidaArmazem.Checked = True
            OPSaidaArmazem.Enabled = True

            Armazem.Enabled = False
            CodArmazem.Enabled = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            Lote.Enabled = False
            CodLote.Enabled = False
            Data.Enabled = False
            Hora.Enabled = False
            Quantidade.Enabled = False
            CustoUnitario.Enabled = False
            TXIVA.Enabled = False
            CustoTotal.Enabled = False
        Else
            OPAplDirecta.Checked = True
            OPAplDirecta.Enabled = True

            OPSaidaArmazem.Enabled = False

            Armazem.Enabled = False
            CodArmazem.Enabled = False
            Artigo.Enabled = True
            CodArtigo.Enabled = True
            Data.Enabled = True
            Hora.Enabled = True
            Quantidade.Enabled = True
            CustoUnitario.Enabled = True
            TXIVA.Enabled = True
            CustoTotal.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Removes the selected document after a confirmation whose default button is No, and keeps a
    ''' nearby row selected.
    ''' </summary>
    Sub ExcluirRegistoDocumento()
        Dim Indice As Integer

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(LoadString("F0668") & " " & .SelectedItems.Item(0).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    Indice = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Indice)
                    If .Items.Count <> 0 Then
                        ' If the last row was removed, selection moves to the new last row; for
                        ' example, deleting index 2 of 3 rows selects index 1.
                        If .Items.Count <= Indice Then
                            Indice = .Items.Count - 1
                        End If
                        .Items(Indice).Selected = True
                        .Items(Indice).Focused = True
                    End If

                    RedimListView(LVDocumentos)

                    ' Any removal marks the form as having changes to apply.
                    Aplicar.Enabled = True
                End If
            Else
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))
            End If

            ' Focus returns to the list whether or not anything was removed.
            .Select()
            .Focus()
        End With
    End Sub

End Class
