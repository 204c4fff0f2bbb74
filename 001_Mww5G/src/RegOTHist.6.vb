' Loads the documents and the tools linked to the work order whose key is held in CodOT.Tag into
' two pairs of ListViews, one pair for planned entries and one for performed entries. Each loader
' clears its two lists, suspends their painting and builds one query with a
' database-engine-specific filter for active tasks. It then splits the returned rows by a P or R
' type code into two item lists, bulk-adds them, sorts each list with a comparer kept in a form
' field, resumes painting and selects the first item. The two methods share only form controls and
' settings, so they can be called in either order.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds LVPDocumentos (planned) and LVRDocumentos (performed) from LinksOts rows for the
    ''' current work order, labelling planned items with their sheet and plan codes.
    ''' </summary>
    Public Sub CarregarOTDocs()
        Dim SQLStr, SQLFltr As String
        Dim NwLstVItm As ListViewItem
        Dim ListPrv As New List(Of ListViewItem)
        Dim ListRlz As New List(Of ListViewItem)
        Dim txt As String = String.Empty

        'Apagar todas as documentos da ListView de Documentos Previstos nem ordena-la
        LVPDocumentos.Items.Clear()
        ' The sorter is removed so that the later AddRange does not re-sort on every insertion; a
        ' comparer is assigned again and Sort is called once after all items are added.
        LVPDocumentos.ListViewItemSorter = Nothing
        ' Each BeginUpdate here is matched by an EndUpdate in the With blocks below, after the
        ' query has been read.
        LVPDocumentos.BeginUpdate()

        'Apagar todas as documentos da ListView de Documentos Realizadas nem ordena-la
        LVRDocumentos.Items.Clear()
        LVRDocumentos.ListViewItemSorter = Nothing
        LVRDocumentos.BeginUpdate()

        ' The filter keeps links with no task (UltAptTrf null) and drops links whose task is
        ' inactive. JET compares the flag with True, while the SQL engine compares it with 1.
        If Propriedades.MotorBD = "JET" Then
            SQLFltr = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQLFltr = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) "
        End If

        ' LEFT JOINs keep a link even when no task or sheet matches, so task and sheet columns may
        ' be DBNull and are checked one by one below.
        SQLStr = "SELECT LinksOts.UltAptDoc, Fichas.CodFicha_, TarefasOts.CodTipPrp, " & _
            "TarefasOts.CodPlnMan, TarefasOts.FlgPlnMan, TarefasOts.CodPlnPrp, LinksOts.CodTipDoc, LinksOts.NomDocMto " & _
            "FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) " & _
            "LEFT JOIN Fichas ON LinksOts.UltAptFic = Fichas.UltAptFic) " & _
            "WHERE LinksOts.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "' " & SQLFltr & _
            "ORDER BY LinksOts.UltAptDoc"

        'Preencher a dataSet com a informação relativa aos Documentos
        Using tempDs As DataSet = Funcoes.BDSelect(SQLStr)
            ' With no table returned, both lists stay empty but are still re-enabled and resized
            ' below.
            If tempDs.Tables.Count <> 0 Then

                Try
                    For Each Registo As DataRow In tempDs.Tables(0).Rows
                        ' Rows without a document key or a type code are skipped entirely, so they
                        ' never reach either list.
                        If Not Registo.IsNull("UltAptDoc") And Not Registo.IsNull("CodTipDoc") Then
                            ' The type code is compared in upper case, so "p" and "P" both go to
                            ' the planned list. Codes other than P or R are ignored.
                            If Registo("CodTipDoc").ToString.ToUpper = "P" Then 'Só enviar para a Lista o que é Previsto
                                NwLstVItm = New ListViewItem With {.Tag = (Registo("UltAptDoc"))}
                                ' The label starts from the sheet code and is extended with a plan
                                ' code. For example, sheet "F12" with maintenance plan "PM3" gives
                                ' "F12 / PM3"; with no sheet it gives just "PM3".
                                txt = If(Not Registo.IsNull("CodFicha_"), Registo("CodFicha_"), "")
                                ' Task type B takes the plan code from CodPlnMan and may grey the
                                ' item out. Type P takes the code from CodPlnPrp.
                                If Not Registo.IsNull("CodTipPrp") AndAlso Registo("CodTipPrp").ToString.ToUpper = "B" Then
                                    'Se for um plano de Manutenção 
                                    If Not Registo.IsNull("CodPlnMan") AndAlso Registo("CodPlnMan") <> "" Then
                                        If txt <> "" Then
                                            txt &= " / " & Registo("CodPlnMan")
                                        Else
                                            txt = Registo("CodPlnMan")
                                        End If
                                    End If
                                    NwLstVItm.Text = txt

                                    ' A set FlgPlnMan draws the item in gray; a null or false flag
                                    ' keeps the normal window text colour.
                                    If Not Registo.IsNull("FlgPlnMan") AndAlso CBool(Registo("FlgPlnMan")) Then
                                        NwLstVItm.ForeColor = Color.Gray
                                    Else
                                        NwLstVItm.ForeColor = SystemColors.WindowText
                                    End If

                                ElseIf Not Registo.IsNull("CodTipPrp") AndAlso Registo("CodTipPrp").ToString.ToUpper = "P" Then 'Se for uma Planificação
                                    If Not Registo.IsNull("CodPlnPrp") AndAlso Registo("CodPlnPrp") <> "" Then
                                        If txt <> "" Then
                                            txt &= " / " & Registo("CodPlnPrp")
                                        Else
                                            txt = Registo("CodPlnPrp")
                                        End If
                                    End If
                                    NwLstVItm.Text = txt
                                    NwLstVItm.ForeColor = SystemColors.WindowText
                                Else
                                    ' A row with no task, or with any other task type, shows only
                                    ' the sheet code, or an empty label.
                                    NwLstVItm.Text = txt
                                    NwLstVItm.ForeColor = SystemColors.WindowText
                                End If

                                ' An empty subitem is still added when NomDocMto is null, so every
                                ' planned item has the same column count.
                                If Not Registo.IsNull("NomDocMto") Then
                                    NwLstVItm.SubItems.Add(Registo("NomDocMto"))
                                Else
                                    NwLstVItm.SubItems.Add("")
                                End If

                                ListPrv.Add(NwLstVItm)
                            ElseIf Registo("CodTipDoc").ToString.ToUpper = "R" Then 'Só enviar para a Lista o que é Realizado
                                ' Performed documents show only the document name and carry the
                                ' same key in Tag as planned ones.
                                NwLstVItm = New ListViewItem With {.Tag = (Registo("UltAptDoc"))}
                                NwLstVItm.Text = If(Not Registo.IsNull("NomDocMto"), Registo("NomDocMto"), "")

                                ListRlz.Add(NwLstVItm)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Any error while reading rows is shown in a modal Erro dialog. Items already
                    ' collected before the error are still added to the lists below.
                    Dim ErroOC As New Erro() With {.Produto = Principal.Produto}
                    ErroOC.CodErro.Text = ex.Message
                    ErroOC.ShowDialog()
                    ErroOC.Dispose()
                End Try

            End If
            ' The DataSet is cleared before the Using block disposes it.
            tempDs.Clear()
        End Using
        With LVPDocumentos
            ' Items are added in one AddRange call while painting is still suspended.
            .Items.AddRange(ListPrv.ToArray())

            'Ordena o ListViewItemSorter com o objecto que foi previamente 'Instanciado'
            .ListViewItemSorter = CSPDocumentos
            ' Sort runs only after the comparer from CSPDocumentos is assigned, because the sorter
            ' was set to Nothing at the start.
            .Sort()
            'Reset à ListView 
            .EndUpdate()
            ' The first item is selected, focused and scrolled into view only when the list is not
            ' empty.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        ' RedimListView is called after EndUpdate, once the list holds its final items.
        Funcoes.RedimListView(LVPDocumentos)
        ' The temporary list is cleared after its items have been handed to the ListView.
        ListPrv.Clear()
        With LVRDocumentos
            .Items.AddRange(ListRlz.ToArray())

            'Ordena o ListViewItemSorter com o objecto que foi previamente 'Instanciado'
            .ListViewItemSorter = CSRDocumentos
            .Sort()
            'Reset à ListView 
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funcoes.RedimListView(LVRDocumentos)
        ListRlz.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds LVPFerramentas (planned) and LVRFerramentas (performed) from FerrOT rows for the
    ''' current work order, using the same clear, fill, sort and select sequence as CarregarOTDocs.
    ''' </summary>
    Public Sub CarregarOTFerramentas()
        Dim SQLStr, SQLFltr As String
        Dim NwLstVItm As ListViewItem
        Dim ListPrv As New List(Of ListViewItem)
        Dim ListRlz As New List(Of ListViewItem)
        Dim txt As String = String.Empty

        'Apagar todas as ferramentas da ListView de ferramentas Previstos nem ordena-la
        LVPFerramentas.Items.Clear()
        LVPFerramentas.ListViewItemSorter = Nothing
        LVPFerramentas.BeginUpdate()

        'Apagar todas as ferramentas da ListView de ferramentas Realizadas nem ordena-la
        LVRFerramentas.Items.Clear()
        LVRFerramentas.ListViewItemSorter = Nothing
        LVRFerramentas.BeginUpdate()

        ' The same active-task filter as for documents, applied to FerrOT.UltAptTrf.
        If Propriedades.MotorBD = "JET" Then
            SQLFltr = "AND (FerrOT.UltAptTrf IS NULL OR (NOT FerrOT.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQLFltr = "AND (FerrOT.UltAptTrf IS NULL OR (NOT FerrOT.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) "
        End If

        ' Five LEFT JOINs add task, object-type, employee, object and sheet columns, any of which
        ' may be DBNull. Rows come back ordered by object type before the comparers re-sort them.
        SQLStr = "SELECT FerrOT.UltAptPrv, Fichas.CodFicha_, FerrOT.CodTipFer, TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, TarefasOts.FlgPlnMan, TarefasOts.CodPlnPrp, FerrOT.CodTipObj, " & _
            "TipObjeto.DscTipObj, FerrOT.QtdFermta, FerrOT.DatFermta, FerrOT.CodFunCnr, Funcionario.NomFunCnr, FerrOT.CodObjeto, Objectos.DscObjeto " & _
            "FROM (((((FerrOT LEFT JOIN TarefasOts ON FerrOT.CodOrdClb = TarefasOts.CodOrdClb AND FerrOT.UltAptTrf = TarefasOts.UltAptTrf) " & _
            "LEFT JOIN TipObjeto ON FerrOT.CodTipObj = TipObjeto.CodTipObj) LEFT JOIN Funcionario ON FerrOT.CodFunCnr = Funcionario.CodFunCnr) " & _
            "LEFT JOIN Objectos ON FerrOT.CodObjeto = Objectos.CodObjeto) LEFT JOIN Fichas ON FerrOT.UltAptFic = Fichas.UltAptFic) " & _
            "WHERE FerrOT.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "' " & SQLFltr & _
            "ORDER BY FerrOT.CodTipObj"

        'Preencher a dataSet com a informação relativa às Ferramentas
        Using tempDs As DataSet = Funcoes.BDSelect(SQLStr)
            If tempDs.Tables.Count <> 0 Then

                Try
                    For Each Registo As DataRow In tempDs.Tables(0).Rows
                        ' Only rows with a UltAptPrv key are listed; that key becomes the item's
                        ' Tag.
                        If Not Registo.IsNull("UltAptPrv") Then
                            ' Here the type code is checked for null before ToString, and it
                            ' decides between the planned and performed lists.
                            If Not Registo.IsNull("CodTipFer") AndAlso Registo("CodTipFer").ToString.ToUpper = "P" Then 'Só enviar para a Lista o que é Previsto
                                NwLstVItm = New ListViewItem With {.Tag = (Registo("UltAptPrv"))}
                                txt = If(Not Registo.IsNull("CodFicha_"), Registo("CodFicha_"), "")
                                If Not Registo.IsNull("CodTipPrp") AndAlso Registo("CodTipPrp").ToString.ToUpper = "B" Then
                                    'Se for um plano de Manutenção 
                                    If Not Registo.IsNull("CodPlnMan") AndAlso Registo("CodPlnMan") <> "" Then
                                        If txt <> "" Then
                                            txt &= " / " & Registo("CodPlnMan")
                                        Else
                                            txt = Registo("CodPlnMan")
                                        End If
                                    End If
                                    NwLstVItm.Text = txt

                                    If Not Registo.IsNull("FlgPlnMan") AndAlso CBool(Registo("FlgPlnMan")) Then
                                        NwLstVItm.ForeColor = Color.Gray
                                    Else
                                        NwLstVItm.ForeColor = SystemColors.WindowText
                                    End If

                                ElseIf Not Registo.IsNull("CodTipPrp") AndAlso Registo("CodTipPrp").ToString.ToUpper = "P" Then 'Se for uma Planificação
                                    If Not Registo.IsNull("CodPlnPrp") AndAlso Registo("CodPlnPrp") <> "" Then
                                        If txt <> "" Then
                                            txt &= " / " & Registo("CodPlnPrp")
                                        Else
                                            txt = Registo("CodPlnPrp")
                                        End If
                                    End If
                                    NwLstVItm.Text = txt
                                    NwLstVItm.ForeColor = SystemColors.WindowText
                                Else
                                    NwLstVItm.Text = txt
                                    NwLstVItm.ForeColor = SystemColors.WindowText
                                End If

                                ' txt is reused for the next column, so it is reset after the
                                ' label has been assigned.
                                txt = ""
                                ' The object-type column shows the code, plus " - " and the
                                ' description when one exists, for example "BR - Drill". With no
                                ' code the column is empty, even if a description exists.
                                If Not Registo.IsNull("CodTipObj") AndAlso Registo("CodTipObj") <> "" Then
                                    txt = Registo("CodTipObj")
                                    If Not Registo.IsNull("DscTipObj") AndAlso Registo("DscTipObj") <> "" Then
                                        txt &= " - " & Registo("DscTipObj")
                                    End If
                                End If
                                NwLstVItm.SubItems.Add(txt)

                                ' A null quantity becomes 0, so the quantity column always gets a
                                ' value.
                                NwLstVItm.SubItems.Add(CDbl(If(Not Registo.IsNull("QtdFermta"), Registo("QtdFermta"), 0)).ToDecimal)

                                ListPrv.Add(NwLstVItm)
                            ElseIf Not Registo.IsNull("CodTipFer") AndAlso Registo("CodTipFer").ToString.ToUpper = "R" Then 'Só enviar para a Lista o que é Realizado
                                NwLstVItm = New ListViewItem With {.Tag = (Registo("UltAptPrv"))}
                                ' A performed item's label is its date, formatted with the
                                ' configured date format plus hours and minutes. A null date gives
                                ' an empty label.
                                NwLstVItm.Text = If(Registo.IsNull("DatFermta"), "", CDate(Registo("DatFermta")).ToString(Propriedades.DateFormat & " HH:mm"))

                                txt = ""
                                ' The employee column is built as code " - " name. It stays empty
                                ' when the code is missing or empty.
                                If Not Registo.IsNull("CodFunCnr") AndAlso Registo("CodFunCnr") <> "" Then
                                    txt = Registo("CodFunCnr")
                                    If Not Registo.IsNull("NomFunCnr") AndAlso Registo("NomFunCnr") <> "" Then
                                        txt &= " - " & Registo("NomFunCnr")
                                    End If
                                End If
                                NwLstVItm.SubItems.Add(txt)

                                txt = ""
                                ' The object column follows the same code " - " description rule,
                                ' giving performed items three columns: date, employee and object.
                                If Not Registo.IsNull("CodObjeto") AndAlso Registo("CodObjeto") <> "" Then
                                    txt = Registo("CodObjeto")
                                    If Not Registo.IsNull("DscObjeto") AndAlso Registo("DscObjeto") <> "" Then
                                        txt &= " - " & Registo("DscObjeto")
                                    End If
                                End If
                                NwLstVItm.SubItems.Add(txt)

                                ListRlz.Add(NwLstVItm)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Errors are reported the same way as in CarregarOTDocs: the rows read up to
                    ' that point still appear.
                    Dim ErroOC As New Erro() With {.Produto = Principal.Produto}
                    ErroOC.CodErro.Text = ex.Message
                    ErroOC.ShowDialog()
                    ErroOC.Dispose()
                End Try

            End If
            tempDs.Clear()
        End Using
        ' Planned tools are added, sorted by CSPFerramentas, repainted and given a first-item
        ' selection, in the same order as the document lists.
        With LVPFerramentas
            .Items.AddRange(ListPrv.ToArray())

            'Ordena o ListViewItemSorter com o objecto que foi previamente 'Instanciado'
            .ListViewItemSorter = CSPFerramentas
            ' The sorter must be assigned before Sort, since it was set to Nothing during loading.
            .Sort()
            'Reset à ListView 
            .EndUpdate()
            ' Selection is skipped for an empty list, so there is no access to a missing item.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funcoes.RedimListView(LVPFerramentas)
        ListPrv.Clear()
        With LVRFerramentas
            .Items.AddRange(ListRlz.ToArray())

            'Ordena o ListViewItemSorter com o objecto que foi previamente 'Instanciado'
            .ListViewItemSorter = CSRFerramentas
            .Sort()
            'Reset à ListView 
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        ' The performed list is finished in the same way, then its temporary list is cleared.
        Funcoes.RedimListView(LVRFerramentas)
        ListRlz.Clear()
    End Sub

End Class
