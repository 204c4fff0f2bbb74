' Keeps the form's selectors in step with cached records: CarregarObjecto, CarregarOrgao,
' CarregarSintoma and CarregarSistema each reload their record only when the control's Tag holds a
' different code, then write the record's code back to Tag and its upper-cased text to Text.
' CarregarObjecto drives the rest. It calls CarregarSistema, the cost-centre or client loader,
' CalcularUltimoRegisto and, after a fresh load, CarregarFMP, and it enables or locks dependent
' controls according to whether an object is chosen. CarregarPrevisoesFMP replaces the PrevisaoPTs
' and LinksOrcPTs rows of CodPedido with copies of the PrevisaoFicha and LinksFichas rows for
' RegFMP and CodObjecto.Tag, rebuilding four list views as it inserts. ExcluirDocumentoPedido
' removes the selected document link after confirmation.
Imports ObsaRen.Parametros.LerParametros
Imports ObsaRen.Parametros
Imports ObsaRen.ConstantesSistema
Imports ObsaRen.Entidades
Imports ObsaRen.Objectos
Imports WindowsControl.Animacao

Partial Public Class EstadoPedido
    Inherits Form

    ''' <summary>
    ''' Loads RegObjecto for the code in CodObjecto.Tag and rearranges the dependent controls; xNovo
    ''' records whether a fresh load took place, so readings and the FMP choice are reset only when
    ''' the object actually changes.
    ''' </summary>
    Public Sub CarregarObjecto()

        Dim xNovo As Boolean = False

        With RegObjecto

            ' The database is read only when the cache is empty or holds another code, e.g. Tag
            ' "A1" with RegObjecto already at "A1" skips the load, while choosing "B2" triggers
            ' it.
            If String.IsNullOrEmpty(.CodObjecto) _
            OrElse .CodObjecto <> CodObjecto.Tag Then

                .CodObjecto = CodObjecto.Tag
                ' The load filter follows the login entity: "CenCusto" with a code passes "I" and
                ' that code, "Cliente" with a code passes "E", and anything else falls back to the
                ' user; And evaluates both operands.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
                xNovo = True

            End If

            ' Tag is rewritten from the record so the control follows whatever code the load left
            ' in RegObjecto.
            CodObjecto.Tag = .CodObjecto

            CodObjecto.Text = .Texto.ToUpper
            ' Inactive objects are shown in gray, active ones in the normal window text colour.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' The unit is appended in parentheses when present, e.g. unit "h" gives the label text
            ' followed by " (h):", and an empty unit gives just ":".
            LBRegTotal.Text = LoadString("F2462") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")
            LBRegParcial.Text = LoadString("F2460") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")

            ' A chosen object dictates its system and entity, so those selectors are filled from
            ' the record and then locked further down.
            If .CodObjecto <> "" Then

                RegParcial.Enabled = True

                CBObjectoIndisponivel.Enabled = True

                CodSistema.Tag = .CodSistema
                CarregarSistema()

                ' TipoEntidade "I" maps to cost centre and "E" to client; VerificarEntidade runs
                ' only when CenCusto.Tag switches type, so repeated loads of the same type skip
                ' it, and any other type leaves the entity controls untouched.
                If .TipoEntidade = "I" Then

                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                    End If

                    CodCenCusto.Tag = .CodCenCusto
                    CarregarCentroCusto()

                ElseIf .TipoEntidade = "E" Then

                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarEntidade()
                    End If

                    ' The client code goes into CodCenCusto.Tag, the same control that holds
                    ' cost-centre codes.
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()

                End If

                ' Runs for every non-empty object, whether or not it was reloaded.
                CalcularUltimoRegisto()

                ' The organ list depends on the object type; the current organ is cleared only
                ' when the type changes, so a previous choice survives a reload of the same type,
                ' while the items are refilled every time.
                If .CodTipoObjecto <> "" Then
                    If RegOrgao.CodTipoObjecto <> .CodTipoObjecto Then
                        CodOrgao.Tag = ""
                        CodOrgao.Text = ""
                    End If
                    RegOrgao.CodTipoObjecto = .CodTipoObjecto
                    CodOrgao.Items.Clear()
                    CodOrgao.Items.AddRange(CarregarOrgaos(RegOrgao.CodTipoObjecto))
                    Orgao.Enabled = True
                    CodOrgao.Enabled = True
                Else
                    ' Without an object type there are no organs to offer, so the organ selector
                    ' is disabled and emptied.
                    RegOrgao.CodTipoObjecto = ""
                    Orgao.Enabled = False
                    CodOrgao.Enabled = False
                    CodOrgao.Tag = ""
                    CodOrgao.Text = ""
                End If

                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False

                ' The FMP selector is enabled only in states "P" and "O"; in other states it keeps
                ' whatever enabled state it had.
                If Estado.Tag = "P" Or Estado.Tag = "O" Then
                    FMP.Enabled = True
                    CodFMP.Enabled = True
                End If

                ' Only after a fresh object load is the FMP selection cleared and reloaded, so
                ' reopening the same object keeps the chosen FMP.
                If xNovo Then
                    CodFMP.Tag = ""
                    CarregarFMP()
                End If

            Else

                ' With no object, readings and the unavailability box are disabled and unchecked,
                ' system and entity become editable again, and the organ and FMP selectors are
                ' disabled and blanked.
                RegParcial.Enabled = False

                CBObjectoIndisponivel.Enabled = False
                CBObjectoIndisponivel.Checked = False

                Sistema.Enabled = True
                CodSistema.Enabled = True
                CenCusto.Enabled = True
                CodCenCusto.Enabled = True

                RegOrgao.CodTipoObjecto = ""
                Orgao.Enabled = False
                CodOrgao.Enabled = False
                CodOrgao.Tag = ""
                CodOrgao.Text = ""


                FMP.Enabled = False
                CodFMP.Enabled = False
                CodFMP.Tag = ""
                CodFMP.Text = ""
                CodFMP.ForeColor = SystemColors.WindowText

            End If

        End With

        ' Readings belonged to the previous object, so both the total and partial fields are
        ' blanked after a change.
        If xNovo Then
            RegTotal.Tag = ""
            RegTotal.Text = ""
            RegParcial.Tag = ""
            RegParcial.Text = ""
        End If

        ' The title is refreshed only when Alterar is set, the state is "P" and
        ' ParamPedido.TituloPedido is on; And evaluates all three.
        If Alterar And Estado.Tag = "P" And ParamPedido.TituloPedido Then
            'Alteração - 18/11/2016
            ActualizarTitulo()
        End If

    End Sub

    ''' <summary>
    ''' The cache key is the pair of object type and organ description; the record is reloaded when
    ''' either is empty or differs from RegObjecto.CodTipoObjecto or CodOrgao.Tag, so the organ is
    ''' identified by its description.
    ''' </summary>
    Public Sub CarregarOrgao()

        With RegOrgao
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse
            String.IsNullOrEmpty(.DscOrgao) OrElse
            .CodTipoObjecto <> RegObjecto.CodTipoObjecto OrElse
            .DscOrgao <> CodOrgao.Tag Then
                .CodTipoObjecto = RegObjecto.CodTipoObjecto
                .DscOrgao = CodOrgao.Tag
                Parametros.CarregarOrgao(RegOrgao)
            End If
            ' Tag keeps the description as loaded, while Text shows it upper-cased.
            CodOrgao.Tag = .DscOrgao
            CodOrgao.Text = .DscOrgao.ToUpper
        End With

        If Alterar And Estado.Tag = "P" And ParamPedido.TituloPedido Then
            'Alteração - 18/11/2016
            ActualizarTitulo()
        End If

    End Sub

    ''' <summary>
    ''' Replaces the request's forecasts and budget documents with those of the selected FMP for the
    ''' current object, inserting each row into the database before showing it in the matching list.
    ''' </summary>
    Public Sub CarregarPrevisoesFMP()

        Dim xSQL As String
        Dim xItem As ListViewItem
        Dim xCodigo As Integer
        Dim xTipo As String

        ' Old forecast rows are deleted only when one of the three lists has items, so the lists
        ' are taken as the mirror of PrevisaoPTs for CodPedido.
        If LVMaoObra.Items.Count <> 0 Or LVArtigos.Items.Count <> 0 Or LVOutros.Items.Count <> 0 Then
            BDDelete("DELETE FROM PrevisaoPTs WHERE NroPedTrb = '" & FixString(CodPedido) & "'")
        End If

        ' Sorters are detached and updates suspended so that adding rows neither re-sorts nor
        ' redraws each time; both are restored after the loop.
        LVMaoObra.Items.Clear()
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()
        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()

        ' Left joins keep forecast rows that have no matching speciality or article, leaving their
        ' descriptions null; rows are filtered by FMP code and object code, each passed through
        ' FixString before concatenation.
        xSQL = "SELECT PrevisaoFicha.CodTipReg, PrevisaoFicha.CodEspCld, Especialidade.DscEspCld, PrevisaoFicha.NroHorPrv, PrevisaoFicha.CstEspCld, PrevisaoFicha.CodArtigo," &
                DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, PrevisaoFicha.QtdArtigo, PrevisaoFicha.CstArtigo, PrevisaoFicha.CodSrvico, PrevisaoFicha.DscSrvico, PrevisaoFicha.CodForNcd, PrevisaoFicha.ValAptPrv, PrevisaoFicha.CodConta_ FROM ((PrevisaoFicha LEFT JOIN Especialidade " &
                "ON PrevisaoFicha.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo) " &
                "WHERE PrevisaoFicha.CodFicha_ = '" & FixString(RegFMP.CodFMP) & "' AND PrevisaoFicha.CodObjeto = '" & FixString(CodObjecto.Tag) & "'"

        Using xDs As DataSet = BDSelect(xSQL)
            With xDs
                If .Tables.Count <> 0 Then
                    If .Tables(0).Rows.Count <> 0 Then
                        With .Tables(0)
                            Try
                                Me.Cursor = Cursors.WaitCursor
                                ' The wait cursor stays on until the default cursor is restored
                                ' after the document copy.
                                For Each Registo As DataRow In .Rows
                                    xTipo = If(Not Registo.IsNull("CodTipReg"), Registo("CodTipReg").ToString.ToUpper, "")
                                    ' Only types H, M and O are copied; the type is upper-cased
                                    ' first, so "h" counts as "H", and any other type is skipped.
                                    If xTipo = "H" Or xTipo = "M" Or xTipo = "O" Then
                                        ' Each copied row gets a new key from
                                        ' CalcularCódigoPrevisãoPT, stored in UltAptPrv and in the
                                        ' list item's Tag.
                                        xCodigo = CalcularCódigoPrevisãoPT()
                                        ' Declared with upper bound 15, the array holds the 16
                                        ' fields inserted below.
                                        Dim xParam(15) As Functions.Param
                                        xParam(0).Campo = "UltAptPrv"
                                        xParam(0).Tipo = DbType.Double
                                        xParam(0).Valor = xCodigo
                                        xParam(1).Campo = "NroPedTrb"
                                        xParam(1).Tipo = DbType.String
                                        xParam(1).Valor = CodPedido
                                        xParam(2).Campo = "CodTipReg"
                                        xParam(2).Tipo = DbType.String
                                        xParam(2).Valor = xTipo
                                        xParam(3).Campo = "CodEspCld"
                                        xParam(3).Tipo = DbType.String
                                        ' Null source values become "" for text fields and 0 for
                                        ' numeric fields throughout this list.
                                        xParam(3).Valor = If(Not Registo.IsNull("CodEspCld"), Registo("CodEspCld"), "")
                                        xParam(4).Campo = "NroHorPrv"
                                        xParam(4).Tipo = DbType.Double
                                        xParam(4).Valor = If(Not Registo.IsNull("NroHorPrv"), Registo("NroHorPrv"), 0)
                                        xParam(5).Campo = "CstEspCld"
                                        xParam(5).Tipo = DbType.Double
                                        xParam(5).Valor = If(Not Registo.IsNull("CstEspCld"), Registo("CstEspCld"), 0)
                                        xParam(6).Campo = "CodArtigo"
                                        xParam(6).Tipo = DbType.String
                                        xParam(6).Valor = If(Not Registo.IsNull("CodArtigo"), Registo("CodArtigo"), "")
                                        xParam(7).Campo = "QtdArtigo"
                                        xParam(7).Tipo = DbType.Double
                                        xParam(7).Valor = If(Not Registo.IsNull("QtdArtigo"), Registo("QtdArtigo"), 0)
                                        xParam(8).Campo = "CstArtigo"
                                        xParam(8).Tipo = DbType.Double
                                        xParam(8).Valor = If(Not Registo.IsNull("CstArtigo"), Registo("CstArtigo"), 0)
                                        xParam(9).Campo = "CodSrvico"
                                        xParam(9).Tipo = DbType.String
                                        xParam(9).Valor = If(Not Registo.IsNull("CodSrvico"), Registo("CodSrvico"), "")
                                        xParam(10).Campo = "DscSrvico"
                                        xParam(10).Tipo = DbType.String
                                        xParam(10).Valor = If(Not Registo.IsNull("DscSrvico"), Registo("DscSrvico"), "")
                                        xParam(11).Campo = "CodForNcd"
                                        xParam(11).Tipo = DbType.String
                                        xParam(11).Valor = If(Not Registo.IsNull("CodForNcd"), Registo("CodForNcd"), "")
                                        xParam(12).Campo = "ValAptPrv"
                                        xParam(12).Tipo = DbType.Double
                                        xParam(12).Valor = If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)
                                        xParam(13).Campo = "PctAptPrv"
                                        xParam(13).Tipo = DbType.Double
                                        ' PctAptPrv starts at 0, and PrcAptPrv below receives the
                                        ' same ValAptPrv as ValAptPrv itself.
                                        xParam(13).Valor = 0
                                        xParam(14).Campo = "PrcAptPrv"
                                        xParam(14).Tipo = DbType.Double
                                        xParam(14).Valor = If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)
                                        xParam(15).Campo = "CodConta_"
                                        xParam(15).Tipo = DbType.String
                                        xParam(15).Valor = If(Not Registo.IsNull("CodConta_"), Registo("CodConta_"), "")
                                        ' A list item is created only when the insert succeeds, so
                                        ' the lists show only rows that reached PrevisaoPTs.
                                        If BDInserir("PrevisaoPTs", xParam) Then
                                            xItem = New ListViewItem With {
                                                .Tag = xCodigo,
                                                .Text = ""
                                            }
                                            ' H rows show "code - description" (the suffix dropped
                                            ' when the description is empty or null), hours, value
                                            ' twice and account; M rows show article code,
                                            ' description, quantity, unit, value twice and
                                            ' account; O rows show service, supplier, description,
                                            ' value twice and account.
                                            If xTipo = "H" Then
                                                'Text = Especialidade
                                                If Not Registo.IsNull("CodEspCld") AndAlso Registo("CodEspCld") <> "" Then
                                                    xItem.Text = Registo("CodEspCld") & If(Not Registo.IsNull("DscEspCld") AndAlso Registo("DscEspCld") <> "", " - " & Registo("DscEspCld"), "")
                                                End If
                                                'NroHorPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("NroHorPrv"), Registo("NroHorPrv"), 0)).ToDecimal)
                                                'ValAptPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)).ToDecimal)
                                                'ValAptPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)).ToDecimal)
                                                'CodConta_
                                                xItem.SubItems.Add(If(Not Registo.IsNull("CodConta_"), Registo("CodConta_"), ""))
                                                LVMaoObra.Items.Add(xItem)
                                            ElseIf xTipo = "M" Then
                                                'Text CodArtigo
                                                xItem.Text = If(Not Registo.IsNull("CodArtigo"), Registo("CodArtigo"), "")
                                                'DscArtigo
                                                xItem.SubItems.Add(DscMestreArtigos(Registo, Idioma, False))
                                                'QtdArtigo
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("QtdArtigo"), Registo("QtdArtigo"), 0)).ToDecimal)
                                                'UndAtigo
                                                xItem.SubItems.Add(If(Not Registo.IsNull("UndArtigo"), Registo("UndArtigo"), ""))
                                                'ValAptPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)).ToDecimal)
                                                'ValAptPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)).ToDecimal)
                                                'CodConta_
                                                xItem.SubItems.Add(If(Not Registo.IsNull("CodConta_"), Registo("CodConta_"), ""))
                                                LVArtigos.Items.Add(xItem)
                                            ElseIf xTipo = "O" Then
                                                'Text CodSrvico
                                                xItem.Text = If(Not Registo.IsNull("CodSrvico"), Registo("CodSrvico"), "")
                                                'CodForNcd
                                                xItem.SubItems.Add(If(Not Registo.IsNull("CodForNcd"), Registo("CodForNcd"), ""))
                                                'DscSrvico
                                                xItem.SubItems.Add(If(Not Registo.IsNull("DscSrvico"), Registo("DscSrvico"), ""))
                                                'ValAptPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)).ToDecimal)
                                                'ValAptPrv
                                                xItem.SubItems.Add(CDbl(If(Not Registo.IsNull("ValAptPrv"), Registo("ValAptPrv"), 0)).ToDecimal)
                                                'CodConta_
                                                xItem.SubItems.Add(If(Not Registo.IsNull("CodConta_"), Registo("CodConta_"), ""))
                                                LVOutros.Items.Add(xItem)
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                ' An exception ends the loop at the failing row; rows already
                                ' inserted stay in the table and the lists, and the message is
                                ' shown in the Erro dialog.
                                With New Erro
                                    .Produto = Principal.Produto
                                    .CodErro.Text = ex.Message
                                    .ShowDialog()
                                End With
                            End Try
                        End With
                    End If
                End If
                ' The DataSet is emptied before the Using block disposes it.
                .Clear()
            End With
        End Using

        ' Each list gets its sorter back and is sorted once, EndUpdate balances the earlier
        ' BeginUpdate, and the columns are resized afterwards.
        LVMaoObra.ListViewItemSorter = CSMaoObra
        LVMaoObra.Sort()
        LVMaoObra.EndUpdate()
        RedimListView(LVMaoObra)
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
        LVArtigos.EndUpdate()
        RedimListView(LVArtigos)
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()
        LVOutros.EndUpdate()
        RedimListView(LVOutros)

        ' Runs once all three forecast lists hold the copied rows.
        CalcularOrcamento()

        ' Documents follow the same pattern: existing LinksOrcPTs rows are deleted only when the
        ' list has items, then replaced by the FMP's LinksFichas rows.
        If LVOrcDocumentos.Items.Count <> 0 Then BDDelete("DELETE FROM LinksOrcPTs WHERE NroPedTrb = '" & FixString(CodPedido) & "'")
        LVOrcDocumentos.Items.Clear()
        LVOrcDocumentos.ListViewItemSorter = Nothing
        LVOrcDocumentos.BeginUpdate()

        xSQL = "SELECT NomDocMto FROM LinksFichas WHERE CodFicha_ = '" & FixString(RegFMP.CodFMP) & "' AND CodObjeto = '" & FixString(CodObjecto.Tag) & "'"

        Using xDs As DataSet = BDSelect(xSQL)
            With xDs
                If .Tables.Count <> 0 Then
                    If .Tables(0).Rows.Count <> 0 Then
                        With .Tables(0)
                            Try
                                Me.Cursor = Cursors.WaitCursor
                                For Each Registo As DataRow In .Rows
                                    ' Null or blank document names are skipped, and a name is
                                    ' listed only after its insert succeeds.
                                    If Not Registo.IsNull("NomDocMto") AndAlso Registo("NomDocMto") <> "" Then
                                        Dim xParam2(1) As Functions.Param
                                        xParam2(0).Campo = "NroPedTrb"
                                        xParam2(0).Tipo = DbType.String
                                        xParam2(0).Valor = CodPedido
                                        xParam2(1).Campo = "NomDocMto"
                                        xParam2(1).Tipo = DbType.String
                                        xParam2(1).Valor = Registo("NomDocMto")
                                        If BDInserir("LinksOrcPTs", xParam2) Then
                                            LVOrcDocumentos.Items.Add(New ListViewItem With {.Text = Registo("NomDocMto")})
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                With New Erro
                                    .Produto = Principal.Produto
                                    .CodErro.Text = ex.Message
                                    .ShowDialog()
                                End With
                            End Try
                        End With
                    End If
                End If
                .Clear()
            End With
        End Using

        LVOrcDocumentos.ListViewItemSorter = CSOrcDocumentos
        LVOrcDocumentos.Sort()
        LVOrcDocumentos.EndUpdate()
        RedimListView(LVOrcDocumentos)

        ' Reset unconditionally, which also covers the case where neither query returned rows and
        ' no wait cursor was set.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reloads RegSintoma only when the cache is empty or its code differs from CodSintoma.Tag,
    ''' then shows the upper-cased text.
    ''' </summary>
    Public Sub CarregarSintoma()

        With RegSintoma
            If String.IsNullOrEmpty(.CodSintoma) OrElse .CodSintoma <> CodSintoma.Tag Then
                .CodSintoma = CodSintoma.Tag
                Parametros.CarregarSintoma(RegSintoma)
            End If
            CodSintoma.Tag = .CodSintoma
            CodSintoma.Text = .Texto.ToUpper
        End With

        ' Same title-refresh condition as for the object and organ.
        If Alterar And Estado.Tag = "P" And ParamPedido.TituloPedido Then
            'Alteração - 18/11/2016
            ActualizarTitulo()
        End If

    End Sub

    ''' <summary>
    ''' Same cache rule as the other loaders, but the load also receives Principal.Utilizador, and
    ''' this loader never refreshes the title.
    ''' </summary>
    Public Sub CarregarSistema()

        With RegSistema
            If String.IsNullOrEmpty(.CodSistema) OrElse .CodSistema <> CodSistema.Tag Then
                .CodSistema = CodSistema.Tag
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
            End If
            CodSistema.Tag = .CodSistema
            CodSistema.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Deletes the first selected document link of the request after confirmation, then selects a
    ''' neighbouring item so the list keeps a selection.
    ''' </summary>
    Public Sub ExcluirDocumentoPedido()

        Dim xLista As WindowsControl.ListViewMWW
        Dim xIndex As Integer

        xLista = LVDocumentos
        With xLista
            If .SelectedItems.Count <> 0 Then
                ' The second button, No, is the default, so pressing Enter does not delete.
                If MsgBox(LoadString("F0668") & " " & .SelectedItems(0).Text & " " & LoadString("F1677") & " ?", CType(vbYesNo + vbQuestion + vbDefaultButton2, MsgBoxStyle), LoadString("F0020")) = CType(vbYes, MsgBoxResult) Then
                    ' The list item is removed only when the row deletion by request and document
                    ' name reports success.
                    If BDDelete("DELETE FROM LinksPts WHERE NroPedTrb = '" & FixString(CodPedido) & "' AND NomDocMto = '" & FixString(.SelectedItems(0).Text) & "'") = True Then
                        xIndex = .SelectedItems(0).Index
                        .Items.RemoveAt(xIndex)
                        If .Items.Count <> 0 Then
                            ' The item that slid into the removed position is selected, or the
                            ' last item if the removed one was last, e.g. removing index 2 of 3
                            ' leaves 2 items and selects index 1.
                            If .Items.Count <= xIndex Then
                                xIndex = .Items.Count - 1
                            End If
                            .Items(xIndex).Selected = True
                            .Items(xIndex).Focused = True
                        End If
                        ' Enabling Aplicar signals that the request has changed.
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                ' With nothing selected the user only gets an information message.
                MsgBox(LoadString("F0664"), CType(vbInformation, MsgBoxStyle), LoadString("F0020"))
            End If
            ' Focus returns to the list on every path, including after a refusal.
            .Select()
            .Focus()
        End With

    End Sub

End Class
