' Fills the LVErro list view with rows from the first table of DS, with one loader per record
' kind: maintenance plans, contracts, cost documents, orders and entities. Every loader follows
' the same sequence. It clears the list and detaches the sorter, turns each DataRow into a
' ListViewItem with null columns shown as empty text, and shows any exception's message in an
' ObsaRen.Erro dialog. It then reattaches CSErro, sorts, sets the sort icon, calls
' Funções.RedimListView and writes the item count into LBRegistos. DS must already hold the query
' result before a loader is called, and the CarregarDS* methods separately replace the lookup
' datasets through Funções.BDSelect.
Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form

    Public Sub CarregarBiblioPlanManut()

        Dim I As Integer
        Dim DescObj As String = String.Empty

        ' Removing the sorter before adding items stops the list from re-sorting on every insert;
        ' it is reattached and applied once at the end.
        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing

        ' With no table in DS the loop is skipped, and the sort and label steps below still run on
        ' the now empty list.
        If DS.Tables.Count <> 0 Then
            Try
                For I = 0 To DS.Tables(0).Rows.Count - 1
                    ' Items are added one at a time here, so if a row throws, the rows before it
                    ' stay in the list when the error dialog appears.
                    With DS.Tables(0).Rows(I)
                        Dim LI As New ListViewItem
                        LI.Text = If(.IsNull("CodPlnMan"), "", .Item("CodPlnMan"))
                        LI.SubItems.Add(If(.IsNull("DscPlnMan"), "", .Item("DscPlnMan")))
                        DescObj = ""
                        ' The object type code and its description are joined as "code -
                        ' description"; a description without a code is not shown, and a code
                        ' alone is shown without the dash.
                        If .IsNull("CodTipObj") = False AndAlso .Item("CodTipObj") <> "" Then
                            DescObj = .Item("CodTipObj")
                            If .IsNull("DscTipObj") = False AndAlso .Item("DscTipObj") <> "" Then
                                DescObj = DescObj & " - " & .Item("DscTipObj")
                            End If
                        End If
                        LI.SubItems.Add(DescObj)
                        LVErro.Items.Add(LI)
                    End With
                Next
            Catch Ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = Ex.Message
                Erro.ShowDialog()
            End Try
        End If

        With LVErro
            .ListViewItemSorter = CSErro
            .Sort()
            .SetSortIcon(CSErro.SortColumn, CSErro.Order)
            ' An empty list blanks the label instead of showing "0" with the localized suffix.
            If .Items.Count <> 0 Then
                LBRegistos.Text = .Items.Count & " " & Funções.LoadString("F2565")
            Else
                LBRegistos.Text = ""
            End If
        End With
        Funções.RedimListView(LVErro)

    End Sub

    Public Sub CarregarContratos()

        Dim data As DataRow
        Dim I As ListViewItem
        Dim DescEntidade As String = String.Empty
        Dim Tempo As TimeSpan = TimeSpan.Zero
        Dim lstToAddItems As New List(Of ListViewItem)

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing
        ' BeginUpdate is matched by EndUpdate after the Try block, so painting resumes even when a
        ' row throws.
        LVErro.BeginUpdate()
        If DS.Tables.Count <> 0 Then
            Try
                For Each data In DS.Tables(0).Rows
                    ' The item Tag keeps the row's UltCodCon value alongside the visible code.
                    I = New ListViewItem With {.Tag = data("UltCodCon")}
                    I.Text = If(data.IsNull("CodContra"), "", data("CodContra"))
                    I.SubItems.Add(If(data.IsNull("NomContra"), "", data("NomContra")))
                    DescEntidade = ""
                    ' The entity column depends on the one-letter entity type, compared
                    ' case-insensitively. For "I" it shows the cost-centre code followed by the
                    ' text from DscParam.DscCentroCusto. For "E" and "F" it shows the client or
                    ' supplier code, plus " - name" when a name is present. Any other type leaves
                    ' it blank.
                    If data.IsNull("CodTipEnt") = False AndAlso data.Item("CodTipEnt").ToString.ToUpper = "I" Then
                        If data.IsNull("CodCenCst") = False AndAlso data("CodCenCst") <> "" Then
                            ' No separator is added here, so any spacing between the code and the
                            ' description must come from DscParam.DscCentroCusto.
                            DescEntidade = data("CodCenCst") & DscParam.DscCentroCusto(data, Idioma, True)
                        End If
                    ElseIf data.IsNull("CodTipEnt") = False AndAlso data.Item("CodTipEnt").ToString.ToUpper = "E" Then
                        If data.IsNull("CodCliNte") = False AndAlso data("CodCliNte") <> "" Then
                            DescEntidade = data("CodCliNte") & If(data.IsNull("NomCliente") = False AndAlso data("NomCliente") <> "", " - " & data("NomCliente"), "")
                        End If
                    ElseIf data.IsNull("CodTipEnt") = False AndAlso data.Item("CodTipEnt").ToString.ToUpper = "F" Then
                        If data.IsNull("CodForNcd") = False AndAlso data("CodForNcd") <> "" Then
                            DescEntidade = data("CodForNcd") & If(data.IsNull("NomFornecedor") = False AndAlso data("NomFornecedor") <> "", " - " & data("NomFornecedor"), "")
                        End If
                    End If
                    I.SubItems.Add(DescEntidade)
                    I.SubItems.Add(If(data.IsNull("DatFimCon") = False, CDate(data("DatFimCon")).ToShortDateString, ""))
                    ' Only rows whose FlgContra is set and that have both start and end dates get
                    ' a status icon; the rest are greyed with icon 29.
                    If data.IsNull("FlgContra") = False AndAlso CBool(data("FlgContra")) Then
                        If data.IsNull("DatIniCon") = False AndAlso data.IsNull("DatFimCon") = False Then
                            ' Tempo is the full contract length. The 90% threshold is the start
                            ' date plus 0.9 of that length. For a contract running from day 0 to
                            ' day 100, the threshold is day 90. Up to day 90 the icon is 12, from
                            ' day 100 onward it is 13, and between the two it is 14.
                            Tempo = CDate(data("DatFimCon")) - CDate(data("DatIniCon"))
                            If Now.Date <= CDate(data("DatIniCon")).AddDays(Tempo.TotalDays * 0.9) Then
                                'Contrato Válido
                                I.ImageIndex = 12
                            ElseIf Now.Date > CDate(data("DatIniCon")).AddDays(Tempo.TotalDays * 0.9) And CDate(data("DatFimCon")) <= Now.Date Then
                                I.ImageIndex = 13
                            Else
                                I.ImageIndex = 14
                            End If
                        Else
                            'Contrato Desactivado
                            I.ForeColor = Color.Gray
                            I.ImageIndex = 29
                        End If
                    Else
                        'Contrato Desactivado
                        I.ForeColor = Color.Gray
                        I.ImageIndex = 29
                    End If
                    lstToAddItems.Add(I)
                Next
                ' Items are collected in a list and added in one AddRange call, so an exception in
                ' any row leaves the list empty rather than partly filled.
                LVErro.Items.AddRange(lstToAddItems.ToArray)
            Catch Ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = Ex.Message
                Erro.ShowDialog()
            End Try
        End If
        With LVErro
            .ListViewItemSorter = CSErro
            .Sort()
            .SetSortIcon(CSErro.SortColumn, CSErro.Order)
            .EndUpdate()
        End With

        Funções.RedimListView(LVErro)
        ' The count label is set after EndUpdate and resizing, and is left blank when no contracts
        ' were loaded.
        LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString("F4372"), "")

    End Sub

    Public Sub CarregarDocumentosCusto()

        Dim data As DataRow
        Dim I As ListViewItem
        Dim J As Integer = 0
        Dim CodDocCst As String = String.Empty

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then
            Try
                For J = 0 To DS.Tables(0).Rows.Count - 1
                    data = DS.Tables(0).Rows(J)
                    I = New ListViewItem
                    CodDocCst = ""
                    ' A stored document code takes priority. Only when it is missing or empty is a
                    ' display code built from the movement type and the reference.
                    If data.IsNull("CodDocCst") = False AndAlso data("CodDocCst") <> String.Empty And data("CodDocCst") <> "" Then
                        CodDocCst = data("CodDocCst")
                    End If
                    If CodDocCst = "" Then
                        ' The movement type and reference are joined with "-" only when both are
                        ' present. Type "A" with reference "12" gives "A-12", and a reference
                        ' alone gives "12".
                        CodDocCst = If(data.IsNull("CodTipMov"), "", data.Item("CodTipMov"))
                        If data.IsNull("CodRefere") = False AndAlso data("CodRefere") <> "" Then
                            If CodDocCst <> "" Then CodDocCst = CodDocCst & "-"
                            CodDocCst = CodDocCst & data("CodRefere")
                        End If
                    End If
                    I.Text = CodDocCst
                    If data.IsNull("DatGastos") = False Then
                        ' Dates are formatted with the application-wide Propriedades.DateFormat,
                        ' so this column's text follows that setting rather than the system short
                        ' date.
                        I.SubItems.Add(Format(data("DatGastos"), Propriedades.DateFormat))
                    Else
                        I.SubItems.Add("")
                    End If
                    I.SubItems.Add(If(data.IsNull("CodForNcd"), "", data.Item("CodForNcd")))
                    I.SubItems.Add(If(data.IsNull("DscGastos"), "", data.Item("DscGastos")))
                    ' Missing amounts are shown as 0.00 rather than left blank, so the three
                    ' amount columns always contain a number; 1234.5 is formatted as "1,234.50"
                    ' with the current culture's separators.
                    If data.IsNull("VlrGastos") = False Then
                        I.SubItems.Add(Format(data("VlrGastos"), "#,##0.00"))
                    Else
                        I.SubItems.Add(Format(0, "#,##0.00"))
                    End If
                    If data.IsNull("IvaGastos") = False Then
                        I.SubItems.Add(Format(data("IvaGastos"), "#,##0.00"))
                    Else
                        I.SubItems.Add(Format(0, "#,##0.00"))
                    End If
                    If data.IsNull("ImpGastos") = False Then
                        I.SubItems.Add(Format(data("ImpGastos"), "#,##0.00"))
                    Else
                        I.SubItems.Add(Format(0, "#,##0.00"))
                    End If
                    ' -1 means no image, which is what rows with a null or unrecognised status
                    ' keep.
                    I.ImageIndex = -1
                    If data.IsNull("StaDocCst") = False Then
                        ' The status letter is upper-cased first, so "p" and "P" both map to image
                        ' 19.
                        Select Case data.Item("StaDocCst").ToString.ToUpper

                            Case "I"
                                'I = Iniciado
                                I.ImageIndex = 18

                            Case "P"
                                'P = Pago
                                I.ImageIndex = 19

                            Case "N"
                                'N = Não Pago
                                I.ImageIndex = 17

                            Case "S"
                                I.ImageIndex = 20

                        End Select
                    End If
                    LVErro.Items.Add(I)
                Next
            Catch Ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = Ex.Message
                Erro.ShowDialog()
            End Try
        End If
        With LVErro
            .ListViewItemSorter = CSErro
            .Sort()
            .SetSortIcon(CSErro.SortColumn, CSErro.Order)
        End With
        Funções.RedimListView(LVErro)
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F0421")
        Else
            LBRegistos.Text = ""
        End If

    End Sub

    Public Sub CarregarDSCentrosCusto()
        ' Each CarregarDS* method replaces its dataset field with a fresh query result and does
        ' not touch the list view.
        DSCentrosCusto = Funções.BDSelect("SELECT CodCenCst, DscCenCst FROM Cencusto")
    End Sub

    Public Sub CarregarDSClientes()
        ' Clients are read from the same Forneced table as suppliers and are told apart only by
        ' CodTipEnt = 'C'.
        DSClientes = Funções.BDSelect("SELECT CodForNcd, NomFtsFcd FROM Forneced WHERE CodTipEnt = 'C'")
    End Sub

    Public Sub CarregarDSEspecialidades()
        DSEspecialidades = Funções.BDSelect("SELECT CodEspCld, DscEspCld FROM Especialidade")
    End Sub

    Public Sub CarregarDSObjectos()
        DSObjectos = Funções.BDSelect("SELECT CodObjeto, DscObjeto, ObjRegUnd FROM Objectos")
    End Sub

    Public Sub CarregarDSSistemas()
        DSSistemas = Funções.BDSelect("SELECT CodSistem, DscSistem FROM Sistemas")
    End Sub

    Public Sub CarregarEncomendas()

        Dim data As DataRow
        Dim I As ListViewItem
        Dim DescFor As String
        ' The default currency is read once before the loop and used for any order row whose
        ' currency code is null or empty.
        Dim MoedaDefault As String = Propriedades.UnidadeMonetária
        Dim lstToAddItems As New List(Of ListViewItem)

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing
        If DS.Tables.Count <> 0 Then
            Try
                For Each data In DS.Tables(0).Rows
                    ' Rows with a null UltRqcEnc are skipped entirely, so they are neither shown
                    ' nor counted in the label.
                    If data.IsNull("UltRqcEnc") = False Then
                        I = New ListViewItem With {.Tag = data("UltRqcEnc")}
                        I.Text = If(data.IsNull("CodRqcEnc"), "", data("CodRqcEnc"))
                        I.SubItems.Add(If(data.IsNull("DscRqcEnc"), "", data("DscRqcEnc")))
                        DescFor = ""
                        If data.IsNull("CodForNcd") = False AndAlso data("CodForNcd") <> "" Then
                            DescFor = data("CodForNcd") & If(data.IsNull("NomFtsFcd") = False AndAlso data("NomFtsFcd") <> "", " - " & data("NomFtsFcd"), "")
                        End If
                        I.SubItems.Add(DescFor)
                        ' The status column gets localized text for display, while its sub-item
                        ' Tag keeps the raw three-letter code. The icon is chosen per status.
                        If data.IsNull("StaRqcEnc") = False AndAlso data.Item("StaRqcEnc").ToString.ToUpper = "DRF" Then
                            I.SubItems.Add(Funções.LoadString("F5125"))
                            I.SubItems.Item(3).Tag = "DRF"
                            I.ImageIndex = 47
                        ElseIf data.IsNull("StaRqcEnc") = False AndAlso data.Item("StaRqcEnc").ToString.ToUpper = "ENC" Then
                            I.SubItems.Add(Funções.LoadString("F2699"))
                            I.SubItems.Item(3).Tag = "ENC"
                            I.ImageIndex = 37
                        ElseIf data.IsNull("StaRqcEnc") = False AndAlso data.Item("StaRqcEnc").ToString.ToUpper = "EMI" Then
                            I.SubItems.Add(Funções.LoadString("F2700"))
                            I.SubItems.Item(3).Tag = "EMI"
                            ' For "EMI" and "PAR" orders, icon 50 replaces the normal icon once
                            ' the stored date is before today. A date of yesterday plus one day
                            ' equals today, which passes the test, while a date of today plus one
                            ' day is tomorrow, which fails it.
                            I.ImageIndex = If(data.IsNull("DatNcdEnc") = False AndAlso CDate(data("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 49)
                        ElseIf data.IsNull("StaRqcEnc") = False AndAlso data.Item("StaRqcEnc").ToString.ToUpper = "PAR" Then
                            I.SubItems.Add(Funções.LoadString("F2701"))
                            I.SubItems.Item(3).Tag = "PAR"
                            I.ImageIndex = If(data.IsNull("DatNcdEnc") = False AndAlso CDate(data("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 40)
                        ElseIf data.IsNull("StaRqcEnc") = False AndAlso data.Item("StaRqcEnc").ToString.ToUpper = "REC" Then
                            I.SubItems.Add(Funções.LoadString("F2702"))
                            I.SubItems.Item(3).Tag = "REC"
                            I.ImageIndex = 42
                        End If
                        I.SubItems.Add(If(data.IsNull("DatNcdEnc") = False, CDate(data("DatNcdEnc")).ToString(Propriedades.DateFormat), ""))
                        ' An order without its own currency code shows the application's default
                        ' currency instead of a blank cell.
                        I.SubItems.Add(If(data.IsNull("CodMoeda_") = False AndAlso data("CodMoeda_") <> "", data("CodMoeda_"), MoedaDefault))
                        I.SubItems.Add(If(data.IsNull("VlrTotEnc") = False, CDbl(data("VlrTotEnc")).ToString("#,##0.00"), ""))
                        ' This check runs after the status branch, so a cancelled order always
                        ' ends up grey with icon 51 whatever its status icon was.
                        If data.IsNull("FlgAnulda") = False AndAlso CBool(data("FlgAnulda")) Then
                            I.ForeColor = Color.Gray
                            I.ImageIndex = 51
                        End If
                        lstToAddItems.Add(I)
                    End If
                Next

                ' As with contracts, all items are added in a single AddRange, so a failing row
                ' leaves nothing from this load in the list.
                LVErro.Items.AddRange(lstToAddItems.ToArray)
            Catch Ex As Exception
                Dim DestErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                DestErro.CodErro.Text = Ex.Message
                DestErro.ShowDialog()
            End Try
        End If
        With LVErro
            .ListViewItemSorter = CSErro
            .Sort()
            .SetSortIcon(CSErro.SortColumn, CSErro.Order)
        End With

        Funções.RedimListView(LVErro)
        LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString("F2658"), "")

    End Sub

    Public Sub CarregarEntidades()

        Dim data As DataRow
        Dim I As ListViewItem
        Dim lstToAddItems As New List(Of ListViewItem)

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then
            Try
                For Each data In DS.Tables(0).Rows
                    ' Every entity row produces exactly seven columns, with nulls shown as empty
                    ' text, so column positions are the same for all rows.
                    I = New ListViewItem With {.Text = If(data.IsNull("CodForNcd"), "", data("CodForNcd"))}
                    I.SubItems.Add(If(data.IsNull("NomFtsFcd"), "", data("NomFtsFcd")))
                    I.SubItems.Add(If(data.IsNull("NroCtbFcd"), "", data("NroCtbFcd")))
                    I.SubItems.Add(If(data.IsNull("NomCttEnt"), "", data("NomCttEnt")))
                    I.SubItems.Add(If(data.IsNull("TelCttEnt"), "", data("TelCttEnt")))
                    I.SubItems.Add(If(data.IsNull("LclForNcd"), "", data("LclForNcd")))
                    I.SubItems.Add(If(data.IsNull("PasForNcd"), "", data("PasForNcd")))
                    lstToAddItems.Add(I)
                Next
                LVErro.Items.AddRange(lstToAddItems.ToArray)
            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
        With LVErro
            .ListViewItemSorter = CSErro
            .Sort()
            .SetSortIcon(CSErro.SortColumn, CSErro.Order)
        End With
        Funções.RedimListView(LVErro)
        ' The label suffix depends on the form's Tag. When Tag is neither "Fornecedor" nor
        ' "Cliente", LBRegistos is not updated and keeps its previous text.
        If Tag = "Fornecedor" Then
            LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString("F0229"), "")
        ElseIf Tag = "Cliente" Then
            LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString("F0221"), "")
        End If

    End Sub

End Class
