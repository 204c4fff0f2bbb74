' Inserts one record into the Objectos table from the values on this form, then brings the rest of
' the screen and the shared state up to date with the new record. IncluirViatura trims the code
' and runs ValidarDados first, and nothing is written unless that check passes. It then fills one
' parameter per column and hands the set to Funções.BDInserir. Only after a successful insert does
' it run the follow-up steps: the running record, the parent check, the usage history, creating
' times, adding the record to the list or tree view, extending the report filter, and starting the
' background time calculation. These steps read and change shared state such as
' ModoVisualizacaoObjectos, CondiçãoImpObjecto, FObjectoParam, FObjectoValor, FObjecto,
' Principal.ListView and TVObj.
Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

#Region "Função Registar Factura Aquisição"
    ''' <summary>
    ''' Returns True only when ValidarDados passes and BDInserir reports success, and every later
    ''' step runs only on that path. A failed validation or a failed insert both return False
    ''' without touching the view or the filter.
    ''' </summary>
    Public Function IncluirViatura() As Boolean
        ' Param(90) holds 91 entries, indices 0 to 90, and each index is filled exactly once
        ' below. A new column needs a larger bound and the next free index, or it will overwrite
        ' an existing entry.
        Dim Param(90) As ObsaRen.Functions.Param
        ' The code is trimmed before the duplicate check, so the check, the record and every step
        ' below (running record, history, copies) use the same code.
        CodObjecto.Text = CodObjecto.Text.Trim
        If ValidarDados() = True Then
            ' Values taken from .Tag come from picker controls and hold the selected code, not the
            ' text the user sees.
            Param(0).Campo = "CodTipObj" : Param(0).Tipo = DbType.String : Param(0).Valor = CodTipoObjecto.Tag
            Param(1).Campo = "NroSeqObj" : Param(1).Tipo = DbType.String : Param(1).Valor = CodEstrutura.Text
            ' The trimmed code is stored here, matching the list, tree, times and report filter
            ' below.
            Param(2).Campo = "CodObjeto" : Param(2).Tipo = DbType.String : Param(2).Valor = CodObjecto.Text.Trim
            Param(3).Campo = "DscObjeto" : Param(3).Tipo = DbType.String : Param(3).Valor = DscObjecto.Text
            Param(4).Campo = "CodPaiObj" : Param(4).Tipo = DbType.String : Param(4).Valor = CodPai.Tag
            Param(5).Campo = "CodSistem" : Param(5).Tipo = DbType.String : Param(5).Valor = CodSistema.Tag
            ' FlgTipEnt is "I" when CenCusto.Tag is "CenCusto" and "E" when it is "Cliente". For
            ' any other Tag no value is assigned here.
            Param(6).Campo = "FlgTipEnt" : Param(6).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                Param(6).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(6).Valor = "E"
            End If

            ' The code goes into exactly one of CodCenCst or CodCliNte, and the other gets "".
            ' This follows the same CenCusto.Tag test used for FlgTipEnt.
            Param(7).Campo = "CodCenCst" : Param(7).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                Param(7).Valor = RegCentroCusto.CodCenCusto
            Else
                Param(7).Valor = ""
            End If

            Param(8).Campo = "CodCliNte" : Param(8).Tipo = DbType.String
            If CenCusto.Tag = "Cliente" Then
                Param(8).Valor = RegCliente.CodCliente
            Else
                Param(8).Valor = ""
            End If

            Param(9).Campo = "CodFunCnr" : Param(9).Tipo = DbType.String : Param(9).Valor = CodResponsável.Tag
            ' DatFunCnr starts as "" and becomes the date, plus a space and the time when a time
            ' is given. For example, a date with "08:30" becomes "<date> 08:30". A time with no
            ' date is ignored.
            Param(10).Campo = "DatFunCnr" : Param(10).Tipo = DbType.DateTime : Param(10).Valor = ""
            If DataResponsável.DateValue <> "" Then
                Param(10).Valor = DataResponsável.DateValue
                If HoraResponsável.Text <> "" Then
                    Param(10).Valor = Param(10).Valor & " " & HoraResponsável.Text
                End If
            End If

            Param(11).Campo = "CodForNcd" : Param(11).Tipo = DbType.String : Param(11).Valor = CodFornecedor.Tag
            Param(12).Campo = "DatObjeto" : Param(12).Tipo = DbType.DateTime : Param(12).Valor = DataCompra.DateValue
            ' The numeric columns are passed as raw text with DbType.Double, so turning the text
            ' into a number is left to BDInserir.
            Param(13).Campo = "RegObjeto" : Param(13).Tipo = DbType.Double : Param(13).Valor = RegCompra.Text
            Param(14).Campo = "AnoVdaObj" : Param(14).Tipo = DbType.Double : Param(14).Valor = AnosVida.Text
            Param(15).Campo = "InvMtoObj" : Param(15).Tipo = DbType.Double : Param(15).Valor = ValorCompra.Text

            Param(16).Campo = "NomDeseno" : Param(16).Tipo = DbType.String : Param(16).Valor = Figura.Text
            Param(17).Campo = "NomDocMto" : Param(17).Tipo = DbType.String : Param(17).Valor = Ficheiro.Text

            ' Car01 to Car40 map in order to CarObj01_ to CarObj40_ at indices 18 to 57, so index
            ' = control number + 17. For example, Car40 goes to index 57.
            Param(18).Campo = "CarObj01_" : Param(18).Tipo = DbType.String : Param(18).Valor = Car01.Text
            Param(19).Campo = "CarObj02_" : Param(19).Tipo = DbType.String : Param(19).Valor = Car02.Text
            Param(20).Campo = "CarObj03_" : Param(20).Tipo = DbType.String : Param(20).Valor = Car03.Text
            Param(21).Campo = "CarObj04_" : Param(21).Tipo = DbType.String : Param(21).Valor = Car04.Text
            Param(22).Campo = "CarObj05_" : Param(22).Tipo = DbType.String : Param(22).Valor = Car05.Text
            Param(23).Campo = "CarObj06_" : Param(23).Tipo = DbType.String : Param(23).Valor = Car06.Text
            Param(24).Campo = "CarObj07_" : Param(24).Tipo = DbType.String : Param(24).Valor = Car07.Text
            Param(25).Campo = "CarObj08_" : Param(25).Tipo = DbType.String : Param(25).Valor = Car08.Text
            Param(26).Campo = "CarObj09_" : Param(26).Tipo = DbType.String : Param(26).Valor = Car09.Text
            Param(27).Campo = "CarObj10_" : Param(27).Tipo = DbType.String : Param(27).Valor = Car10.Text
            Param(28).Campo = "CarObj11_" : Param(28).Tipo = DbType.String : Param(28).Valor = Car11.Text
            Param(29).Campo = "CarObj12_" : Param(29).Tipo = DbType.String : Param(29).Valor = Car12.Text
            Param(30).Campo = "CarObj13_" : Param(30).Tipo = DbType.String : Param(30).Valor = Car13.Text
            Param(31).Campo = "CarObj14_" : Param(31).Tipo = DbType.String : Param(31).Valor = Car14.Text
            Param(32).Campo = "CarObj15_" : Param(32).Tipo = DbType.String : Param(32).Valor = Car15.Text
            Param(33).Campo = "CarObj16_" : Param(33).Tipo = DbType.String : Param(33).Valor = Car16.Text
            Param(34).Campo = "CarObj17_" : Param(34).Tipo = DbType.String : Param(34).Valor = Car17.Text
            Param(35).Campo = "CarObj18_" : Param(35).Tipo = DbType.String : Param(35).Valor = Car18.Text
            Param(36).Campo = "CarObj19_" : Param(36).Tipo = DbType.String : Param(36).Valor = Car19.Text
            Param(37).Campo = "CarObj20_" : Param(37).Tipo = DbType.String : Param(37).Valor = Car20.Text
            Param(38).Campo = "CarObj21_" : Param(38).Tipo = DbType.String : Param(38).Valor = Car21.Text
            Param(39).Campo = "CarObj22_" : Param(39).Tipo = DbType.String : Param(39).Valor = Car22.Text
            Param(40).Campo = "CarObj23_" : Param(40).Tipo = DbType.String : Param(40).Valor = Car23.Text
            Param(41).Campo = "CarObj24_" : Param(41).Tipo = DbType.String : Param(41).Valor = Car24.Text
            Param(42).Campo = "CarObj25_" : Param(42).Tipo = DbType.String : Param(42).Valor = Car25.Text
            Param(43).Campo = "CarObj26_" : Param(43).Tipo = DbType.String : Param(43).Valor = Car26.Text
            Param(44).Campo = "CarObj27_" : Param(44).Tipo = DbType.String : Param(44).Valor = Car27.Text
            Param(45).Campo = "CarObj28_" : Param(45).Tipo = DbType.String : Param(45).Valor = Car28.Text
            Param(46).Campo = "CarObj29_" : Param(46).Tipo = DbType.String : Param(46).Valor = Car29.Text
            Param(47).Campo = "CarObj30_" : Param(47).Tipo = DbType.String : Param(47).Valor = Car30.Text
            Param(48).Campo = "CarObj31_" : Param(48).Tipo = DbType.String : Param(48).Valor = Car31.Text
            Param(49).Campo = "CarObj32_" : Param(49).Tipo = DbType.String : Param(49).Valor = Car32.Text
            Param(50).Campo = "CarObj33_" : Param(50).Tipo = DbType.String : Param(50).Valor = Car33.Text
            Param(51).Campo = "CarObj34_" : Param(51).Tipo = DbType.String : Param(51).Valor = Car34.Text
            Param(52).Campo = "CarObj35_" : Param(52).Tipo = DbType.String : Param(52).Valor = Car35.Text
            Param(53).Campo = "CarObj36_" : Param(53).Tipo = DbType.String : Param(53).Valor = Car36.Text
            Param(54).Campo = "CarObj37_" : Param(54).Tipo = DbType.String : Param(54).Valor = Car37.Text
            Param(55).Campo = "CarObj38_" : Param(55).Tipo = DbType.String : Param(55).Valor = Car38.Text
            Param(56).Campo = "CarObj39_" : Param(56).Tipo = DbType.String : Param(56).Valor = Car39.Text
            Param(57).Campo = "CarObj40_" : Param(57).Tipo = DbType.String : Param(57).Valor = Car40.Text

            Param(58).Campo = "FlgIndTrq" : Param(58).Tipo = DbType.Boolean : Param(58).Valor = CBTRQ.Checked
            Param(59).Campo = "FlgIndTfc" : Param(59).Tipo = DbType.Boolean : Param(59).Valor = CBTF.Checked

            Param(60).Campo = "ObjFunDia" : Param(60).Tipo = DbType.Double : Param(60).Valor = FMD.Text
            Param(61).Campo = "ObjRegUnd" : Param(61).Tipo = DbType.String : Param(61).Valor = Unidade.Text
            Param(62).Campo = "FlgCalcul" : Param(62).Tipo = DbType.Boolean : Param(62).Valor = CBCalcRegistos.Checked

            ' FlgActivo stores the inverse of CBEstadoObjecto, so a checked box saves False. The
            ' same checked box later draws the item grey with image 11.
            Param(63).Campo = "FlgActivo" : Param(63).Tipo = DbType.Boolean : Param(63).Valor = Not CBEstadoObjecto.Checked
            Param(64).Campo = "DatActivo" : Param(64).Tipo = DbType.DateTime : Param(64).Valor = DataEstadoObjecto.DateValue
            ' IndObjeto is always stored as False, and ObjFrota_ below is always stored as True.
            Param(65).Campo = "IndObjeto" : Param(65).Tipo = DbType.Boolean : Param(65).Valor = False

            Param(66).Campo = "CodConObj" : Param(66).Tipo = DbType.String : Param(66).Valor = CodObjContador.Tag
            Param(67).Campo = "FlgGartia" : Param(67).Tipo = DbType.Boolean : Param(67).Valor = CBGarantia.Checked
            Param(68).Campo = "DatGartia" : Param(68).Tipo = DbType.DateTime : Param(68).Valor = DataGarantia.DateValue
            Param(69).Campo = "RegGartia" : Param(69).Tipo = DbType.Double : Param(69).Valor = RegGarantia.Text
            Param(70).Campo = "CodGartia" : Param(70).Tipo = DbType.String : Param(70).Valor = CodFornecedorGarantia.Tag
            Param(71).Campo = "ObsGartia" : Param(71).Tipo = DbType.String : Param(71).Valor = ObsGarantia.Text
            Param(72).Campo = "FlgContto" : Param(72).Tipo = DbType.Boolean : Param(72).Valor = CBContrato.Checked
            Param(73).Campo = "DatIniCon" : Param(73).Tipo = DbType.DateTime : Param(73).Valor = DataContrato.DateValue
            Param(74).Campo = "DatContto" : Param(74).Tipo = DbType.DateTime : Param(74).Valor = DataValidadeContrato.DateValue
            Param(75).Campo = "CodContto" : Param(75).Tipo = DbType.String : Param(75).Valor = CodFornecedorManutenção.Tag
            Param(76).Campo = "ObsContto" : Param(76).Tipo = DbType.String : Param(76).Valor = ObsManutenção.Text

            Param(77).Campo = "ObjFrota_" : Param(77).Tipo = DbType.Boolean : Param(77).Valor = True
            Param(78).Campo = "CodEstObj" : Param(78).Tipo = DbType.String : Param(78).Valor = CodObjecto01.Text
            Param(79).Campo = "MatricObj" : Param(79).Tipo = DbType.String : Param(79).Valor = CodObjecto02.Text
            Param(80).Campo = "CodUsr01_" : Param(80).Tipo = DbType.String : Param(80).Valor = CodObjecto04.Text
            Param(81).Campo = "CodUsr02_" : Param(81).Tipo = DbType.String : Param(81).Valor = CodObjecto05.Text
            ' NroCodSel takes 1, 2, 4 or 5 from the first checked option, tested in that order, so
            ' 3 is never produced here. If none is checked, no value is assigned.
            Param(82).Campo = "NroCodSel" : Param(82).Tipo = DbType.Double
            If Cod01.Checked Then
                Param(82).Valor = 1
            ElseIf Cod02.Checked Then
                Param(82).Valor = 2
            ElseIf Cod04.Checked Then
                Param(82).Valor = 4
            ElseIf Cod05.Checked Then
                Param(82).Valor = 5
            End If
            ' The position in the list is stored, not the text. It is -1 when nothing is selected.
            Param(83).Campo = "CodCriade" : Param(83).Tipo = DbType.Double : Param(83).Valor = CBCriticidade.SelectedIndex
            Param(84).Campo = "FlgMovObj" : Param(84).Tipo = DbType.Boolean : Param(84).Valor = CBHistUtilizacao.Checked
            Param(85).Campo = "CodFmlObj" : Param(85).Tipo = DbType.String : Param(85).Valor = CodFamilia.Tag
            Param(86).Campo = "CodCombus" : Param(86).Tipo = DbType.String : Param(86).Valor = CodCombustivel.Tag
            Param(87).Campo = "CodCrtFro" : Param(87).Tipo = DbType.String : Param(87).Valor = CartãoFrota.Text
            Param(88).Campo = "CodViaVrd" : Param(88).Tipo = DbType.String : Param(88).Valor = ViaVerde.Text
            Param(89).Campo = "ObsObjeto" : Param(89).Tipo = DbType.String : Param(89).Valor = Observações.Text
            ' DatRegObj is always passed as "".
            Param(90).Campo = "DatRegObj" : Param(90).Tipo = DbType.DateTime : Param(90).Valor = ""
            If Funções.BDInserir("Objectos", Param) = True Then
                ' The running record is written only when the purchase date, the purchase reading
                ' and the responsible person are all filled in. This runs after the insert, so the
                ' new object row already exists.
                If DataCompra.DateValue <> "" And RegCompra.Text <> "" And CodResponsável.Tag <> "" Then
                    IncluirRegistoFuncionamento()
                End If

                'Atribuir objecto superior
                If CodPai.Tag <> "" Then
                    ' This runs only when a parent was chosen, and after the insert, so the new
                    ' code can already be found when the parent link is checked.
                    Parque.VerificarPaiObjecto(CodObjecto.Text.Trim)
                End If

                VerificarHistoricoUtilizacao()
                ' Times are created only when the form's Tag starts with "Incluir". Other modes
                ' that reach this method skip this step and the background calculation at the end.
                If Me.Tag.ToString.StartsWith("Incluir") = True Then
                    Funções.CriarTempos("O", CodObjecto.Text.Trim)
                End If

                ' The view is updated only for the "Lista" or "Arvore" modes. Any other value of
                ' ModoVisualizacaoObjectos leaves both views as they are.
                If ModoVisualizacaoObjectos = "Lista" Then
                    ' The subitem order (code, description, responsible, then cost-centre or
                    ' client text) must match the list's columns.
                    Dim ListItem As ListViewItem = New ListViewItem
                    With ListItem
                        .Text = CodObjecto.Text.Trim
                        .SubItems.Add(DscObjecto.Text.Trim)
                        If CodResponsável.Tag <> "" Then
                            .SubItems.Add(RegResponsável.Texto)
                        Else
                            .SubItems.Add("")
                        End If
                        ' Any Tag other than "CenCusto" shows the client text, even when no entity
                        ' type was set above.
                        If CenCusto.Tag = "CenCusto" Then
                            .SubItems.Add(RegCentroCusto.Texto)
                        Else
                            .SubItems.Add(RegCliente.Texto)
                        End If
                        ' Grey text with image 11 marks the record whose CBEstadoObjecto box is
                        ' checked, and image 9 marks the rest. The tree branch uses the same rule.
                        If CBEstadoObjecto.Checked = True Then
                            ListItem.ForeColor = Color.Gray
                            ListItem.ImageIndex = 11
                        Else
                            ListItem.ForeColor = SystemColors.WindowText
                            ListItem.ImageIndex = 9
                        End If
                        'Forçar o aparecimento do item a cor cinza
                        Principal.ListView.Items.Add(ListItem)
                        ' ListItem is reassigned here, but the With block evaluated its object
                        ' once at the start. So .Selected, .Focused and .EnsureVisible still act
                        ' on the item that was just added.
                        ListItem = Principal.ListView.FindItemWithText(CodObjecto.Text.Trim)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    Dim TNode As TreeNode = New TreeNode
                    With TNode
                        .Tag = CodObjecto.Text.Trim
                        .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                        If CBEstadoObjecto.Checked = True Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11
                            .SelectedImageIndex = 11
                        Else
                            .ForeColor = SystemColors.WindowText
                            .ImageIndex = 9
                            .SelectedImageIndex = 9
                        End If
                    End With
                    If CodPai.Tag <> "" Then
                        ' Fast path: if the node selected in the tree is the parent, the new node
                        ' goes straight under it. Otherwise the parent is searched for from the
                        ' root node.
                        If TVObj.SelectedNode IsNot Nothing AndAlso TVObj.SelectedNode.Tag = CodPai.Tag Then
                            TVObj.SelectedNode.Nodes.Add(TNode)
                            TVObj.SelectedNode.Expand()
                        Else
                            Dim Pai As TreeNode = New TreeNode
                            Pai = Parque.LocalizarPaiObjeto(TVObj.Nodes(0), CodPai.Tag)
                            ' If LocalizarPaiObjeto finds no matching parent, the new node is not
                            ' added to the tree at all. The database row is still kept.
                            If Pai IsNot Nothing Then
                                Pai.Nodes.Add(TNode)
                                Pai.Expand()
                            End If
                        End If
                    Else
                        ' An object with no parent goes directly under the first root node, which
                        ' is assumed to exist.
                        TVObj.Nodes(0).Nodes.Add(TNode)
                        TVObj.Nodes(0).Expand()
                    End If
                    ' Sorting after the add puts the new node in order among its siblings.
                    TVObj.Sort()
                End If

                ' The first code starts the report filter with "AND", and each later code adds
                ' "OR". Single quotes are doubled, and every piece ends with a space so the next
                ' piece joins cleanly. For example, codes A1 then B'2 give "AND
                ' {Objectos.CodObjeto} = 'A1' OR {Objectos.CodObjeto} = 'B''2' ".
                If CondiçãoImpObjecto = "" Then
                    CondiçãoImpObjecto = "AND {Objectos.CodObjeto} = '" & CodObjecto.Text.Trim.Replace("'", "''") & "' "
                    ' FObjectoParam and FObjectoValor grow together, one entry per inserted code,
                    ' so their indexes stay paired.
                    FObjectoParam.Add("F1596")
                    FObjectoValor.Add(CodObjecto.Text.Trim)
                    FObjecto = Funções.LoadString("F1596") & " " & CodObjecto.Text.Trim
                Else
                    CondiçãoImpObjecto &= "OR {Objectos.CodObjeto} = '" & CodObjecto.Text.Trim.Replace("'", "''") & "' "
                    FObjectoParam.Add("F1596")
                    FObjectoValor.Add(CodObjecto.Text.Trim)
                    ' The caption text lists one line per code, each using the label loaded for
                    ' "F1596".
                    FObjecto &= Environment.NewLine & Funções.LoadString("F1596") & " " & CodObjecto.Text.Trim
                End If

                If Me.Tag.ToString.StartsWith("Incluir") = True Then
                    ' The worker is started only when it is idle. If it is busy, no second run is
                    ' queued for this insert.
                    If FAguardarIndicadores.BWCalcTempos.IsBusy = False Then
                        FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                    End If
                End If
                ' True is returned only after the insert and every follow-up step have run.
                Return True
            End If
        End If
        Return False
    End Function


#End Region

End Class
