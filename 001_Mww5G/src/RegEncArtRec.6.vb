' Fills the reference-document list and the document header fields of the form from the database,
' in two parallel variants. One variant reads Cadap rows joined to Gastos, and the other reads
' Movimentos rows of kind 'E' joined to Entradas; both filter by CodIntEncomenda. Each variant
' first rebuilds the RefDocumento items. Then, only when the form's Tag is "IncluirRecArtigo", it
' copies the newest matching row into CodTipoDocumento, RefDocumento, DscDocCusto, Ref01, Ref02
' and their labels. If no row is found, it falls back to one record keyed by CodIntDocCusto or
' CodIntEntrada, or resets the fields. CarregarRubrica and CarregarTipoDocumento reload a cached
' record only when the code kept in a control's Tag differs from it, then copy the record back
' into the controls.
Imports WindowsControl

Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form


    'ENTRADAS


    'SAIDAS


    'DOCUMENTOS


    Public Sub CarregarRefDocCadap()
        ' Builds the list of distinct Gastos.CodRefere values for the order, then, in inclusion
        ' mode, prefills the header from the newest Cadap row. EncontrouRefere decides whether the
        ' fallback lookup on CodIntDocCusto runs.
        Dim BDSelect As String = String.Empty
        Dim ACRefDoc As New AutoCompleteEntryCollection
        Dim EncontrouRefere As Boolean = False
        ' Clearing first makes each call replace the list rather than append to it. The new
        ' entries are collected in ACRefDoc and added in one AddRange after the query.
        RefDocumento.Items.Clear()

        ' CodIntEncomenda is concatenated without quotes, so it enters the SQL as a numeric
        ' literal. GROUP BY yields each reference once, sorted by ORDER BY. Because of the LEFT
        ' JOIN, Cadap rows without a Gastos match give a null CodRefere.
        BDSelect = "SELECT Gastos.CodRefere " &
                   "FROM Cadap " &
                   "LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos " &
                   "WHERE Cadap.UltRqcEnc = " & CodIntEncomenda & " " &
                   "GROUP BY Gastos.CodRefere " &
                   "ORDER BY Gastos.CodRefere"
        ' The Using block disposes the DataSet at End Using. The Tables.Count check skips the loop
        ' when the returned DataSet holds no table.
        Using BDTable As DataSet = Funções.BDSelect(BDSelect)
            If BDTable.Tables.Count <> 0 Then

                Try
                    ' CRIAR LISTA DE REFERÊNCIAS 
                    For Each BDRow As DataRow In BDTable.Tables(0).Rows
                        ' Null and empty references are skipped, so rows "A1", null and "" yield
                        ' one entry "A1". The same string is passed as both constructor arguments.
                        ' If an exception stops the loop, the entries gathered so far stay in
                        ' ACRefDoc.
                        If BDRow.IsNull("CodRefere") = False AndAlso BDRow("CodRefere") <> "" Then
                            ACRefDoc.Add(New AutoCompleteEntry(CStr(BDRow("CodRefere")), {CStr(BDRow("CodRefere"))}))
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            ' Empties the rows before the DataSet is disposed.
            BDTable.Clear()
        End Using
        ' Runs even when the query returned nothing, which leaves the list empty.
        RefDocumento.Items.AddRange(ACRefDoc)


        ' PROCURAR ULTIMO MOVIMENTO DA ENCOMENDA
        If Me.Tag = "IncluirRecArtigo" Then
            ' Only in "IncluirRecArtigo" mode. TOP 1 with ORDER BY Cadap.UltAptReg DESC picks the
            ' order's Cadap row with the highest UltAptReg. The second LEFT JOIN adds the
            ' TipMovimento label texts for the reference fields.
            BDSelect = "SELECT TOP 1 Gastos.CodTipMov, Gastos.CodRefere, Gastos.DscGastos, TipMovimento.TxtRef01_, Gastos.CodRef01_, TipMovimento.TxtRef02_, Gastos.CodRef02_ " &
                       "FROM ((Cadap " &
                       "LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " &
                       "LEFT JOIN TipMovimento ON Gastos.CodTipMov = TipMovimento.CodTipMov) " &
                       "WHERE Cadap.UltRqcEnc = " & CodIntEncomenda & " " &
                       "ORDER BY Cadap.UltAptReg DESC"
            Using BDTable As DataSet = Funções.BDSelect(BDSelect)
                ' With no row returned, EncontrouRefere stays False and the fallback below runs.
                If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BDTable.Tables(0).Rows(0)

                            ' TIPO DOCUMENTO
                            CodTipoDocumento.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                            ' The Tag keeps the raw CodTipMov, or "" when it is null, while the
                            ' Text shows it uppercased, e.g. "fa" becomes "FA".
                            CodTipoDocumento.Text = CodTipoDocumento.Tag.ToString.ToUpper

                            ' REFERENCIA DO DOCUMENTO DE CUSTOS
                            RefDocumento.Text = If(.IsNull("CodRefere") = False, .Item("CodRefere"), "")

                            ' DESCRICAO DO MOVIMENTO
                            DscDocCusto.Text = If(.IsNull("DscGastos") = False, .Item("DscGastos"), "")
                            ' The description stays editable only when the row had none. An empty
                            ' DscGastos leaves the box enabled for typing, while a filled one
                            ' locks it.
                            DscDocCusto.Enabled = If(String.IsNullOrEmpty(DscDocCusto.Text), True, False)

                            ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R01
                            LBRef01.Text = If(.IsNull("TxtRef01_") = False AndAlso .Item("TxtRef01_") <> "", .Item("TxtRef01_") & ":", Funções.LoadString("F0087") & ":")
                            Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                            ' The reference boxes are locked once they are filled from a record.
                            ' Only the reset branch enables them again.
                            Ref01.Enabled = False

                            ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R02
                            LBRef02.Text = If(.IsNull("TxtRef02_") = False AndAlso .Item("TxtRef02_") <> "", .Item("TxtRef02_") & ":", Funções.LoadString("F0088") & ":")
                            Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                            Ref02.Enabled = False

                        End With

                        ' Set only after every assignment in the With block succeeds. An exception
                        ' before this point leaves the flag False, so the fallback runs over
                        ' fields that may already be partly filled.
                        EncontrouRefere = True

                    Catch ex As Exception

                    End Try
                End If
                BDTable.Clear()
            End Using

            ' NÃO ENCONTROU NOS CUSTOS TENTA ENCONTRAR COM O DOCUMENTO DE CUSTO SELECCIONADO
            If Not EncontrouRefere Then

                ' CodIntDocCusto is handled as a string here. It is compared with "" and, for the
                ' query, passed through FixString and enclosed in quotes.
                If CodIntDocCusto <> "" Then
                    ' Same columns as the order query, keyed on a single Gastos row; only Rows(0)
                    ' is read.
                    BDSelect = "SELECT Gastos.CodTipMov, Gastos.CodRefere, Gastos.DscGastos, TipMovimento.TxtRef01_, Gastos.CodRef01_, TipMovimento.TxtRef02_, Gastos.CodRef02_ " &
                               "FROM Gastos " &
                               "LEFT JOIN TipMovimento ON Gastos.CodTipMov = TipMovimento.CodTipMov " &
                               "WHERE Gastos.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                    Using BDTable As DataSet = Funções.BDSelect(BDSelect)
                        If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                            Try
                                With BDTable.Tables(0).Rows(0)

                                    ' TIPO DOCUMENTO
                                    CodTipoDocumento.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                                    CodTipoDocumento.Text = CodTipoDocumento.Tag.ToString.ToUpper

                                    ' REFERENCIA DO DOCUMENTO DE CUSTOS
                                    RefDocumento.Text = If(.IsNull("CodRefere") = False, .Item("CodRefere"), "")

                                    ' DESCRICAO DO MOVIMENTO
                                    DscDocCusto.Text = If(.IsNull("DscGastos") = False, .Item("DscGastos"), "")
                                    DscDocCusto.Enabled = If(String.IsNullOrEmpty(DscDocCusto.Text), True, False)

                                    ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R01
                                    LBRef01.Text = If(.IsNull("TxtRef01_") = False AndAlso .Item("TxtRef01_") <> "", .Item("TxtRef01_") & ":", Funções.LoadString("F0087") & ":")
                                    Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                                    Ref01.Enabled = False

                                    ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R02
                                    LBRef02.Text = If(.IsNull("TxtRef02_") = False AndAlso .Item("TxtRef02_") <> "", .Item("TxtRef02_") & ":", Funções.LoadString("F0088") & ":")
                                    Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                                    Ref02.Enabled = False

                                End With
                            Catch ex As Exception

                            End Try
                        End If
                        BDTable.Clear()
                    End Using
                Else
                    ' Neither an order row nor a cost document is available. The description takes
                    ' DscEncomenda and stays editable, and both reference boxes are emptied,
                    ' enabled and given their default labels.
                    CodTipoDocumento.Tag = ""
                    CodTipoDocumento.Text = ""

                    RefDocumento.Text = ""

                    DscDocCusto.Text = DscEncomenda
                    DscDocCusto.Enabled = True

                    LBRef01.Text = Funções.LoadString("F0087") & ":"
                    Ref01.Text = ""
                    Ref01.Enabled = True

                    LBRef02.Text = Funções.LoadString("F0088") & ":"
                    Ref02.Text = ""
                    Ref02.Enabled = True
                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Entradas counterpart of CarregarRefDocCadap with the same steps. The list comes from
    ''' Entradas.DocEntrda through Movimentos rows whose CodMovMto is 'E', and the fallback is keyed
    ''' on CodIntEntrada.
    ''' </summary>
    Public Sub CarregarRefDocEntradas()
        Dim BDSelect As String = String.Empty
        Dim ACRefDoc As New AutoCompleteEntryCollection
        Dim EncontrouRefere As Boolean = False
        RefDocumento.Items.Clear()


        ' CRIAR LISTA DE REFERÊNCIAS 
        BDSelect = "SELECT Entradas.DocEntrda " &
                   "FROM Movimentos " &
                   "LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda " &
                   "WHERE Movimentos.UltRqcEnc = " & CodIntEncomenda & " AND Movimentos.CodMovMto = 'E' " &
                   "GROUP BY Entradas.DocEntrda " &
                   "ORDER BY Entradas.DocEntrda"
        ' As in the cost variant, a missing table skips the loop, and the DataSet is cleared and
        ' disposed afterwards.
        Using BDTable As DataSet = Funções.BDSelect(BDSelect)
            If BDTable.Tables.Count <> 0 Then

                Try
                    ' CRIAR LISTA DE REFERÊNCIAS 
                    For Each BDRow As DataRow In BDTable.Tables(0).Rows
                        ' Null or empty DocEntrda values are left out of the list.
                        If BDRow.IsNull("DocEntrda") = False AndAlso BDRow("DocEntrda") <> "" Then
                            ACRefDoc.Add(New AutoCompleteEntry(CStr(BDRow("DocEntrda")), {CStr(BDRow("DocEntrda"))}))
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            BDTable.Clear()
        End Using
        ' The list is filled even when no entries were found, which leaves RefDocumento with no
        ' items.
        RefDocumento.Items.AddRange(ACRefDoc)


        ' PROCURAR ULTIMO MOVIMENTO DA ENCOMENDA
        If Me.Tag = "IncluirRecArtigo" Then
            ' Picks the newest movement of kind 'E' for the order, ordered by Movimentos.UltMovMto
            ' descending. Entradas supplies the document and description, and TipMovimento
            ' supplies the label texts.
            BDSelect = "SELECT TOP 1 Entradas.CodTipMov, Entradas.DocEntrda, Entradas.DscEntrda, TipMovimento.TxtRef01_, Entradas.CodRef01_, TipMovimento.TxtRef02_, Entradas.CodRef02_ " &
                       "FROM ((Movimentos " &
                       "LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                       "LEFT JOIN TipMovimento ON Entradas.CodTipMov = TipMovimento.CodTipMov) " &
                       "WHERE Movimentos.UltRqcEnc = " & CodIntEncomenda & " AND Movimentos.CodMovMto = 'E' " &
                       "ORDER BY Movimentos.UltMovMto DESC"
            Using BDTable As DataSet = Funções.BDSelect(BDSelect)
                If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BDTable.Tables(0).Rows(0)

                            ' TIPO DOCUMENTO
                            CodTipoDocumento.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                            ' The Tag keeps the raw movement type and the Text shows it
                            ' uppercased.
                            CodTipoDocumento.Text = CodTipoDocumento.Tag.ToString.ToUpper

                            ' REFERENCIA DO DOCUMENTO DE CUSTOS
                            RefDocumento.Text = If(.IsNull("DocEntrda") = False, .Item("DocEntrda"), "")

                            ' DESCRICAO DO MOVIMENTO
                            DscDocCusto.Text = If(.IsNull("DscEntrda") = False, .Item("DscEntrda"), "")
                            ' As above, the description is editable only when DscEntrda was null
                            ' or empty.
                            DscDocCusto.Enabled = If(String.IsNullOrEmpty(DscDocCusto.Text), True, False)

                            ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R01
                            LBRef01.Text = If(.IsNull("TxtRef01_") = False AndAlso .Item("TxtRef01_") <> "", .Item("TxtRef01_") & ":", Funções.LoadString("F0087") & ":")
                            Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                            Ref01.Enabled = False

                            ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R02
                            LBRef02.Text = If(.IsNull("TxtRef02_") = False AndAlso .Item("TxtRef02_") <> "", .Item("TxtRef02_") & ":", Funções.LoadString("F0088") & ":")
                            Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                            Ref02.Enabled = False

                        End With

                        ' Reached only when the whole With block ran without an exception. This
                        ' skips the CodIntEntrada fallback.
                        EncontrouRefere = True

                    Catch ex As Exception

                    End Try
                End If
                BDTable.Clear()
            End Using

            ' NÃO ENCONTROU NOS CUSTOS TENTA ENCONTRAR COM O DOCUMENTO DE CUSTO SELECCIONADO
            If Not EncontrouRefere Then

                ' CodIntEntrada is numeric here. A value of -1 skips the lookup and takes the
                ' reset branch, and any other value goes into the SQL unquoted.
                If CodIntEntrada <> -1 Then
                    BDSelect = "SELECT Entradas.CodTipMov, Entradas.DocEntrda, Entradas.DscEntrda, TipMovimento.TxtRef01_, Entradas.CodRef01_, TipMovimento.TxtRef02_, Entradas.CodRef02_ " &
                               "FROM Entradas " &
                               "LEFT JOIN TipMovimento ON Entradas.CodTipMov = TipMovimento.CodTipMov " &
                               "WHERE Entradas.UltEntrda = " & CodIntEntrada
                    Using BDTable As DataSet = Funções.BDSelect(BDSelect)
                        If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                            Try
                                With BDTable.Tables(0).Rows(0)

                                    ' TIPO DOCUMENTO
                                    CodTipoDocumento.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                                    CodTipoDocumento.Text = CodTipoDocumento.Tag.ToString.ToUpper

                                    ' REFERENCIA DO DOCUMENTO DE CUSTOS
                                    RefDocumento.Text = If(.IsNull("DocEntrda") = False, .Item("DocEntrda"), "")

                                    ' DESCRICAO DO MOVIMENTO
                                    DscDocCusto.Text = If(.IsNull("DscEntrda") = False, .Item("DscEntrda"), "")
                                    DscDocCusto.Enabled = If(String.IsNullOrEmpty(DscDocCusto.Text), True, False)

                                    ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R01
                                    LBRef01.Text = If(.IsNull("TxtRef01_") = False AndAlso .Item("TxtRef01_") <> "", .Item("TxtRef01_") & ":", Funções.LoadString("F0087") & ":")
                                    Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                                    Ref01.Enabled = False

                                    ' DOCUMENTO DA AQUISICAO DO TIPO DE DOCUMENTO E R02
                                    LBRef02.Text = If(.IsNull("TxtRef02_") = False AndAlso .Item("TxtRef02_") <> "", .Item("TxtRef02_") & ":", Funções.LoadString("F0088") & ":")
                                    Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                                    Ref02.Enabled = False

                                End With
                            Catch ex As Exception

                            End Try
                        End If
                        BDTable.Clear()
                    End Using
                Else
                    ' As in the cost version, this reset also restores the default LBRef01 and LBRef02 texts.
                    CodTipoDocumento.Tag = ""
                    CodTipoDocumento.Text = ""

                    RefDocumento.Text = ""

                    ' The order description becomes the editable default text.
                    DscDocCusto.Text = DscEncomenda
                    DscDocCusto.Enabled = True

                    LBRef01.Text = Funções.LoadString("F0087") & ":"
                    Ref01.Text = ""
                    Ref01.Enabled = True

                    LBRef02.Text = Funções.LoadString("F0088") & ":"
                    Ref02.Text = ""
                    Ref02.Enabled = True
                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the cached record by which option is checked. When neither OPAplDirecta nor
    ''' OPEntArmazem is checked, nothing changes.
    ''' </summary>
    Public Sub CarregarRubrica()
        If OPAplDirecta.Checked Then
            With RegRubricaSaida
                ' The colon places both the code assignment and the Parametros reload inside the
                ' single-line If. The record is therefore reloaded only when its CodRubrica is
                ' empty or differs from CodRubrica.Tag, and otherwise the cached Texto is reused.
                If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then .CodRubrica = CodRubrica.Tag : Parametros.CarregarRubrica(RegRubricaSaida, True)
                ' Copies the record back, so Tag and the uppercased Text reflect any reload.
                CodRubrica.Tag = .CodRubrica
                CodRubrica.Text = .Texto.ToUpper
            End With
        ElseIf OPEntArmazem.Checked Then
            With RegRubricaEntrada
                If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then .CodRubrica = CodRubrica.Tag : Parametros.CarregarRubrica(RegRubricaEntrada, True)
                CodRubrica.Tag = .CodRubrica
                CodRubrica.Text = .Texto.ToUpper
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same caching rule as CarregarRubrica, applied to RegTipoDocumento. After the reload check it
    ''' also sets the reference labels.
    ''' </summary>
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            If String.IsNullOrEmpty(.CodTipoDocumento) OrElse .CodTipoDocumento <> CodTipoDocumento.Tag Then .CodTipoDocumento = CodTipoDocumento.Tag : Parametros.CarregarTipoDocumento(RegTipoDocumento)
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' The Text shows Texto only when it is exactly "<-->". Otherwise it shows the
            ' uppercased code, e.g. code "fa" gives "FA".
            CodTipoDocumento.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)
            ' An empty TxtRef01 or TxtRef02 falls back to the strings for keys "F0087" and
            ' "F0088", matching the other methods.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")
            ' When Alterar is True, VerificarDocumentoCusto runs after the type and labels are
            ' updated.
            If Alterar Then VerificarDocumentoCusto()
        End With
    End Sub


End Class
