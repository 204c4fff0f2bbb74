' Partial form class that gates access by the opening mode kept in Tag, loads or unlocks
' cost-document fields, switches the origin field between cost centre and client, and records a
' warehouse exit. VerificarAcesso decides whether the form may act at all. VerificarDocumentoCusto
' looks up an existing Gastos row by document type, reference and supplier, and fills
' CodIntDocCusto and CodDocumentoCusto from it. VerificarSaidaArmazem stores the new movement code
' in CodIntMovimento, and VerificarSaidaArmazemLote reads it, so the lot step must run after the
' movement step.
Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each known Tag first checks a licence (CORC or MATS) and then a permission code, stopping at
    ''' the first failure. Each Abrir and Incluir pair runs the same checks, so a change to one mode
    ''' should be copied to its pair. The Registo modes check only the permission code.
    ''' </summary>
    Public Function VerificarAcesso() As Boolean

        If Me.Tag = "AbrirDocItemCusto" Then
            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then Return False
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then Return False
            Return True

        ElseIf Me.Tag = "AbrirItemCusto" Then
            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then Return False
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then Return False
            Return True


        ElseIf Me.Tag = "AbrirRegisto" Then
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) = False Then Return False
            Return True

        ElseIf Me.Tag = "AbrirSaidaArmazem" Then
            If Me.Licenciamento.VerificarMATS(Principal.Utilizador, True) = False Then Return False
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) = False Then Return False
            Return True

        ElseIf Me.Tag = "IncluirDocItemCusto" Then
            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then Return False
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then Return False
            Return True

        ElseIf Me.Tag = "IncluirItemCusto" Then
            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then Return False
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then Return False
            Return True

        ElseIf Me.Tag = "IncluirRegisto" Then
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) = False Then Return False
            Return True

        ElseIf Me.Tag = "IncluirSaidaArmazem" Then
            If Me.Licenciamento.VerificarMATS(Principal.Utilizador, True) = False Then Return False
            If Me.Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) = False Then Return False
            Return True

        End If

        ' Any Tag not listed above, including an empty one, ends here and access is denied.
        Return False

    End Function

    Public Sub VerificarDocumentoCusto()

        Dim Sql As String = String.Empty
        Dim Novo As Boolean = False

        ' A missing supplier becomes "" so the If in the query below picks the clause for rows
        ' with no supplier.
        If String.IsNullOrEmpty(Me.CodFornecedor.Tag) Then Me.CodFornecedor.Tag = ""

        ' With supplier tag F1 the filter adds AND CodForNcd = 'F1'. With no supplier it matches
        ' only rows whose CodForNcd is NULL or empty. Each value goes through FixString before it
        ' is joined into the SQL.
        Sql = "SELECT CodGastos, DscGastos, CodDocCst, CodRef01_, CodRef02_ " & _
              "FROM Gastos WHERE CodTipMov = '" & Me.Funções.FixString(Me.CodDocCusto.Tag) & "' " & _
              "AND CodRefere = '" & Me.Funções.FixString(RefDocumento.Text) & "' " & _
              If(Me.CodFornecedor.Tag <> "", "AND CodForNcd = '" & Me.Funções.FixString(Me.CodFornecedor.Tag) & "'", "AND (CodForNcd IS NULL OR CodForNcd = '')")

        ' -------------------------
        ' CRIA DOCUMENTO AUTOMÁTICO
        ' -------------------------

        Using Data As DataSet = Me.Funções.BDSelect(Sql)

            ' Only the first matching row is used, and any further matches are ignored.
            If Data.Tables.Count <> 0 AndAlso Data.Tables(0).Rows.Count <> 0 Then
                Try
                    With Data.Tables(0).Rows(0)
                        ' Null columns become "". The description and reference fields are then
                        ' locked, so a document that already exists is shown read-only.
                        Me.CodIntDocCusto = If(.IsNull("CodGastos") = False, .Item("CodGastos"), "")
                        Me.CodDocumentoCusto = If(.IsNull("CodDocCst") = False, .Item("CodDocCst"), "")
                        Me.DscDocCusto.Text = If(.IsNull("DscGastos") = False, .Item("DscGastos"), "")
                        Me.DscDocCusto.Enabled = False
                        Me.Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                        Me.Ref01.Enabled = False
                        Me.Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                        Me.Ref02.Enabled = False
                    End With
                    ' Novo is set only after every assignment succeeds. An exception skips this
                    ' line, so the branch below resets the codes and decides the enabled state
                    ' again.
                    Novo = True
                Catch ex As Exception
                End Try
            End If
            Data.Clear()

        End Using

        ' -------------------------
        ' NÃO CRIA DOCUMENTO AUTOMÁTICO
        ' -------------------------
        If Novo = False Then

            ' Clearing both codes leaves the form with no existing cost document linked.
            Me.CodIntDocCusto = ""
            Me.CodDocumentoCusto = ""

            ' The fields become editable only when all of these hold: the form is not in a
            ' DocItemCusto mode, TipoCusto is set, and the CORC licence check passes.
            If Me.Tag <> "AbrirDocItemCusto" AndAlso Me.Tag <> "IncluirDocItemCusto" AndAlso
                Me.Propriedades.TipoCusto AndAlso Me.Licenciamento.VerificarCORC(Principal.Utilizador, False) Then

                Me.DscDocCusto.Enabled = True
                Me.Ref01.Enabled = True
                Me.Ref02.Enabled = True

            Else
                Me.DscDocCusto.Enabled = False
                Me.Ref01.Enabled = False
                Me.Ref02.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' CenCusto.Tag chooses what CodCenCusto shows: its Tag gets the code and its Text gets the
    ''' uppercased description. Any other Tag value leaves the controls unchanged.
    ''' </summary>
    Public Sub VerificarOrigem()

        If Me.CenCusto.Tag = "CenCusto" Then
            Me.CenCusto.Text = Me.Funções.LoadString("F0052")
            ' An inactive cost centre is shown in grey. It stays selectable.
            Me.CodCenCusto.ForeColor = If(Me.RegCentroCusto.Inactivo, Color.Gray, System.Drawing.SystemColors.WindowText)
            Me.CodCenCusto.Tag = If(String.IsNullOrEmpty(Me.RegCentroCusto.CodCenCusto) = False, Me.RegCentroCusto.CodCenCusto, "")
            Me.CodCenCusto.Text = If(String.IsNullOrEmpty(Me.RegCentroCusto.Texto) = False, Me.RegCentroCusto.Texto.ToUpper, "")
            Me.CodCenCusto.MaxLength = 20

        ElseIf Me.CenCusto.Tag = "Cliente" Then
            Me.CenCusto.Text = Me.Funções.LoadString("F0053")
            Me.CodCenCusto.ForeColor = System.Drawing.SystemColors.WindowText
            Me.CodCenCusto.Tag = If(String.IsNullOrEmpty(Me.RegCliente.CodCliente) = False, Me.RegCliente.CodCliente, "")
            Me.CodCenCusto.Text = If(String.IsNullOrEmpty(Me.RegCliente.Texto) = False, Me.RegCliente.Texto.ToUpper, "")
            Me.CodCenCusto.MaxLength = 10
        End If

    End Sub

    ''' <summary>
    ''' Returns False when no movement code can be computed or the insert fails. Otherwise it
    ''' returns the result of the article check.
    ''' </summary>
    Public Function VerificarSaidaArmazem() As Boolean

        Dim p(17) As ObsaRen.Functions.Param

        ' A value of -1 means no code is available. The value is kept in CodIntMovimento for
        ' VerificarSaidaArmazemLote.
        Me.CodIntMovimento = Me.Funções.CalcularCódigoMovimento

        If Me.CodIntMovimento <> -1 Then

            p(00).Campo = "UltMovMto" : p(00).Tipo = DbType.Double : p(00).Valor = Me.CodIntMovimento      ' -> Código do Movimento
            p(01).Campo = "CodMovMto" : p(01).Tipo = DbType.String : p(01).Valor = "S"                      ' -> Tipo de Movimento
            p(02).Campo = "DatMovMto" : p(02).Tipo = DbType.DateTime : p(02).Valor = Me.Data.DateValue & " " & Me.Hora.Text      ' -> Data do Movimento
            p(03).Campo = "UltEntrda" : p(03).Tipo = DbType.Double : p(03).Valor = ""                       ' -> Código de Entrada
            p(04).Campo = "UltAptReg" : p(04).Tipo = DbType.Double : p(04).Valor = Me.CodReg                ' -> Código de Registo
            p(05).Campo = "CodArmaze" : p(05).Tipo = DbType.String : p(05).Valor = Me.CodArmazem.Tag        ' -> Código de Armazém
            p(06).Campo = "CodFunCnr" : p(06).Tipo = DbType.String : p(06).Valor = Me.CodOperador.Tag       ' -> Código de Operador
            p(07).Campo = "ItmMovMto" : p(07).Tipo = DbType.Double : p(07).Valor = ""                       ' -> Código do Item do Movimento
            p(08).Campo = "CodArtigo" : p(08).Tipo = DbType.String : p(08).Valor = Me.CodArtigo.Tag        ' -> Código de Artigo
            p(09).Campo = "CodLotArt" : p(09).Tipo = DbType.String : p(09).Valor = Me.CodLote.Tag           ' -> Código de Lote de Artigo
            ' The quantity is stored negative to mark an exit, while the value fields below use
            ' the positive quantity. CDbl raises an error if the Tag is not numeric.
            p(10).Campo = "QtdMovMto" : p(10).Tipo = DbType.Double : p(10).Valor = -CDbl(Me.Quantidade.Tag)                                         ' -> Quantidade
            p(11).Campo = "CstMovMto" : p(11).Tipo = DbType.Double : p(11).Valor = Me.RegArtigo.CstArtigo                                           ' -> Custo médio do artigo
            ' Quantity 4 at average cost 2.5 gives a value of 10.
            p(12).Campo = "ValMovMto" : p(12).Tipo = DbType.Double : p(12).Valor = CDbl(Me.Quantidade.Tag) * Me.RegArtigo.CstArtigo                 ' -> Valor de compra
            p(13).Campo = "CodTaxIva" : p(13).Tipo = DbType.Double : p(13).Valor = Me.TXIVA.Text                                                    ' -> Taxa de IVA
            ' With TXIVA 23 and a value of 10, the total is 10 × 1.23 = 12.3 and the tax below is
            ' 10 × 0.23 = 2.3.
            p(14).Campo = "ValIvaMov" : p(14).Tipo = DbType.Double : p(14).Valor = CDbl(Me.Quantidade.Tag) * Me.RegArtigo.CstArtigo * (1 + CDbl(Me.TXIVA.Text) / 100) ' -> Valor total
            p(15).Campo = "ValVliMov" : p(15).Tipo = DbType.Double : p(15).Valor = CDbl(Me.Quantidade.Tag) * Me.RegArtigo.CstArtigo * (CDbl(Me.TXIVA.Text) / 100)  ' -> Valor de IVA
            p(16).Campo = "CodConta_" : p(16).Tipo = DbType.String : p(16).Valor = Me.CodRubrica.Tag        ' -> Código de Rubrica
            p(17).Campo = "FlgCnsLid" : p(17).Tipo = DbType.Boolean : p(17).Valor = False                   ' -> Flag de Consignação

            ' GRAVA O NOVO MOV
            If Me.Funções.BDInserir("Movimentos", p) Then
                ' A successful insert alone does not decide the result. It then depends on
                ' VerificarMovArtigo for this warehouse and article.
                Return Me.Funções.VerificarMovArtigo(Me.CodArmazem.Tag, Me.CodArtigo.Tag)
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' This relies on CodIntMovimento having been set by VerificarSaidaArmazem. The result of
    ''' CriarMovimentoLote is ignored, and only the lot check decides the return value.
    ''' </summary>
    Public Function VerificarSaidaArmazemLote() As Boolean

        Me.Funções.CriarMovimentoLote(Me.CodIntMovimento)

        Return Me.Funções.VerificarMovArtigoLote(Me.CodArmazem.Tag, Me.CodArtigo.Tag, Me.CodLote.Tag)

    End Function

End Class
