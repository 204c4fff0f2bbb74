' Saves the vehicle shown on this form into the "Objectos" table and keeps the main window's views
' in step, and also creates operating-reading records for a vehicle. GravarViatura validates the
' form, pairs each control value with a column name and type, and updates the row found by
' Objecto, the code the record had when it was read. After a successful update it runs, in order,
' the counter reset (only when RegIniciarContador is set), the operating-record update, recoding
' when the code changed, the parent check when the parent changed, the initial-record update, and
' the usage-history check. It then refreshes the matching entry in Principal.SelObjectos and
' either the list row at Reg or the tree node held in Node, and may reload a neighbouring record.
' The two IncluirRegistoFuncionamento overloads both fill a Parque.RegFunc and pass it to
' Parque.CriarRegFunc: one uses the purchase data typed on the form, the other uses a loaded
' object and a forecast reading.
Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False if ValidarDados rejects the input or BDActualizar reports failure, and True
    ''' otherwise. The WHERE clause uses Objecto rather than CodObjecto.Text, so a record whose code
    ''' was edited is still found by its old code and gets the new code through the CodObjeto
    ''' column.
    ''' </summary>
    Public Function GravarViatura() As Boolean
        Dim Item As ListViewItem
        Dim Sql As String = String.Empty
        ' Set only in tree mode, when the node is moved to a new parent and the selection
        ' afterwards lands on the root. Further down, this clears DS and ends the dialog with OK.
        Dim AlterouCodigo As Boolean = False
        ' Keeps the edited node's position among its siblings from before it is removed, so a
        ' sibling at the same place can be selected afterwards.
        Dim Index As Int32 = 0
        ' Holds 89 entries, indices 0 to 88, and each index is filled exactly once below. A new
        ' column needs a larger bound and its own index.
        Dim Values(88) As ObsaRen.Functions.Param

        ' Validar dados introduzidos
        If ValidarDados() = False Then Return False

        ' Definir valores dos campos
        Values(0).Campo = "CodTipObj" : Values(0).Tipo = DbType.String : Values(0).Valor = CodTipoObjecto.Tag
        Values(1).Campo = "NroSeqObj" : Values(1).Tipo = DbType.String : Values(1).Valor = CodEstrutura.Text
        Values(2).Campo = "CodObjeto" : Values(2).Tipo = DbType.String : Values(2).Valor = CodObjecto.Text
        Values(3).Campo = "DscObjeto" : Values(3).Tipo = DbType.String : Values(3).Valor = DscObjecto.Text
        Values(4).Campo = "CodPaiObj" : Values(4).Tipo = DbType.String : Values(4).Valor = CodPai.Tag
        Values(5).Campo = "CodSistem" : Values(5).Tipo = DbType.String : Values(5).Valor = CodSistema.Tag

        ' FlgTipEnt is "I" for a cost centre and "E" for a client. If CenCusto.Tag has any other
        ' value, this entry gets no value here.
        Values(6).Campo = "FlgTipEnt" : Values(6).Tipo = DbType.String
        If CenCusto.Tag = "CenCusto" Then
            Values(6).Valor = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Values(6).Valor = "E"
        End If
        ' At most one of CodCenCst and CodCliNte gets a code. The other gets an empty string, and
        ' both are empty when the tag is neither "CenCusto" nor "Cliente".
        Values(7).Campo = "CodCenCst" : Values(7).Tipo = DbType.String
        If CenCusto.Tag = "CenCusto" Then
            Values(7).Valor = RegCentroCusto.CodCenCusto
        Else
            Values(7).Valor = ""
        End If
        Values(8).Campo = "CodCliNte" : Values(8).Tipo = DbType.String
        If CenCusto.Tag = "Cliente" Then
            Values(8).Valor = RegCliente.CodCliente
        Else
            Values(8).Valor = ""
        End If

        Values(9).Campo = "CodFunCnr" : Values(9).Tipo = DbType.String : Values(9).Valor = CodResponsável.Tag
        ' Starts as an empty string. If a date is set, the time text is added after a space. A
        ' time typed without a date is ignored.
        Values(10).Campo = "DatFunCnr" : Values(10).Tipo = DbType.DateTime : Values(10).Valor = ""
        If DataResponsável.DateValue <> "" Then
            Values(10).Valor = DataResponsável.DateValue
            If HoraResponsável.Text <> "" Then Values(10).Valor = Values(10).Valor & " " & HoraResponsável.Text
        End If
        Values(11).Campo = "CodForNcd" : Values(11).Tipo = DbType.String : Values(11).Valor = CodFornecedor.Tag
        Values(12).Campo = "DatObjeto" : Values(12).Tipo = DbType.DateTime : Values(12).Valor = DataCompra.DateValue
        ' These Double columns get the raw text of their text boxes; no number conversion happens
        ' in this method.
        Values(13).Campo = "RegObjeto" : Values(13).Tipo = DbType.Double : Values(13).Valor = RegCompra.Text
        Values(14).Campo = "AnoVdaObj" : Values(14).Tipo = DbType.Double : Values(14).Valor = AnosVida.Text
        Values(15).Campo = "InvMtoObj" : Values(15).Tipo = DbType.Double : Values(15).Valor = ValorCompra.Text

        Values(16).Campo = "NomDeseno" : Values(16).Tipo = DbType.String : Values(16).Valor = Figura.Text
        Values(17).Campo = "NomDocMto" : Values(17).Tipo = DbType.String : Values(17).Valor = Ficheiro.Text
        ' Car01 to Car40 map one to one onto CarObj01_ to CarObj40_ at indices 18 to 57, so the
        ' index is always the control number plus 17.
        Values(18).Campo = "CarObj01_" : Values(18).Tipo = DbType.String : Values(18).Valor = Car01.Text
        Values(19).Campo = "CarObj02_" : Values(19).Tipo = DbType.String : Values(19).Valor = Car02.Text
        Values(20).Campo = "CarObj03_" : Values(20).Tipo = DbType.String : Values(20).Valor = Car03.Text
        Values(21).Campo = "CarObj04_" : Values(21).Tipo = DbType.String : Values(21).Valor = Car04.Text
        Values(22).Campo = "CarObj05_" : Values(22).Tipo = DbType.String : Values(22).Valor = Car05.Text
        Values(23).Campo = "CarObj06_" : Values(23).Tipo = DbType.String : Values(23).Valor = Car06.Text
        Values(24).Campo = "CarObj07_" : Values(24).Tipo = DbType.String : Values(24).Valor = Car07.Text
        Values(25).Campo = "CarObj08_" : Values(25).Tipo = DbType.String : Values(25).Valor = Car08.Text
        Values(26).Campo = "CarObj09_" : Values(26).Tipo = DbType.String : Values(26).Valor = Car09.Text
        Values(27).Campo = "CarObj10_" : Values(27).Tipo = DbType.String : Values(27).Valor = Car10.Text
        Values(28).Campo = "CarObj11_" : Values(28).Tipo = DbType.String : Values(28).Valor = Car11.Text
        Values(29).Campo = "CarObj12_" : Values(29).Tipo = DbType.String : Values(29).Valor = Car12.Text
        Values(30).Campo = "CarObj13_" : Values(30).Tipo = DbType.String : Values(30).Valor = Car13.Text
        Values(31).Campo = "CarObj14_" : Values(31).Tipo = DbType.String : Values(31).Valor = Car14.Text
        Values(32).Campo = "CarObj15_" : Values(32).Tipo = DbType.String : Values(32).Valor = Car15.Text
        Values(33).Campo = "CarObj16_" : Values(33).Tipo = DbType.String : Values(33).Valor = Car16.Text
        Values(34).Campo = "CarObj17_" : Values(34).Tipo = DbType.String : Values(34).Valor = Car17.Text
        Values(35).Campo = "CarObj18_" : Values(35).Tipo = DbType.String : Values(35).Valor = Car18.Text
        Values(36).Campo = "CarObj19_" : Values(36).Tipo = DbType.String : Values(36).Valor = Car19.Text
        Values(37).Campo = "CarObj20_" : Values(37).Tipo = DbType.String : Values(37).Valor = Car20.Text
        Values(38).Campo = "CarObj21_" : Values(38).Tipo = DbType.String : Values(38).Valor = Car21.Text
        Values(39).Campo = "CarObj22_" : Values(39).Tipo = DbType.String : Values(39).Valor = Car22.Text
        Values(40).Campo = "CarObj23_" : Values(40).Tipo = DbType.String : Values(40).Valor = Car23.Text
        Values(41).Campo = "CarObj24_" : Values(41).Tipo = DbType.String : Values(41).Valor = Car24.Text
        Values(42).Campo = "CarObj25_" : Values(42).Tipo = DbType.String : Values(42).Valor = Car25.Text
        Values(43).Campo = "CarObj26_" : Values(43).Tipo = DbType.String : Values(43).Valor = Car26.Text
        Values(44).Campo = "CarObj27_" : Values(44).Tipo = DbType.String : Values(44).Valor = Car27.Text
        Values(45).Campo = "CarObj28_" : Values(45).Tipo = DbType.String : Values(45).Valor = Car28.Text
        Values(46).Campo = "CarObj29_" : Values(46).Tipo = DbType.String : Values(46).Valor = Car29.Text
        Values(47).Campo = "CarObj30_" : Values(47).Tipo = DbType.String : Values(47).Valor = Car30.Text
        Values(48).Campo = "CarObj31_" : Values(48).Tipo = DbType.String : Values(48).Valor = Car31.Text
        Values(49).Campo = "CarObj32_" : Values(49).Tipo = DbType.String : Values(49).Valor = Car32.Text
        Values(50).Campo = "CarObj33_" : Values(50).Tipo = DbType.String : Values(50).Valor = Car33.Text
        Values(51).Campo = "CarObj34_" : Values(51).Tipo = DbType.String : Values(51).Valor = Car34.Text
        Values(52).Campo = "CarObj35_" : Values(52).Tipo = DbType.String : Values(52).Valor = Car35.Text
        Values(53).Campo = "CarObj36_" : Values(53).Tipo = DbType.String : Values(53).Valor = Car36.Text
        Values(54).Campo = "CarObj37_" : Values(54).Tipo = DbType.String : Values(54).Valor = Car37.Text
        Values(55).Campo = "CarObj38_" : Values(55).Tipo = DbType.String : Values(55).Valor = Car38.Text
        Values(56).Campo = "CarObj39_" : Values(56).Tipo = DbType.String : Values(56).Valor = Car39.Text
        Values(57).Campo = "CarObj40_" : Values(57).Tipo = DbType.String : Values(57).Valor = Car40.Text

        Values(58).Campo = "FlgIndTrq" : Values(58).Tipo = DbType.Boolean : Values(58).Valor = CBTRQ.Checked
        Values(59).Campo = "FlgIndTfc" : Values(59).Tipo = DbType.Boolean : Values(59).Valor = CBTF.Checked
        Values(60).Campo = "ObjFunDia" : Values(60).Tipo = DbType.Double : Values(60).Valor = FMD.Text
        Values(61).Campo = "ObjRegUnd" : Values(61).Tipo = DbType.String : Values(61).Valor = Unidade.Text
        Values(62).Campo = "FlgCalcul" : Values(62).Tipo = DbType.Boolean : Values(62).Valor = CBCalcRegistos.Checked
        ' The value is inverted: a checked CBEstadoObjecto stores FlgActivo as False. Further
        ' down, the same checkbox makes the item grey and gives it image 11.
        Values(63).Campo = "FlgActivo" : Values(63).Tipo = DbType.Boolean : Values(63).Valor = Not CBEstadoObjecto.Checked
        Values(64).Campo = "DatActivo" : Values(64).Tipo = DbType.DateTime : Values(64).Valor = DataEstadoObjecto.DateValue
        Values(65).Campo = "CodConObj" : Values(65).Tipo = DbType.String : Values(65).Valor = CodObjContador.Tag
        Values(66).Campo = "FlgGartia" : Values(66).Tipo = DbType.Boolean : Values(66).Valor = CBGarantia.Checked
        Values(67).Campo = "DatGartia" : Values(67).Tipo = DbType.DateTime : Values(67).Valor = DataGarantia.DateValue
        Values(68).Campo = "RegGartia" : Values(68).Tipo = DbType.Double : Values(68).Valor = RegGarantia.Text
        Values(69).Campo = "CodGartia" : Values(69).Tipo = DbType.String : Values(69).Valor = CodFornecedorGarantia.Tag
        Values(70).Campo = "ObsGartia" : Values(70).Tipo = DbType.String : Values(70).Valor = ObsGarantia.Text

        Values(71).Campo = "FlgContto" : Values(71).Tipo = DbType.Boolean : Values(71).Valor = CBContrato.Checked
        Values(72).Campo = "DatIniCon" : Values(72).Tipo = DbType.DateTime : Values(72).Valor = DataContrato.DateValue
        Values(73).Campo = "DatContto" : Values(73).Tipo = DbType.DateTime : Values(73).Valor = DataValidadeContrato.DateValue
        Values(74).Campo = "CodContto" : Values(74).Tipo = DbType.String : Values(74).Valor = CodFornecedorManutenção.Tag
        Values(75).Campo = "ObsContto" : Values(75).Tipo = DbType.String : Values(75).Valor = ObsManutenção.Text

        ' CodObjecto01, 02, 04 and 05 feed CodEstObj, MatricObj, CodUsr01_ and CodUsr02_. The
        ' values 1, 2, 4 and 5 stored in NroCodSel below match these controls.
        Values(76).Campo = "CodEstObj" : Values(76).Tipo = DbType.String : Values(76).Valor = CodObjecto01.Text
        Values(77).Campo = "MatricObj" : Values(77).Tipo = DbType.String : Values(77).Valor = CodObjecto02.Text

        Values(78).Campo = "CodUsr01_" : Values(78).Tipo = DbType.String : Values(78).Valor = CodObjecto04.Text
        Values(79).Campo = "CodUsr02_" : Values(79).Tipo = DbType.String : Values(79).Valor = CodObjecto05.Text

        ' Records which code option is checked, testing in the order 1, 2, 4, 5 and taking the
        ' first checked one. If none is checked, this entry gets no value here.
        Values(80).Campo = "NroCodSel" : Values(80).Tipo = DbType.Double
        If Cod01.Checked Then
            Values(80).Valor = 1
        ElseIf Cod02.Checked Then
            Values(80).Valor = 2
        ElseIf Cod04.Checked Then
            Values(80).Valor = 4
        ElseIf Cod05.Checked Then
            Values(80).Valor = 5
        End If

        ' Stores the zero-based SelectedIndex, which is -1 when nothing is selected in the combo.
        Values(81).Campo = "CodCriade" : Values(81).Tipo = DbType.Double : Values(81).Valor = CBCriticidade.SelectedIndex
        Values(82).Campo = "FlgMovObj" : Values(82).Tipo = DbType.Boolean : Values(82).Valor = CBHistUtilizacao.Checked
        Values(83).Campo = "CodFmlObj" : Values(83).Tipo = DbType.String : Values(83).Valor = CodFamilia.Tag
        Values(84).Campo = "CodCombus" : Values(84).Tipo = DbType.String : Values(84).Valor = CodCombustivel.Tag
        Values(85).Campo = "CodCrtFro" : Values(85).Tipo = DbType.String : Values(85).Valor = CartãoFrota.Text
        Values(86).Campo = "CodViaVrd" : Values(86).Tipo = DbType.String : Values(86).Valor = ViaVerde.Text
        Values(87).Campo = "ObsObjeto" : Values(87).Tipo = DbType.String : Values(87).Valor = Observações.Text
        ' DatRegObj always gets an empty string, whatever the form shows.
        Values(88).Campo = "DatRegObj" : Values(88).Tipo = DbType.DateTime : Values(88).Valor = ""

        ' Actualizar registo
        If Funções.BDActualizar("Objectos", Values, "CodObjeto = '" & Funções.FixString(Objecto) & "'") Then

            ' Reiniciar contador 
            If Me.RegIniciarContador = True Then Call ReiniciarContador()

            ' Actualizar registo funcionamento
            Call ActualizarRegFuncionamento()

            ' Recodificar objecto
            If Objecto <> CodObjecto.Text Then Call RecodificarViatura()

            ' Verificar pai objecto
            If ObjectoPai <> CodPai.Tag Then Call Parque.VerificarPaiObjecto(CodObjecto.Text)

            ' Registo inicial
            If (CDate(DataCompra.DateValue) <> ObjOrigem.DatObjeto) Or (IsNumeric(RegCompra.Text) AndAlso CInt(RegCompra.Text) <> ObjOrigem.RegObjeto) Then Call ActualizarRegistoInicialObjecto()

            ' Histórico movimentações
            Call VerificarHistoricoUtilizacao()

            ' Actualizar SelObjectos - Actualizar lista
            Me.RegIniciarContador = False
            ' Looks for the SelObjectos entry whose text is the old code Objecto. Only the first
            ' match is updated and the loop then exits; if nothing matches, the list is left as it
            ' was.
            For Each Item In Principal.SelObjectos.LVParam.Items
                If Item.Text = Objecto Then
                    Item.Text = CodObjecto.Text.Trim
                    Item.SubItems(1).Text = DscObjecto.Text.Trim
                    ' Column 2 shows the responsible person's text only when a responsible code is
                    ' set; otherwise it is blanked.
                    If CodResponsável.Tag <> "" Then Item.SubItems(2).Text = RegResponsável.Texto Else Item.SubItems(2).Text = ""
                    ' Column 3 shows the client text for any tag other than "CenCusto", including
                    ' an empty tag.
                    If CenCusto.Tag = "CenCusto" Then Item.SubItems(3).Text = RegCentroCusto.Texto Else Item.SubItems(3).Text = RegCliente.Texto
                    ' Three-way status rule: inactive (checkbox checked) is grey with image 11;
                    ' otherwise image 9 when LBIndisponibilidade is SeaGreen, else image 10. The
                    ' list row and both tree-node branches below repeat this rule and must be kept
                    ' matching.
                    If CBEstadoObjecto.Checked Then
                        Item.ForeColor = Color.Gray
                        Item.ImageIndex = 11
                    ElseIf LBIndisponibilidade.BackColor = Color.SeaGreen Then
                        Item.ForeColor = SystemColors.WindowText
                        Item.ImageIndex = 9
                    Else
                        Item.ForeColor = SystemColors.WindowText
                        Item.ImageIndex = 10
                    End If
                    Exit For
                End If
            Next Item

            ' Actualizar Lista
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' Goes straight to row Me.Reg instead of searching by code, so Reg must still be
                ' this record's position in Principal.ListView.
                With Principal.ListView.Items(Me.Reg)
                    .Text = CodObjecto.Text.Trim
                    .SubItems(1).Text = DscObjecto.Text.Trim
                    If CodResponsável.Tag <> "" Then .SubItems(2).Text = RegResponsável.Texto Else .SubItems(2).Text = ""
                    If CenCusto.Tag = "CenCusto" Then .SubItems(3).Text = RegCentroCusto.Texto Else .SubItems(3).Text = RegCliente.Texto
                    If CBEstadoObjecto.Checked Then
                        .ForeColor = Color.Gray
                        .ImageIndex = 11
                    ElseIf LBIndisponibilidade.BackColor = Color.SeaGreen Then
                        .ForeColor = SystemColors.WindowText
                        .ImageIndex = 9
                    Else
                        .ForeColor = SystemColors.WindowText
                        .ImageIndex = 10
                    End If
                    ' Selecionar registo
                    .Selected = True
                    ' Selecting and focusing the row, then calling EnsureVisible, keeps the edited
                    ' record highlighted and scrolls it into view.
                    .Focused = True
                    .EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' If the parent did not change, the current node is updated in place with the tag
                ' and the text "code - description". Otherwise the node is removed and rebuilt
                ' under the new parent.
                If ObjectoPai = CodPai.Tag Then
                    With Node
                        .Tag = CodObjecto.Text.Trim
                        .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                        If CBEstadoObjecto.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11
                            .SelectedImageIndex = 11
                        ElseIf LBIndisponibilidade.BackColor = Color.SeaGreen Then
                            .ForeColor = SystemColors.WindowText
                            .ImageIndex = 9
                            .SelectedImageIndex = 9
                        Else
                            .ForeColor = SystemColors.WindowText
                            .ImageIndex = 10
                            .SelectedImageIndex = 10
                        End If
                    End With
                Else
                    With Principal.TVObj
                        ' Localizar nodo a alterar e remover
                        Index = Node.Index
                        ' Index is read from Node before Node is pointed at the old parent. The
                        ' selected node is then removed, so later uses of .SelectedNode refer to
                        ' whichever node the tree selects after the removal.
                        Node = .SelectedNode.Parent
                        .SelectedNode.Remove()

                        ' Criar novo nodo
                        Dim NewNode As New TreeNode
                        ' The new node gets the same tag, text and three-way image rule as the
                        ' in-place branch.
                        With NewNode
                            .Tag = CodObjecto.Text.Trim
                            .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                            If CBEstadoObjecto.Checked Then
                                .ForeColor = Color.Gray
                                .ImageIndex = 11
                                .SelectedImageIndex = 11
                            ElseIf LBIndisponibilidade.BackColor = Color.SeaGreen Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 9
                                .SelectedImageIndex = 9
                            Else
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 10
                                .SelectedImageIndex = 10
                            End If
                        End With

                        ' Incluir novo nodo
                        If CodPai.Tag <> "" Then
                            ' Quick path: if the node now selected is already the new parent, the
                            ' node is added there. Otherwise the new parent is searched from the
                            ' root with Parque.LocalizarPaiObjeto. If no parent is found, the new
                            ' node is not added anywhere.
                            If .SelectedNode.Tag = CodPai.Tag Then
                                .SelectedNode.Nodes.Add(NewNode)
                                .SelectedNode.Expand()
                            Else
                                Dim N As New TreeNode
                                N = Parque.LocalizarPaiObjeto(.Nodes.Item(0), CodPai.Tag)
                                If Not N Is Nothing Then
                                    N.Nodes.Add(NewNode)
                                    N.Expand()
                                End If
                            End If
                        Else
                            ' An empty parent code puts the node directly under the root node.
                            .Nodes.Item(0).Nodes.Add(NewNode)
                            .Nodes.Item(0).Expand()
                        End If

                        ' Ordenar nodo pai
                        .Sort()

                        ' Seleccionar novo nodo
                        If Index <> 0 Then
                            ' Picks the node now at the old position under the old parent, or the
                            ' one before it if the list got shorter. Example: at Index 3 with 4
                            ' siblings, 3 remain after removal, 3 <= 3, so item 2 is selected.
                            ' With 5 siblings, 4 remain, so item 3 is selected, the node that
                            ' moved into the gap.
                            If Node.GetNodeCount(False) <= Index Then .SelectedNode = Node.Nodes.Item(Index - 1) Else .SelectedNode = Node.Nodes.Item(Index)
                        Else
                            ' When the removed node was first, the new first child is selected. If
                            ' the old parent has no children left, the old parent itself is
                            ' selected.
                            If Node.GetNodeCount(False) <> 0 Then .SelectedNode = Node.Nodes.Item(0) Else .SelectedNode = Node
                        End If
                        ' A selection below the root becomes the form's current record: position,
                        ' total, Objecto and Node are reset and LerViatura reloads the form. A
                        ' root selection instead sets AlterouCodigo.
                        If .SelectedNode.Level <> 0 Then
                            Reg = .SelectedNode.Index
                            TotalReg = .SelectedNode.Parent.Nodes.Count
                            ' The counter shows a one-based position. Example: node index 2 of 5
                            ' siblings shows "3 / 5".
                            Registo.Text = Reg + 1 & " / " & TotalReg
                            Objecto = .SelectedNode.Tag
                            Node = .SelectedNode
                            Call LerViatura()
                        Else
                            AlterouCodigo = True
                        End If

                    End With
                End If
            End If

            ' Actualizar indicadores do objecto
            If Principal.FAguardarIndicadores.BWCalcTempos.IsBusy = False Then Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()

            ' Clears DS and sets DialogResult to OK, which for a form shown as a dialog also
            ' closes it.
            If AlterouCodigo = True Then
                ' Limpar dataset
                DS.Clear()

                ' Devolver selecção
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

            ' True is returned once the update succeeds, even if no list entry or tree parent was
            ' found to refresh.
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Records the purchase reading as an operating record. It uses the purchase date, the
    ''' responsible employee and RegCompra as the total, with zero as both the initial and counter
    ''' baselines. RegParcial is not set here, and CriarRegFunc gets an empty string as its second
    ''' argument.
    ''' </summary>
    Public Sub IncluirRegistoFuncionamento()
        Dim Reg As ObsaRen.Parque.RegFunc

        ' Registo introdução valores registo objecto
        Reg.DataReg = DataCompra.DateValue
        Reg.CodFuncionario = RegResponsável.CodFuncionario
        Reg.CodEspecialidade = RegResponsável.CodEspecialidade
        Reg.RegTotal = RegCompra.Text
        Reg.RegObjInicial = 0       ' Registo inicial objecto anterior ao novo
        Reg.RegObjContador = 0      ' Registo contador objecto
        ' Same entity rule as FlgTipEnt: "I" for cost centre, "E" for client, and no value for any
        ' other tag.
        If CenCusto.Tag = "CenCusto" Then
            Reg.TipoEntidade = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Reg.TipoEntidade = "E"
        End If
        Reg.CodObjecto = CodObjecto.Text
        Reg.CodSistema = CodSistema.Tag
        ' Any tag other than "CenCusto" stores the client code here, so cost centre and client are
        ' never both filled.
        If CenCusto.Tag = "CenCusto" Then
            Reg.CodCenCusto = RegCentroCusto.CodCenCusto : Reg.CodCliente = ""
        Else
            Reg.CodCenCusto = "" : Reg.CodCliente = RegCliente.CodCliente
        End If
        Parque.CriarRegFunc(Reg, "")
    End Sub

    ' Incluir Registo Funcionamento através da importação de dados
    Public Sub IncluirRegistoFuncionamento(ByVal RegObjecto As ObsaRen.Functions.Objecto, ByVal RegPrevisto As Double)
        ' Overload for imported data. The object is loaded through CarregarObjecto, its total is
        ' replaced by the forecast reading, and the record is stamped with Now and the current
        ' user instead of the form's responsible person.
        Dim Reg As ObsaRen.Parque.RegFunc

        ' Carregar objecto
        Call Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)

        ' Consolidar valores introduzidos
        RegObjecto.RegTotal = RegPrevisto   ' Registo inicial objecto anterior ao novo

        ' Registo introdução valores registo objecto
        Reg.DataReg = Now
        Reg.CodFuncionario = Principal.Utilizador.CodFuncionario
        Reg.CodEspecialidade = Principal.Utilizador.CodEspecialidade
        Reg.RegTotal = RegObjecto.RegTotal
        Reg.RegObjInicial = RegObjecto.RegInicial
        Reg.RegObjContador = RegObjecto.RegContador
        ' Partial reading is total minus initial plus counter. Example: total 1500, initial 1000
        ' and counter 200 give 700.
        Reg.RegParcial = Reg.RegTotal - Reg.RegObjInicial + Reg.RegObjContador
        If CenCusto.Tag = "CenCusto" Then
            Reg.TipoEntidade = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Reg.TipoEntidade = "E"
        End If
        ' Only the object code comes from RegObjecto. The entity type, system, cost centre and
        ' client are still read from this form's controls.
        Reg.CodObjecto = RegObjecto.CodObjecto
        Reg.CodSistema = CodSistema.Tag
        ' Cost centre and client are tested separately, so a tag that is neither value leaves both
        ' codes empty.
        If CenCusto.Tag = "CenCusto" Then
            Reg.CodCenCusto = RegCentroCusto.CodCenCusto
        Else
            Reg.CodCenCusto = ""
        End If
        If CenCusto.Tag = "Cliente" Then
            Reg.CodCliente = RegCliente.CodCliente
        Else
            Reg.CodCliente = ""
        End If
        Parque.CriarRegFunc(Reg, "")
    End Sub

End Class
