' Fills two list views on this form from database queries and refreshes the responsible-person and
' type fields from their cached records. CarregarRecArtigos takes the item selected in
' LVArtigosEnc and runs two queries filtered by CodIntEncomenda, that item's number and its
' article code: Movimentos rows first, then Cadap rows. It loads both into LVArtigosRec.
' CarregarRecOutros does the same for LVOutrosEnc, using Cadap rows only, into LVOutrosRec. Both
' scale values by RegMoeda.Valor and show row errors in the Erro dialog. CarregarResponsavel and
' CarregarTipoEncomenda reload their record only when the control's Tag no longer matches the
' cached code, then copy the record back into the controls.
Imports ObsaRen
Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the items in vLista and adds them all at once at the end. Movimentos rows are added
    ''' first (gray, image 4), then Cadap rows (window text, image 3). Both kinds share one column
    ''' layout: date, article, quantity, unit, value, two text columns and account.
    ''' </summary>
    Public Sub CarregarRecArtigos()

        Dim sSelect As String = String.Empty
        Dim vLista As New List(Of ListViewItem)
        Dim ArtigoTexto As String

        Dim ValArtigo As Double

        ' The list is cleared unconditionally, so it stays empty when no item is selected or the
        ' selected text is not numeric.
        LVArtigosRec.Items.Clear()
        LVArtigosRec.BeginUpdate()

        'Selecção dos registos
        If LVArtigosEnc.SelectedItems.Count <> 0 AndAlso IsNumeric(LVArtigosEnc.SelectedItems(0).Text) Then

            Dim QtdEnc As Double

            ' Before it holds the query, sSelect holds only the boolean filter in the engine's
            ' syntax: True for JET, 1 for SQL. For any other MotorBD value it stays empty and the
            ' FlgCnsLid condition is dropped.
            If Propriedades.MotorBD = "JET" Then
                sSelect = "AND Movimentos.FlgCnsLid = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                sSelect = "AND Movimentos.FlgCnsLid = 1 "
            End If

            ' The filter fragment built above is appended at the end of the query. The item number
            ' is the selected item's text converted to Integer, and the article code is its Tag
            ' passed through FixString before being quoted.
            sSelect = "SELECT Movimentos.UltMovMto, Movimentos.DatMovMto, Movimentos.CodArtigo, " &
                    DscParam.DscMestreArtigos(Idioma) & ", Movimentos.QtdMovMto, Movimentos.QtdArtDev,  MestreArtigos.UndArtigo, Movimentos.ValMovMto, Movimentos.VlrMoeda_, Movimentos.CodArmaze, Movimentos.CodConta_ " &
                    "FROM (Movimentos LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                    "WHERE Movimentos.UltRqcEnc = " & CodIntEncomenda & " AND Movimentos.CodMovMto = 'E' " &
                    "AND Movimentos.ItmEncArt = " & CType(LVArtigosEnc.SelectedItems(0).Text, Integer) & " " &
                    "AND Movimentos.CodArtigo = '" & Funções.FixString(LVArtigosEnc.SelectedItems(0).Tag) & "' " & sSelect

            ' The dataset is emptied with Clear and then disposed by Using, whether or not a table
            ' came back.
            Using  DSet As DataSet = Funções.BDSelect(sSelect)

                If DSet.Tables.Count <> 0 Then

                    Try

                        ' The Try encloses the whole loop, so an exception ends it at the failing
                        ' row. Items already in vLista are kept and still shown, along with the
                        ' Cadap rows that follow.
                        For Each DRow As DataRow In DSet.Tables(0).Rows

                            Dim LItem As New ListViewItem With {
                                .Tag = DRow("UltMovMto"),
                                .Text = If(DRow.IsNull("DatMovMto"), "", CType(DRow("DatMovMto"), Date).ToString(Propriedades.DateFormat))
                                   }

                            ArtigoTexto = ""
                            If DRow.IsNull("CodArtigo") = False AndAlso DRow("CodArtigo") <> "" Then ArtigoTexto = DRow("CodArtigo") & DscParam.DscMestreArtigos(DRow, Idioma, False)
                            LItem.SubItems.Add(ArtigoTexto)
                            ' The quantity shown is net of returns, with nulls counted as zero.
                            ' For example, QtdMovMto 10 and QtdArtDev 3 give 7.
                            QtdEnc = If(DRow.IsNull("QtdMovMto"), 0, DRow("QtdMovMto")) - If(DRow.IsNull("QtdArtDev"), 0, DRow("QtdArtDev"))
                            LItem.SubItems.Add(Funções.FormatarNumero(QtdEnc))
                            LItem.SubItems.Add(If(DRow.IsNull("UndArtigo"), "", DRow("UndArtigo")))

                            ValArtigo = If(DRow.IsNull("ValMovMto"), 0, DRow("ValMovMto"))
                            ' The stored value is divided by VlrMoeda_ only when that field is
                            ' non-null and non-zero, then multiplied by RegMoeda.Valor. For
                            ' example, 200 with VlrMoeda_ 2 and Valor 1.5 gives 200 / 2 × 1.5 =
                            ' 150; with VlrMoeda_ 0 it gives 300.
                            If DRow.IsNull("VlrMoeda_") = False AndAlso CDbl(DRow("VlrMoeda_")) <> 0 Then ValArtigo /= CDbl(DRow("VlrMoeda_"))
                            ValArtigo *= RegMoeda.Valor
                            LItem.SubItems.Add(ValArtigo.ToDecimal)

                            ' For movement rows the warehouse fills the sixth column and the
                            ' seventh is left blank. Cadap rows do the reverse, so both kinds line
                            ' up under the same headers.
                            LItem.SubItems.Add(If(DRow.IsNull("CodArmaze"), "", DRow("CodArmaze")))
                            LItem.SubItems.Add("")
                            LItem.SubItems.Add(If(DRow.IsNull("CodConta_"), "", DRow("CodConta_")))

                            LItem.ForeColor = Color.Gray

                            LItem.ImageIndex = 4

                            vLista.Add(LItem)

                        Next
                    Catch ex As Exception
                        Dim Frm As New Erro
                        Frm.Produto = Principal.Produto
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try

                End If
                DSet.Clear()
            End Using

            ' The second query reads Cadap for the same item number and article code. It keeps
            ' rows with no CodCliNte, or whose CodCliNte matches a Forneced row with CodTipEnt
            ' 'C'.
            sSelect = "SELECT Cadap.UltAptReg, Cadap.DatAptReg, Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Cadap.QtdArtigo, MestreArtigos.UndArtigo, Cadap.ValAptReg, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Forneced.NomFtsFcd, Cadap.CodConta_ " &
                      "FROM (((((Cadap LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Cadap.CodCliNte = Forneced.CodForNcd) " &
                      "WHERE Cadap.UltRqcEnc = " & CodIntEncomenda & " " &
                      "AND Cadap.ItmEncArt = " & CType(LVArtigosEnc.SelectedItems(0).Text, Integer) & " " &
                      "AND Cadap.CodArtigo = '" & Funções.FixString(LVArtigosEnc.SelectedItems(0).Tag) & "' " &
                      "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"

            Using DSet As DataSet = Funções.BDSelect(sSelect)
                If DSet.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In DSet.Tables(0).Rows

                            Dim LItem As New ListViewItem With {
                                .Tag = DRow("UltAptReg"),
                                .Text = If(DRow.IsNull("DatAptReg"), "", CType(DRow("DatAptReg"), Date).ToString(Propriedades.DateFormat))
                                }

                            ArtigoTexto = ""
                            If DRow.IsNull("CodArtigo") = False AndAlso DRow("CodArtigo") <> "" Then ArtigoTexto = DRow("CodArtigo") & DscParam.DscMestreArtigos(DRow, Idioma, True)

                            LItem.SubItems.Add(ArtigoTexto)

                            LItem.SubItems.Add(Funções.FormatarNumero(If(DRow.IsNull("QtdArtigo"), 0, DRow("QtdArtigo"))))
                            LItem.SubItems.Add(If(DRow.IsNull("UndArtigo"), "", DRow("UndArtigo")))

                            ' Unlike movement values, Cadap values are not divided by a per-row
                            ' rate; they are only multiplied by RegMoeda.Valor.
                            ValArtigo = If(DRow.IsNull("ValAptReg"), 0, DRow("ValAptReg"))
                            ValArtigo *= RegMoeda.Valor
                            LItem.SubItems.Add(ValArtigo.ToDecimal)

                            LItem.SubItems.Add("")

                            ' The text is built from non-empty parts joined by " / ", each part
                            ' being a code plus " - description" when a description exists. For
                            ' example, CodOrdClb "A1" with DscOrdClb "X" and CodObjeto "B2"
                            ' without a description gives "A1 - X / B2". FlgTipEnt "I" then
                            ' appends the cost centre, and "E" appends the CodCliNte code and
                            ' name. A null or other flag appends nothing.
                            ArtigoTexto = ""
                            If DRow.IsNull("CodOrdClb") = False AndAlso DRow("CodOrdClb") <> "" Then ArtigoTexto = DRow("CodOrdClb") & If(DRow.IsNull("DscOrdClb") = False AndAlso DRow("DscOrdClb") <> "", " - " & DRow("DscOrdClb"), "")
                            If DRow.IsNull("CodObjeto") = False AndAlso DRow("CodObjeto") <> "" Then ArtigoTexto = ArtigoTexto & If(ArtigoTexto <> "", " / ", "") & DRow("CodObjeto") & If(DRow.IsNull("DscObjeto") = False AndAlso DRow("DscObjeto") <> "", " - " & DRow("DscObjeto"), "")
                            If DRow.IsNull("FlgTipEnt") = False AndAlso DRow("FlgTipEnt").ToString.ToUpper = "I" Then
                                If DRow.IsNull("CodCenCst") = False AndAlso DRow("CodCenCst") <> "" Then ArtigoTexto = ArtigoTexto & If(ArtigoTexto <> "", " / ", "") & DRow("CodCenCst") & DscParam.DscCentroCusto(DRow, Idioma, True)
                            ElseIf DRow.IsNull("FlgTipEnt") = False AndAlso DRow("FlgTipEnt").ToString.ToUpper = "E" Then
                                If DRow.IsNull("CodCliNte") = False AndAlso DRow("CodCliNte") <> "" Then
                                    ArtigoTexto = ArtigoTexto & If(ArtigoTexto <> "", " / ", "") & DRow("CodCliNte") & If(DRow.IsNull("NomFtsFcd") = False AndAlso DRow("NomFtsFcd") <> "", " - " & DRow("NomFtsFcd"), "")
                                End If
                            End If
                            LItem.SubItems.Add(ArtigoTexto)

                            LItem.SubItems.Add(If(DRow.IsNull("CodConta_"), "", DRow("CodConta_")))


                            LItem.ForeColor = SystemColors.WindowText

                            LItem.ImageIndex = 3

                            vLista.Add(LItem)

                        Next
                    Catch ex As Exception
                        Dim Frm As New Erro
                        Frm.Produto = Principal.Produto
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
                DSet.Clear()
            End Using
        End If

        'Iserção dos registos na lista
        If vLista.Count <> 0 Then
            ' Items are added in one AddRange inside Begin/EndUpdate, so the list redraws once.
            ' The columns are then resized and the first item is selected, focused and scrolled
            ' into view.
            LVArtigosRec.Items.AddRange(vLista.ToArray)
            Funções.RedimListView(LVArtigosRec)
            LVArtigosRec.Items(0).Selected = True
            LVArtigosRec.Items(0).Focused = True
            LVArtigosRec.Items(0).EnsureVisible()
        End If

        ' EndUpdate also runs when nothing was loaded, balancing the BeginUpdate above.
        LVArtigosRec.EndUpdate()

    End Sub

    ''' <summary>
    ''' Loads LVOutrosRec from Cadap rows whose CodAptReg equals the text of the item selected in
    ''' LVOutrosEnc. There is no numeric check and no article filter. Columns are date, description,
    ''' value, destination text and account, with image 5 and no colour set.
    ''' </summary>
    Public Sub CarregarRecOutros()

        Dim sSelect As String
        Dim vLista As New List(Of ListViewItem)
        Dim ArtigoTexto As String

        Dim ValArtigo As Double

        LVOutrosRec.Items.Clear()
        LVOutrosRec.BeginUpdate()

        'Selecção dos registos
        If LVOutrosEnc.SelectedItems.Count <> 0 Then

            ' The customer condition is the same as in CarregarRecArtigos, but without the
            ' MestreArtigos join since no article is involved.
            sSelect = "SELECT Cadap.UltAptReg, Cadap.DatAptReg, Cadap.DscAptReg, Cadap.ValAptReg, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Forneced.NomFtsFcd, Cadap.CodConta_  " &
                     "FROM ((((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Cadap.CodCliNte = Forneced.CodForNcd) " &
                     "WHERE Cadap.UltRqcEnc = " & CodIntEncomenda & " " &
                     "AND Cadap.CodAptReg = '" & Funções.FixString(LVOutrosEnc.SelectedItems(0).Text) & "' " &
                     "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"

            Using DSet As DataSet = Funções.BDSelect(sSelect)
                If DSet.Tables.Count <> 0 Then
                    Try
                        For Each DRow As DataRow In DSet.Tables(0).Rows

                            Dim LItem As New ListViewItem With {
                                .Tag = DRow("UltAptReg"),
                                .Text = If(DRow.IsNull("DatAptReg"), "", CType(DRow("DatAptReg"), Date).ToString(Propriedades.DateFormat))
                                            }

                            LItem.SubItems.Add(If(DRow.IsNull("DscAptReg"), "", DRow("DscAptReg")))

                            ' The value is scaled by RegMoeda.Valor alone, the same as for Cadap
                            ' rows in CarregarRecArtigos.
                            ValArtigo = If(DRow.IsNull("ValAptReg"), 0, DRow("ValAptReg"))
                            ValArtigo *= RegMoeda.Valor
                            LItem.SubItems.Add(ValArtigo.ToDecimal)

                            ' Same joining rules as in CarregarRecArtigos: order and object first,
                            ' then the cost centre for flag "I" or the customer for flag "E".
                            ArtigoTexto = ""
                            If DRow.IsNull("CodOrdClb") = False AndAlso DRow("CodOrdClb") <> "" Then ArtigoTexto = DRow("CodOrdClb") & If(DRow.IsNull("DscOrdClb") = False AndAlso DRow("DscOrdClb") <> "", " - " & DRow("DscOrdClb"), "")
                            If DRow.IsNull("CodObjeto") = False AndAlso DRow("CodObjeto") <> "" Then ArtigoTexto = ArtigoTexto & If(ArtigoTexto <> "", " / ", "") & DRow("CodObjeto") & If(DRow.IsNull("DscObjeto") = False AndAlso DRow("DscObjeto") <> "", " - " & DRow("DscObjeto"), "")
                            If DRow.IsNull("FlgTipEnt") = False AndAlso DRow("FlgTipEnt").ToString.ToUpper = "I" Then
                                If DRow.IsNull("CodCenCst") = False AndAlso DRow("CodCenCst") <> "" Then ArtigoTexto = ArtigoTexto & If(ArtigoTexto <> "", " / ", "") & DRow("CodCenCst") & DscParam.DscCentroCusto(DRow, Idioma, True)
                            ElseIf DRow.IsNull("FlgTipEnt") = False AndAlso DRow("FlgTipEnt").ToString.ToUpper = "E" Then
                                If DRow.IsNull("CodCliNte") = False AndAlso DRow("CodCliNte") <> "" Then ArtigoTexto = ArtigoTexto & If(ArtigoTexto <> "", " / ", "") & DRow("CodCliNte") & If(DRow.IsNull("NomFtsFcd") = False AndAlso DRow("NomFtsFcd") <> "", " - " & DRow("NomFtsFcd"), "")
                            End If
                            LItem.SubItems.Add(ArtigoTexto)

                            LItem.SubItems.Add(If(DRow.IsNull("CodConta_"), "", DRow("CodConta_")))

                            LItem.ImageIndex = 5

                            vLista.Add(LItem)

                        Next
                    Catch ex As Exception
                        Dim Frm As New Erro
                        Frm.Produto = Principal.Produto
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
                DSet.Clear()
            End Using
        End If

        'Iserção dos registos na lista
        If vLista.Count <> 0 Then
            LVOutrosRec.Items.AddRange(vLista.ToArray)
            Funções.RedimListView(LVOutrosRec)
            LVOutrosRec.Items(0).Selected = True
            LVOutrosRec.Items(0).Focused = True
            LVOutrosRec.Items(0).EnsureVisible()
        End If

        LVOutrosRec.EndUpdate()

    End Sub

    ''' <summary>
    ''' Reloads RegResponsavel only when its cached code is empty or differs from
    ''' CodResponsavel.Tag, so repeated calls with the same Tag skip the lookup.
    ''' </summary>
    Public Sub CarregarResponsavel()

        With RegResponsavel
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then

                .CodFuncionario = CodResponsavel.Tag

                ' The load path depends on the login entity. "CenCusto" loads with "I" and the
                ' entity code, "Cliente" loads with "E" and the entity code, and anything else,
                ' including an empty code, loads by Principal.Utilizador.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegResponsavel, Principal.Utilizador)
                End If

            End If

            ' Tag and Text are rewritten from the record, so whatever code the load leaves in
            ' CodFuncionario becomes the control's new Tag.
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' Gray marks an inactive responsible person, but only for products AWW, IWW and MWW;
            ' otherwise the normal control text colour is used.
            CodResponsavel.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    ''' <summary>
    ''' Same caching pattern as CarregarResponsavel: the record is reloaded only when its code is
    ''' empty or differs from CodTipoEncomenda.Tag.
    ''' </summary>
    Public Sub CarregarTipoEncomenda()

        With RegTipoEncomenda
            If String.IsNullOrEmpty(.CodTipoEncomenda) OrElse .CodTipoEncomenda <> CodTipoEncomenda.Tag Then

                .CodTipoEncomenda = CodTipoEncomenda.Tag

                Parametros.CarregarTipoEncomenda(RegTipoEncomenda)

            End If

            CodTipoEncomenda.Tag = .CodTipoEncomenda
            CodTipoEncomenda.Text = .CodTipoEncomenda
            DscTipoEncomenda.Text = .Texto.ToUpper
            ' CodEstrutura is recomputed only while Alterar is set. The calculated number is
            ' padded to six digits, so 42 becomes "000042", and an empty code clears the field.
            If Alterar Then
                CodEstrutura.Text = If(.CodTipoEncomenda <> "", Funções.CalcularCódigoTipoEncomenda(.CodTipoEncomenda).ToString("000000"), "")
            End If

        End With
    End Sub

    ''' <summary>
    ''' Marks the state as "EMI" and records the emission time before calling
    ''' VerificarEstadoEncomenda, so that check runs against the new state. It then disables the
    ''' item, supplier and final-shipment menus and enables Aplicar.
    ''' </summary>
    Public Sub EmitirEncomenda()
        'Emite a encomenda
        EstadoEncomenda.Tag = "EMI"
        DataFunEmitir = Now
        VerificarEstadoEncomenda()
        IncluirMenuItem.Enabled = False
        ExcluirMenuItem.Enabled = False
        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        SelFornecedorMenuItem.Enabled = False
        Aplicar.Enabled = True
    End Sub

End Class
