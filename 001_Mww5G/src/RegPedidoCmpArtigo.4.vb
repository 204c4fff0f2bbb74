' Edits one material line (type 'M') of a purchase request in ItReqCompra, keyed by the request
' code CodIntPedido and a line number. LerArtigo loads the stored row into the controls and into
' RegImputacao, keeping Alterar at False while it fills them. IncluirArtigo inserts a new row and
' GravarArtigo updates the existing one; both run only after ValidarDados passes, and both copy
' the result into the LVArt list on RegPedidoCmpNovo and mark that form changed. The Seleccionar
' methods open picker forms obtained from Principal, put the chosen code into a control's Tag (or
' into RegCentroCusto or RegCliente) and call the matching Carregar method. Control Tags hold the
' codes that are saved, while Text holds what the user sees.
Imports WindowsControl
Imports WindowsControl.UserButtons

Partial Public Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form

#Region "Variaveis"




#End Region

#Region "Funções"
    ''' <summary>
    ''' Updates the current line and returns True only when ValidarDados passes and BDActualizar
    ''' reports success; in every other case it returns False and leaves the list untouched.
    ''' </summary>
    Public Function GravarArtigo() As Boolean

        ' Nineteen slots, 0 to 18, because VB array bounds are inclusive. The key columns
        ' UltReqCmp, CodTipReg and ItmEncArt are not set here, since they go into the WHERE clause
        ' of the update instead.
        Dim ValoresParam(18) As ObsaRen.Functions.Param

        If ValidarDados() Then

            ValoresParam(0).Campo = "CodForNcd"
            ValoresParam(0).Tipo = DbType.String
            ValoresParam(0).Valor = CodFornecedor.Tag

            ValoresParam(1).Campo = "CodArtigo"
            ValoresParam(1).Tipo = DbType.String
            ' CBArtigo checked means an article outside the catalogue: the catalogue code is
            ' blanked and the typed code, description and unit in slots 3 to 5 are stored.
            ' Unchecked does the reverse, so only one of the two sets is filled.
            ValoresParam(1).Valor = If(CBArtigo.Checked = False, CodArtigo.Tag, "")

            ValoresParam(2).Campo = "FlgNewArt"
            ValoresParam(2).Tipo = DbType.Boolean
            ValoresParam(2).Valor = CBArtigo.Checked

            ValoresParam(3).Campo = "CodNewArt"
            ValoresParam(3).Tipo = DbType.String
            ValoresParam(3).Valor = If(CBArtigo.Checked = True, Codigo.Text, "")

            ValoresParam(4).Campo = "DscNewArt"
            ValoresParam(4).Tipo = DbType.String
            ValoresParam(4).Valor = If(CBArtigo.Checked = True, Descricao.Text, "")

            ValoresParam(5).Campo = "UndNewArt"
            ValoresParam(5).Tipo = DbType.String
            ValoresParam(5).Valor = If(CBArtigo.Checked = True, UndArtigo.Text, "")

            ValoresParam(6).Campo = "QtdArtEnc"
            ValoresParam(6).Tipo = DbType.Double
            ValoresParam(6).Valor = QtdArtigo.Text

            ValoresParam(7).Campo = "CstArtigo"
            ValoresParam(7).Tipo = DbType.Double
            ValoresParam(7).Valor = CustoArtigo.Text

            ValoresParam(8).Campo = "PriPedTrb"
            ValoresParam(8).Tipo = DbType.Double
            ' Urgency is stored as the combo index, which LerArtigo reads back and limits to 0 to
            ' 3.
            ValoresParam(8).Valor = CBUrgencia.SelectedIndex

            ValoresParam(9).Campo = "FlgArmaze"
            ValoresParam(9).Tipo = DbType.Boolean
            ValoresParam(9).Valor = OPEntArmazem.Checked

            ValoresParam(10).Campo = "CodArmaze"
            ValoresParam(10).Tipo = DbType.String
            ValoresParam(10).Valor = CodArmazem.Tag

            ValoresParam(11).Campo = "CodOrdClb"
            ValoresParam(11).Tipo = DbType.String
            ValoresParam(11).Valor = CodOT.Tag

            ValoresParam(12).Campo = "CodObjeto"
            ValoresParam(12).Tipo = DbType.String
            ValoresParam(12).Valor = CodObjecto.Tag

            ValoresParam(13).Campo = "CodSistem"
            ValoresParam(13).Tipo = DbType.String
            ValoresParam(13).Valor = CodSistema

            ValoresParam(14).Campo = "FlgTipEnt"
            ValoresParam(14).Tipo = DbType.String

            ' CenCusto.Tag chooses the charge target: 'CenCusto' is stored as 'I' and 'Cliente' as
            ' 'E', the same letters LerArtigo maps back.
            If CenCusto.Tag = "CenCusto" Then

                ValoresParam(14).Valor = "I"

            ElseIf CenCusto.Tag = "Cliente" Then

                ValoresParam(14).Valor = "E"

            End If

            ValoresParam(15).Campo = "CodCenCst"
            ValoresParam(15).Tipo = DbType.String
            ' For a client charge the cost centre comes from the client record
            ' (RegCliente.CodCenCst), so CodCenCst is filled in both cases, while CodCliNte is
            ' filled only for clients.
            ValoresParam(15).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)

            ValoresParam(16).Campo = "CodCliNte"
            ValoresParam(16).Tipo = DbType.String
            ValoresParam(16).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            ValoresParam(17).Campo = "CodConta_"
            ValoresParam(17).Tipo = DbType.String
            ValoresParam(17).Valor = CodRubrica.Tag

            ValoresParam(18).Campo = "ObsItmPed"
            ValoresParam(18).Tipo = DbType.String
            ValoresParam(18).Valor = Observacoes.Text

            ' Only the row of this request, of type 'M' and with this line number, is updated.
            ' CInt throws if Item.Text is not an integer. For example, request 120 with Item '03'
            ' gives UltReqCmp = 120 AND CodTipReg = 'M' AND ItmEncArt = 3.
            If Funções.BDActualizar("ItReqCompra", ValoresParam, "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text)) = True Then

                ' The list row is refreshed only when the form was opened with this Tag; Reg is
                ' used as the index of the row in LVArt.
                If Me.Tag = "AbrirArtigoPedNovo" Then

                    With RegPedidoCmpNovo.LVArt.Items(Reg)
                        ' Column layout matches the row IncluirArtigo builds: 1 article, 2
                        ' quantity, 5 unit, 6 total cost, 7 supplier, 8 urgency. A new article is
                        ' shown as the F3201 resource text followed by "(code - description)".
                        .SubItems(1).Text = If(CBArtigo.Checked = False, RegArtigo.Texto, Funções.LoadString("F3201") & " (" & Codigo.Text.Trim & " - " & Descricao.Text.Trim & ")")
                        .SubItems(2).Text = QtdArtigo.Text
                        .SubItems(5).Text = If(CBArtigo.Checked = False, RegArtigo.UndArtigo, UndArtigo.Text.Trim)
                        .SubItems(6).Text = CDbl(CustoTotal.Text).ToDecimal
                        ' The supplier column is rewritten only when the supplier Tag is not
                        ' Nothing; otherwise its previous text stays.
                        If CodFornecedor.Tag IsNot Nothing Then
                            .SubItems(7).Text = RegForncedor.Texto
                        End If
                        .SubItems(8).Text = CBUrgencia.Text
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    RegPedidoCmpNovo.RegAlterado = True

                End If

                Return True
            End If

        End If

        Return False
    End Function

    ''' <summary>
    ''' Inserts a new line holding the same fields as GravarArtigo plus the three key columns, then
    ''' appends a matching row to LVArt. Unlike GravarArtigo, it adds to the list whatever Me.Tag
    ''' holds. It returns True only when validation and insert both succeed.
    ''' </summary>
    Public Function IncluirArtigo() As Boolean

        ' Twenty-two slots, 0 to 21. The order differs from GravarArtigo (CodForNcd is slot 20
        ' here and slot 0 there), so a change to one method's indexes does not carry over to the
        ' other.
        Dim ValoresParam(21) As ObsaRen.Functions.Param

        If ValidarDados() Then

            ValoresParam(0).Campo = "UltReqCmp"
            ValoresParam(0).Tipo = DbType.Double
            ValoresParam(0).Valor = CodIntPedido

            ValoresParam(1).Campo = "CodTipReg"
            ValoresParam(1).Tipo = DbType.String
            ' 'M' is the line type that the read and the update in this class also filter on.
            ValoresParam(1).Valor = "M"

            ValoresParam(2).Campo = "ItmEncArt"
            ValoresParam(2).Tipo = DbType.Double
            ValoresParam(2).Valor = Item.Text

            ValoresParam(3).Campo = "CodArtigo"
            ValoresParam(3).Tipo = DbType.String
            ValoresParam(3).Valor = If(CBArtigo.Checked = False, CodArtigo.Tag, "")

            ValoresParam(4).Campo = "FlgNewArt"
            ValoresParam(4).Tipo = DbType.Boolean
            ValoresParam(4).Valor = CBArtigo.Checked

            ValoresParam(5).Campo = "CodNewArt"
            ValoresParam(5).Tipo = DbType.String
            ValoresParam(5).Valor = If(CBArtigo.Checked = True, Codigo.Text, "")

            ValoresParam(6).Campo = "DscNewArt"
            ValoresParam(6).Tipo = DbType.String
            ValoresParam(6).Valor = If(CBArtigo.Checked = True, Descricao.Text, "")

            ValoresParam(7).Campo = "UndNewArt"
            ValoresParam(7).Tipo = DbType.String
            ValoresParam(7).Valor = If(CBArtigo.Checked = True, UndArtigo.Text, "")

            ValoresParam(8).Campo = "QtdArtEnc"
            ValoresParam(8).Tipo = DbType.Double
            ValoresParam(8).Valor = QtdArtigo.Text

            ValoresParam(9).Campo = "CstArtigo"
            ValoresParam(9).Tipo = DbType.Double
            ValoresParam(9).Valor = CustoArtigo.Text

            ValoresParam(10).Campo = "PriPedTrb"
            ValoresParam(10).Tipo = DbType.Double
            ValoresParam(10).Valor = CBUrgencia.SelectedIndex

            ValoresParam(11).Campo = "FlgArmaze"
            ValoresParam(11).Tipo = DbType.Boolean
            ValoresParam(11).Valor = OPEntArmazem.Checked

            ValoresParam(12).Campo = "CodArmaze"
            ValoresParam(12).Tipo = DbType.String
            ValoresParam(12).Valor = CodArmazem.Tag

            ValoresParam(13).Campo = "CodOrdClb"
            ValoresParam(13).Tipo = DbType.String
            ValoresParam(13).Valor = CodOT.Tag

            ValoresParam(14).Campo = "CodObjeto"
            ValoresParam(14).Tipo = DbType.String
            ValoresParam(14).Valor = CodObjecto.Tag

            ValoresParam(15).Campo = "CodSistem"
            ValoresParam(15).Tipo = DbType.String
            ValoresParam(15).Valor = CodSistema

            ValoresParam(16).Campo = "FlgTipEnt"
            ValoresParam(16).Tipo = DbType.String

            If CenCusto.Tag = "CenCusto" Then

                ValoresParam(16).Valor = "I"

            ElseIf CenCusto.Tag = "Cliente" Then

                ValoresParam(16).Valor = "E"

            End If

            ValoresParam(17).Campo = "CodCenCst"
            ValoresParam(17).Tipo = DbType.String
            ValoresParam(17).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)

            ValoresParam(18).Campo = "CodCliNte"
            ValoresParam(18).Tipo = DbType.String
            ValoresParam(18).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            ValoresParam(19).Campo = "CodConta_"
            ValoresParam(19).Tipo = DbType.String
            ValoresParam(19).Valor = CodRubrica.Tag

            ValoresParam(20).Campo = "CodForNcd"
            ValoresParam(20).Tipo = DbType.String
            ValoresParam(20).Valor = CodFornecedor.Tag

            ValoresParam(21).Campo = "ObsItmPed"
            ValoresParam(21).Tipo = DbType.String
            ValoresParam(21).Valor = Observacoes.Text

            If Funções.BDInserir("ItReqCompra", ValoresParam) = True Then

                Dim ItemX As New ListViewItem

                ' Tag keeps the line number as an integer, while Text shows it as typed, for
                ' example '03'.
                ItemX.Tag = CInt(Item.Text)
                ItemX.Text = Item.Text
                ItemX.SubItems.Add(If(CBArtigo.Checked = False, RegArtigo.Texto, Funções.LoadString("F3201") & " (" & Codigo.Text.Trim & " - " & Descricao.Text.Trim & ")"))
                ' Subitem 1 keeps the catalogue code in its Tag, or an empty string for a new
                ' article.
                ItemX.SubItems(1).Tag = If(CBArtigo.Checked = False, RegArtigo.CodArtigo, "")
                ItemX.SubItems.Add(QtdArtigo.Text)
                ' Columns 3 and 4 start at 0; neither this method nor GravarArtigo writes them
                ' afterwards.
                ItemX.SubItems.Add(0)
                ItemX.SubItems.Add(0)
                ItemX.SubItems.Add(If(CBArtigo.Checked = False, RegArtigo.UndArtigo, UndArtigo.Text.Trim))
                ' Total cost is read back from CustoTotal rather than computed here from quantity
                ' and unit cost; CDbl throws if that box is not numeric.
                ItemX.SubItems.Add(CDbl(CustoTotal.Text).ToDecimal)
                ItemX.SubItems.Add(If(CodFornecedor.Tag IsNot Nothing, RegForncedor.Texto, ""))
                ItemX.SubItems.Add(CBUrgencia.Text)
                ItemX.ImageIndex = 0

                ' Items.Add returns the item it added, which is reassigned to ItemX before it is
                ' selected and scrolled into view.
                ItemX = RegPedidoCmpNovo.LVArt.Items.Add(ItemX)

                If ItemX IsNot Nothing Then

                    ItemX.Selected = True
                    ItemX.Focused = True
                    ItemX.EnsureVisible()

                End If

                RegPedidoCmpNovo.RegAlterado = True

                Return True

            End If

        End If

        Return False
    End Function

    Public Sub LerArtigo()

        ' Objectivo: Ler o artigo da B.D.
        ' Parâmetros: nenhum

        Dim Qry As String = String.Empty


        ' Default urgency index, used when the column is null or out of range.
        Dim FlgPrioPed As Integer = 2


        ' Alterar stays False for the whole load and is set back to True only after
        ' DesactivarControlos has run.
        Alterar = False

        ' RegImputacao is reset to defaults (charge to a cost centre, every code empty), so
        ' nothing from an earlier line survives when the row is missing or a field is null.
        With RegImputacao
            .FlgArmazem = False
            .CodArmazem = ""
            .CodOT = ""
            .CodObjeto = ""
            .CodSistema = ""
            .FlgTipEnt = "CenCusto"
            .CodCencusto = ""
            .CodCliente = ""
        End With

        ' Same key as the WHERE clause in GravarArtigo, but the line number comes from
        ' CodIntArtigo instead of Item.Text.
        Qry = "SELECT UltReqInt, CodForNcd, FlgNewArt, CodArtigo, CodNewArt, DscNewArt, " _
            & "UndNewArt, QtdArtEnc, CstArtigo, PriPedTrb, FlgArmaze, CodArmaze, CodOrdClb, " _
            & "CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodConta_, " _
            & "ObsItmPed " _
            & "FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND ItmEncArt = " & CodIntArtigo

        Using DsArtigo As DataSet = Funções.BDSelect(Qry)

            ' With no matching row, the controls keep their contents, and only the steps after the
            ' Using block run.
            If DsArtigo.Tables.Count <> 0 AndAlso DsArtigo.Tables(0).Rows.Count <> 0 Then

                Try

                    With DsArtigo.Tables(0).Rows(0)

                        'Fornecedor
                        CodFornecedor.Tag = If(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "")
                        ' Each code is put in a Tag and the matching Carregar method is called
                        ' right after; every lookup below follows this pattern.
                        CarregarFornecedor()

                        'Artigo
                        CBArtigo.Checked = If(.IsNull("FlgNewArt") = False, .Item("FlgNewArt"), False)
                        ' VerificarNovoArtigo runs as soon as CBArtigo is set, before either
                        ' branch fills the article fields.
                        VerificarNovoArtigo()

                        If CBArtigo.Checked = False Then
                            CodArtigo.Tag = If(.IsNull("CodArtigo") = False, .Item("CodArtigo"), "")
                            CarregarArtigo()
                            ' For a catalogue article, the typed code and description are cleared
                            ' so the new-article fields stay empty.
                            Codigo.Tag = ""
                            Codigo.Text = ""
                            Descricao.Tag = ""
                            Descricao.Text = ""
                        Else
                            CodArtigo.Tag = ""
                            ' For a new article, CarregarArtigo is called with an empty code
                            ' before the typed code, description and unit are filled in.
                            CarregarArtigo()
                            Codigo.Text = If(.IsNull("CodNewArt") = False, .Item("CodNewArt"), "")
                            Descricao.Text = If(.IsNull("DscNewArt") = False, .Item("DscNewArt"), "")
                            UndArtigo.Tag = If(.IsNull("UndNewArt") = False, .Item("UndNewArt"), "")
                            UndArtigo.Text = UndArtigo.Tag
                        End If

                        ' The line number is shown with two digits, so CodIntArtigo 3 becomes
                        ' '03'.
                        Item.Text = CodIntArtigo.ToString("00")

                        QtdArtigo.Text = CDbl(If(.IsNull("QtdArtEnc") = False, .Item("QtdArtEnc"), 0))

                        ' Unit cost is shown with thousands grouping and three decimals; 1234.5
                        ' becomes 1,234.500, with separators from the current culture.
                        ' CalcularCustoTotal is called only after it is set.
                        CustoArtigo.Text = CDbl(If(.IsNull("CstArtigo") = False, .Item("CstArtigo"), 0)).ToString("#,##0.000")
                        CalcularCustoTotal()

                        ' A stored priority outside 0 to 3 falls back to 2: a value of 5 gives
                        ' index 2, while 1 stays 1.
                        FlgPrioPed = If(.IsNull("PriPedTrb") = False, .Item("PriPedTrb"), 2)
                        If FlgPrioPed < 0 Or FlgPrioPed > 3 Then
                            FlgPrioPed = 2
                        End If

                        CBUrgencia.SelectedIndex = FlgPrioPed

                        ' A null or False FlgArmaze selects OPAplDirecta.
                        If .IsNull("FlgArmaze") = False AndAlso .Item("FlgArmaze") Then
                            OPEntArmazem.Checked = True
                            RegImputacao.FlgArmazem = True
                        Else
                            OPAplDirecta.Checked = True
                            RegImputacao.FlgArmazem = False
                        End If

                        CodArmazem.Tag = If(.IsNull("CodArmaze") = False, .Item("CodArmaze"), "")
                        CarregarArmazem()
                        RegImputacao.CodArmazem = CodArmazem.Tag

                        CodOT.Tag = If(.IsNull("CodOrdClb") = False, .Item("CodOrdClb"), "")
                        CarregarOT()
                        RegImputacao.CodOT = CodOT.Tag

                        CodObjecto.Tag = If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                        CarregarObjecto()
                        RegImputacao.CodObjeto = CodObjecto.Tag

                        RegImputacao.CodSistema = If(.IsNull("CodSistem") = False, .Item("CodSistem"), "")

                        ' Letters are compared in upper case, so 'i' and 'e' also match. A null or
                        ' any other value falls back to a cost-centre charge.
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                            RegImputacao.FlgTipEnt = "CenCusto"
                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                            RegImputacao.FlgTipEnt = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                            RegImputacao.FlgTipEnt = "CenCusto"
                        End If
                        ' VerificarOrigem runs after CenCusto.Tag is set and before the cost
                        ' centre or client is loaded.
                        VerificarOrigem()

                        If CenCusto.Tag = "CenCusto" Then
                            ' Only one of the two codes is read, chosen by CenCusto.Tag. For a
                            ' client, the cost centre kept in RegImputacao is taken from
                            ' RegCliente.CodCenCst after CarregarCliente, not from the CodCenCst
                            ' column.
                            RegCentroCusto.CodCenCusto = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                            RegImputacao.CodCencusto = RegCentroCusto.CodCenCusto
                            RegImputacao.CodCliente = ""
                        ElseIf CenCusto.Tag = "Cliente" Then
                            RegCliente.CodCliente = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                            CarregarCliente()
                            RegImputacao.CodCencusto = RegCliente.CodCenCst
                            RegImputacao.CodCliente = RegCliente.CodCliente
                        End If
                        VerificarBotoes()

                        CodRubrica.Tag = If(.IsNull("CodConta_") = False, .Item("CodConta_"), "")
                        CarregarRubrica()

                        Observacoes.Text = If(.IsNull("ObsItmPed") = False, .Item("ObsItmPed"), "")

                    End With

                Catch ex As Exception
                    ' Any exception while the controls are filled is shown in an Erro dialog with
                    ' its message; fields already filled keep their values, and the method carries
                    ' on.
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}

                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try

            End If

            DsArtigo.Clear()

        End Using

        ' DesactivarControlos and the reset of Alterar run whether or not a row was found or an
        ' error occurred.
        DesactivarControlos()

        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens the warehouse picker with the current warehouse preselected and reloads only when a
    ''' different code is chosen. This picker's result does not depend on RegBloqueado.
    ''' </summary>
    Public Sub SeleccionarArmazem()

        Dim Sel As Param2

        Sel = Principal.SelArmazens
        Sel.Parametrização = False
        Sel.ValidarArmazem = True

        If CodArmazem.Tag <> "" Then Sel.Item = CodArmazem.Tag

        If Sel.ShowDialog = DialogResult.OK Then
            If CodArmazem.Tag <> Sel.LVParam.SelectedItems(0).Text Then
                CodArmazem.Tag = Sel.LVParam.SelectedItems(0).Text
                CarregarArmazem()
            End If
        End If

        ' This only clears the local reference; the picker object is whatever Principal returned.
        Sel = Nothing

    End Sub

    ''' <summary>
    ''' Opens the article picker for the warehouse in Propriedades.Armazem with single selection,
    ''' passing the current OT and object codes when they are set.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        Dim Sel As Param4

        Sel = Principal.SelArtigosArmazem
        Sel.Armazem = Propriedades.Armazem
        Sel.SelArmazem = False
        Sel.MultiArtigos = False
        Sel.CodigoOT = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
        Sel.CódigoObjecto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
        Sel.ShowDialog()

        If Sel.DialogResult = DialogResult.OK And Not RegBloqueado Then

            ' ObjPrincipal names the list the choice came from: the main list holds the article
            ' code in the item Tag, and the substitutes list holds it in the item Text.
            If Sel.ObjPrincipal = Sel.LVParam.Name Then

                CodArtigo.Tag = Sel.LVParam.SelectedItems(0).Tag

            ElseIf Sel.ObjPrincipal = Sel.LVSubstitutos.Name Then

                CodArtigo.Tag = Sel.LVSubstitutos.SelectedItems(0).Text

            End If

            ' CarregarArtigo runs after any OK while the record is not locked, even if neither
            ' list name matched and CodArtigo.Tag kept its old value.
            CarregarArtigo()

        End If

        Sel = Nothing

    End Sub

    ''' <summary>
    ''' The cost-centre picker is a tree; the chosen node's Tag goes into RegCentroCusto.CodCenCusto
    ''' rather than into a control Tag, and CarregarCentroCusto is then called.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        Dim Sel As Param1

        Sel = Principal.SelCentrosCusto
        Sel.Filtro = True
        Sel.MultiCentrosCusto = False
        Sel.Parametrização = False

        If CodCenCusto.Tag <> "" Then
            Sel.Nível1 = CodCenCusto.Tag
        End If

        Sel.ShowDialog()

        ' DoEvents lets pending window messages be handled after the modal dialog closes and
        ' before its result is read.
        Application.DoEvents()

        ' The choice is applied only on OK and while RegBloqueado is False; And evaluates both
        ' sides.
        If Sel.DialogResult = DialogResult.OK And Not RegBloqueado Then

            RegCentroCusto.CodCenCusto = Sel.TVParam.SelectedNode.Tag
            CarregarCentroCusto()

        End If

        Sel = Nothing

    End Sub

    ''' <summary>
    ''' The client picker is preselected with the value in CodCenCusto.Tag. The chosen client code
    ''' is stored in RegCliente.CodCliente before CarregarCliente runs.
    ''' </summary>
    Public Sub SeleccionarCliente()

        Dim Sel As Param3

        Sel = Principal.SelCliente

        Sel.Filtro = True
        Sel.MultiCliente = False
        Sel.Parametrização = False

        If CodCenCusto.Tag <> "" Then
            Sel.Item = CodCenCusto.Tag
        End If
        Sel.ShowDialog()

        Application.DoEvents()

        If Sel.DialogResult = DialogResult.OK And Not RegBloqueado Then

            RegCliente.CodCliente = Sel.LVParam.SelectedItems(0).Text
            CarregarCliente()

        End If

        Sel = Nothing

    End Sub

    ''' <summary>
    ''' The chosen list item's Text becomes CodFornecedor.Tag, which GravarArtigo and IncluirArtigo
    ''' save as CodForNcd.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        Dim Sel As Param3

        Sel = Principal.SelFornecedor

        Sel.MultiFornecedor = False
        Sel.Parametrização = False

        If CodFornecedor.Tag <> "" Then
            Sel.Item = CodFornecedor.Tag
        End If

        Sel.ShowDialog()

        Application.DoEvents()

        If Sel.DialogResult = DialogResult.OK And Not RegBloqueado Then

            CodFornecedor.Tag = Sel.LVParam.SelectedItems(0).Text
            CarregarFornecedor()

        End If

        Sel = Nothing

    End Sub

    ''' <summary>
    ''' Opens without preselection. The chosen item's Text becomes CodObjecto.Tag, which
    ''' SeleccionarArtigo later passes to the article picker.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        Dim Sel As Param4

        Sel = Principal.SelObjectos

        Sel.MultiObjectos = False

        Sel.ShowDialog()

        Application.DoEvents()

        If Sel.DialogResult = DialogResult.OK And Not RegBloqueado Then

            CodObjecto.Tag = Sel.LVParam.SelectedItems(0).Text
            CarregarObjecto()

        End If

        Sel = Nothing

    End Sub

    ''' <summary>
    ''' Opens without preselection. The chosen item's Text becomes CodOT.Tag, which is saved as
    ''' CodOrdClb and passed to the article picker.
    ''' </summary>
    Public Sub SeleccionarOT()

        Dim SelParam As Param4

        SelParam = Principal.SelTiposTrabalho

        SelParam.MultiOTS = False

        SelParam.ShowDialog()

        Application.DoEvents()

        If SelParam.DialogResult = DialogResult.OK And Not RegBloqueado Then

            CodOT.Tag = SelParam.LVParam.SelectedItems(0).Text
            CarregarOT()

        End If

        SelParam = Nothing


    End Sub

    ''' <summary>
    ''' Opens the account tree with RubApontamento set to True and the current account preselected.
    ''' The chosen node's Tag becomes CodRubrica.Tag, which is saved as CodConta_.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        Dim SelParam As Param1

        SelParam = Principal.SelRubricas

        SelParam.MultiRubricas = False
        SelParam.Parametrização = False
        SelParam.RubApontamento = True

        If CodRubrica.Tag <> "" Then
            SelParam.Nível1 = CodRubrica.Tag
        End If

        SelParam.ShowDialog()

        Application.DoEvents()

        If SelParam.DialogResult = DialogResult.OK And Not RegBloqueado Then

            CodRubrica.Tag = SelParam.TVParam.SelectedNode.Tag
            CarregarRubrica()

        End If

        SelParam = Nothing


    End Sub
#End Region

End Class
