' Part of the RegArt form. It gates actions by the form's Tag, enables or disables input fields
' according to what is already filled in, finds or links cost documents in the Gastos and
' GastosEnc tables, and writes stock exit movements. VerificarDocumentoCusto sets CodIntDocCusto
' and CodDocCustoEncomenda from the database, and VerificarDocumentoCustoEncomenda then relies on
' CodIntDocCusto to link an order. VerificarSaidaArmazem assigns a new CodIntMovimento and inserts
' the movement. VerificarSaidaArmazemLote reuses that code, so it must run after a successful
' VerificarSaidaArmazem.
Imports ObsaRen

Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function has no return value along any code path
    ''' <summary>
    ''' Returns True only when Tag matches one of the listed cases and every check in that case
    ''' passes. A failing check leaves through Exit Function before the return value is set, and an
    ''' unlisted Tag skips every case, so both yield the default False.
    ''' </summary>
    Public Function VerificarAcesso() As Boolean
#Enable Warning BC42106 ' Function has no return value along any code path
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        ' Cost item tags run the VerificarCORC licence check first and material exit tags run
        ' VerificarMATS first. Because of the early exit, the permission code is only checked once
        ' the licence check passes.
        Select Case Tag

            '-> Abrir
            Case "AbrirDocItemCusto"
                If Not Licenciamento.VerificarCORC(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "CST001", True) Then Exit Function
                VerificarAcesso = True

            Case "AbrirItemCusto"
                If Not Licenciamento.VerificarCORC(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "CST001", True) Then Exit Function
                VerificarAcesso = True
            Case "AbrirArtigo"
                ' Article, OT register and project tags have no licence check, only a permission
                ' code.
                If Not Funções.VerificarAcesso(Utilizador, "PAR009", True) Then Exit Function
                VerificarAcesso = True
            Case "AbrirRegistoOT"
                If Not Funções.VerificarAcesso(Utilizador, "MAN001", True) Then Exit Function
                VerificarAcesso = True

            Case "AbrirSaidaArmazem"
                If Not Licenciamento.VerificarMATS(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "MAT006", True) Then Exit Function
                VerificarAcesso = True

            Case "AbrirSaidaPedido"
                If Not Licenciamento.VerificarMATS(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "MAT006", True) Then Exit Function
                VerificarAcesso = True

                '-> Incluir
            Case "IncluirDocItemCusto"
                If Not Licenciamento.VerificarCORC(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "CST001", True) Then Exit Function
                VerificarAcesso = True

            Case "IncluirItemCusto"
                If Not Licenciamento.VerificarCORC(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "CST001", True) Then Exit Function
                VerificarAcesso = True

            Case "IncluirArtigo"
                If Not Funções.VerificarAcesso(Utilizador, "PAR009", True) Then Exit Function
                VerificarAcesso = True

            Case "IncluirRegistoOT"
                If Not Funções.VerificarAcesso(Utilizador, "MAN001", True) Then Exit Function
                VerificarAcesso = True

            Case "IncluirProjecto"
                If Not Funções.VerificarAcesso(Utilizador, "MAN017", True) Then Exit Function
                VerificarAcesso = True
            Case "IncluirSaidaArmazem"
                If Not Licenciamento.VerificarMATS(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "MAT006", True) Then Exit Function
                VerificarAcesso = True
            Case "IncluirSaidaPedido"
                If Not Licenciamento.VerificarMATS(Utilizador, True) Then Exit Function
                If Not Funções.VerificarAcesso(Utilizador, "MAT006", True) Then Exit Function
                VerificarAcesso = True

        End Select

    End Function
    ''' <summary>
    ''' Sets which reference fields can be used, in priority order. An OT code wins over an object
    ''' code, and the cost centre stays enabled only when neither is set. The value "&lt;--&gt;"
    ''' counts the same as an empty field.
    ''' </summary>
    Public Sub VerificarBotões()

        If Not CodOT.Text = String.Empty And Not CodOT.Text = "<-->" Then
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = False
            Objecto.Enabled = False
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
        ElseIf Not CodObjecto.Text = String.Empty And Not CodObjecto.Text = "<-->" Then
            CodOT.Enabled = False
            OT.Enabled = False
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
        Else
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = True
            CenCusto.Enabled = True
            ' Focus is moved only when Key is not this exact combined Keys value.
            If Not Key = Keys.LButton + Keys.Back + Keys.Shift Then

                ' Moves focus onward from the field named in ControlFocus: from CodOT to Objecto,
                ' and from CodObjecto to CenCusto.
                Select Case ControlFocus
                    Case "CodOT"
                        CenCusto.State = Windows.Forms.VisualStyles.PushButtonState.Normal
                        Objecto.Focus()
                    Case "CodObjecto"
                        CenCusto.Focus()
                End Select
            End If

        End If
    End Sub
    ''' <summary>
    ''' Finds the Gastos row that matches the movement type in CodDocCusto.Tag, the reference text
    ''' and the supplier, then locks or unlocks the description, reference and supplier fields based
    ''' on the result.
    ''' </summary>
    Public Sub VerificarDocumentoCusto()

        Dim Sql As String = String.Empty
        Dim DocumentoEncontrado As Boolean = False

        ' Turns Nothing or empty into "" so the comparison below reliably picks between the
        ' supplier filter and the null-or-empty supplier filter.
        If String.IsNullOrEmpty(CodFornecedor.Tag) Then CodFornecedor.Tag = ""
        ' With an empty supplier tag, only documents that have no supplier match. A document with
        ' a supplier is never found unless that same supplier is given.
        Sql = "SELECT CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_ FROM Gastos WHERE CodTipMov = '" & Funções.FixString(CodDocCusto.Tag) & "' AND CodRefere = '" & Funções.FixString(RefDocumento.Text) & "' " & If(CodFornecedor.Tag <> "", "AND CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'", "AND (CodForNcd IS NULL OR CodForNcd = '')")
        Using DsGastos As DataSet = Funções.BDSelect(Sql)
            If DsGastos.Tables.Count <> 0 Then
                If DsGastos.Tables(0).Rows.Count <> 0 Then
                    ' If reading the row throws, DocumentoEncontrado stays False, so the not-found
                    ' branch below clears the codes again.
                    Try
                        With DsGastos.Tables(0).Rows(0)
                            CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                            CodDocumentoCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")
                            DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                            DscDocCusto.Enabled = False
                            ' -1 means no linked order. Later steps test for this value to choose
                            ' the GastosEnc fallback and to decide whether the supplier fields are
                            ' locked.
                            CodDocCustoEncomenda = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                            Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                            Ref01.Enabled = False
                            Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                            Ref02.Enabled = False
                        End With
                        DocumentoEncontrado = True
                    Catch Ex As Exception 'Caso o registo esteja a ser utilizado por outro utilizador
                    End Try
                End If
            End If
            DsGastos.Clear()
        End Using

        ' When the Gastos row has no order, the first GastosEnc row for this document supplies it.
        ' If there is none, the value stays -1.
        If DocumentoEncontrado And CodDocCustoEncomenda = -1 Then
            Sql = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
            Using DsGastosEnc As DataSet = Funções.BDSelect(Sql)
                If DsGastosEnc.Tables.Count <> 0 Then
                    If DsGastosEnc.Tables(0).Rows.Count <> 0 Then
                        Try
                            CodDocCustoEncomenda = If(Not DsGastosEnc.Tables(0).Rows(0).IsNull("UltRqcEnc"), DsGastosEnc.Tables(0).Rows(0).Item("UltRqcEnc"), -1)
                        Catch Ex As Exception 'Caso o registo esteja a ser utilizado por outro utilizador
                        End Try
                    End If
                End If
                DsGastosEnc.Clear()
            End Using
        End If
        ' When no document is found, the codes are reset. The description and reference fields
        ' become editable only if Tag is neither DocItemCusto tag, Propriedades.TipoCusto is true
        ' and the CORC licence check passes. This call passes False as its second argument, unlike
        ' the access checks.
        If Not DocumentoEncontrado Then
            CodIntDocCusto = ""
            CodDocumentoCusto = ""
            CodDocCustoEncomenda = -1
            If Not Tag = "AbrirDocItemCusto" And Not Tag = "IncluirDocItemCusto" Then
                If Propriedades.TipoCusto Then
                    If Licenciamento.VerificarCORC(Utilizador, False) Then
                        DscDocCusto.Enabled = True
                        Ref01.Enabled = True
                        Ref02.Enabled = True
                    Else
                        DscDocCusto.Enabled = False
                        Ref01.Enabled = False
                        Ref02.Enabled = False
                    End If
                Else
                    DscDocCusto.Enabled = False
                    Ref01.Enabled = False
                    Ref02.Enabled = False
                End If
            Else
                DscDocCusto.Enabled = False
                Ref01.Enabled = False
                Ref02.Enabled = False
            End If
        End If
        ' A linked order always locks the supplier. Otherwise the supplier is editable under the
        ' same three conditions as above, and then only while OPAplDirecta is checked.
        If CodDocCustoEncomenda <> -1 Then
            Fornecedor.Enabled = False
            CodFornecedor.Enabled = False
        Else
            If Not Tag = "AbrirDocItemCusto" And Not Tag = "IncluirDocItemCusto" Then
                If Propriedades.TipoCusto Then
                    If Licenciamento.VerificarCORC(Utilizador, False) Then
                        Fornecedor.Enabled = OPAplDirecta.Checked
                        CodFornecedor.Enabled = OPAplDirecta.Checked
                    Else
                        Fornecedor.Enabled = False
                        CodFornecedor.Enabled = False
                    End If
                Else
                    Fornecedor.Enabled = False
                    CodFornecedor.Enabled = False
                End If
            Else
                Fornecedor.Enabled = False
                CodFornecedor.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds a GastosEnc row linking CodIntDocCusto to CodIntEncomenda only when that pair does not
    ''' already exist, so repeated calls create no duplicates. CodIntDocCusto must already be set,
    ''' normally by VerificarDocumentoCusto.
    ''' </summary>
    Public Sub VerificarDocumentoCustoEncomenda()

        Dim Sql As String
        ' Declared with upper bound 1, so it holds exactly two parameters, at indices 0 and 1.
        Dim DadosParam(1) As Functions.Param
        Dim EncomendaAssociada As Boolean = False

        ' CodIntEncomenda is placed in the SQL without quotes, so it is compared as a number. The
        ' document code is quoted and goes through FixString.
        Sql = "SELECT CodGastos FROM GastosEnc WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        Using DsGastosEnc As DataSet = Funções.BDSelect(Sql)
            If DsGastosEnc.Tables.Count <> 0 Then
                If DsGastosEnc.Tables(0).Rows.Count <> 0 Then
                    EncomendaAssociada = True
                End If
            End If
            DsGastosEnc.Clear()
        End Using
        If Not EncomendaAssociada Then
            DadosParam(0).Campo = "CodGastos"
            DadosParam(0).Tipo = DbType.String
            DadosParam(0).Valor = CodIntDocCusto
            DadosParam(1).Campo = "UltRqcEnc"
            DadosParam(1).Tipo = DbType.Double
            DadosParam(1).Valor = CodIntEncomenda
            Call Funções.BDInserir("GastosEnc", DadosParam)
        End If
    End Sub
    ''' <summary>
    ''' CenCusto.Tag decides what CodCenCusto shows. "CenCusto" shows the cost centre with a
    ''' 20-character limit, in gray when it is inactive. "Cliente" shows the client with a
    ''' 10-character limit. Any other Tag leaves the controls unchanged.
    ''' </summary>
    Public Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If
    End Sub
    ''' <summary>
    ''' Builds eighteen column values (indices 0 to 17) for one "S" row in Movimentos, using a newly
    ''' calculated movement code. Returns True only when the insert succeeds and VerificarMovArtigo
    ''' then returns True for the warehouse and article.
    ''' </summary>
    Public Function VerificarSaidaArmazem() As Boolean

        Dim DadosParam(17) As Functions.Param
        VerificarSaidaArmazem = False

        ' The code is kept in CodIntMovimento so that VerificarSaidaArmazemLote can attach the lot
        ' movement to this same row.
        CodIntMovimento = Funções.CalcularCódigoMovimento()

        DadosParam(0).Campo = "UltMovMto"
        DadosParam(0).Tipo = DbType.Double
        DadosParam(0).Valor = CodIntMovimento
        DadosParam(1).Campo = "CodMovMto"
        DadosParam(1).Tipo = DbType.String
        DadosParam(1).Valor = "S"
        DadosParam(2).Campo = "DatMovMto"
        DadosParam(2).Tipo = DbType.DateTime
        ' The date and time are joined as text with a space and stored as a single DateTime value.
        DadosParam(2).Valor = Data.DateValue & " " & Hora.Text
        DadosParam(3).Campo = "UltEntrda"
        DadosParam(3).Tipo = DbType.Double
        DadosParam(3).Valor = ""
        DadosParam(4).Campo = "UltAptReg"
        DadosParam(4).Tipo = DbType.Double
        DadosParam(4).Valor = CodReg
        DadosParam(5).Campo = "CodArmaze"
        DadosParam(5).Tipo = DbType.String
        DadosParam(5).Valor = CodArmazem.Tag
        DadosParam(6).Campo = "CodFunCnr"
        DadosParam(6).Tipo = DbType.String
        DadosParam(6).Valor = CodFuncionario.Tag
        DadosParam(7).Campo = "ItmMovMto"
        DadosParam(7).Tipo = DbType.Double
        DadosParam(7).Valor = ""
        DadosParam(8).Campo = "CodArtigo"
        DadosParam(8).Tipo = DbType.String
        DadosParam(8).Valor = CodArtigo.Tag
        DadosParam(9).Campo = "CodLotArt"
        DadosParam(9).Tipo = DbType.String
        DadosParam(9).Valor = CodLote.Tag
        DadosParam(10).Campo = "QtdMovMto"
        DadosParam(10).Tipo = DbType.Double
        ' The quantity is stored negative while the values stay positive. Example: a quantity of
        ' 3, a cost of 10 and a rate of 23 give QtdMovMto -3 and ValMovMto 30.
        DadosParam(10).Valor = -CType(Quantidade.Tag, Double)
        DadosParam(11).Campo = "CstMovMto"
        DadosParam(11).Tipo = DbType.Double
        DadosParam(11).Valor = RegArtigo.CstArtigo
        DadosParam(12).Campo = "ValMovMto"
        DadosParam(12).Tipo = DbType.Double
        DadosParam(12).Valor = CType(Quantidade.Tag, Double) * RegArtigo.CstArtigo
        DadosParam(13).Campo = "CodTaxIva"
        DadosParam(13).Tipo = DbType.Double
        DadosParam(13).Valor = TXIVA.Text
        DadosParam(14).Campo = "ValIvaMov"
        DadosParam(14).Tipo = DbType.Double
        ' Value including tax. With the same numbers, 30 * (1 + 23 / 100) = 36.9.
        DadosParam(14).Valor = CType(Quantidade.Tag, Double) * RegArtigo.CstArtigo * (1 + CType(TXIVA.Text, Double) / 100)
        DadosParam(15).Campo = "ValVliMov"
        DadosParam(15).Tipo = DbType.Double
        ' Tax amount only. With the same numbers, 30 * 23 / 100 = 6.9. This equals ValIvaMov minus
        ' ValMovMto.
        DadosParam(15).Valor = CType(Quantidade.Tag, Double) * RegArtigo.CstArtigo * (CType(TXIVA.Text, Double) / 100)
        DadosParam(16).Campo = "CodConta_"
        DadosParam(16).Tipo = DbType.String
        DadosParam(16).Valor = CodRubrica.Tag
        DadosParam(17).Campo = "FlgCnsLid"
        DadosParam(17).Tipo = DbType.Boolean
        DadosParam(17).Valor = False
        ' VerificarMovArtigo runs only after a successful insert. If the insert fails, the
        ' function returns the False set at the start.
        If Funções.BDInserir("Movimentos", DadosParam) = True Then
            VerificarSaidaArmazem = Funções.VerificarMovArtigo(CodArmazem.Tag, CodArtigo.Tag)
        End If

    End Function
    ''' <summary>
    ''' Creates the lot movement for the CodIntMovimento set by VerificarSaidaArmazem, then returns
    ''' the result of the lot check for the warehouse, article and lot.
    ''' </summary>
    Public Function VerificarSaidaArmazemLote() As Boolean
        Funções.CriarMovimentoLote(CodIntMovimento)
        VerificarSaidaArmazemLote = Funções.VerificarMovArtigoLote(CodArmazem.Tag, CodArtigo.Tag, CodLote.Tag)
    End Function

End Class
