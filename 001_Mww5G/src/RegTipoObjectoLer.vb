' Loads one object type, selected by CodTipoObjecto, from the database into this form: its code,
' its description in the current language, and the lists of organs, symptoms and causes linked to
' it. LerTipoObjecto is the entry point: it reads the TipObjeto row, copies every language
' description into both DscParam and the LogTipObjetoOrigem snapshot, picks the displayed text by
' Idioma, then calls LerCaracteristicas(True), LerOrgaos, LerSintomas and LerCausas in that order.
' The three list loaders share one pattern: clear the ListView and its backing collection, detach
' the sorter, BeginUpdate, query through Funções.BDSelect, buffer the items, add them in one
' AddRange, reattach the sorter, sort, EndUpdate and resize. A failure while reading rows is shown
' in an Erro dialog and loading carries on.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    'Instâncias

    Public Sub LerCausas()

        'Variáveis
        Dim Qry As String
        ' Param is used twice with the same Idioma: DscCausa(Idioma) supplies text for the SELECT
        ' list, and DscCausa(row, Idioma, False) later reads each row's description.
        Dim Param As New DscParametros
        ' Items are buffered here so the ListView receives them in a single AddRange after the
        ' loop rather than one Add per row.
        Dim Items As List(Of ListViewItem)
        Dim TempErro As Erro

        'Inicialização
        Qry = String.Empty
        Items = New List(Of ListViewItem)

        'Limpar Lista
        LVCausas.Items.Clear()
        ' The sorter is removed while the list is rebuilt so nothing is compared during loading;
        ' CSCausas is set again at the end and a single Sort is run.
        LVCausas.ListViewItemSorter = Nothing
        ' Paired with EndUpdate further down, which sits outside the Try, so redrawing resumes
        ' even when the row loop caught an exception.
        LVCausas.BeginUpdate()

        ' Causas is rebuilt alongside the list and gets one entry per row with a non-null code, so
        ' duplicate rows in TipObjetoCausas produce duplicate entries.
        Causas.Clear()

        'Criar a Query
        Qry = "SELECT TipObjetoCausas.CodCausa_, " & Param.DscCausa(Idioma) _
            & " FROM (TipObjetoCausas LEFT JOIN Causas ON TipObjetoCausas.CodCausa_ = Causas.CodCausa_)" _
            & " WHERE TipObjetoCausas.CodTipObj = '" & Funções.FixString(CodTipoObjecto) & "'"

        'Executar a Instrução SQL
        Using Wrk As DataSet = Funções.BDSelect(Qry)

            'Verificar se Recordset foi Criado
            If Wrk.Tables.Count Then

                ' Only the row reading is protected. If a row throws, the AddRange after the loop
                ' is skipped and the list stays empty, while Causas keeps the codes added before
                ' the failure.
                Try

                    'Ler o Registo Actual
                    For Each Actual As DataRow In Wrk.Tables(0).Rows
                        ' The LEFT JOIN keeps a TipObjetoCausas row even when Causas has no match,
                        ' so its description columns may be null. Only a null code in the link
                        ' table skips the row.
                        If Not Actual.IsNull("CodCausa_") Then

                            'Adicionar a Causa a Collection
                            Causas.Add(CType(Actual("CodCausa_"), String))

                            'Adiconar a Lista
                            Dim Item As New ListViewItem With {
                                .Text = CType(Actual("CodCausa_"), String)
                                }
                            ' Column layout: the item text is the cause code and the first subitem
                            ' is the description for the current language.
                            Item.SubItems.Add(Param.DscCausa(Actual, Idioma, False))
                            Items.Add(Item)

                        End If
                    Next

                    'Carregar os Items para a Listagem
                    LVCausas.Items.AddRange(Items.ToArray)

                Catch ex As Exception

                    'Mostrar mensagem de erro
                    TempErro = New Erro With {.Produto = Principal.Produto}
                    ' The exception message goes into the dialog's CodErro control. ShowDialog is
                    ' modal, so the method pauses there, then continues to sort and resize
                    ' whatever was loaded.
                    TempErro.CodErro.Text = ex.Message
                    TempErro.ShowDialog()

                End Try

            End If

            'Libertar Recursos
            Wrk.Clear()

        End Using

        'Ordenar Listview
        With LVCausas
            ' Setting the comparer back and calling Sort orders all rows at once. The comparison
            ' rules are those of CSCausas.
            .ListViewItemSorter = CSCausas
            .Sort()
            .EndUpdate()
        End With

        'Redimensionar Listview
        Funções.RedimListView(LVCausas)

    End Sub

    ''' <summary>
    ''' Unlike the cause and symptom lists, each organ row is keyed by UltAptOrg, stored in the
    ''' item's Tag and in the matching DscTipoObjecto.CodCaract. When this form's Tag is
    ''' "RepetirTipoObjecto", negative sequence numbers replace that key.
    ''' </summary>
    Public Sub LerOrgaos()

        'Variáveis
        Dim Qry As String
        Dim Param As New DscParametros
        Dim Items As List(Of ListViewItem)
        Dim TempErro As Erro
        ' RepetirObjecto holds the next substitute key in repeat mode. It starts at -1 and drops
        ' by one per added row, so three rows get -1, -2 and -3.
        Dim RepetirObjecto As Integer

        'Inicialização
        Qry = String.Empty
        Items = New List(Of ListViewItem)
        RepetirObjecto = -1

        'Limpar Lista
        LVOrgaos.Items.Clear()
        LVOrgaos.ListViewItemSorter = Nothing
        LVOrgaos.BeginUpdate()

        ' DscOrgaos is rebuilt in step with the list: each added ListViewItem has exactly one
        ' DscTipoObjecto with the same key. The two are appended in the same order, before
        ' sorting.
        DscOrgaos.Clear()

        'Criar a Query
        Qry = "SELECT UltAptOrg, CodOrgao_, CodOrgaoBA, CodOrgaoBR, CodOrgaoCN, CodOrgaoCZ, CodOrgaoDE," &
                        " CodOrgaoEN, CodOrgaoES, CodOrgaoFR, CodOrgaoHR, CodOrgaoHU, CodOrgaoIT, CodOrgaoNL," &
                        " CodOrgaoNO, CodOrgaoPL, CodOrgaoRO, CodOrgaoRU, CodOrgaoSA, CodOrgaoSR, CodOrgaoTH," &
                        " CodOrgaoVN FROM Orgaos WHERE CodTipObj = '" & Funções.FixString(CodTipoObjecto) & "'"

        'Executar a Instrução SQL
        Using Wrk As DataSet = Funções.BDSelect(Qry)

            'Verificar se Recordset foi Criado
            If Wrk.Tables.Count Then

                ' As in LerCausas, a failure inside the loop skips the AddRange, so LVOrgaos stays
                ' empty while DscOrgaos keeps the entries built before the failure.
                Try

                    'Ler o Registo Actual
                    For Each Actual As DataRow In Wrk.Tables(0).Rows
                        ' A row with a null UltAptOrg is skipped entirely. It creates no item and
                        ' no DscOrgaos entry, and in repeat mode it does not use up a negative
                        ' key.
                        If Not Actual.IsNull("UltAptOrg") Then

                            'Adiconar a Lista
                            Items.Add(New ListViewItem With {
                                      .Tag = If(Tag = "RepetirTipoObjecto", RepetirObjecto, Actual("UltAptOrg")),
                                      .Text = Param.DscOrgao(Actual, Idioma, False)
                                      })
                            ' Every language column is copied, with null mapped to an empty
                            ' string. The unsuffixed CodOrgao_ column fills DescricaoPT, and the
                            ' list text comes from Param.DscOrgao for the current Idioma.
                            DscOrgaos.Add(New DscTipoObjecto With {
                                          .CodCaract = If(Tag = "RepetirTipoObjecto", RepetirObjecto, Actual("UltAptOrg")),
                                          .DescricaoBA = If(Not Actual.IsNull("CodOrgaoBA"), CType(Actual("CodOrgaoBA"), String), ""),
                                          .DescricaoBR = If(Not Actual.IsNull("CodOrgaoBR"), CType(Actual("CodOrgaoBR"), String), ""),
                                          .DescricaoCN = If(Not Actual.IsNull("CodOrgaoCN"), CType(Actual("CodOrgaoCN"), String), ""),
                                          .DescricaoCZ = If(Not Actual.IsNull("CodOrgaoCZ"), CType(Actual("CodOrgaoCZ"), String), ""),
                                          .DescricaoDE = If(Not Actual.IsNull("CodOrgaoDE"), CType(Actual("CodOrgaoDE"), String), ""),
                                          .DescricaoEN = If(Not Actual.IsNull("CodOrgaoEN"), CType(Actual("CodOrgaoEN"), String), ""),
                                          .DescricaoES = If(Not Actual.IsNull("CodOrgaoES"), CType(Actual("CodOrgaoES"), String), ""),
                                          .DescricaoFR = If(Not Actual.IsNull("CodOrgaoFR"), CType(Actual("CodOrgaoFR"), String), ""),
                                          .DescricaoHR = If(Not Actual.IsNull("CodOrgaoHR"), CType(Actual("CodOrgaoHR"), String), ""),
                                          .DescricaoHU = If(Not Actual.IsNull("CodOrgaoHU"), CType(Actual("CodOrgaoHU"), String), ""),
                                          .DescricaoIT = If(Not Actual.IsNull("CodOrgaoIT"), CType(Actual("CodOrgaoIT"), String), ""),
                                          .DescricaoNL = If(Not Actual.IsNull("CodOrgaoNL"), CType(Actual("CodOrgaoNL"), String), ""),
                                          .DescricaoNO = If(Not Actual.IsNull("CodOrgaoNO"), CType(Actual("CodOrgaoNO"), String), ""),
                                          .DescricaoPL = If(Not Actual.IsNull("CodOrgaoPL"), CType(Actual("CodOrgaoPL"), String), ""),
                                          .DescricaoPT = If(Not Actual.IsNull("CodOrgao_"), CType(Actual("CodOrgao_"), String), ""),
                                          .DescricaoRO = If(Not Actual.IsNull("CodOrgaoRO"), CType(Actual("CodOrgaoRO"), String), ""),
                                          .DescricaoRU = If(Not Actual.IsNull("CodOrgaoRU"), CType(Actual("CodOrgaoRU"), String), ""),
                                          .DescricaoSA = If(Not Actual.IsNull("CodOrgaoSA"), CType(Actual("CodOrgaoSA"), String), ""),
                                          .DescricaoSR = If(Not Actual.IsNull("CodOrgaoSR"), CType(Actual("CodOrgaoSR"), String), ""),
                                          .DescricaoTH = If(Not Actual.IsNull("CodOrgaoTH"), CType(Actual("CodOrgaoTH"), String), ""),
                                          .DescricaoVN = If(Not Actual.IsNull("CodOrgaoVN"), CType(Actual("CodOrgaoVN"), String), "")
                                          })
                            ' The decrement happens only in repeat mode and only after both the
                            ' item and the DscOrgaos entry were built, so each pair gets the same
                            ' key before the next row moves on.
                            If Tag = "RepetirTipoObjecto" Then RepetirObjecto -= 1

                        End If

                    Next

                    'Carregar os Items para a Listagem
                    LVOrgaos.Items.AddRange(Items.ToArray)

                Catch ex As Exception

                    'Mostrar mensagem de erro
                    TempErro = New Erro With {.Produto = Principal.Produto}
                    ' The error path is the same as in the other loaders: the message is shown
                    ' modally, the list ends with what was added, and it is still sorted and
                    ' resized.
                    TempErro.CodErro.Text = ex.Message
                    TempErro.ShowDialog()

                End Try

            End If

            'Libertar Recursos
            Wrk.Clear()

        End Using

        'Ordenar Listview
        With LVOrgaos
            ' CSOrgaos compares the items once all are in place. Items here carry only the
            ' description text and the key in Tag, with no subitems.
            .ListViewItemSorter = CSOrgaos
            .Sort()
            .EndUpdate()
        End With

        'Redimensionar Listview
        Funções.RedimListView(LVOrgaos)

    End Sub

    ''' <summary>
    ''' Mirrors LerCausas for symptoms: it reads the TipObjetoSintomas link rows LEFT JOINed to
    ''' Sintomas, fills Sintomas with the codes and LVSintomas with code plus description, then
    ''' sorts with CSSintomas.
    ''' </summary>
    Public Sub LerSintomas()

        'Variáveis
        Dim Qry As String
        Dim Param As New DscParametros
        Dim Items As List(Of ListViewItem)
        Dim TempErro As Erro

        'Inicialização
        Qry = String.Empty
        Items = New List(Of ListViewItem)

        'Limpar Lista
        LVSintomas.Items.Clear()
        LVSintomas.ListViewItemSorter = Nothing
        LVSintomas.BeginUpdate()

        ' Sintomas is cleared here and receives one code per non-null row, duplicates included,
        ' matching the items shown.
        Sintomas.Clear()

        'Criar a Query
        Qry = "SELECT TipObjetoSintomas.CodSintom, " & Param.DscSintoma(Idioma) _
            & " FROM (TipObjetoSintomas LEFT JOIN Sintomas ON TipObjetoSintomas.CodSintom = Sintomas.CodSintom)" _
            & " WHERE TipObjetoSintomas.CodTipObj = '" & Funções.FixString(CodTipoObjecto) & "'"

        'Executar a Instrução SQL
        Using Wrk As DataSet = Funções.BDSelect(Qry)

            'Verificar se Recordset foi Criado
            If Wrk.Tables.Count Then

                Try

                    'Ler o Registo Actual
                    For Each Actual As DataRow In Wrk.Tables(0).Rows
                        ' Only a null link code skips the row. A symptom code missing from
                        ' Sintomas is still listed, and its description is whatever DscSintoma
                        ' returns for the null columns.
                        If Not Actual.IsNull("CodSintom") Then

                            'Adicionar o Sintoma a Collection
                            Sintomas.Add(CType(Actual("CodSintom"), String))

                            'Adiconar a Lista
                            Dim Item As New ListViewItem With {
                                .Text = CType(Actual("CodSintom"), String)
                                }
                            ' The subitem holds the description in the current language and the
                            ' item text holds the symptom code.
                            Item.SubItems.Add(Param.DscSintoma(Actual, Idioma, False))
                            Items.Add(Item)

                        End If
                    Next

                    'Carregar os Items para a Listagem
                    LVSintomas.Items.AddRange(Items.ToArray)

                Catch ex As Exception

                    'Mostrar mensagem de erro
                    TempErro = New Erro With {.Produto = Principal.Produto}
                    TempErro.CodErro.Text = ex.Message
                    TempErro.ShowDialog()

                End Try

            End If

            'Libertar Recursos
            Wrk.Clear()

        End Using

        'Ordenar Listview
        With LVSintomas
            .ListViewItemSorter = CSSintomas
            .Sort()
            .EndUpdate()
        End With

        'Redimensionar Listview
        Funções.RedimListView(LVSintomas)

    End Sub

    ''' <summary>
    ''' The order matters: the header row is read first, then characteristics, organs, symptoms and
    ''' causes. Alterar is held False for the whole sequence and only becomes True once every loader
    ''' has returned.
    ''' </summary>
    Public Sub LerTipoObjecto()

        'Variaveis
        Dim Qry As String
        Dim RsAct As DataRow
        Dim TempErro As Erro

        'Inicialização
        Qry = String.Empty
        ' If an exception escapes before the final assignment, for example from a loader's query,
        ' Alterar stays False.
        Alterar = False
        ' A new snapshot is created for each load with only the code set. Its description fields
        ' are filled below from the same values given to DscParam, so right after loading the two
        ' match field for field.
        LogTipObjetoOrigem = New LogTipObjeto With {.CodTipObj = CodTipoObjecto}
        ' Both characteristic log collections start empty on each load, before
        ' LerCaracteristicas(True) runs.
        LogCaractOrigem.Clear()
        LogCaractDestino.Clear()

        'Criar a Query
        Qry = "SELECT CodTipObj, DscTipObj, DscTipObjBA, DscTipObjBR, DscTipObjCN, DscTipObjCZ, DscTipObjDE," _
            & " DscTipObjEN, DscTipObjES, DscTipObjFR, DscTipObjHR, DscTipObjHU, DscTipObjIT, DscTipObjNL," _
            & " DscTipObjNO, DscTipObjPL, DscTipObjRO, DscTipObjRU, DscTipObjSA, DscTipObjSR, DscTipObjTH," _
            & " DscTipObjVN FROM TipObjeto" _
            & " WHERE CodTipObj = '" & Funções.FixString(CodTipoObjecto) & "'"

        'Executar a Instrução SQL
        Using Rs As DataSet = Funções.BDSelect(Qry)

            'Verificar se Recordset foi Criado
            If Rs.Tables.Count Then
                ' With zero rows, nothing in this block runs: Codigo and Descricao keep their
                ' previous text and the snapshot holds only the code, but the four list loaders
                ' below still run.
                If Rs.Tables(0).Rows.Count Then

                    ' Any failure while copying fields ends this block early. Fields already
                    ' assigned keep their values, the rest keep earlier ones, and Descricao may be
                    ' left unchanged.
                    Try

                        'Ler 1 Registo
                        RsAct = Rs.Tables(0).Rows(0)

                        'Identificação
                        Codigo.Text = CType(RsAct.Item("CodTipObj"), String)

                        'Carregar Parametros de Configuração
                        DscParam.DescricaoBA = If(Not RsAct.IsNull("DscTipObjBA"), CType(RsAct.Item("DscTipObjBA"), String), "")
                        ' Each language is read twice, once for display settings in DscParam and
                        ' once for the origin snapshot, with null mapped to an empty string in
                        ' both.
                        LogTipObjetoOrigem.DscTipObjBA = If(Not RsAct.IsNull("DscTipObjBA"), CType(RsAct.Item("DscTipObjBA"), String), "")
                        DscParam.DescricaoBR = If(Not RsAct.IsNull("DscTipObjBR"), CType(RsAct.Item("DscTipObjBR"), String), "")
                        LogTipObjetoOrigem.DscTipObjBR = If(Not RsAct.IsNull("DscTipObjBR"), CType(RsAct.Item("DscTipObjBR"), String), "")
                        DscParam.DescricaoCN = If(Not RsAct.IsNull("DscTipObjCN"), CType(RsAct.Item("DscTipObjCN"), String), "")
                        LogTipObjetoOrigem.DscTipObjCN = If(Not RsAct.IsNull("DscTipObjCN"), CType(RsAct.Item("DscTipObjCN"), String), "")
                        DscParam.DescricaoCZ = If(Not RsAct.IsNull("DscTipObjCZ"), CType(RsAct.Item("DscTipObjCZ"), String), "")
                        LogTipObjetoOrigem.DscTipObjCZ = If(Not RsAct.IsNull("DscTipObjCZ"), CType(RsAct.Item("DscTipObjCZ"), String), "")
                        DscParam.DescricaoDE = If(Not RsAct.IsNull("DscTipObjDE"), CType(RsAct.Item("DscTipObjDE"), String), "")
                        LogTipObjetoOrigem.DscTipObjDE = If(Not RsAct.IsNull("DscTipObjDE"), CType(RsAct.Item("DscTipObjDE"), String), "")
                        DscParam.DescricaoEN = If(Not RsAct.IsNull("DscTipObjEN"), CType(RsAct.Item("DscTipObjEN"), String), "")
                        LogTipObjetoOrigem.DscTipObjEN = If(Not RsAct.IsNull("DscTipObjEN"), CType(RsAct.Item("DscTipObjEN"), String), "")
                        DscParam.DescricaoES = If(Not RsAct.IsNull("DscTipObjES"), CType(RsAct.Item("DscTipObjES"), String), "")
                        LogTipObjetoOrigem.DscTipObjES = If(Not RsAct.IsNull("DscTipObjES"), CType(RsAct.Item("DscTipObjES"), String), "")
                        DscParam.DescricaoFR = If(Not RsAct.IsNull("DscTipObjFR"), CType(RsAct.Item("DscTipObjFR"), String), "")
                        LogTipObjetoOrigem.DscTipObjFR = If(Not RsAct.IsNull("DscTipObjFR"), CType(RsAct.Item("DscTipObjFR"), String), "")
                        DscParam.DescricaoHR = If(Not RsAct.IsNull("DscTipObjHR"), CType(RsAct.Item("DscTipObjHR"), String), "")
                        LogTipObjetoOrigem.DscTipObjHR = If(Not RsAct.IsNull("DscTipObjHR"), CType(RsAct.Item("DscTipObjHR"), String), "")
                        DscParam.DescricaoHU = If(Not RsAct.IsNull("DscTipObjHU"), CType(RsAct.Item("DscTipObjHU"), String), "")
                        LogTipObjetoOrigem.DscTipObjHU = If(Not RsAct.IsNull("DscTipObjHU"), CType(RsAct.Item("DscTipObjHU"), String), "")
                        DscParam.DescricaoIT = If(Not RsAct.IsNull("DscTipObjIT"), CType(RsAct.Item("DscTipObjIT"), String), "")
                        LogTipObjetoOrigem.DscTipObjIT = If(Not RsAct.IsNull("DscTipObjIT"), CType(RsAct.Item("DscTipObjIT"), String), "")
                        DscParam.DescricaoNL = If(Not RsAct.IsNull("DscTipObjNL"), CType(RsAct.Item("DscTipObjNL"), String), "")
                        LogTipObjetoOrigem.DscTipObjNL = If(Not RsAct.IsNull("DscTipObjNL"), CType(RsAct.Item("DscTipObjNL"), String), "")
                        DscParam.DescricaoNO = If(Not RsAct.IsNull("DscTipObjNO"), CType(RsAct.Item("DscTipObjNO"), String), "")
                        LogTipObjetoOrigem.DscTipObjNO = If(Not RsAct.IsNull("DscTipObjNO"), CType(RsAct.Item("DscTipObjNO"), String), "")
                        DscParam.DescricaoPL = If(Not RsAct.IsNull("DscTipObjPL"), CType(RsAct.Item("DscTipObjPL"), String), "")
                        LogTipObjetoOrigem.DscTipObjPL = If(Not RsAct.IsNull("DscTipObjPL"), CType(RsAct.Item("DscTipObjPL"), String), "")
                        ' The unsuffixed DscTipObj column is the Portuguese text. It is the
                        ' fallback for every other language below.
                        DscParam.DescricaoPT = If(Not RsAct.IsNull("DscTipObj"), CType(RsAct.Item("DscTipObj"), String), "")
                        LogTipObjetoOrigem.DscTipObj = If(Not RsAct.IsNull("DscTipObj"), CType(RsAct.Item("DscTipObj"), String), "")
                        DscParam.DescricaoRO = If(Not RsAct.IsNull("DscTipObjRO"), CType(RsAct.Item("DscTipObjRO"), String), "")
                        LogTipObjetoOrigem.DscTipObjRO = If(Not RsAct.IsNull("DscTipObjRO"), CType(RsAct.Item("DscTipObjRO"), String), "")
                        DscParam.DescricaoRU = If(Not RsAct.IsNull("DscTipObjRU"), CType(RsAct.Item("DscTipObjRU"), String), "")
                        LogTipObjetoOrigem.DscTipObjRU = If(Not RsAct.IsNull("DscTipObjRU"), CType(RsAct.Item("DscTipObjRU"), String), "")
                        DscParam.DescricaoSA = If(Not RsAct.IsNull("DscTipObjSA"), CType(RsAct.Item("DscTipObjSA"), String), "")
                        LogTipObjetoOrigem.DscTipObjSA = If(Not RsAct.IsNull("DscTipObjSA"), CType(RsAct.Item("DscTipObjSA"), String), "")
                        DscParam.DescricaoSR = If(Not RsAct.IsNull("DscTipObjSR"), CType(RsAct.Item("DscTipObjSR"), String), "")
                        LogTipObjetoOrigem.DscTipObjSR = If(Not RsAct.IsNull("DscTipObjSR"), CType(RsAct.Item("DscTipObjSR"), String), "")
                        DscParam.DescricaoTH = If(Not RsAct.IsNull("DscTipObjTH"), CType(RsAct.Item("DscTipObjTH"), String), "")
                        LogTipObjetoOrigem.DscTipObjTH = If(Not RsAct.IsNull("DscTipObjTH"), CType(RsAct.Item("DscTipObjTH"), String), "")
                        DscParam.DescricaoVN = If(Not RsAct.IsNull("DscTipObjVN"), CType(RsAct.Item("DscTipObjVN"), String), "")
                        LogTipObjetoOrigem.DscTipObjVN = If(Not RsAct.IsNull("DscTipObjVN"), CType(RsAct.Item("DscTipObjVN"), String), "")

                        'Descrição
                        If Idioma = TpIdioma.Ingles Then
                            ' Each branch shows the chosen language only when it is non-empty. For
                            ' example, with Idioma Ingles and DscTipObjEN null, DescricaoEN is ""
                            ' and DescricaoPT is shown.
                            Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Espanhol Then
                            Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Portugues Then
                            ' Portuguese is shown as-is with no fallback, so an empty DscTipObj
                            ' leaves Descricao blank.
                            Descricao.Text = DscParam.DescricaoPT
                        ElseIf Idioma = TpIdioma.Romeno Then
                            Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Frances Then
                            Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.BrPortugues Then
                            Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Russo Then
                            Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Vietnami Then
                            Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Italiano Then
                            Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Checo Then
                            Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Polaco Then
                            Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Norueguês Then
                            Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Thai Then
                            Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Alemao Then
                            Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.ChinêsSimplificado Then
                            Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Sueco Then
                            ' Sueco reads the SA-suffixed description, and the fallback is still
                            ' Portuguese.
                            Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Holandês Then
                            Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Húngaro Then
                            Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Croata Then
                            Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Bangles Then
                            Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                        ElseIf Idioma = TpIdioma.Sérvio Then
                            Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                        Else
                            ' Any Idioma value not matched above shows the Portuguese description.
                            Descricao.Text = DscParam.DescricaoPT
                        End If

                        'Libertar Recursos
                        RsAct = Nothing

                    Catch ex As Exception

                        'Mostrar mensagem de erro
                        TempErro = New Erro With {.Produto = Principal.Produto}
                        ' The exception message is shown modally. After the dialog closes, loading
                        ' continues with the characteristics and the three lists.
                        TempErro.CodErro.Text = ex.Message
                        TempErro.ShowDialog()

                    End Try

                End If
            End If

            'Libertar Recursos
            Rs.Clear()

        End Using

        'Carregar Caracteristicas Tecnicas
        LerCaracteristicas(True)

        'Ler Lista de Organs
        LerOrgaos()

        'Ler Lista de Sintomas
        LerSintomas()

        'Ler Lista de Causas
        LerCausas()

        ' Set only after LerCaracteristicas(True), LerOrgaos, LerSintomas and LerCausas have all
        ' returned, so anything changed while those loaders fill the form happens while Alterar is
        ' still False.
        Alterar = True

    End Sub

End Class
