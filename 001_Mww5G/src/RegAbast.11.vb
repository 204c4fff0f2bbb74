' Loads and saves a warehouse-outflow register on this form. LerItemCusto reads the Cadap row for
' CodReg, joined to its Movimentos and Gastos rows, into control Tag and Text values and fields
' such as CodIntMovimento and QuantSaidaArmazem. It then calls LerDocumentos to fill the
' linked-document list and CalcularUltimoRegisto, keeping Alterar False until the end.
' IncluirSaidaArmazem reads those same Tags back to insert a negative "S" row into Movimentos. It
' then creates the lot movement, consolidates the article, refreshes its balance and writes the
' new movement id back to Cadap.
Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Controls"

#End Region

#Region "Function IncluirSaidaArmazem()"

    ''' <summary>
    ''' Returns True only when the Movimentos insert and the Cadap update both report success; every
    ''' other path falls through to the final Return False.
    ''' </summary>
    Public Function IncluirSaidaArmazem() As Boolean
        ' Twenty entries, indices 0 to 19, one per Movimentos column filled below; the array bound
        ' must match the highest index used.
        Dim Parametros(19) As ObsaRen.Functions.Param
        Dim ParametrosU(0) As ObsaRen.Functions.Param
        'cadap movimentos
        CodIntMovimento = Funções.CalcularCódigoMovimento()
        Parametros(0).Campo = "UltMovMto"
        Parametros(0).Tipo = DbType.Double
        Parametros(0).Valor = CodIntMovimento
        Parametros(1).Campo = "CodMovMto"
        Parametros(1).Tipo = DbType.String
        Parametros(1).Valor = "S"
        Parametros(2).Campo = "DatMovMto"
        Parametros(2).Tipo = DbType.DateTime
        ' Passed as a single string joining the date value and the hour text with one space.
        Parametros(2).Valor = Data.DateValue & " " & Hora.Text
        Parametros(3).Campo = "UltEntrda"
        Parametros(3).Tipo = DbType.Double
        Parametros(3).Valor = ""
        Parametros(4).Campo = "UltAptReg"
        Parametros(4).Tipo = DbType.Double
        Parametros(4).Valor = CodReg
        Parametros(5).Campo = "CodArmaze"
        Parametros(5).Tipo = DbType.String
        Parametros(5).Valor = CodArmazem.Tag
        Parametros(6).Campo = "CodFunCnr"
        Parametros(6).Tipo = DbType.String
        Parametros(6).Valor = CodOperador.Tag
        Parametros(7).Campo = "ItmMovMto"
        Parametros(7).Tipo = DbType.Double
        Parametros(7).Valor = ""
        Parametros(8).Campo = "CodArtigo"
        Parametros(8).Tipo = DbType.String
        Parametros(8).Valor = CodArtigo.Tag
        Parametros(9).Campo = "CodLotArt"
        Parametros(9).Tipo = DbType.String
        Parametros(9).Valor = CodLote.Tag
        Parametros(10).Campo = "QtdMovMto"
        Parametros(10).Tipo = DbType.Double
        ' A form Tag starting with "Abrir" uses QuantSaidaArmazem, the raw quantity loaded by
        ' LerItemCusto; otherwise it uses the quantity in Quantidade.Tag. Both are negated so the
        ' row lowers stock, e.g. 5 is stored as -5.
        If Me.Tag.ToString().StartsWith("Abrir") Then
            Parametros(10).Valor = 0 - QuantSaidaArmazem
        Else
            Parametros(10).Valor = 0 - CDbl(Quantidade.Tag)
        End If
        Parametros(11).Campo = "CstMovMto"
        Parametros(11).Tipo = DbType.Double
        Parametros(11).Valor = RegArtigo.CstArtigo
        Parametros(12).Campo = "ValMovMto"
        Parametros(12).Tipo = DbType.Double
        ' Value uses Quantidade.Tag in both branches, e.g. quantity 4 at cost 2.5 gives 10.
        Parametros(12).Valor = CDbl(Quantidade.Tag) * RegArtigo.CstArtigo
        Parametros(13).Campo = "CodTaxIva"
        Parametros(13).Tipo = DbType.Double
        Parametros(13).Valor = TXIVA.Text
        Parametros(14).Campo = "ValIvaMov"
        Parametros(14).Tipo = DbType.Double
        ' Value including IVA is quantity times cost times (1 + rate/100), e.g. 10 with TXIVA "23"
        ' gives 12.3; TXIVA.Text must convert to a number or CDbl throws.
        Parametros(14).Valor = CDbl(Quantidade.Tag) * RegArtigo.CstArtigo * (1 + CDbl(TXIVA.Text) / 100)
        Parametros(15).Campo = "ValVliMov"
        Parametros(15).Tipo = DbType.Double
        ' IVA amount alone, quantity times cost times rate/100, e.g. 10 at 23 gives 2.3.
        Parametros(15).Valor = CDbl(Quantidade.Tag) * RegArtigo.CstArtigo * (CDbl(TXIVA.Text) / 100)
        Parametros(16).Campo = "CodConta_"
        Parametros(16).Tipo = DbType.String
        Parametros(16).Valor = CodRubrica.Tag
        Parametros(17).Campo = "FlgCnsLid"
        Parametros(17).Tipo = DbType.Boolean
        Parametros(17).Valor = True
        Parametros(18).Campo = "CodFunCri"
        Parametros(18).Tipo = DbType.String
        Parametros(18).Valor = Principal.Utilizador.CodFuncionario
        Parametros(19).Campo = "DatCriado"
        Parametros(19).Tipo = DbType.DateTime
        Parametros(19).Valor = Now
        If Funções.BDInserir("Movimentos", Parametros) Then
            ' A lot movement is created only for articles flagged as using lots.
            If RegArtigo.Lotes Then
                Funções.CriarMovimentoLote(CodIntMovimento)
            End If

            ' Consolidation and the balance refresh for this warehouse and article run before
            ' Cadap is updated.
            Funções.ConsolidarArtigo(CodArmazem.Tag, CodArtigo.Tag)

            Main.ActualizarSaldoArtigo(CodArmazem.Tag, CodArtigo.Tag)
            ParametrosU(0).Campo = "UltMovMto"
            ParametrosU(0).Tipo = DbType.Double
            ParametrosU(0).Valor = CodIntMovimento
            ' Links the register to the new movement by updating the Cadap row whose UltAptReg
            ' equals CodReg; the condition is built by concatenation, so CodReg must render as a
            ' plain number.
            If Funções.BDActualizar("Cadap", ParametrosU, "UltAptReg = " & CodReg) Then
                Return True
            End If
        End If
        Return False
    End Function

#End Region

#Region "Sub LerDocumentos()"

    ''' <summary>
    ''' Rebuilds both the Documentos id list and the LVDocumentos list view from the LinksCadap rows
    ''' of CodReg.
    ''' </summary>
    Public Sub LerDocumentos()
        Dim sSQL As String = String.Empty
        Dim LsItemDocumentos As New List(Of ListViewItem)
        ' Both are cleared first so repeated calls do not duplicate entries.
        Documentos.Clear()
        LVDocumentos.Items.Clear()
        ' The sorter is removed and updates are suspended while filling; both are restored once
        ' the items are in place.
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()

        sSQL = "SELECT UltAptDoc, NomDocMto FROM LinksCadap WHERE UltAptReg = " & CodReg
        Using DS As DataSet = Funções.BDSelect(sSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Rows with a null or empty name are skipped, and every kept row adds its
                        ' id to Documentos and an item to the view, keeping the two in step.
                        If Not DR.IsNull("NomDocMto") AndAlso DR.Item("NomDocMto") <> "" Then
                            Documentos.Add(DR.Item("UltAptDoc"))
                            LsItemDocumentos.Add(New ListViewItem With {
                                 .Tag = DR.Item("UltAptDoc"),
                                 .Text = DR.Item("NomDocMto")
                            })
                        End If
                    Next
                    ' Items are added in one batch, so if a row throws, the view gets none of them
                    ' while Documentos keeps the ids added so far.
                    LVDocumentos.Items.AddRange(LsItemDocumentos.ToArray)
                Catch ex As Exception
                    Dim frmErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = ex.Message
                    frmErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        LsItemDocumentos.Clear()

        With LVDocumentos
            If .Items.Count <> 0 Then
                ' The first item is selected before sorting, so the selection is on the first row
                ' read, not necessarily the first row shown after sorting.
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        ' Column sizing runs after EndUpdate, once all items are present.
        Funções.RedimListView(LVDocumentos)
    End Sub

#End Region

    ''' <summary>
    ''' Loads one register into the form; Alterar stays False for the whole load and becomes True
    ''' only after the documents and the last-register calculation.
    ''' </summary>
    Public Sub LerItemCusto()
        Dim sSQL As String = String.Empty
        Dim DesactivarArmazem As Boolean = False
        Alterar = False

        ' The LEFT JOINs keep the Cadap row even with no movement or expense row; Movimentos
        ' supplies the warehouse and lot, and Gastos supplies FlgActivo. Only the first returned
        ' row is read.
        sSQL = "SELECT Cadap.UltMovMto, " _
            & "Cadap.FlgArmaze, " _
            & "Cadap.CodFunCnr, " _
            & "Movimentos.CodArmaze, " _
            & "Cadap.CodArtigo, " _
            & "Movimentos.CodLotArt, " _
            & "Cadap.CodObjeto, " _
            & "Cadap.DatAptReg, " _
            & "Cadap.QtdArtigo, " _
            & "Cadap.QtdArtDev, " _
            & "Cadap.CstArtigo, " _
            & "Cadap.CstArtigoLoc, " _
            & "Cadap.ObjRegAtu, " _
            & "Cadap.ObjRegPar, " _
            & "Cadap.ObjRegIni, " _
            & "Cadap.ObjRegCon, " _
            & "Cadap.CodTaxIva, " _
            & "Cadap.ValIvaReg, " _
            & "Cadap.ValIvaRegLoc, " _
            & "Cadap.FlgTipEnt, " _
            & "Cadap.CodCenCst, " _
            & "Cadap.CodCliNte, " _
            & "Cadap.CodConta_, " _
            & "Cadap.ObsAptReg, " _
            & "Gastos.FlgActivo, " _
            & "Cadap.CodMoeda_, " _
            & "Cadap.VlrMoeda_ " _
            & "FROM ((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " _
            & "WHERE Cadap.UltAptReg = " & CodReg

        Using DS As DataSet = Funções.BDSelect(sSQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            ' -1 marks a register with no linked movement.
                            CodIntMovimento = If(Not .IsNull("UltMovMto"), .Item("UltMovMto"), -1)

                            ' FlgArmaze controls DesactivarArtigo and whether the warehouse and
                            ' lot come from Movimentos; when it is False, both Tags are set to
                            ' empty.
                            DesactivarArmazem = If(Not .IsNull("FlgArmaze"), .Item("FlgArmaze"), False)
                            DesactivarArtigo(DesactivarArmazem)

                            ' Each Tag is set before its matching Carregar call.
                            CodOperador.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                            CarregarFuncionario()

                            CodArmazem.Tag = If(DesactivarArmazem AndAlso Not .IsNull("CodArmaze"), .Item("CodArmaze"), "")
                            CarregarArmazem()

                            CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                            CarregarObjecto()

                            CodArtigo.Tag = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")
                            CarregarArtigo()

                            CodLote.Tag = If(DesactivarArmazem AndAlso Not .IsNull("CodLotart"), .Item("CodLotArt"), "")
                            CarregarLote()

                            ' Date and hour both come from DatAptReg, formatted separately.
                            Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                            Hora.Text = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString("HH:mm"), "")

                            RegTotal.Tag = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                            RegTotal.Text = Funções.FormatarNumero(RegTotal.Tag)

                            ' A null partial reading falls back to the formatted total text.
                            RegParcial.Tag = If(Not .IsNull("ObjRegPar"), .Item("ObjRegPar"), RegTotal.Text)
                            RegParcial.Text = Funções.FormatarNumero(RegParcial.Tag)

                            ' QuantSaidaArmazem keeps the raw issued quantity, while Quantidade
                            ' shows it net of returns, clamped at zero. For example, 10 issued
                            ' with 3 returned shows 7, and 2 issued with 5 returned shows 0.
                            QuantSaidaArmazem = If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0)
                            Quantidade.Tag = QuantSaidaArmazem
                            If Not .IsNull("QtdArtDev") Then Quantidade.Tag = CDbl(Quantidade.Tag) - CDbl(.Item("QtdArtDev"))
                            If CDbl(Quantidade.Tag) < 0 Then Quantidade.Tag = 0
                            Quantidade.Text = CDbl(Quantidade.Tag).ToDecimal

                            ' When a local currency is set and differs from the global one, cost
                            ' and total come from the Loc columns.
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                CustoUnitario.Tag = If(Not .IsNull("CstArtigoLoc"), .Item("CstArtigoLoc"), 0)
                                CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                            Else
                                CustoUnitario.Tag = If(Not .IsNull("CstArtigo"), .Item("CstArtigo"), 0)
                                CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                            End If

                            If Not .IsNull("CodTaxIva") Then
                                ' An exact match in the IVA list is selected; otherwise the rate
                                ' is written into the box as text.
                                If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                    TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                Else
                                    TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                                End If
                            End If

                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                CustoTotal.Tag = If(Not .IsNull("ValIvaRegLoc"), .Item("ValIvaRegLoc"), 0)
                                CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                            Else
                                CustoTotal.Tag = If(Not .IsNull("ValIvaReg"), .Item("ValIvaReg"), 0)
                                CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                            End If

                            ' FlgTipEnt "E" selects client; "I", any other value or null selects
                            ' cost centre. VerificarOrigem runs after the Tag is set.
                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                CenCusto.Tag = "CenCusto"
                            ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                CenCusto.Tag = "Cliente"
                            Else
                                CenCusto.Tag = "CenCusto"
                            End If
                            VerificarOrigem()

                            ' The code is read from CodCenCst or CodCliNte to match the origin
                            ' chosen above.
                            If CenCusto.Tag = "CenCusto" Then
                                CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                CarregarCentroCusto()
                            ElseIf CenCusto.Tag = "Cliente" Then
                                CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                CarregarCliente()
                            End If

                            CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")

                            CarregarRubrica()

                            Observações.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")

                            ' True only when a Gastos row exists and its FlgActivo is False.
                            DocCustoArquivado = (Not .IsNull("FlgActivo")) AndAlso (Not CBool(.Item("FlgActivo")))

                            RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            ' A missing exchange value defaults to 1.
                            RegMoeda.Valor = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 1)

                            ' Missing meter readings default to Double.MaxValue.
                            RegFParcial = If(Not .IsNull("ObjRegPar"), .Item("ObjRegPar"), Double.MaxValue)
                            RegFInicial = If(Not .IsNull("ObjRegIni"), .Item("ObjRegIni"), Double.MaxValue)
                            RegFContador = If(Not .IsNull("ObjRegCon"), .Item("ObjRegCon"), Double.MaxValue)
                        End With
                    Catch ex As Exception
                        ' On any error the message is shown, fields not yet reached keep their
                        ' previous values, and loading continues.
                        Dim frmErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                        frmErro.CodErro.Text = ex.Message
                        frmErro.ShowDialog()
                    End Try
                End If
            End If
            DS.Clear()
        End Using
        ' Documents and the last register are read even when the Cadap row was not found or
        ' loading failed.
        LerDocumentos()
        CalcularUltimoRegisto()
        Alterar = True
    End Sub

End Class
