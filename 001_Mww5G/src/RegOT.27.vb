' Loads the details of a work order (OT) into the form's controls: the organ description, linked
' documents and requirements, tools and materials, and notes. The three list loaders share one
' pattern: clear the list views and call BeginUpdate, build a SELECT filtered by the order code
' held in CodOT.Tag, turn each row into a ListViewItem, then add the items, sort, call EndUpdate
' and select the first item. They also rely on shared form state: RegFMP.CodFMP labels task-linked
' rows, Propriedades.MotorBD picks the SQL dialect, and the Documentos and NotasOT collections are
' filled alongside the lists. An exception while reading rows is shown in an ObsaRen.Erro dialog
' rather than passed to the caller.
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Variaveis Privadas"

#End Region 'Variaveis Privadas

#Region "Variaveis Publicas"

#End Region 'Variaveis Publicas

#Region "Rotinas Publicas"

    ''' <summary>
    ''' Puts the object type and the description held in CodOrgao.Tag into RegOrgao, lets
    ''' Parametros.CarregarOrgao complete the record, then writes the resulting description back to
    ''' the control.
    ''' </summary>
    Public Sub CarregarOrgao()
        With RegOrgao
            .CodTipoObjecto = RegObjecto.CodTipoObjecto
            .DscOrgao = CStr(CodOrgao.Tag)

            Parametros.CarregarOrgao(RegOrgao)

            ' The Tag keeps the description as returned, while the visible text shows it
            ' upper-cased, so later reads of the Tag are not affected by the display casing.
            CodOrgao.Tag = .DscOrgao
            CodOrgao.Text = .DscOrgao.ToUpper
        End With

        VerificarModoFalhaPrep()

        ' The title is refreshed only when OTParam.TituloOT is set, after the organ has been
        ' reloaded.
        If OTParam.TituloOT Then
            ActualizarTitulo()
        End If
    End Sub

    ''' <summary>
    ''' Splits the order's links by CodTipDoc: "P" rows go to LVPDocumentos and also to Documentos,
    ''' "R" rows go to LVRDocumentos, and rows with a null or other code are ignored.
    ''' </summary>
    Public Sub CarregarOTDocs()
        Dim StrFiltro As String = String.Empty
        Dim DscDocumentos As New List(Of ListViewItem)
        Dim DscRequisitos As New List(Of ListViewItem)

        LVPDocumentos.Items.Clear()
        ' The sorter is detached while the list is being filled and is reattached (CSPDocumentos)
        ' only after AddRange, so sorting happens once at the end.
        LVPDocumentos.ListViewItemSorter = Nothing
        LVPDocumentos.BeginUpdate()

        ' Documentos is rebuilt from scratch so it only mirrors the "P" rows of this load.
        Documentos.Clear()

        LVRDocumentos.Items.Clear()
        LVRDocumentos.ListViewItemSorter = Nothing
        LVRDocumentos.BeginUpdate()

        ' Each engine needs its own boolean literal: Jet accepts True, while SQL Server compares
        ' the bit column with 1. For any other engine the fragment stays empty, and links to
        ' inactive tasks are not filtered out.
        If Propriedades.MotorBD = "JET" Then

            ' Keeps links that have no task, and links to a task only when that task is active.
            StrFiltro = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) "

        ElseIf Propriedades.MotorBD = "SQL" Then

            StrFiltro = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) "

        End If

        ' StrFiltro is reused: the engine fragment chosen above is placed after the order
        ' condition, and the order code goes through FixString before being quoted.
        StrFiltro = "SELECT LinksOts.UltAptDoc, LinksOts.UltAptFic, TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, TarefasOts.FlgPlnMan, " &
              "TarefasOts.CodPlnPrp, LinksOts.CodTipDoc, LinksOts.CodDocMto, LinksOts.URLDocMto, LinksOts.NomDocMto, LinksOts.FlgImpDef " &
              "FROM LinksOts LEFT JOIN TarefasOts ON (LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) " &
              "WHERE LinksOts.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' " & StrFiltro & _
              "ORDER BY LinksOts.UltAptDoc"

        ' Carreaga os Documentos
        Using BD As DataSet = Funções.BDSelect(StrFiltro)
            If BD.Tables.Count <> 0 Then
                Try
                    For Each RegBD As DataRow In BD.Tables(0).Rows
                        If Not RegBD.IsNull("CodTipDoc") AndAlso RegBD.Item("CodTipDoc").ToString.ToUpper = "P" Then

                            Dim DscDoc As New ListViewItem With {.Tag = RegBD.Item("UltAptDoc"),
                                                       .ForeColor = SystemColors.WindowText}

                            With DscDoc
                                ' Only the presence of UltAptFic matters here; its value is not
                                ' shown, the text becomes RegFMP.CodFMP or empty.
                                .Text = If(Not RegBD.IsNull("UltAptFic"), RegFMP.CodFMP, "")

                                ' For plan type "B" the maintenance plan is appended with " / "
                                ' only when text already exists; for example CodFMP "F1" and
                                ' CodPlnMan "M2" give "F1 / M2", and a null plan gives "F1 / ".
                                ' The row turns gray when FlgPlnMan is true.
                                If Not RegBD.IsNull("CodTipPrp") AndAlso RegBD.Item("CodTipPrp").ToString.ToUpper = "B" Then

                                    .Text &= (If(DscDoc.Text <> "", " / ", "") & If(Not RegBD.IsNull("CodPlnMan"), RegBD.Item("CodPlnMan"), ""))

                                    If Not RegBD.IsNull("FlgPlnMan") AndAlso CBool(RegBD.Item("FlgPlnMan")) Then

                                        .ForeColor = Color.Gray

                                    Else

                                        .ForeColor = SystemColors.WindowText

                                    End If

                                ElseIf Not RegBD.IsNull("CodTipPrp") AndAlso RegBD.Item("CodTipPrp").ToString.ToUpper = "P" Then

                                    ' Plan type "P" appends CodPlnPrp in the same way but never
                                    ' changes the colour.
                                    .Text &= (If(DscDoc.Text <> "", " / ", "") & If(Not RegBD.IsNull("CodPlnPrp"), RegBD.Item("CodPlnPrp"), ""))

                                End If

                                .SubItems.Add(If(Not RegBD.IsNull("CodDocMto"), RegBD.Item("CodDocMto"), ""))
                                .SubItems.Add(If(Not RegBD.IsNull("NomDocMto"), RegBD.Item("NomDocMto"), ""))
                                ' The check box and the third column both come from FlgImpDef
                                ' equal to "S" in any case; resource F0067 is shown when it is set
                                ' and F0068 otherwise.
                                .Checked = ((Not RegBD.IsNull("FlgImpDef")) AndAlso (RegBD.Item("FlgImpDef").ToString.ToUpper = "S"))
                                .SubItems.Add(Funções.LoadString(If(Not RegBD.IsNull("FlgImpDef") AndAlso RegBD.Item("FlgImpDef").ToString.ToUpper = "S", "F0067", "F0068")))
                            End With

                            DscDocumentos.Add(DscDoc)

                            ' UltAptTrf takes the UltAptFic value, or 0 when it is null. A null
                            ' UltAptDoc makes CInt throw, which ends the loop through the Catch
                            ' below.
                            Documentos.Add(New ObsaRen.URLDoc With {.UltAptDoc = CInt(RegBD.Item("UltAptDoc")),
                                                                    .UltAptTrf = CInt(If(Not RegBD.IsNull("UltAptFic"), RegBD.Item("UltAptFic"), 0)),
                                                                    .CodDocMto = CStr(If(Not RegBD.IsNull("CodDocMto"), RegBD.Item("CodDocMto"), "")),
                                                                    .URLDocMto = If(Not RegBD.IsNull("URLDocMto"), CBool(RegBD.Item("URLDocMto")), False),
                                                                    .NomDocMto = CStr(If(Not RegBD.IsNull("NomDocMto"), RegBD.Item("NomDocMto"), ""))})

                        ElseIf Not RegBD.IsNull("CodTipDoc") AndAlso RegBD.Item("CodTipDoc").ToString.ToUpper = "R" Then

                            ' Requirement rows show only the document name and the print flag,
                            ' with the same "S" rule as documents.
                            Dim DscReq As New ListViewItem With {.Tag = RegBD.Item("UltAptDoc"),
                                                       .Text = If(Not RegBD.IsNull("NomDocMto"), RegBD.Item("NomDocMto"), "")}

                            With DscReq
                                .Checked = ((Not RegBD.IsNull("FlgImpDef")) AndAlso (RegBD.Item("FlgImpDef").ToString.ToUpper = "S"))
                                .SubItems.Add(Funções.LoadString(If(Not RegBD.IsNull("FlgImpDef") AndAlso RegBD.Item("FlgImpDef").ToString.ToUpper = "S", "F0067", "F0068")))
                            End With

                            DscRequisitos.Add(DscReq)

                        End If
                    Next

                Catch Exp As Exception
                    ' The dialog is modal. Items collected before the exception are still added to
                    ' the lists below.
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = Exp.Message
                        .ShowDialog()
                    End With
                End Try

            End If

            BD.Clear()

        End Using

        With LVPDocumentos
            .Items.AddRange(DscDocumentos.ToArray)
            ' Reattaching the sorter and calling Sort orders the items just added; EndUpdate
            ' matches the BeginUpdate called at the start.
            .ListViewItemSorter = CSPDocumentos
            .Sort()
            .EndUpdate()

            ' The first item is selected and focused only when the list is not empty.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            Funções.RedimListView(LVPDocumentos)
        End With

        ' Carrega os Requisitos
        With LVRDocumentos
            .Items.AddRange(DscRequisitos.ToArray)
            .ListViewItemSorter = CSRDocumentos
            .Sort()
            .EndUpdate()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            Funções.RedimListView(LVRDocumentos)
        End With

        DscDocumentos.Clear()
        DscRequisitos.Clear()
    End Sub

    ''' <summary>
    ''' Loads the order's tool rows. CodTipFer "P" goes to LVPFerramentas and "R" goes to
    ''' LVRFerramentas; rows with a null UltAptPrv or another type are skipped.
    ''' </summary>
    Public Sub CarregarOTFerramentas()
        Dim StrFiltro As String = String.Empty
        Dim DscFerramentas As New List(Of ListViewItem)
        Dim DscMateriais As New List(Of ListViewItem)
        Dim Prova As String = String.Empty

        LVPFerramentas.Items.Clear()
        LVPFerramentas.ListViewItemSorter = Nothing
        LVPFerramentas.BeginUpdate()

        LVRFerramentas.Items.Clear()
        LVRFerramentas.ListViewItemSorter = Nothing
        LVRFerramentas.BeginUpdate()

        If Propriedades.MotorBD = "JET" Then

            ' Same active-task rule and engine-specific literal as in CarregarOTDocs, applied to
            ' FerrOT.
            StrFiltro = "AND (FerrOT.UltAptTrf IS NULL OR (NOT FerrOT.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) "

        ElseIf Propriedades.MotorBD = "SQL" Then

            StrFiltro = "AND (FerrOT.UltAptTrf IS NULL OR (NOT FerrOT.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) "

        End If

        ' The object-type description column comes from DscParam.DscTipObjecto for the current
        ' language. The joins are nested in parentheses, as Jet requires when more than one join
        ' is used.
        StrFiltro = "SELECT FerrOT.UltAptPrv, FerrOT.UltAptFic, FerrOT.CodTipFer, TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, TarefasOts.FlgPlnMan, " &
              "TarefasOts.CodPlnPrp, FerrOT.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", FerrOT.QtdFermta, FerrOT.DatFermta, " &
              "FerrOT.CodFunCnr, Funcionario.NomFunCnr, FerrOT.CodObjeto, Objectos.DscObjeto " &
              "FROM ((((FerrOT LEFT JOIN TarefasOts ON FerrOT.CodOrdClb = TarefasOts.CodOrdClb AND FerrOT.UltAptTrf = TarefasOts.UltAptTrf) " &
              "LEFT JOIN TipObjeto ON FerrOT.CodTipObj = TipObjeto.CodTipObj) " &
              "LEFT JOIN Funcionario ON FerrOT.CodFunCnr = Funcionario.CodFunCnr) " &
              "LEFT JOIN Objectos ON FerrOT.CodObjeto = Objectos.CodObjeto) " &
              "WHERE FerrOT.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' " & StrFiltro & _
              "ORDER BY FerrOT.CodTipObj"

        Using BD As DataSet = Funções.BDSelect(StrFiltro)

            ' Carrega as Ferramentas
            If BD.Tables.Count <> 0 Then
                Try
                    For Each RegBD As DataRow In BD.Tables(0).Rows
                        If Not RegBD.IsNull("UltAptPrv") Then
                            If Not RegBD.IsNull("CodTipFer") AndAlso RegBD.Item("CodTipFer").ToString.ToUpper = "P" Then

                                Dim DscFerr As New ListViewItem With {.Tag = RegBD.Item("UltAptPrv")}

                                ' Prova is a scratch string reused for the label, the type column
                                ' and the employee and object columns, so it is reset before each
                                ' use.
                                Prova = If(Not RegBD.IsNull("UltAptFic"), RegFMP.CodFMP, "")

                                If Not RegBD.IsNull("CodTipPrp") AndAlso RegBD.Item("CodTipPrp").ToString.ToUpper = "B" Then

                                    ' Unlike documents, the plan code is appended only when it is
                                    ' non-empty, so "F1" with an empty plan stays "F1".
                                    If Not RegBD.IsNull("CodPlnMan") AndAlso RegBD.Item("CodPlnMan") <> "" Then Prova &= (If(Prova <> "", " / ", "") & RegBD.Item("CodPlnMan"))
                                    DscFerr.Text = Prova
                                    DscFerr.ForeColor = If(Not RegBD.IsNull("FlgPlnMan") AndAlso CBool(RegBD.Item("FlgPlnMan")), Color.Gray, SystemColors.WindowText)

                                ElseIf Not RegBD.IsNull("CodTipPrp") AndAlso RegBD.Item("CodTipPrp").ToString.ToUpper = "P" Then

                                    If Not RegBD.IsNull("CodPlnPrp") AndAlso RegBD.Item("CodPlnPrp") <> "" Then Prova &= (If(Prova <> "", " / ", "") & RegBD.Item("CodPlnPrp"))
                                    DscFerr.Text = Prova
                                    DscFerr.ForeColor = SystemColors.WindowText

                                Else

                                    DscFerr.Text = Prova
                                    DscFerr.ForeColor = SystemColors.WindowText

                                End If

                                Prova = ""
                                ' Type column: CodTipObj joined directly to the description that
                                ' DscParam.DscTipObjecto builds from the row; empty when the code
                                ' is null or empty.
                                If Not RegBD.IsNull("CodTipObj") AndAlso RegBD.Item("CodTipObj") <> "" Then Prova = RegBD.Item("CodTipObj") & DscParam.DscTipObjecto(RegBD, Idioma, True)
                                DscFerr.SubItems.Add(Prova)

                                ' A null quantity is shown as 0.
                                DscFerr.SubItems.Add(CDbl(If(Not RegBD.IsNull("QtdFermta"), RegBD.Item("QtdFermta"), 0)).ToDecimal)

                                DscFerramentas.Add(DscFerr)

                            ElseIf Not RegBD.IsNull("CodTipFer") AndAlso RegBD.Item("CodTipFer").ToString.ToUpper = "R" Then

                                Dim Mat As New ListViewItem With {.Tag = RegBD.Item("UltAptPrv")}

                                ' The date text uses Propriedades.DateFormat plus hours and
                                ' minutes; a null date leaves the first column empty.
                                Mat.Text = If(RegBD.IsNull("DatFermta"), "", CDate(RegBD.Item("DatFermta")).ToString(Propriedades.DateFormat & " HH:mm"))

                                Prova = ""
                                ' Shows "code - name", only the code when the name is empty, or
                                ' nothing when the code is missing; for example C1 with name N
                                ' gives "C1 - N".
                                If Not RegBD.IsNull("CodFunCnr") AndAlso RegBD.Item("CodFunCnr") <> "" Then Prova = RegBD.Item("CodFunCnr") & (If(Not RegBD.IsNull("NomFunCnr") AndAlso RegBD.Item("NomFunCnr") <> "", " - " & RegBD.Item("NomFunCnr"), ""))
                                Mat.SubItems.Add(Prova)

                                Prova = ""
                                ' Object column follows the same "code - description" rule as the
                                ' employee column.
                                If Not RegBD.IsNull("CodObjeto") AndAlso RegBD.Item("CodObjeto") <> "" Then Prova = RegBD.Item("CodObjeto") & (If(Not RegBD.IsNull("DscObjeto") AndAlso RegBD.Item("DscObjeto") <> "", " - " & RegBD.Item("DscObjeto"), ""))
                                Mat.SubItems.Add(Prova)

                                DscMateriais.Add(Mat)

                            End If
                        End If
                    Next
                Catch Exp As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = Exp.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            BD.Clear()
        End Using

        With LVPFerramentas
            .Items.AddRange(DscFerramentas.ToArray)
            .ListViewItemSorter = CSPFerramentas
            .Sort()
            .EndUpdate()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            Funções.RedimListView(LVPFerramentas)
        End With

        With LVRFerramentas
            .Items.AddRange(DscMateriais.ToArray)
            .ListViewItemSorter = CSRFerramentas
            .Sort()
            .EndUpdate()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            Funções.RedimListView(LVRFerramentas)
        End With

        DscFerramentas.Clear()
        DscMateriais.Clear()
    End Sub

    ''' <summary>
    ''' Lists the order's notes in LVNotas and adds an ObsaRen.Nota for each row to NotasOT, which
    ''' holds the full text that the list does not show. This method does not clear NotasOT.
    ''' </summary>
    Public Sub CarregarOTNotas()
        Dim SQL As String
        Dim DscNotas As New List(Of ListViewItem)
        Dim DscFuncionario As String

        LVNotas.Items.Clear()
        LVNotas.BeginUpdate()

        ' The note text box is emptied and made read-only each time the notes are reloaded.
        DscNota.Text = ""
        DscNota.ReadOnly = True

        SQL = "SELECT NotasCalibra.UltNotClb, NotasCalibra.DatNotClb, NotasCalibra.CodFunCnr, Funcionario.NomFunCnr, NotasCalibra.TxtNotClb, NotasCalibra.NomDocmto " &
              "FROM (NotasCalibra LEFT JOIN Funcionario ON NotasCalibra.CodFunCnr = Funcionario.CodFunCnr) " &
              "WHERE NotasCalibra.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'"

        Using BD As DataSet = Funções.BDSelect(SQL)
            If BD.Tables.Count <> 0 Then
                Try
                    For Each RegBD As DataRow In BD.Tables(0).Rows
                        ' The tag keeps UltNotClb so a list item can be matched to its NotasOT
                        ' entry by CodIntNota.
                        Dim RegNota As New ListViewItem With {.Tag = RegBD("UltNotClb"),
                                                           .Text = If(Not RegBD.IsNull("DatNotClb"), CDate(RegBD("DatNotClb")).ToString(Propriedades.DateFormat & " HH:mm"), "")}

                        DscFuncionario = ""
                        If Not RegBD.IsNull("CodFunCnr") AndAlso RegBD.Item("CodFunCnr") <> "" Then DscFuncionario = RegBD.Item("CodFunCnr") & (If(Not RegBD.IsNull("NomFunCnr") AndAlso RegBD.Item("NomFunCnr") <> "", " - " & RegBD.Item("NomFunCnr"), ""))
                        RegNota.SubItems.Add(DscFuncionario)

                        RegNota.SubItems.Add(If(Not RegBD.IsNull("NomDocmto") AndAlso RegBD.Item("NomDocmto") <> "", RegBD.Item("NomDocmto"), ""))

                        DscNotas.Add(RegNota)

                        ' A null date is stored as Date.MinValue, and null employee, file or text
                        ' values are stored as empty strings.
                        NotasOT.Add(New ObsaRen.Nota With {.CodIntNota = CInt(RegBD.Item("UltNotClb")),
                                                   .DataNota = CDate(If(Not RegBD.IsNull("DatNotClb"), RegBD.Item("DatNotClb"), Date.MinValue)),
                                                   .CodFuncionario = If(Not RegBD.IsNull("CodFunCnr"), RegBD.Item("CodFunCnr"), ""),
                                                   .Ficheiro = If(Not RegBD.IsNull("NomDocmto"), RegBD.Item("NomDocmto"), ""),
                                                   .TxtNota = If(Not RegBD.IsNull("TxtNotClb"), RegBD.Item("TxtNotClb"), "")})
                    Next

                    ' Mostra todas as anotações
                    LVNotas.Items.AddRange(DscNotas.ToArray)

                Catch Exp As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = Exp.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            BD.Clear()
        End Using

        Funções.RedimListView(LVNotas)

        ' Sorts with the sorter LVNotas already has; unlike the other loaders, this method does
        ' not reassign it.
        LVNotas.Sort()

        If LVNotas.Items.Count <> 0 Then

            LVNotas.Items(0).Selected = True
            LVNotas.Items(0).Focused = True
            LVNotas.Items(0).EnsureVisible()

        End If

        ' EndUpdate comes last here, after resizing, sorting and selecting the first item.
        LVNotas.EndUpdate()
    End Sub

#End Region 'Fim Rotinas Publicas

End Class
