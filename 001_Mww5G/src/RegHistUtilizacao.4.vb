' Saves the edits made on this form back to one object record and carries them through to related
' records and on-screen views. ActualizarFichaObjecto compares the ObjOrigem snapshot with the
' codes held in the form controls' Tag properties. It asks for confirmation, then updates the
' Objectos row and its planned Calibra rows. It then refreshes the main ListView, the TVObj tree
' and the SelObjectos list without a reload. If the object has a CodObjLng, each row matching the
' derived pattern whose system or entity differs gets a MoviObj movement record and an update of
' its own. The form's Tag decides whether the prompt appears and how the movement's FlgUser__ flag
' is set.
Imports ObsaRen
Imports Mww5G.Funções

Partial Public Class RegHistUtilizacao
    Inherits Form

    ''' <summary>
    ''' Expects ObjOrigem to hold the object's values as loaded, and each selector's Tag to hold the
    ''' chosen code. The CenCusto Tag, "CenCusto" or "Cliente", decides whether the object is saved
    ''' as internal ("I", cost centre) or external ("E", client). Nothing happens if no field
    ''' changed, unless Me.Tag is "IncluirHistUtilizacaoObjAbrir".
    ''' </summary>
    Public Sub ActualizarFichaObjecto()

        ' These are filled by re-reading the row after the update. If that read finds no row or
        ' fails, they stay empty or False: the children step is then skipped and the active,
        ' non-maintenance icons (9) are shown.
        Dim CodObjLng As String = String.Empty
        Dim strSQL As String = String.Empty
        Dim IndObjeto As Boolean = False
        Dim FlgManute As Boolean = False

        'Verificar Alterações na ficha objecto
        Dim indAlterouObjecto As Boolean = False

        ' The checkbox is the inverse of FlgActivo: checked means inactive. So a stored FlgActivo
        ' of True with the box checked counts as a change.
        If ObjOrigem.FlgActivo <> Not CBEstadoObjecto.Checked Then indAlterouObjecto = True
        ' The status date only matters while the box is checked. IsDate keeps an empty or invalid
        ' date value out of the comparison.
        If CBEstadoObjecto.Checked AndAlso IsDate(DataEstadoObjecto.DateValue) AndAlso ObjOrigem.DatActivo <> DataEstadoObjecto.DateValue Then indAlterouObjecto = True
        ' Codes are compared against each control's Tag, which holds the selected code, not the
        ' displayed text.
        If ObjOrigem.CodPaiObj <> CodPai.Tag Then indAlterouObjecto = True
        If ObjOrigem.CodSistem <> CodSistema.Tag Then indAlterouObjecto = True
        ' Only the first matching branch runs. For an internal object, switching the selector to
        ' client is a change; otherwise a different cost-centre code is. The two "E" branches do
        ' the same for clients. A FlgTipEnt other than "I" or "E" is never flagged here.
        If ObjOrigem.FlgTipEnt = "I" And CenCusto.Tag <> "CenCusto" Then
            indAlterouObjecto = True
        ElseIf ObjOrigem.FlgTipEnt = "I" And ObjOrigem.CodCenCst <> RegCentroCusto.CodCenCusto Then
            indAlterouObjecto = True
        ElseIf ObjOrigem.FlgTipEnt = "E" And CenCusto.Tag <> "Cliente" Then
            indAlterouObjecto = True
        ElseIf ObjOrigem.FlgTipEnt = "E" And ObjOrigem.CodCliNte <> RegCliente.CodCliente Then
            indAlterouObjecto = True
        End If
        If ObjOrigem.CodLocObj <> CodLocal.Tag Then indAlterouObjecto = True
        If ObjOrigem.CodFunCnr <> CodOperador.Tag Then indAlterouObjecto = True
        If ObjOrigem.CodFmlObj <> CodFamilia.Tag Then indAlterouObjecto = True

        ' Nothing is saved, and no message is shown, when the PAR001 access check fails, even if
        ' fields changed.
        If (indAlterouObjecto Or Me.Tag = "IncluirHistUtilizacaoObjAbrir") AndAlso VerificarAcesso(Principal.Utilizador, "PAR001", False) Then

            ' If() evaluates only the chosen branch, so the Yes/No prompt (default button No)
            ' appears only for other Tag values. "IncluirHistUtilizacaoObjAbrir" and
            ' "RemoverRotavel" proceed as if Yes was chosen. The prompt text is F3315 or F3314
            ' depending on Principal.Produto.
            Dim Msg As MsgBoxResult = If(Me.Tag = "IncluirHistUtilizacaoObjAbrir" Or Me.Tag = "RemoverRotavel", MsgBoxResult.Yes, MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3315", "F3314")), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")))
            If Msg = MsgBoxResult.Yes Then

                'Informação Actual do Objecto
                Dim Param(9) As Functions.Param
                Param(0).Campo = "CodPaiObj" : Param(0).Tipo = DbType.String : Param(0).Valor = CodPai.Tag
                Param(1).Campo = "CodSistem" : Param(1).Tipo = DbType.String : Param(1).Valor = CodSistema.Tag
                ' Any CenCusto Tag other than "CenCusto" is stored as external. The unused code of
                ' the pair is blanked, so switching from cost centre to client clears CodCenCst.
                Param(2).Campo = "FlgTipEnt" : Param(2).Tipo = DbType.String : Param(2).Valor = If(CenCusto.Tag = "CenCusto", "I", "E")
                Param(3).Campo = "CodCenCst" : Param(3).Tipo = DbType.String : Param(3).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                Param(4).Campo = "CodCliNte" : Param(4).Tipo = DbType.String : Param(4).Valor = If(CenCusto.Tag = "CenCusto", "", RegCliente.CodCliente)
                Param(5).Campo = "CodLocObj" : Param(5).Tipo = DbType.String : Param(5).Valor = CodLocal.Tag
                Param(6).Campo = "CodFunCnr" : Param(6).Tipo = DbType.String : Param(6).Valor = CodOperador.Tag
                Param(7).Campo = "CodFmlObj" : Param(7).Tipo = DbType.String : Param(7).Valor = CodFamilia.Tag
                ' Stored as the inverse of the checkbox. DatActivo is written whichever way the
                ' box is set.
                Param(8).Campo = "FlgActivo" : Param(8).Tipo = DbType.Boolean : Param(8).Valor = Not CBEstadoObjecto.Checked
                Param(9).Campo = "DatActivo" : Param(9).Tipo = DbType.DateTime : Param(9).Valor = DataEstadoObjecto.DateValue

                ' Every later step, the tree and list refreshes included, runs only when this
                ' update of the object's row reports success.
                If BDActualizar("Objectos", Param, "CodObjeto = '" & FixString(CodObjecto.Tag) & "'", Principal.Utilizador) Then
                    If ObjOrigem.CodPaiObj <> CodPai.Tag Then Parque.VerificarPaiObjecto(CodObjecto.Tag)

                    ' Actualizar Objectos dentro do Calibra
                    Dim Param2(4) As Functions.Param
                    ' Param2 carries the fields copied into the object's planned ('PR') Calibra
                    ' rows. Entry 4, the location, is overwritten for each child in the loop
                    ' below, so it must stay at index 4.
                    Param2(0).Campo = "CodSistem" : Param2(0).Tipo = DbType.String : Param2(0).Valor = CodSistema.Tag
                    Param2(1).Campo = "FlgTipEnt" : Param2(1).Tipo = DbType.String : Param2(1).Valor = If(CenCusto.Tag = "CenCusto", "I", "E")
                    Param2(2).Campo = "CodCenCst" : Param2(2).Tipo = DbType.String : Param2(2).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                    Param2(3).Campo = "CodCliNte" : Param2(3).Tipo = DbType.String : Param2(3).Valor = If(CenCusto.Tag = "CenCusto", "", RegCliente.CodCliente)
                    Param2(4).Campo = "CodLocObj" : Param2(4).Tipo = DbType.String : Param2(4).Valor = CodLocal.Tag

                    ' Informação a passar aos Objectos Filhos
                    Dim ParamFilhos(If(CBEstadoObjecto.Checked, 5, 3)) As Functions.Param
                    ' ParamFilhos has six entries (0 to 5) when the box is checked and four
                    ' otherwise. Children therefore inherit an inactive status and its date but
                    ' are never reactivated here. Location and parent are not passed down.
                    ParamFilhos(0).Campo = "CodSistem" : ParamFilhos(0).Tipo = DbType.String : ParamFilhos(0).Valor = CodSistema.Tag
                    ParamFilhos(1).Campo = "FlgTipEnt" : ParamFilhos(1).Tipo = DbType.String : ParamFilhos(1).Valor = If(CenCusto.Tag = "CenCusto", "I", "E")
                    ParamFilhos(2).Campo = "CodCenCst" : ParamFilhos(2).Tipo = DbType.String : ParamFilhos(2).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                    ParamFilhos(3).Campo = "CodCliNte" : ParamFilhos(3).Tipo = DbType.String : ParamFilhos(3).Valor = If(CenCusto.Tag = "CenCusto", "", RegCliente.CodCliente)
                    If CBEstadoObjecto.Checked Then
                        ParamFilhos(4).Campo = "FlgActivo" : ParamFilhos(4).Tipo = DbType.Boolean : ParamFilhos(4).Valor = Not CBEstadoObjecto.Checked
                        ParamFilhos(5).Campo = "DatActivo" : ParamFilhos(5).Tipo = DbType.DateTime : ParamFilhos(5).Valor = DataEstadoObjecto.DateValue
                    End If

                    ' Actualizar Para Tarefas Previstas
                    BDActualizar("Calibra", Param2, "CodObjeto = '" & FixString(CodObjecto.Tag) & "' AND StaOrdClb = 'PR'")

                    ' Captar Info do Objecto ajustar no Lado do Parque
                    strSQL = "SELECT CodObjLng, IndObjeto, FlgManute FROM Objectos WHERE CodObjeto = '" & FixString(CodObjecto.Tag) & "'"
                    ' Re-reads the saved row for CodObjLng and the two flags that pick the icons.
                    ' A read error is swallowed and leaves the defaults.
                    Using TDSResultados As DataSet = BDSelect(strSQL)
                        If TDSResultados.Tables.Count <> 0 AndAlso TDSResultados.Tables(0).Rows.Count <> 0 Then
                            Try
                                With TDSResultados.Tables(0).Rows(0)
                                    CodObjLng = If(Not .IsNull("CodObjLng"), .Item("CodobjLng"), "")
                                    IndObjeto = If(Not .IsNull("IndObjeto"), .Item("IndObjeto"), False)
                                    FlgManute = If(Not .IsNull("FlgManute"), .Item("FlgManute"), False)
                                End With
                            Catch Ex As Exception

                            End Try
                        End If
                        TDSResultados.Clear()
                    End Using
                    'Actualizar ListView Parque
                    Dim LvItem = Principal.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodObjecto.Tag)
                    ' The main ListView row is matched by its Text against the object's code.
                    ' Subitem 2 gets the employee text and subitem 3 the cost-centre or client
                    ' text; any other CenCusto Tag leaves subitem 3 unchanged.
                    If LvItem IsNot Nothing Then
                        LvItem.SubItems.Item(2).Text = RegFuncionario.Texto
                        If CenCusto.Tag = "CenCusto" Then : LvItem.SubItems.Item(3).Text = RegCentroCusto.Texto
                        ElseIf CenCusto.Tag = "Cliente" Then : LvItem.SubItems.Item(3).Text = RegCliente.Texto
                        End If
                        ' Icon choice for an active object: IndObjeto and FlgManute both True
                        ' gives 45, IndObjeto only 10, FlgManute only 44, neither 9. An inactive
                        ' object turns gray with icon 11.
                        If CBEstadoObjecto.Checked = False Then
                            If IndObjeto = True Then
                                If FlgManute = True Then
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 45
                                Else
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 10
                                End If
                            Else
                                If FlgManute = True Then
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 44

                                Else
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 9
                                End If
                            End If
                        Else
                            LvItem.ForeColor = Color.Gray : LvItem.ImageIndex = 11
                        End If
                    End If

                    'Actualizar Parque
                    Dim MtvNode As TreeNode = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), CodObjecto.Tag)
                    ' The TVObj node gets the same four icon indexes as the main ListView. Both
                    ' ImageIndex and SelectedImageIndex are set, so the icon stays the same when
                    ' the node is selected.
                    If MtvNode IsNot Nothing Then
                        If CBEstadoObjecto.Checked = False Then
                            If IndObjeto = True Then
                                If FlgManute = True Then MtvNode.ImageIndex = 45 : MtvNode.SelectedImageIndex = 45 Else MtvNode.ImageIndex = 10 : MtvNode.SelectedImageIndex = 10
                            Else
                                If FlgManute = True Then MtvNode.ImageIndex = 44 : MtvNode.SelectedImageIndex = 44 Else MtvNode.ImageIndex = 9 : MtvNode.SelectedImageIndex = 9
                            End If
                        Else
                            MtvNode.ImageIndex = 11 : MtvNode.SelectedImageIndex = 11
                        End If
                    End If

                    'Verificar Alteração Código Pai
                    If ObjOrigem.CodPaiObj <> CodPai.Tag Then
                        ' The node is looked up from the root, removed, and re-added under the
                        ' node of the new parent. If the new parent is not found in the tree, the
                        ' node stays removed.
                        Dim SelNode As TreeNode = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), CodObjecto.Tag)
                        If SelNode IsNot Nothing Then
                            Principal.TVObj.SelectedNode = SelNode 'Seleciona o Registo no Parque se Existir
                            Principal.TVObj.SelectedNode.Remove()
                            Dim PaiNode As New TreeNode : PaiNode = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), CodPai.Tag)
                            If PaiNode IsNot Nothing Then
                                PaiNode.Nodes.Add(SelNode)
                            End If
                        End If
                    End If

                    'Actualizar ListView SelObjectos
                    LvItem = Principal.SelObjectos.LVParam.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodObjecto.Tag)
                    ' The SelObjectos list uses its own index set: IndObjeto and FlgManute give
                    ' 46, IndObjeto only 10, FlgManute only 45, neither 9, and inactive gives 11.
                    If LvItem IsNot Nothing Then
                        LvItem.SubItems.Item(2).Text = RegFuncionario.Texto
                        If CenCusto.Tag = "CenCusto" Then : LvItem.SubItems.Item(3).Text = RegCentroCusto.Texto
                        ElseIf CenCusto.Tag = "Cliente" Then : LvItem.SubItems.Item(3).Text = RegCliente.Texto
                        End If
                        If CBEstadoObjecto.Checked = False Then
                            If IndObjeto = True Then
                                If FlgManute = True Then
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 46
                                Else
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 10
                                End If
                            Else
                                If FlgManute = True Then
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 45

                                Else
                                    LvItem.ForeColor = SystemColors.WindowText : LvItem.ImageIndex = 9
                                End If
                            End If
                        Else
                            LvItem.ForeColor = Color.Gray : LvItem.ImageIndex = 11
                        End If
                    End If

                    ' Children run only when the re-read found a CodObjLng. The LIKE pattern is
                    ' ToChildTree applied to the quoted code with a dot appended. The joins fetch
                    ' the parent, location, employee and family descriptions that the movement
                    ' record stores.
                    If Not String.IsNullOrEmpty(CodObjLng) Then
                        strSQL = "SELECT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.CodPaiObj, Obj1.DscObjeto AS DscPaiObj, Objectos.CodSistem, Objectos.FlgTipEnt, Objectos.CodCenCst, Objectos.CodCliNte, Objectos.CodLocObj, LocaisObj.DscLocObj, Objectos.CodFunCnr, " &
                                 "Funcionario.NomFunCnr, Objectos.CodFmlObj, Familia.DscFmlObj, Objectos.ObjRegAtu, Objectos.ObjRegIni, Objectos.ObjRegCon, Objectos.IndObjeto, Objectos.FlgManute, Objectos.FlgActivo, Objectos.DatActivo " &
                                 "FROM ((((Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) " &
                                 "LEFT JOIN LocaisObj ON Objectos.CodLocObj = LocaisObj.CodLocObj) " &
                                 "LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) " &
                                 "LEFT JOIN Familia ON Objectos.CodFmlObj = Familia.CodFmlObj) " &
                                 "WHERE Objectos.CodObjLng LIKE '" & FixString(CodObjLng & ".").ToChildTree & "'"

                        Using TDSResultados As DataSet = BDSelect(strSQL)
                            If TDSResultados.Tables.Count <> 0 Then
                                ' An exception ends the loop and is shown. Sub-assets already handled
                                ' keep their movement and update, because no transaction spans the
                                ' loop.
                                Try
                                    For Each ROW As DataRow In TDSResultados.Tables(0).Rows
                                        ' Rows with a null or empty CodObjeto are skipped.
                                        If Not ROW.IsNull("CodObjeto") AndAlso ROW.Item("CodObjeto") <> "" Then
                                            Dim strDados As String = String.Empty
                                            ' strDados collects a note of what differs from the
                                            ' form. A null CodSistem on the row does not count as
                                            ' a difference.
                                            If Not ROW.IsNull("CodSistem") AndAlso ROW.Item("CodSistem") <> CodSistema.Tag Then
                                                strDados = LoadString("F2282") & ": " & LoadString("F0528")
                                            End If
                                            ' F0105 is added when the row's cost centre or client
                                            ' differs. Through the Else branch, it is also added
                                            ' whenever the row's FlgTipEnt does not match the
                                            ' form's choice or is null. A null CodCenCst or
                                            ' CodCliNte on a matching type is not counted.
                                            If CenCusto.Tag = "CenCusto" AndAlso Not ROW.IsNull("FlgTipEnt") AndAlso ROW.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                                ' Se Centro de Custo
                                                If Not ROW.IsNull("CodCenCst") AndAlso ROW.Item("CodCenCst") <> RegCentroCusto.CodCenCusto Then
                                                    ' The first entry gets the F2282 label and ": ",
                                                    ' later ones a comma. For example, a different
                                                    ' system and a different cost centre give "<F2282>:
                                                    ' <F0528>,<F0105>".
                                                    strDados = strDados & If(strDados = "", LoadString("F2282") & ": ", ",") & LoadString("F0105")
                                                End If
                                            ElseIf CenCusto.Tag = "Cliente" AndAlso Not ROW.IsNull("FlgTipEnt") AndAlso ROW.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                                If Not ROW.IsNull("CodCliNte") AndAlso ROW.Item("CodCliNte") <> RegCliente.CodCliente Then
                                                    strDados = strDados & If(strDados = "", LoadString("F2282") & ": ", ",") & LoadString("F0105")
                                                End If
                                            Else
                                                strDados = strDados & If(strDados = "", LoadString("F2282") & ": ", ",") & LoadString("F0105")
                                            End If
                                            ' A row whose system and entity already match gets no
                                            ' movement and no update, so a deactivation of the
                                            ' parent is not passed to it.
                                            If strDados <> "" Then
                                                Dim ParamMovObj(24) As Functions.Param
                                                ' The date and the time text are joined as one
                                                ' string with a space and passed for a DateTime
                                                ' column.
                                                ParamMovObj(0).Campo = "DatMovMto" : ParamMovObj(0).Tipo = DbType.DateTime : ParamMovObj(0).Valor = Data.DateValue & " " & Hora.Text
                                                ParamMovObj(1).Campo = "ObsMovMto" : ParamMovObj(1).Tipo = DbType.String : ParamMovObj(1).Valor = strDados

                                                ParamMovObj(2).Campo = "CodObjeto" : ParamMovObj(2).Tipo = DbType.String : ParamMovObj(2).Valor = ROW.Item("CodObjeto")
                                                ParamMovObj(3).Campo = "CodPaiObj" : ParamMovObj(3).Tipo = DbType.String : ParamMovObj(3).Valor = If(Not ROW.IsNull("CodPaiObj"), ROW.Item("CodPaiObj"), "")
                                                ParamMovObj(4).Campo = "DscPaiObj" : ParamMovObj(4).Tipo = DbType.String : ParamMovObj(4).Valor = If(Not ROW.IsNull("DscPaiObj"), ROW.Item("DscPaiObj"), "")
                                                ' The system comes from RegSistema and the entity
                                                ' from the form. Parent, location, employee, family
                                                ' and readings are the row's own values, with nulls
                                                ' written as "" or 0.
                                                ParamMovObj(5).Campo = "CodSistem" : ParamMovObj(5).Tipo = DbType.String : ParamMovObj(5).Valor = RegSistema.CodSistema
                                                ParamMovObj(6).Campo = "DscSistem" : ParamMovObj(6).Tipo = DbType.String : ParamMovObj(6).Valor = RegSistema.DscSistema

                                                'CenCusto
                                                ParamMovObj(7).Campo = "FlgTipEnt" : ParamMovObj(7).Tipo = DbType.String : ParamMovObj(7).Valor = If(CenCusto.Tag = "CenCusto", "I", "E")
                                                ParamMovObj(8).Campo = "CodCenCst" : ParamMovObj(8).Tipo = DbType.String : ParamMovObj(8).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                                                ParamMovObj(9).Campo = "DscCenCst" : ParamMovObj(9).Tipo = DbType.String : ParamMovObj(9).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.DscCenCusto, "")
                                                ParamMovObj(10).Campo = "CodCliNte" : ParamMovObj(10).Tipo = DbType.String : ParamMovObj(10).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
                                                ParamMovObj(11).Campo = "NomFtsFcd" : ParamMovObj(11).Tipo = DbType.String : ParamMovObj(11).Valor = If(CenCusto.Tag = "Cliente", RegCliente.DscCliente, "")

                                                ParamMovObj(12).Campo = "CodLocObj" : ParamMovObj(12).Tipo = DbType.String : ParamMovObj(12).Valor = If(Not ROW.IsNull("CodLocObj"), ROW.Item("CodLocObj"), "")
                                                ParamMovObj(13).Campo = "DscLocObj" : ParamMovObj(13).Tipo = DbType.String : ParamMovObj(13).Valor = If(Not ROW.IsNull("DscLocObj"), ROW.Item("DscLocObj"), "")
                                                ParamMovObj(14).Campo = "CodFunCnr" : ParamMovObj(14).Tipo = DbType.String : ParamMovObj(14).Valor = If(Not ROW.IsNull("CodFunCnr"), ROW.Item("CodFunCnr"), "")
                                                ParamMovObj(15).Campo = "NomFunCnr" : ParamMovObj(15).Tipo = DbType.String : ParamMovObj(15).Valor = If(Not ROW.IsNull("NomFunCnr"), ROW.Item("NomFunCnr"), "")
                                                ParamMovObj(16).Campo = "CodFmlObj" : ParamMovObj(16).Tipo = DbType.String : ParamMovObj(16).Valor = If(Not ROW.IsNull("CodFmlObj"), ROW.Item("CodFmlObj"), "")
                                                ParamMovObj(17).Campo = "DscFmlObj" : ParamMovObj(17).Tipo = DbType.String : ParamMovObj(17).Valor = If(Not ROW.IsNull("DscFmlObj"), ROW.Item("DscFmlObj"), "")
                                                ParamMovObj(18).Campo = "ObjRegAtu" : ParamMovObj(18).Tipo = DbType.Double : ParamMovObj(18).Valor = If(Not ROW.IsNull("ObjRegAtu"), ROW.Item("ObjRegAtu"), 0)
                                                ParamMovObj(19).Campo = "ObjRegIni" : ParamMovObj(19).Tipo = DbType.Double : ParamMovObj(19).Valor = If(Not ROW.IsNull("ObjRegIni"), ROW.Item("ObjRegIni"), 0)
                                                ParamMovObj(20).Campo = "ObjRegCon" : ParamMovObj(20).Tipo = DbType.Double : ParamMovObj(20).Valor = If(Not ROW.IsNull("ObjRegCon"), ROW.Item("ObjRegCon"), 0)
                                                ' On deactivation the movement records the new
                                                ' inactive status and its date. Otherwise it repeats
                                                ' the row's current FlgActivo and DatActivo.
                                                ParamMovObj(21).Campo = "FlgActivo" : ParamMovObj(21).Tipo = DbType.Boolean : ParamMovObj(21).Valor = If(CBEstadoObjecto.Checked, Not CBEstadoObjecto.Checked, ROW.Item("FlgActivo"))
                                                ParamMovObj(22).Campo = "DatActivo" : ParamMovObj(22).Tipo = DbType.DateTime : ParamMovObj(22).Valor = If(CBEstadoObjecto.Checked, DataEstadoObjecto.DateValue, ROW.Item("DatActivo"))
                                                ParamMovObj(23).Campo = "CodUser__" : ParamMovObj(23).Tipo = DbType.String : ParamMovObj(23).Valor = Utilizador.Tag
                                                ' FlgUser__ is False (CBool(0)) when Me.Tag starts
                                                ' with "IncluirHistUtilizacaoObj", and True
                                                ' (CBool(1)) otherwise.
                                                ParamMovObj(24).Campo = "FlgUser__" : ParamMovObj(24).Tipo = DbType.Boolean : ParamMovObj(24).Valor = CBool(If(Me.Tag.ToString.StartsWith("IncluirHistUtilizacaoObj"), 0, 1))

                                                ' The row's Objectos update runs only after a
                                                ' successful MoviObj insert, and its Calibra update
                                                ' only after a successful Objectos update.
                                                If BDInserir("MoviObj", ParamMovObj) Then

                                                    If BDActualizar("Objectos", ParamFilhos, "CodObjeto = '" & FixString(ROW.Item("CodObjeto")) & "'", Principal.Utilizador) Then

                                                        ' Actualizar Para Tarefas Previstas
                                                        Param2(4).Valor = If(Not ROW.IsNull("CodLocObj"), ROW.Item("CodLocObj"), "")
                                                        ' Param2(4) now holds the row's own location, so the
                                                        ' row's planned Calibra tasks keep their location
                                                        ' while taking the new system and entity.
                                                        BDActualizar("Calibra", Param2, "CodObjeto = '" & FixString(ROW.Item("CodObjeto")) & "' AND StaOrdClb = 'PR'")

                                                        'Actualizar ListView Parque
                                                        LvItem = Principal.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = ROW.Item("CodObjeto"))
                                                        ' Child rows in the lists only get the entity text
                                                        ' and, on deactivation, the gray icon 11. Their
                                                        ' employee text and active icons are left as they
                                                        ' were.
                                                        If LvItem IsNot Nothing Then
                                                            If CenCusto.Tag = "CenCusto" Then : LvItem.SubItems.Item(3).Text = RegCentroCusto.Texto
                                                            ElseIf CenCusto.Tag = "Cliente" Then : LvItem.SubItems.Item(3).Text = RegCliente.Texto
                                                            End If
                                                            If CBEstadoObjecto.Checked = True Then LvItem.ForeColor = Color.Gray : LvItem.ImageIndex = 11
                                                        End If

                                                        'Actualizar Parque
                                                        Dim MtvNodeRow As TreeNode = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), ROW.Item("CodObjeto"))
                                                        If MtvNodeRow IsNot Nothing Then
                                                            ' Unlike the object's own node, a child's tree node
                                                            ' also gets a gray ForeColor on deactivation.
                                                            If CBEstadoObjecto.Checked = True Then MtvNodeRow.ForeColor = Color.Gray : MtvNodeRow.ImageIndex = 11 : MtvNodeRow.SelectedImageIndex = 11
                                                        End If

                                                        'Actualizar ListView SelObjectos
                                                        LvItem = Principal.SelObjectos.LVParam.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = ROW.Item("CodObjeto"))
                                                        If LvItem IsNot Nothing Then
                                                            If CenCusto.Tag = "CenCusto" Then : LvItem.SubItems.Item(3).Text = RegCentroCusto.Texto
                                                            ElseIf CenCusto.Tag = "Cliente" Then : LvItem.SubItems.Item(3).Text = RegCliente.Texto
                                                            End If
                                                            If CBEstadoObjecto.Checked = True Then LvItem.ForeColor = Color.Gray : LvItem.ImageIndex = 11
                                                        End If
                                                    End If

                                                End If

                                            End If
                                        End If

                                    Next
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, LoadString("F0020"))
                                End Try
                            End If
                            TDSResultados.Clear()
                        End Using
                    End If
                End If
            End If
        End If

    End Sub

End Class
