' Edits one article line of an order, loading its values into the form's controls, recalculating
' the total cost as quantity, unit cost and VAT rate change, and writing related rows to the
' database. The editing handlers act only when Alterar is set and the control has focus, so text
' set by code during loading neither enables Aplicar nor triggers a recalculation. Numeric values
' are kept in the controls' Tag properties, while Text holds the formatted display;
' CalcularCustoTotal reads the Tags. AbrirRecArtigo takes the record from the selected row of
' RegEncomenda.LV2 and picks one of two loaders by that row's colour. Each Carregar method reloads
' its cached record only when the code held in the control's Tag differs from the cached code.
Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    '------------------------------------------
    '-----------------------------
    '-----------------------------
    '-----------------------------
    '----------------------------------------------------------------
    Private Sub Quantidade_LostFocus(sender As Object, e As EventArgs) Handles Quantidade.LostFocus
        ' An empty quantity is reset to zero in both Tag and Text when the field loses focus, so
        ' the later CDbl(Quantidade.Text) calls and the cost calculation never receive an empty
        ' string.
        If (Quantidade.Text = "") Then
            Quantidade.Tag = 0
            Quantidade.Text = 0
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub Quantidade_TextChanged(sender As Object, e As EventArgs) Handles Quantidade.TextChanged

        ' The Focused test filters out changes made by code. A locked record or an archived cost
        ' document keeps Aplicar disabled, but the total is still recalculated.
        If (Alterar And Quantidade.Focused) Then
            If (Not RegBloqueado And Not DocCustoArquivado) Then
                Aplicar.Enabled = True
            End If
            ' Text that is not numeric stores 0 in the Tag, so the total shows 0 until the entry
            ' becomes numeric again.
            Quantidade.Tag = If(IsNumeric(Quantidade.Text), Quantidade.Text, 0)
            CalcularCustoTotal()
        End If

    End Sub
    '----------------------------------------------------------------
    Private Sub RefDocumento_LostFocus(sender As Object, e As EventArgs) Handles RefDocumento.LostFocus
        ' After the cost document reference is checked, focus goes to the description only if that
        ' check left it enabled; otherwise it moves to Data.
        If (Alterar) Then
            VerificarDocumentoCusto()
            If (DscDocCusto.Enabled) Then
                DscDocCusto.Focus()
            Else
                Data.Focus()
            End If
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        ' After the selection dialog, focus moves to the code field; TipoDocumento below follows
        ' the same pattern.
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub
    '----------------------------------------------------------------
    Private Sub TipoDocumento_Click(sender As Object, e As EventArgs) Handles TipoDocumento.Click
        SeleccionarTipoDocumento()
        CodTipoDocumento.Focus()
    End Sub
    '----------------------------------------------------------------
    Private Sub TXIVA_GotFocus(sender As Object, e As EventArgs) Handles TXIVA.GotFocus
        TXIVA.SelectAll()
    End Sub
    '----------------------------------------------------------------
    Private Sub TXIVA_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXIVA.KeyPress
        ' Each typed character is replaced by whatever Funções.ValidarNumero returns for it.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    '----------------------------------------------------------------
    Private Sub TXIVA_LostFocus(sender As System.Object, e As System.EventArgs) Handles TXIVA.LostFocus
        With TXIVA
            If (.Text = "") Then
                ' An emptied VAT field falls back to the list entry matching the default rate in
                ' Propriedades.TaxaIVA, and the total is recalculated with that rate.
                .SelectedIndex = .FindStringExact(Propriedades.TaxaIVA.ToDecimal())
                CalcularCustoTotal()
            End If
            If IsNumeric(.Text) Then
                ' A numeric entry is converted with CDbl and shown again through ToDecimal, so
                ' every accepted rate is displayed in the same format.
                .Text = CDbl(.Text).ToDecimal()
            End If
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub TXIVA_TextChanged(sender As System.Object, e As System.EventArgs) Handles TXIVA.TextChanged
        If (Alterar And TXIVA.Focused) Then
            If (Not RegBloqueado And Not DocCustoArquivado) Then
                Aplicar.Enabled = True
            End If
            CalcularCustoTotal()
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub Unidade_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Unidade.Paint, EstadoOT.Paint
        ' Unidade and EstadoOT share this handler, and sender is used late-bound. The rectangle is
        ' one pixel smaller than the control so that the right and bottom edges of the border stay
        ' inside the drawn area.
        Dim myRectangle As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, myRectangle)
    End Sub
    '----------------------------------------------------------------
    Public Sub AbrirRecArtigo()
        ' Requires at least one selected item in LV2, otherwise SelectedItems(0) throws. Reg is
        ' zero-based and displayed one-based: the third of ten items shows "3 / 10".
        With RegEncomenda.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            ' A gray row carries a movement key in its Tag and a WindowText row carries a Cadap
            ' key; the key that is not used is set to -1. A row of any other colour leaves both
            ' keys unchanged and loads nothing.
            If (.SelectedItems(0).ForeColor = Color.Gray) Then
                CodIntCadap = -1
                CodIntMovimento = CInt(.SelectedItems(0).Tag)
                LerRegEntradas()
            ElseIf (.SelectedItems(0).ForeColor = SystemColors.WindowText) Then
                CodIntCadap = CInt(.SelectedItems(0).Tag)
                CodIntMovimento = -1
                LerRegCadap()
            End If
        End With
    End Sub
    '----------------------------------------------------------------
    Public Sub ActualizarArtigosAplicados()

        ' The action starts as an insert. It becomes an update when an AuxPeca row exists, and it
        ' is cleared when no write is needed.
        Dim AcçãoSQL As String = "Inserir"
        Dim SQL As String
        Dim Param(4) As ObsaRen.Functions.Param

        'Actualizar dados de aplicação de artigos (caso existam dados definidos na Encomenda)
        If (CodObjecto.Tag <> "") Then

            SQL = "SELECT QtdArtigo FROM AuxPeca WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "'"
            Using Registo As DataSet = Funções.BDSelect(SQL)
                If (Not Registo.Tables.Count = 0) Then
                    If (Registo.Tables(0).Rows.Count <> 0) Then
                        AcçãoSQL = "Actualizar"
                        Try
                            If (Not Registo.Tables(0).Rows(0).IsNull("QtdArtigo")) Then
                                ' If the stored QtdArtigo is already at least the form quantity,
                                ' nothing is written. For example, stored 5 and form 3 means no
                                ' write, while stored 2 and form 3 means an update to 3. An
                                ' exception in this comparison is swallowed and leaves the update
                                ' in place.
                                If (Registo.Tables(0).Rows(0).Item("QtdArtigo") >= CDbl(Quantidade.Text)) Then
                                    AcçãoSQL = ""
                                End If
                            End If
                        Catch ex As System.Exception
                        End Try
                    End If
                End If
                Registo.Clear()
            End Using
            'Actualizar dados de aplicação de artigos
            Param(0).Campo = "CodObjeto"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodObjecto.Tag
            Param(1).Campo = "CodArtigo"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodArtigo.Tag
            Param(2).Campo = "DscArtigo"
            Param(2).Tipo = DbType.String
            Param(2).Valor = RegArtigo.DscArtigo
            Param(3).Campo = "QtdArtigo"
            Param(3).Tipo = DbType.Double
            Param(3).Valor = CDbl(Quantidade.Text)
            Param(4).Campo = "LocMontge"
            Param(4).Tipo = DbType.String
            Param(4).Valor = ""
            If (AcçãoSQL = "Inserir") Then
                Funções.BDInserir("AuxPeca", Param)
            ElseIf (AcçãoSQL = "Actualizar") Then
                ' The update filter uses the same object and article keys as the lookup above.
                Funções.BDActualizar("AuxPeca", Param, "CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' ")
            End If
        End If

    End Sub
    '----------------------------------------------------------------
    Public Sub ActualizarDocumentoCusto()
        ' When the document read from the database differs from the one now chosen, the values of
        ' both documents are refreshed, the stored one first.
        If CodIntDocCusto = CodIntDocCustoBD Then
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        Else
            Main.ActualizarValorDocumentoCusto(CodIntDocCustoBD)
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        End If
    End Sub
    '----------------------------------------------------------------
    Public Sub ActualizarDocumentoEntrada()
        ' Same rule as for cost documents: after a change of entry document, both the old and the
        ' new entry document values are refreshed.
        If CodIntEntrada = CodIntEntradaBD Then
            Funções.ActualizarValorDocumentoEntrada(CodIntEntrada)
        Else
            Funções.ActualizarValorDocumentoEntrada(CodIntEntradaBD)
            Funções.ActualizarValorDocumentoEntrada(CodIntEntrada)
        End If
    End Sub
    '----------------------------------------------------------------
    Public Sub ApagarArtigosEntrada()

        Dim SQL As String = String.Empty
        Dim Item As Integer = 1

        Dim Param(0) As ObsaRen.Functions.Param

        ' The "not consumed" filter differs by engine: JET compares FlgCnsLid with the literal
        ' False, SQL compares it with 0, and for any other engine the suffix stays empty.
        If (Propriedades.MotorBD = "JET") Then
            SQL = "AND (FlgCnsLid IS NULL OR FlgCnsLid = False)"
        ElseIf (Propriedades.MotorBD = "SQL") Then
            SQL = "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0)"
        End If

        ' Deletes only the entry ('E') movements of this order and entry for the current article
        ' whose FlgCnsLid is null or not set.
        SQL = "DELETE FROM Movimentos WHERE UltRqcEnc = " & CodIntEncomenda & " AND UltEntrda = " & CodIntEntrada & " AND CodMovMto = 'E' AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' " & SQL

        If (Funções.BDDelete(SQL) = True) Then

            ' The entry items that remain are renumbered in ascending order to 1..n. For example,
            ' items 1, 2, 4 left after deleting 3 become 1, 2, 3.
            SQL = "SELECT ItmMovMto FROM Movimentos WHERE CodMovMto = 'E' AND UltEntrda = " & CodIntEntrada & " ORDER BY ItmMovMto"
            Using Registo As DataSet = Funções.BDSelect(SQL)
                If Not (Registo.Tables.Count = 0) Then
                    For Each Rw As DataRow In Registo.Tables(0).Rows
                        If Not (Rw.IsNull("ItmMovMto")) Then
                            If CInt(Rw.Item("ItmMovMto")) <> Item Then
                                'Actualizar dados do Movimento
                                Param(0).Campo = "ItmMovMto"
                                Param(0).Tipo = DbType.Double
                                Param(0).Valor = Item
                                ' Each row is matched by its old item number, and only rows whose
                                ' number differs from their position are updated.
                                Funções.BDActualizar("Movimentos", Param, "CodMovMto = 'E' AND UltEntrda = " & CodIntEntrada & " AND ItmMovMto = " & CInt(Rw.Item("ItmMovMto")))
                            End If
                        End If
                        ' The counter advances even for a row with a null item, so such a row
                        ' still takes a position in the sequence.
                        Item = Item + 1 'Incrementar Registo Actual
                    Next
                End If
                Registo.Clear()
            End Using
        End If

    End Sub
    '----------------------------------------------------------------
    Public Sub CalcularCustoTotal()
        ' With a numeric VAT rate, the total is quantity × unit cost × (1 + rate/100); for
        ' example, 4 × 2.50 at 23 gives 12.30. Without a numeric rate, VAT is left out. A
        ' non-numeric quantity or unit cost gives 0. The rate is read from TXIVA.Text, not from a
        ' Tag.
        If IsNumeric(Quantidade.Tag) And IsNumeric(CustoUnitario.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (1 + CDbl(TXIVA.Text) / 100))
        ElseIf IsNumeric(Quantidade.Tag) And IsNumeric(CustoUnitario.Tag) Then
            CustoTotal.Tag = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag))
        Else
            CustoTotal.Tag = 0
        End If
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
    End Sub
    '----------------------------------------------------------------
    Public Sub CalcularItemEntrada()

        Dim SQL As String
        Dim Item As Integer = 1

        ' The next item number is the count of existing 'E' movements for this entry plus one, so
        ' three rows give 4. It stays 1 when the query returns no table. The count matches the
        ' highest number only while the items run without gaps, as ApagarArtigosEntrada leaves
        ' them.
        CodItemMovimento = Item

        SQL = "SELECT ItmMovMto FROM Movimentos WHERE CodMovMto = 'E' AND UltEntrda = " & CodIntEntrada
        Using Registo As DataSet = Funções.BDSelect(SQL)
            If Not (Registo.Tables.Count = 0) Then
                CodItemMovimento = Registo.Tables(0).Rows.Count + 1
            End If
            Registo.Clear()
        End Using

    End Sub
    '----------------------------------------------------------------
    Public Sub CarregarArmazem()

        Dim SQL As String = String.Empty

        With RegArmazem
            ' The warehouse is reloaded only when the cache is empty or holds a different code.
            ' Tag and Text are then rewritten from the record either way.
            If (String.IsNullOrEmpty(.CodArmazem) OrElse .CodArmazem <> CodArmazem.Tag) Then
                .CodArmazem = CodArmazem.Tag
                Parametros.CarregarArmazem(Me.RegArmazem, Utilizador, True)
            End If

            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper()

        End With

        'Actualizar Lote
        RegArtigo.Lotes = False
        ' The lot flag is read for this article in the chosen warehouse. Because it is reset to
        ' False first, an empty article code, a missing row, a null value or a failed conversion
        ' all disable the lot controls.
        If (Not String.IsNullOrEmpty(CodArtigo.Tag)) Then

            SQL = "SELECT FlgArtLot FROM Artigos WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "'"
            Using Registo As DataSet = Funções.BDSelect(SQL)
                If (Not Registo.Tables.Count = 0) Then
                    If (Registo.Tables(0).Rows.Count <> 0) Then
                        Try
                            RegArtigo.Lotes = If(Not Registo.Tables(0).Rows(0).IsNull("FlgArtLot"), Registo.Tables(0).Rows(0).Item("FlgArtLot"), False)
                        Catch ex As System.Exception
                        End Try
                    End If
                End If
                Registo.Clear()
            End Using

        End If

        LBLote.Enabled = RegArtigo.Lotes
        CodLote.Enabled = RegArtigo.Lotes
        ' The lot list is loaded only when the article uses lots.
        Lote.Enabled = RegArtigo.Lotes : If (RegArtigo.Lotes) Then CarregarLote()

        ' In edit mode, the cost document check runs again after every warehouse load.
        If (Alterar) Then VerificarDocumentoCusto()

    End Sub
    '----------------------------------------------------------------
    Public Sub CarregarArtigo()
        With RegArtigo
            ' Same caching as for the warehouse. Inactive articles are shown in gray, and the unit
            ' label comes from the loaded record.
            If (String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag) Then
                .CodArtigo = CodArtigo.Tag
                Funções.CarregarArtigo(Me.RegArtigo, Utilizador)
            End If

            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper()
            Unidade.Text = .UndArtigo

        End With
    End Sub
    '----------------------------------------------------------------
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            If (String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCenCusto) Then
                .CodCenCusto = CodCenCusto.Tag
                ' A non-empty LoginEntidade.CodeText is passed to the loader in place of
                ' Utilizador.
                If (LoginEntidade.CodeText <> "") Then
                    Parametros.CarregarCentroCusto(Me.RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(Me.RegCentroCusto, Utilizador)
                End If
            End If

            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper()

        End With
    End Sub
    '----------------------------------------------------------------
    Public Sub CarregarCliente()
        With RegCliente
            ' The client code is read from and written back to the CodCenCusto control. Its colour
            ' is always reset to WindowText, because inactivity is not checked here.
            If (String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCliente) Then
                .CodCliente = CodCenCusto.Tag
                If (LoginEntidade.CodeText <> "") Then
                    Funções.CarregarCliente(Me.RegCliente, LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(Me.RegCliente, Utilizador)
                End If
            End If

            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper()

        End With
    End Sub
    '----------------------------------------------------------------
End Class
