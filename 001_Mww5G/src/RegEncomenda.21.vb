' Copies a chosen earlier order's supplier quotes, cost lines and additional notes into the order
' on screen. Each source row is inserted again under CodIntEncomenda, and the lists, combo boxes
' and in-memory collections are rebuilt only from the rows whose insert succeeded.
' RepetirEncomenda reads the source code from the main window's selected item, then calls
' LerEncomendaRepetir and RepetirEnc before the three copy routines. Fornecedores and the three
' supplier combo boxes are filled together, and CBFornecedor carries one extra blank entry at
' index 0, so a combo index is always the Fornecedores index plus one. The remaining methods ask
' for confirmation and then set the order's state tag back to ENC, or open the shared pickers on
' Principal and store the chosen code.
Imports System.Data.SqlClient
Imports System.Drawing.Text
Imports System.ComponentModel
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

#Region "Repetir Encomenda"
    ''' <summary>
    ''' Rebuilds the quotes tab from the source order. Only supplier rows of entity type 'F' are
    ''' read, and each one is inserted again under CodIntEncomenda. Fornecedores, the combos and
    ''' LVConsultas receive a supplier only when its insert succeeded, so the screen never lists a
    ''' quote that the new order lacks.
    ''' </summary>
    Public Sub RepetirEncConsultas(ByVal CodEncomenda As Integer)
        Dim VrsSql As String
        Dim Item As ListViewItem
        Dim LstItens As New List(Of ListViewItem)
        Dim Params(5) As Functions.Param
        Dim Campo As String
        Dim OK As Boolean

        OK = False
        Campo = String.Empty

        ' The blank first CBFornecedor entry added here is what shifts every combo index one above
        ' the matching Fornecedores index.
        Fornecedores.Clear()
        CBFornecedor.Items.Clear()
        CBFornecedor.Items.Add("")
        CBConsultaArt.Items.Clear()
        CBConsultasOutros.Items.Clear()
        LVConsultas.Items.Clear()
        ' Painting stays suspended until EndUpdate at the end of the method, which also covers the
        ' selection changes made after loading.
        LVConsultas.BeginUpdate()
        'LOAD PARA A ESTRUTURA 
        VrsSql = "SELECT ReqEncConsultas.CodForNcd, Forneced.NomFtsFcd, ReqEncConsultas.VlrTotArt, ReqEncConsultas.VlrTotSrv, ReqEncConsultas.VlrConsul "
        VrsSql = VrsSql & "FROM (ReqEncConsultas LEFT JOIN Forneced ON ReqEncConsultas.CodForNcd = Forneced.CodForNcd) "
        VrsSql = VrsSql & "WHERE ReqEncConsultas.UltRqcEnc = " & CodEncomenda & " AND Forneced.CodTipEnt = 'F' "    'SÓ PODEM SER SELECCIONADOS FORNECEDORES
        VrsSql = VrsSql & "ORDER BY ReqEncConsultas.CodForNcd"

        Using DS As DataSet = Funções.BDSelect(VrsSql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Rows with a null or empty supplier code are skipped and never inserted.
                        If Not DR.IsNull("CodForNcd") AndAlso DR("CodForNcd") <> "" Then
                            Params(0).Campo = "UltRqcEnc"
                            Params(0).Tipo = DbType.Double
                            Params(0).Valor = CodIntEncomenda

                            Params(1).Campo = "CodForNcd"
                            Params(1).Tipo = DbType.String
                            Params(1).Valor = DR("CodForNcd")

                            Params(2).Campo = "FlgConsul"
                            Params(2).Tipo = DbType.Boolean
                            ' FlgConsul is True only for the row whose supplier equals
                            ' CodIntFornecedor, marking the current supplier's quote in the copy.
                            Params(2).Valor = CodIntFornecedor = DR("CodForNcd")

                            Params(3).Campo = "VlrTotArt"
                            Params(3).Tipo = DbType.Double
                            ' A null total is sent as an empty string rather than zero; the two
                            ' totals below are handled the same way.
                            Params(3).Valor = If(Not DR.IsNull("VlrTotArt"), DR("VlrTotArt"), "")

                            Params(4).Campo = "VlrTotSrv"
                            Params(4).Tipo = DbType.Double
                            Params(4).Valor = If(Not DR.IsNull("VlrTotSrv"), DR("VlrTotSrv"), "")

                            Params(5).Campo = "VlrConsul"
                            Params(5).Tipo = DbType.Double
                            Params(5).Valor = If(Not DR.IsNull("VlrConsul"), DR("VlrConsul"), "")

                            If Funções.BDInserir("ReqEncConsultas", Params) Then
                                Fornecedores.Add(DR("CodForNcd"))
                                Item = New ListViewItem With {.Tag = DR("CodForNcd")}
                                ' The display text is the code alone, or "code - name" when a name
                                ' exists; for example, code F01 with name Norte gives "F01 -
                                ' Norte".
                                Campo = DR("CodForNcd") & If(Not DR.IsNull("NomFtsFcd") AndAlso DR("NomFtsFcd") <> "", " - " & DR("NomFtsFcd"), "")
                                Item.Text = Campo
                                CBFornecedor.Items.Add(Campo)
                                CBConsultaArt.Items.Add(Campo)
                                CBConsultasOutros.Items.Add(Campo)

                                ' Each amount column holds the decimal value both as text and in
                                ' its Tag, or an empty string when the source value was null.
                                Item.SubItems.Add(If(Not DR.IsNull("VlrTotArt"), CDbl(DR("VlrTotArt")).ToDecimal, ""))
                                Item.SubItems(1).Tag = If(Not DR.IsNull("VlrTotArt"), CDbl(DR("VlrTotArt")).ToDecimal, "")
                                Item.SubItems.Add(If(Not DR.IsNull("VlrTotSrv"), CDbl(DR("VlrTotSrv")).ToDecimal, ""))
                                Item.SubItems(2).Tag = If(Not DR.IsNull("VlrTotSrv"), CDbl(DR("VlrTotSrv")).ToDecimal, "")
                                Item.SubItems.Add(If(Not DR.IsNull("VlrConsul"), CDbl(DR("VlrConsul")).ToDecimal, ""))
                                Item.SubItems(3).Tag = If(Not DR.IsNull("VlrConsul"), CDbl(DR("VlrConsul")).ToDecimal, "")
                                LstItens.Add(Item)
                            End If
                        End If
                    Next
                    ' Items are added in a single AddRange after the loop. If an exception ends
                    ' the loop early, none of the gathered items are added, while rows already
                    ' inserted remain in the table.
                    LVConsultas.Items.AddRange(LstItens.ToArray)
                Catch ex As Exception
                    ' A failure is reported in the Erro form with the exception message, and the
                    ' method still goes on to sizing and selection.
                    Dim FrmErro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    FrmErro.CodErro.Text = ex.Message
                    FrmErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        Funções.RedimListView(LVConsultas)

        ' Adding 1 skips the blank entry. For example, with Fornecedores = {F01, F02} and
        ' CodIntFornecedor = F02, index 1 becomes combo index 2.
        If Fornecedores.IndexOf(CodIntFornecedor) <> -1 Then
            CBFornecedor.SelectedIndex = Fornecedores.IndexOf(CodIntFornecedor) + 1
        End If

        ' The current supplier's quote is bolded and selected. OK records this so that the
        ' first-row fallback below is skipped.
        Dim Consulta As ListViewItem = LVConsultas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodIntFornecedor)
        If Consulta IsNot Nothing Then
            Consulta.Font = New Font(Consulta.Font.Name, Consulta.Font.Size, FontStyle.Bold)
            Consulta.Selected = True
            Consulta.Focused = True
            Consulta.EnsureVisible()
            OK = True
        End If

        If Not OK AndAlso LVConsultas.Items.Count <> 0 Then
            LVConsultas.Items(0).Selected = True
            LVConsultas.Items(0).Focused = True
            LVConsultas.Items(0).EnsureVisible()
        End If

        LVConsultas.EndUpdate()
    End Sub
    ''' <summary>
    ''' Copies the source order's cost lines into the new order and lists the copies in LVCustos.
    ''' Each line carries either a fixed value or a percentage, as chosen by FlgRqcCst.
    ''' </summary>
    Public Sub RepetirEncCustos(ByVal CodEncomenda As Integer)
        Dim VrsSql As String
        Dim Item As ListViewItem
        Dim LstItens As New List(Of ListViewItem)
        Dim Params(5) As Functions.Param

        LVCustos.Items.Clear()
        LVCustos.BeginUpdate()

        VrsSql = "SELECT ItmRqcCst, DscRqcCst, VlrRqcCst, PctRqcCst, FlgRqcCst FROM ReqEncCustos WHERE UltRqcEnc = " & CodEncomenda & " ORDER BY ItmRqcCst"
        Using DS As DataSet = Funções.BDSelect(VrsSql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("ItmRqcCst") Then
                            Params(0).Campo = "UltRqcEnc"
                            Params(0).Tipo = DbType.Double
                            Params(0).Valor = CodIntEncomenda

                            Params(1).Campo = "ItmRqcCst"
                            Params(1).Tipo = DbType.Double
                            Params(1).Valor = DR("ItmRqcCst")

                            Params(2).Campo = "DscRqcCst"
                            Params(2).Tipo = DbType.String
                            Params(2).Valor = If(Not DR.IsNull("DscRqcCst"), DR("DscRqcCst"), "")

                            Params(3).Campo = "VlrRqcCst"
                            Params(3).Tipo = DbType.Double
                            ' When FlgRqcCst is True, the value is kept (a null value becomes 0)
                            ' and the percentage is sent empty. Otherwise, including when the flag
                            ' is null, the value is sent empty and the percentage is kept.
                            If Not DR.IsNull("FlgRqcCst") AndAlso DR("FlgRqcCst") Then
                                Params(3).Valor = If(Not DR.IsNull("VlrRqcCst"), DR("VlrRqcCst"), 0)
                            Else
                                Params(3).Valor = ""
                            End If

                            Params(4).Campo = "PctRqcCst"
                            Params(4).Tipo = DbType.Double
                            If Not DR.IsNull("FlgRqcCst") AndAlso DR("FlgRqcCst") Then
                                Params(4).Valor = ""
                            Else
                                Params(4).Valor = If(Not DR.IsNull("PctRqcCst"), DR("PctRqcCst"), 0)
                            End If

                            Params(5).Campo = "FlgRqcCst"
                            Params(5).Tipo = DbType.Boolean
                            ' A null flag is stored as False.
                            Params(5).Valor = If(Not DR.IsNull("FlgRqcCst"), DR("FlgRqcCst"), False)

                            If Funções.BDInserir("ReqEncCustos", Params) Then
                                ' The item number is shown with two digits; for example, 3 becomes
                                ' "03".
                                Item = New ListViewItem With {
                                    .Text = CInt(DR("ItmRqcCst")).ToString("00")
                                }

                                Item.SubItems.Add(If(Not DR.IsNull("DscRqcCst"), DR("DscRqcCst"), ""))
                                ' The value column shows VlrRqcCst only when the flag is True and
                                ' the value is not null; every other case shows 0.
                                Item.SubItems.Add(CDbl(If(Not DR.IsNull("FlgRqcCst") AndAlso DR("FlgRqcCst") AndAlso Not DR.IsNull("VlrRqcCst"), DR("VlrRqcCst"), 0)).ToDecimal)
                                ' The percentage column shows PctRqcCst only when the flag is
                                ' non-null and False and the percentage is not null. A null flag
                                ' therefore shows 0 here, even though the percentage was stored.
                                Item.SubItems.Add(CDbl(If(Not DR.IsNull("FlgRqcCst") AndAlso Not DR("FlgRqcCst") AndAlso Not DR.IsNull("PctRqcCst"), DR("PctRqcCst"), 0)).ToDecimal)

                                LstItens.Add(Item)
                            End If
                        End If
                    Next
                    LVCustos.Items.AddRange(LstItens.ToArray)
                Catch ex As Exception
                    Dim FrmErro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    FrmErro.CodErro.Text = ex.Message
                    FrmErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        Funções.RedimListView(LVCustos)

        'SELECCIONAR O PRIMEIRO ITEM DA LISTA
        If LVCustos.Items.Count <> 0 Then
            LVCustos.Items(0).Selected = True
            LVCustos.Items(0).Focused = True
            LVCustos.Items(0).EnsureVisible()
        End If

        LVCustos.EndUpdate()
    End Sub
    ''' <summary>
    ''' Copies the source order's additional notes in their NroNotEnc order and renumbers them from
    ''' 1 in the copy. It refills LVNotasAdc and NotasAdc, which holds each note's code, number and
    ''' text.
    ''' </summary>
    Public Sub RepetirEncNotasAdicionais(ByVal CodEncomenda As Integer)
        Dim VrsSql As String
        Dim Item As ListViewItem
        Dim LstItens As New List(Of ListViewItem)
        Dim Nro As Integer = 1
        Dim Params(3) As Functions.Param

        LVNotasAdc.Items.Clear()
        LVNotasAdc.BeginUpdate()
        ' NotasAdc is rebuilt alongside LVNotasAdc, and an entry is added to both only on the same
        ' successful insert, so the list position of each note matches its row.
        NotasAdc.Clear()
        DscNotaAdc.Text = ""
        DscNotaAdc.ReadOnly = True

        VrsSql = "SELECT ReqEncNotasAdc.UltNotEnc, NotasEnc.DscNotEnc, ReqEncNotasAdc.TxtNotEnc FROM (ReqEncNotasAdc LEFT JOIN NotasEnc ON ReqEncNotasAdc.UltNotEnc = NotasEnc.UltNotEnc) WHERE ReqEncNotasAdc.UltRqcEnc = " & CodEncomenda & " ORDER BY ReqEncNotasAdc.NroNotEnc"
        Using DS As DataSet = Funções.BDSelect(VrsSql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("UltNotEnc") Then
                            Params(0).Campo = "UltRqcEnc"
                            Params(0).Tipo = DbType.Double
                            Params(0).Valor = CodIntEncomenda

                            Params(1).Campo = "UltNotEnc"
                            Params(1).Tipo = DbType.Double
                            Params(1).Valor = DR("UltNotEnc")

                            Params(2).Campo = "TxtNotEnc"
                            Params(2).Tipo = DbType.String
                            Params(2).Valor = If(Not DR.IsNull("TxtNotEnc"), DR("TxtNotEnc"), "")

                            Params(3).Campo = "NroNotEnc"
                            Params(3).Tipo = DbType.Double
                            ' Nro advances only after a successful insert, so the copy has no
                            ' gaps; for example, if the second of three notes fails, the third is
                            ' saved as 2.
                            Params(3).Valor = Nro

                            If Funções.BDInserir("ReqEncNotasAdc", Params) Then
                                Item = New ListViewItem With {
                                    .Tag = DR("UltNotEnc")
                                }
                                ' The note number is shown with three digits; for example, 2
                                ' becomes "002".
                                Item.Text = Nro.ToString("000")
                                Item.SubItems.Add(If(Not DR.IsNull("DscNotEnc"), DR("DscNotEnc"), ""))
                                LstItens.Add(Item)
                                Dim E As New NotaAdc With {
                                    .CodIntNotaAdc = DR("UltNotEnc")
                                }
                                E.NroNotaAdc = Nro
                                E.TxtNotaAdc = If(Not DR.IsNull("TxtNotEnc"), DR("TxtNotEnc"), "")
                                NotasAdc.Add(E)
                                Nro += 1
                            End If
                        End If
                    Next
                    LVNotasAdc.Items.AddRange(LstItens.ToArray)
                Catch ex As Exception
                    Dim FrmErro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    FrmErro.CodErro.Text = ex.Message
                    FrmErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        Funções.RedimListView(LVNotasAdc)

        'SELECCIONAR O PRIMEIRO ITEM DA LISTA
        If LVNotasAdc.Items.Count <> 0 Then
            LVNotasAdc.Items(0).Selected = True
            LVNotasAdc.Items(0).Focused = True
            LVNotasAdc.Items(0).EnsureVisible()
        End If

        LVNotasAdc.EndUpdate()
    End Sub
    ''' <summary>
    ''' Precondition: the main window's list must have a selected item whose Tag holds the source
    ''' order code, or SelectedItems(0) throws.
    ''' </summary>
    Public Sub RepetirEncomenda()
        Dim CodEncomenda As Integer = Principal.ListView.SelectedItems(0).Tag

        Cursor = Cursors.WaitCursor
        ' The three copy routines insert under CodIntEncomenda and compare against
        ' CodIntFornecedor, so those fields must hold the target order's values once these two
        ' calls have run.
        LerEncomendaRepetir(CodEncomenda)
        RepetirEnc(CodEncomenda)
        RepetirEncCustos(CodEncomenda)
        RepetirEncConsultas(CodEncomenda)
        RepetirEncNotasAdicionais(CodEncomenda)
        Cursor = Cursors.Default
    End Sub
#End Region

    Public Sub ReverterEmissaoEncomenda()
        ' Switches to the tab at index 4 and lets pending messages run, so that tab's controls are
        ' shown before a quote is selected in them.
        TBEncomenda.SelectedIndex = 4
        Application.DoEvents()

        ' Selects the current supplier's quote so the prompt can show its value. With no match,
        ' the value shown comes from whatever row is already selected, or is empty.
        Dim Consulta As ListViewItem = LVConsultas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodIntFornecedor)
        If Consulta IsNot Nothing Then
            Consulta.Selected = True
            Consulta.Focused = True
            Consulta.EnsureVisible()
        End If

        ' LVConsultas.SelectedItems(0) is read only when a quote is selected. Subitem 3 is the
        ' quote value column.
        If MsgBox(Funções.LoadString("F4068") & Environment.NewLine & Environment.NewLine & " - " & CBFornecedor.Text & Environment.NewLine & Environment.NewLine & Funções.LoadString("F2753") & " " & If(LVConsultas.SelectedItems.Count <> 0, LVConsultas.SelectedItems(0).SubItems(3).Text, "") & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
            ' On confirmation, the state tag returns to ENC, VerificarEstadoEncomenda is called,
            ' and Aplicar is enabled.
            EstadoEncomenda.Tag = "ENC"
            VerificarEstadoEncomenda()
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the payment-terms picker with the current code preselected when one is set. On OK, the
    ''' first selected row's text becomes the new code and CarregarCondPagamento is called. The
    ''' single-choice pickers below follow this same pattern.
    ''' </summary>
    Public Sub SeleccionarCondPagamento()
        With Principal.SelCondPagamento
            .Parametrização = False
            If CodCondPagamento.Tag <> "" Then .Item = CodCondPagamento.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodCondPagamento.Tag = .LVParam.SelectedItems(0).Text
                CarregarCondPagamento()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lets the user pick one or more suppliers, and makes the last one processed the current
    ''' supplier.
    ''' </summary>
    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = True
            .Parametrização = False
            ' No selection (-1) and the blank entry (0) both skip preselection; otherwise the
            ' combo index minus one locates the code in Fornecedores.
            If Not CBFornecedor.SelectedIndex = -1 And CBFornecedor.SelectedIndex <> 0 AndAlso Fornecedores(CBFornecedor.SelectedIndex - 1) <> "" Then
                .Item = Fornecedores(CBFornecedor.SelectedIndex - 1)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Each pass sets CodIntFornecedor, so after several picks the last one processed
                ' is current; for example, picking F01 and then F03 leaves F03 selected.
                For Each item As ListViewItem In .LVParam.SelectedItems
                    If Fornecedores.IndexOf(item.Text) <> -1 Then   'NÃO PRECISA DE SER PEDIDO OS ARTIGOS
                        CBFornecedor.SelectedIndex = Fornecedores.IndexOf(item.Text) + 1
                        CodIntFornecedor = Fornecedores(CBFornecedor.SelectedIndex - 1)
                    Else
                        ' A new supplier is appended to Fornecedores before CarregarFornecedor
                        ' runs for the quotes list, and it is selected only if it is still in
                        ' Fornecedores afterwards.
                        Fornecedores.Add(item.Text)
                        CarregarFornecedor(LVConsultas.Name)
                        If Fornecedores.IndexOf(item.Text) <> -1 Then   'CASO OCORRA ALGUM ERRO
                            CBFornecedor.SelectedIndex = Fornecedores.IndexOf(item.Text) + 1
                            CodIntFornecedor = Fornecedores(CBFornecedor.SelectedIndex - 1)
                        End If
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for the delivery place, followed by CarregarLocalEntrega.
    ''' </summary>
    Public Sub SeleccionarLocalEntrega()
        With Principal.SelLocaisEntrega
            .Parametrização = False
            If CodLocalEntrega.Tag <> "" Then .Item = CodLocalEntrega.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodLocalEntrega.Tag = .LVParam.SelectedItems(0).Text
                CarregarLocalEntrega()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for the currency, followed by CarregarMoeda.
    ''' </summary>
    Public Sub SeleccionarMoeda()
        With Principal.SelMoedas
            .Parametrização = False
            If CodMoeda.Tag <> "" Then .Item = CodMoeda.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodMoeda.Tag = .LVParam.SelectedItems(0).Text
                CarregarMoeda()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Unlike the other pickers, the staff picker opens without preselecting the current person and
    ''' allows only a single choice.
    ''' </summary>
    Public Sub SeleccionarResponsavel()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodResponsavel.Tag = .LVParam.SelectedItems(0).Text
                CarregarResponsavel()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for the order type, followed by CarregarTipoEncomenda.
    ''' </summary>
    Public Sub SeleccionarTipoEncomenda()
        With Principal.SelTiposEncomenda
            .Parametrização = False
            If CodTipoEncomenda.Tag <> "" Then .Item = CodTipoEncomenda.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodTipoEncomenda.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoEncomenda()
            End If
        End With
    End Sub

End Class
