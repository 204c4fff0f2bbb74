Imports ObsaRen

Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form


#Region "Declaração de Variáveis"

#End Region

#Region "Ler Objectos Listview"

    Public Sub LerContratoObjectos()

        Dim Filtro As String = String.Empty
        Dim objListViewItems As New List(Of ListViewItem)
        Dim StrTecnico As String = String.Empty

        ' limpa os itens da listview dos objectos do contrato
        LVObjectos.Items.Clear()
        ' The sorter is removed before loading so the items are not re-sorted as they are added.
        ' It is put back and applied once at the end.
        LVObjectos.ListViewItemSorter = Nothing

        ' inicia update da listview dos objectos do contrato
        LVObjectos.BeginUpdate()

        ' filtra a visualização de objectos em relação à escolha da barra do menu
        If ModoVisualizacao = "DMM" Then
            ' Jet compares boolean columns with True, while SQL Server stores them as bits and
            ' needs 1. If MotorBD is any other value, no view-mode filter is added.
            If Propriedades.MotorBD = "JET" Then
                Filtro = "AND Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Filtro = "AND Objectos.ObjEime__ = 1 "
            End If
        ElseIf ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Filtro = "AND Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Filtro = "AND Objectos.ObjFrota_ = 1 "
            End If
        End If

        ' carrega só objectos dentro da hierarquia do respetivo administrador q por sua vez está associado a um centro de custo
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            ' Matches the cost centre itself, or through LIKE any code built from it plus "." and
            ' so below it in the hierarchy.
            Filtro = Filtro & "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funcoes.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funcoes.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "

            ' carrega só objectos associados a um único cliente
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            Filtro = Filtro & "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funcoes.FixString(LoginEntidade.CodeText) & "' "

            ' filtra os objectos de cada utilizador
        ElseIf Utilizador.NroEntidades <> 0 Then

            ' filtra os objectos de cada utilizador por um código de centro de custo
            If Utilizador.TipoEntidade = "I" Then
                Filtro = Filtro & "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.CodFuncionario) & "') "

                ' filtra os objectos de cada utilizador por um código de cliente
            ElseIf Utilizador.TipoEntidade = "E" Then
                Filtro = Filtro & "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.CodFuncionario) & "') "

                ' filtra objectos de cada utilizador por um código de cliente ou por um código de centro de custo
            ElseIf Utilizador.TipoEntidade = "A" Then
                ' Type "A" sets no FlgTipEnt condition, so an object passes if either its cost
                ' centre or its client is assigned to the employee.
                Filtro = Filtro & "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.CodFuncionario) & "')) "
            End If
        End If

        ' carrega objetos associados á entidade definida para o utilizador no nível de sistemas
        If Utilizador.NroSistemas <> 0 Then
            Filtro = Filtro & "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.CodFuncionario) & "') "
        End If

        ' Every condition collected in Filtro starts with "AND " and ends with a space, so it can
        ' be appended straight after the base WHERE. Rows whose object is missing from the LEFT
        ' JOIN have a null FlgTipEnt and fail the base condition. External objects are kept only
        ' when their entity is a client ("C").
        Filtro = "SELECT Objectos.CodObjeto, Objectos.CodPaiObj, Objectos.DscObjeto, Objectos.CodFunCnr, Funcionario.NomFunCnr, Objectos.FlgTipEnt, Objectos.CodCenCst, " &
                 DscParam.DscCentroCusto(Idioma) & ", " &
                 "Objectos.CodCliNte, Forneced.NomFtsFcd, Objectos.CodSistem, Objectos.FlgActivo, Objectos.IndObjeto, Objectos.CodObjLng, Objectos.FlgManute " &
                 "FROM ((((ContratosObj LEFT JOIN Objectos ON ContratosObj.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForNcd) " &
                 "WHERE (Objectos.FlgTipEnt = 'I' OR (Objectos.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) AND ContratosObj.UltCodCon = " & CodIntContrato & " " & Filtro

        Using Dst As DataSet = Funcoes.BDSelect(Filtro)
            ' A nonzero table count converts to True.
            If Dst.Tables.Count Then

                Try

                    For Each Dtr As DataRow In Dst.Tables(0).Rows
                        If Not Dtr.IsNull("CodObjeto") AndAlso Dtr("CodObjeto") <> "" Then
                            Dim ListViewItem As New ListViewItem() With {.Text = Dtr("CodObjeto")}
                            ' adiciona Subitems
                            ListViewItem.SubItems.Add(If(Not Dtr.IsNull("DscObjeto"), Dtr("DscObjeto"), ""))
                            ' StrTecnico is reused for the employee column and then the entity
                            ' column, so it is cleared before each one.
                            StrTecnico = ""
                            If Not Dtr.IsNull("CodFunCnr") AndAlso Dtr("CodFunCnr") <> "" Then StrTecnico = Dtr("CodFunCnr") & If(Not Dtr.IsNull("NomFunCnr") AndAlso Dtr("NomFunCnr") <> "", " - " & Dtr("NomFunCnr"), "")
                            ListViewItem.SubItems.Add(StrTecnico)
                            StrTecnico = ""
                            If Not Dtr.IsNull("FlgTipEnt") AndAlso Dtr("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not Dtr.IsNull("CodCenCst") AndAlso Dtr("CodCenCst") <> "" Then StrTecnico = Dtr("CodCenCst") & DscParam.DscCentroCusto(Dtr, Idioma, True)
                            ElseIf Not Dtr.IsNull("FlgTipEnt") AndAlso Dtr("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not Dtr.IsNull("CodCliNte") AndAlso Dtr("CodCliNte") <> "" Then StrTecnico = Dtr("CodCliNte") & If(Not Dtr.IsNull("NomFtsFcd") AndAlso Dtr("NomFtsFcd") <> "", " - " & Dtr("NomFtsFcd"), "")
                            End If
                            ListViewItem.SubItems.Add(StrTecnico)

                            ' inicializa perfil de cores á Listview
                            If (Not Dtr.IsNull("FlgActivo") AndAlso Dtr("FlgActivo")) Then
                                ' coloca fonte dos subitems activos
                                ListViewItem.ForeColor = SystemColors.WindowText

                                ' Active objects get an icon from IndObjeto and FlgManute: both
                                ' gives 4, IndObjeto only gives 1, FlgManute only gives 3, neither
                                ' gives 0. Inactive objects always get 2.
                                If (Not Dtr.IsNull("IndObjeto") AndAlso Dtr("IndObjeto")) Then
                                    If (Not Dtr.IsNull("FlgManute") AndAlso Dtr("FlgManute")) Then
                                        ListViewItem.ImageIndex = 4
                                    Else
                                        ListViewItem.ImageIndex = 1
                                    End If
                                Else
                                    If (Not Dtr.IsNull("FlgManute") AndAlso Dtr("FlgManute")) Then
                                        ListViewItem.ImageIndex = 3
                                    Else
                                        ListViewItem.ImageIndex = 0
                                    End If
                                End If
                            Else
                                ' coloca fonte dos subitems inactivos a cinzento
                                ListViewItem.ForeColor = Color.Gray

                                ' carrega imagem para os subitems do objecto inactivo
                                ListViewItem.ImageIndex = 2
                            End If
                            objListViewItems.Add(ListViewItem)
                        End If
                    Next Dtr

                    ' The items are added only after the whole loop finishes. An exception in any
                    ' row therefore leaves the list empty rather than partly filled.
                    LVObjectos.Items.AddRange(objListViewItems.ToArray)

                Catch ex As Exception
                    ' The error is shown, and the sort and EndUpdate below still run.
                    Dim Frm As New Erro()
                    Frm.Produto = Principal.Produto
                    Frm.CodErro.Text = ex.Message
                    Frm.ShowDialog()
                End Try

            End If
            Dst.Clear()
        End Using

        ' formata listview dos objetos do contrato
        With LVObjectos

            ' finaliza o update e actualiza o conteúdo da listview
            .ListViewItemSorter = CSObjectos
            ' Sorting runs before EndUpdate, so the list is redrawn once, already in order.
            .Sort()
            .EndUpdate()

            ' reajusta automáticamente as dimensões das colunas da listview
            Funcoes.RedimListView(LVObjectos)

        End With

    End Sub

#End Region

End Class
