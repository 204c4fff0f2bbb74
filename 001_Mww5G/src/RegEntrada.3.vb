Partial Public Class RegEntrada
    Inherits System.Windows.Forms.Form

    ' Objectos com as funções diversas


    ''' <summary>
    ''' Returns False only when the user declines or the Entradas delete fails; the lot and movement
    ''' deletes may already have run by then.
    ''' </summary>
    Public Function ApagarEntrada() As Boolean

        Dim ArtControlaLote As New List(Of String)
        Dim ArtLote As New List(Of ArtLote)
        Dim Consulta As String = String.Empty

        With LVArtigos

            ' Verificar se existem artigos no documento
            If .Items.Count <> 0 Then

                ' Formatar o campo lógico
                If Propriedades.MotorBD = "JET" Then
                    ' JET and SQL write the logical literal differently; with any other engine no
                    ' FlgCnsLid filter is added.
                    Consulta = "AND FlgCnsLid = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Consulta = "AND FlgCnsLid = 1"
                End If

                ' Seleccionar os movimentos existentes
                Consulta = "SELECT Movimentos.CodArtigo, Artigos.FlgArtLot, Movimentos.CodLotArt " &
                           "FROM (Movimentos " &
                           "LEFT JOIN Artigos ON Movimentos.CodArtigo = Artigos.CodArtigo) " &
                           "WHERE Movimentos.UltEntrda = " & CodIntEntrada & " AND Artigos.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' " & Consulta

                ' Executar a consulta SQL
                Using Ds As DataSet = Funções.BDSelect(Consulta)
                    ' The articles are read before anything is deleted, because once Movimentos is
                    ' emptied the articles to consolidate can no longer be found.
                    If Ds.Tables.Count <> 0 Then
                        ' An error on a row ends the loop; the lists keep the rows read so far and
                        ' the delete goes on.
                        Try
                            For Each Dr As DataRow In Ds.Tables(0).Rows
                                ' The lists are not de-duplicated, so an article with several
                                ' movements is consolidated once per movement.
                                If Not Dr.IsNull("CodArtigo") AndAlso Dr("CodArtigo") <> "" Then
                                    If Not Dr.IsNull("FlgArtLot") AndAlso CBool(Dr("FlgArtLot")) Then
                                        ' A lot-controlled row with no lot code adds nothing.
                                        If Not Dr.IsNull("CodLotArt") AndAlso Dr("CodLotArt") <> "" Then ArtLote.Add(New ArtLote With {.CodArtigo = CStr(Dr("CodArtigo")), .CodLote = CStr(Dr("CodLotArt"))})
                                    Else
                                        ' Articles without lot control go here, into
                                        ' ArtControlaLote.
                                        ArtControlaLote.Add(CStr(Dr("CodArtigo")))
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If

                    Ds.Clear()
                End Using
            End If

            ' With Aplicar disabled no confirmation is asked and movements and lots are kept; only
            ' the receipt and its order links are removed.
            If Aplicar.Enabled Then

                ' Decidir se editar ou não o documento
                If MsgBox(Funções.LoadString("F1299"), vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then

                    ' Validar se existem artigos no documento
                    If .Items.Count <> 0 Then

                        ' Colocar o cursor em modo de espera
                        Cursor = Cursors.WaitCursor
                        ' Lets the wait cursor paint before the blocking deletes.
                        Application.DoEvents()

                        ' Apagar lotes de artigos
                        Funções.BDDelete("DELETE FROM MovLotes WHERE UltEntrda = " & CodIntEntrada)

                        ' Apagar os movimentos existentes
                        If Funções.BDDelete("DELETE FROM Movimentos WHERE UltEntrda = " & CodIntEntrada) Then .Items.Clear()


                        ' Actualizar o stock dos artigos
                        For Each CodArtigo In ArtControlaLote
                            ' Runs after the movement delete, so stock is recomputed without this
                            ' receipt's movements.
                            Funções.ConsolidarArtigo(Armazem.Tag, CodArtigo)
                            Main.ActualizarSaldoArtigo(Armazem.Tag, CodArtigo)
                        Next

                        ' Actualizar o stock dos artigos por lote
                        For Each Item In ArtLote
                            ' The lot is consolidated before its article, and the balance is
                            ' updated last.
                            Funções.ConsolidarArtigoLote(Armazem.Tag, Item.CodArtigo, Item.CodLote)
                            Funções.ConsolidarArtigo(Armazem.Tag, Item.CodArtigo)
                            Main.ActualizarSaldoArtigo(Armazem.Tag, Item.CodArtigo)
                        Next

                        ' Repor o cursor normal
                        Cursor = Cursors.Default
                        Application.DoEvents()

                    End If

                Else
                    ' The user declined: nothing has been deleted.
                    Return False
                End If

            End If

        End With

        ' Apagar a entrada de serviço
        If Funções.BDDelete("DELETE FROM Entradas WHERE UltEntrda = " & CodIntEntrada) Then

            ' Seleccionar as encomendas existentes
            Consulta = "SELECT UltRqcEnc FROM EntradasEnc WHERE UltEntrda = " & CodIntEntrada
            ' The order links are read before being deleted below, so each linked order's
            ' reception state can be recomputed.
            Using Ds As DataSet = Funções.BDSelect(Consulta)
                If Ds.Tables.Count <> 0 Then
                    Try
                        For Each Dr As DataRow In Ds.Tables(0).Rows
                            If Not Dr.IsNull("UltRqcEnc") Then

                                ' Actualizar as encomendas
                                Encomendas.ActualizarRecepcaoEncomenda(CInt(Dr("UltRqcEnc")), Principal.Utilizador.CodFuncionario)
                                Main.ActualizarEncomenda(CInt(Dr("UltRqcEnc")))
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If

                Ds.Clear()
            End Using

            ' Apagar a associação a encomendas
            Funções.BDDelete("DELETE FROM EntradasEnc WHERE UltEntrda = " & CodIntEntrada)
            ' True even if deleting the order links fails.
            Return True

        Else
            Return False
        End If

    End Function

    Public Sub CalcularCustoArtigos()

        Dim Consulta As String = String.Empty
        ' Three elements, indices 0 to 2, one per cost column.
        Dim CampoValor(2) As ObsaRen.Functions.Param

        ' Colocar a zero os valores relativos ao custo dos artigos
        Valor.Tag = 0
        ValorIVA.Tag = 0
        ValorTotal.Tag = 0

        Consulta = "SELECT SUM(ValMovMto) AS TotValMov, SUM(ValVliMov) AS TotValVli, SUM(ValIvaMov) AS TotValIva " & "FROM Movimentos " & "WHERE CodMovMto = 'E' AND UltEntrda = " & CodIntEntrada
        Using Ds As DataSet = Funções.BDSelect(Consulta)
            If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                Try
                    With Ds.Tables(0).Rows(0)
                        ' SUM over no rows gives one row of NULLs, which these lines turn into 0.
                        Valor.Tag = If(Not .IsNull("TotValMov"), CDbl(.Item("TotValMov")), 0R)
                        ValorIVA.Tag = If(Not .IsNull("TotValVli"), CDbl(.Item("TotValVli")), 0R)
                        ValorTotal.Tag = If(Not .IsNull("TotValIva"), CDbl(.Item("TotValIva")), 0R)
                    End With
                Catch ex As Exception
                End Try
            End If

            Ds.Clear()
        End Using

        ' Preencher os campos comulativos de valores
        Valor.Text = CDbl(Valor.Tag).ToDecimal
        ValorIVA.Text = CDbl(ValorIVA.Tag).ToDecimal
        ValorTotal.Text = CDbl(ValorTotal.Tag).ToDecimal

        ' Definir os campos a preencher na BdDados
        CampoValor(0).Campo = "VlrEntrda"
        CampoValor(0).Tipo = DbType.Double
        CampoValor(0).Valor = Valor.Tag

        CampoValor(1).Campo = "VliEntrda"
        CampoValor(1).Tipo = DbType.Double
        CampoValor(1).Valor = ValorIVA.Tag

        CampoValor(2).Campo = "IvaEntrda"
        CampoValor(2).Tipo = DbType.Double
        CampoValor(2).Valor = ValorTotal.Tag

        ' Actualizar custo da entrada
        Funções.BDActualizar("Entradas", CampoValor, "UltEntrda = " & CodIntEntrada)

    End Sub

    ''' <summary>
    ''' CodEnc is removed from CodEncomenda when the order is cancelled or unlicensed, the dialog is
    ''' cancelled, or it has no qualifying items or its link is not stored; after a date, time, state or supplier message it
    ''' stays in the list.
    ''' </summary>
    Public Sub CarregarEncomenda(ByVal CodEnc As String)

        Dim CampoValor(1) As ObsaRen.Functions.Param
        Dim FrmEncomenda As SelEncomenda

        ' Carregar os parâmetros da encomenda
        RegEncomenda.CodEncomenda = CodEnc
        ' Fills RegEncomenda from the code set just above.
        Parametros.CarregarEncomenda(RegEncomenda)

        ' Colocar a zero o número da encomenda caso esta esteja anulada
        If RegEncomenda.EncAnulada Then RegEncomenda.CodEncomenda = ""

        ' Validar o código da encomenda
        If Not String.IsNullOrEmpty(RegEncomenda.CodEncomenda) AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) Then

            ' Verificar se existe data
            If String.IsNullOrEmpty(Data.DateValue) Then
                MsgBox(Funções.LoadString("F0133"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
                Data.Focus()

                ' Verificar se a data é válida
            ElseIf Not IsDate(Data.DateValue) Then
                MsgBox(Funções.LoadString("F0152"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                Data.Focus()

                ' Verificar se existe hora
            ElseIf String.IsNullOrEmpty(Hora.Text.Trim) Then
                MsgBox(Funções.LoadString("F2004"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
                Hora.Focus()

                ' Verificar se a hora é válida
            ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
                MsgBox(Funções.LoadString("F2005"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                Hora.Focus()

                ' Verificar se a data é futura
            ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
                MsgBox(Funções.LoadString("F2013"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                Hora.Focus()

            ElseIf RegEncomenda.EstEncomenda = "ENC" Or RegEncomenda.EstEncomenda = "REC" Then
                MsgBox(Funções.LoadString("F2794"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))

                ' Verificar se o fornecedor da encomenda é o mesmo da entrada
            ElseIf Not String.IsNullOrEmpty(CodFornecedor.Tag) AndAlso CodFornecedor.Tag.ToString <> RegEncomenda.CodFornecedor Then
                ' The order's supplier is added to the message only when it has one.
                MsgBox(
                      Funções.LoadString("F3628") &
                             If(RegEncomenda.CodFornecedor <> "", Environment.NewLine & Environment.NewLine & " - " & RegEncomenda.CodFornecedor & " - " & RegEncomenda.NomeFornecedor.ToUpper, ""),
                    vbExclamation + vbOKOnly,
                    Funções.LoadString("F0020")
                    )

            Else

                ' Chamar o ecrã de selecção de artigos da encomenda
                FrmEncomenda = New SelEncomenda With {.Tag = Name, .RegEncomenda = RegEncomenda, .CodArmazem = Armazem.Tag}

                ' Validar a selecção do utilizador
                If FrmEncomenda.ShowDialog = DialogResult.OK Then

                    ' Preencher o campo descrição
                    If String.IsNullOrEmpty(DscDocumento.Text) Then DscDocumento.Text = RegEncomenda.DscEncomenda

                    ' Preencher os dados do fornecedor
                    If String.IsNullOrEmpty(CodFornecedor.Tag) Then
                        ' The receipt takes the order's supplier only when it has none yet;
                        ' otherwise the check above has already required them to match.
                        CodFornecedor.Tag = RegEncomenda.CodFornecedor
                        CarregarFornecedor()
                    End If

                    ' Validar se existem artigos
                    If FrmEncomenda.ItemsEncomenda.FirstOrDefault(Function(X) X.CodTipoRegisto = "M" And X.QtdArtigoEnc > 0) IsNot Nothing Then

                        ' Relacionar a encomenda à entrada
                        CampoValor(0).Campo = "UltEntrda"
                        CampoValor(0).Tipo = DbType.Double
                        CampoValor(0).Valor = CodIntEntrada

                        CampoValor(1).Campo = "UltRqcEnc"
                        CampoValor(1).Tipo = DbType.Double
                        CampoValor(1).Valor = RegEncomenda.CodIntEncomenda

                        ' Registar a associação à encomenda
                        If Funções.BDInserir("EntradasEnc", CampoValor) Then

                            ' Preencher a combinação com as encomendas vigentes
                            CBEncomenda.Items.Add(RegEncomenda.Texto.ToUpper)

                            ' Associar cada artigo a encomendar
                            For Each Item In From X In FrmEncomenda.LVArtigos.Items.Cast(Of ListViewItem)() Where X.Checked = True
                                ' Checked rows are matched by Tag to CodItmEnc; a row with no
                                ' match is skipped.
                                If FrmEncomenda.ItemsEncomenda.FirstOrDefault(Function(X) X.CodIntRegisto = CStr(Item.Tag)) IsNot Nothing Then
                                    IncluirArtigoEncomenda(FrmEncomenda.ItemsEncomenda.FirstOrDefault(Function(X) X.CodIntRegisto = CStr(Item.Tag)))
                                End If
                            Next

                            ' Verificar se existem artigos
                            If LVArtigos.Items.Count <> 0 Then LVArtigos.Items.Item(0).Selected = True : LVArtigos.Items.Item(0).Focused = True : LVArtigos.Items.Item(0).EnsureVisible()

                            ' Redimensionar os artigos 
                            Funções.RedimListView(LVArtigos)

                            ' Calcular custo médio
                            CalcularCustoArtigos()

                            ' Actualizar os estados de recepção
                            Encomendas.ActualizarRecepcaoEncomenda(RegEncomenda.CodIntEncomenda, Principal.Utilizador.CodFuncionario)

                            ' Actualizar a encomenda
                            Main.ActualizarEncomenda(RegEncomenda.CodIntEncomenda)

                            ' Validar o botão de confirmação de dados
                            Aplicar.Enabled = True

                        Else
                            CodEncomenda.Remove(CodEnc)
                        End If

                    Else
                        MsgBox(Funções.LoadString("F2792"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                        ' None of the order's items has type M with a positive quantity.
                        CodEncomenda.Remove(CodEnc)
                    End If

                Else
                    CodEncomenda.Remove(CodEnc)
                End If

            End If

        Else
            CodEncomenda.Remove(CodEnc)
        End If


        ' Ordenar a listas
        CodEncomenda.Sort()

        ' Activar a associação a encomendas
        Fornecedor.Enabled = (CodEncomenda.Count = 0)
        ' Like Fornecedor above, editable only while CodEncomenda is empty, so the supplier cannot
        ' change once an order is linked.
        CodFornecedor.Enabled = (CodEncomenda.Count = 0)
        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    Public Sub CarregarFornecedor()

        ' RegFornecedor acts as a cache: the supplier is reloaded only when the cached code is
        ' empty or differs from CodFornecedor.Tag.
        With RegFornecedor

            ' Verificar se existe fornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(RegFornecedor)
            End If

            ' Carregar os dados do fornecedor
            CodFornecedor.Tag = .CodFornecedor
            ' Tag is first rewritten from the record, so it carries the code the load left.
            CodFornecedor.Text = .Texto.ToUpper

        End With

    End Sub

    Public Sub CarregarResponsavel()

        ' Cached like the supplier: reloaded only when the code is empty or changed.
        With RegResponsavel

            ' Verificar se existe responsável
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then

                ' Definir o código do responsável
                .CodFuncionario = CodResponsavel.Tag
                ' Carregar os dados do responsável
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    ' A cost-centre login loads with "I" and a client login with "E", each with
                    ' the entity's code; any other login loads from the current user.
                    Parametros.CarregarFuncionario(RegResponsavel, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegResponsavel, Principal.Utilizador)
                End If
            End If

            ' Preencher os dados do responsável
            CodResponsavel.Tag = .CodFuncionario
            ' Below, an inactive person is shown grey only for products AWW, IWW and MWW.
            CodResponsavel.Text = .Texto.ToUpper

            ' Actualizar o estado
            CodResponsavel.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)

        End With

    End Sub

    Public Sub CarregarTipoDocumento()

        ' No cache here: the type is reloaded on every call.
        With RegTipoDocumento

            ' Definir o código do tipo de documento
            .CodTipoDocumento = CodTipoDocumento.Tag

            ' Carregar os dados do tipo de documento
            Parametros.CarregarTipoDocumento(RegTipoDocumento)

            ' Preencher os dados do tipo de documento
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' Shows the code in upper case unless Texto is exactly "<-->", which is shown instead.
            CodTipoDocumento.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)

            ' Actualizar as repectivas referências
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")

        End With

    End Sub

End Class
