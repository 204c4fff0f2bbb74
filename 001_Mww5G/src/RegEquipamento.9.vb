' Inserts a new equipment object into the Objectos table from the form's fields, then brings the
' rest of the screen up to date with that object. IncluirObjecto validates and packs every field
' into one parameter array for BDInserir. Only after the insert succeeds does it run the follow-up
' steps: an optional first operating record through IncluirRegistoFuncionamento, notes, the parent
' check, usage history and time creation. It then adds the object to whichever list or tree view
' is active and extends the filter and print conditions so the new code stays visible. When the
' form's Tag marks a creation, it ends by starting the background time calculation.
Imports System.Data.SqlClient
Imports ObsaRen
Imports ObsaRen.Functions
Imports GalteTra.DB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when ValidarDados passes and BDInserir succeeds. On False, nothing after
    ''' the insert runs, so the views, filters and background work are left untouched.
    ''' </summary>
    Public Function IncluirObjecto() As Boolean
        ' An upper bound of 97 gives 98 entries, 0 to 97, and each one is filled exactly once
        ' below. A new column needs a larger bound and the next free index.
        Dim BDParam(97) As Param
        ' The code is trimmed before the duplicate check, so the check, the record and every step
        ' below use the same code.
        CodObjecto.Text = CodObjecto.Text.Trim
        If ValidarDados() Then
            ' Lookup fields pass their Tag as the value, while typed fields pass their Text.
            BDParam(0).Campo = "CodTipObj" : BDParam(0).Tipo = DbType.String : BDParam(0).Valor = CodTipoObjecto.Tag
            BDParam(1).Campo = "NroSeqObj" : BDParam(1).Tipo = DbType.String : BDParam(1).Valor = CodEstrutura.Text
            BDParam(2).Campo = "CodObjeto" : BDParam(2).Tipo = DbType.String : BDParam(2).Valor = CodObjecto.Text
            BDParam(3).Campo = "DscObjeto" : BDParam(3).Tipo = DbType.String : BDParam(3).Valor = DscObjecto.Text
            BDParam(4).Campo = "CodPaiObj" : BDParam(4).Tipo = DbType.String : BDParam(4).Valor = CodPai.Tag
            BDParam(5).Campo = "CodSistem" : BDParam(5).Tipo = DbType.String : BDParam(5).Valor = CodSistema.Tag
            ' The entity flag is "I" when CenCusto.Tag is "CenCusto" and "E" when it is "Cliente".
            ' For any other Tag, Valor is never assigned here.
            BDParam(6).Campo = "FlgTipEnt" : BDParam(6).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                BDParam(6).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                BDParam(6).Valor = "E"
            End If
            ' At most one of the cost-centre and client codes is filled, chosen by the same Tag
            ' test as the flag above. The other code is sent as an empty string.
            BDParam(7).Campo = "CodCenCst" : BDParam(7).Tipo = DbType.String : BDParam(7).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            BDParam(8).Campo = "CodCliNte" : BDParam(8).Tipo = DbType.String : BDParam(8).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            BDParam(9).Campo = "CodLocObj" : BDParam(9).Tipo = DbType.String : BDParam(9).Valor = CodLocal.Tag
            BDParam(10).Campo = "CodFunCnr" : BDParam(10).Tipo = DbType.String : BDParam(10).Valor = CodResponsavel.Tag
            ' The value starts as "" and takes the date only when one is entered. The hour text is
            ' appended after a space only in that case, so an hour typed without a date is
            ' dropped.
            BDParam(11).Campo = "DatFunCnr" : BDParam(11).Tipo = DbType.DateTime : BDParam(11).Valor = ""
            If DataResponsavel.DateValue <> "" Then
                BDParam(11).Valor = DataResponsavel.DateValue
                If HoraResponsavel.Text <> "" Then BDParam(11).Valor = BDParam(11).Valor & " " & HoraResponsavel.Text
            End If

            BDParam(12).Campo = "CodForNcd" : BDParam(12).Tipo = DbType.String : BDParam(12).Valor = CodFornecedor.Tag
            BDParam(13).Campo = "DatObjeto" : BDParam(13).Tipo = DbType.DateTime : BDParam(13).Valor = DataCompra.DateValue
            ' The numeric columns receive the raw text box contents. This method does no
            ' conversion to Double.
            BDParam(14).Campo = "RegObjeto" : BDParam(14).Tipo = DbType.Double : BDParam(14).Valor = RegCompra.Text
            BDParam(15).Campo = "AnoVdaObj" : BDParam(15).Tipo = DbType.Double : BDParam(15).Valor = AnosVida.Text
            BDParam(16).Campo = "InvMtoObj" : BDParam(16).Tipo = DbType.Double : BDParam(16).Valor = ValorCompra.Text
            BDParam(17).Campo = "NomDeseno" : BDParam(17).Tipo = DbType.String : BDParam(17).Valor = Figura.Text
            BDParam(18).Campo = "NomDocMto" : BDParam(18).Tipo = DbType.String : BDParam(18).Valor = Ficheiro.Text
            BDParam(19).Campo = "CarObj01_" : BDParam(19).Tipo = DbType.String : BDParam(19).Valor = Car01.Text
            BDParam(20).Campo = "CarObj02_" : BDParam(20).Tipo = DbType.String : BDParam(20).Valor = Car02.Text
            BDParam(21).Campo = "CarObj03_" : BDParam(21).Tipo = DbType.String : BDParam(21).Valor = Car03.Text
            BDParam(22).Campo = "CarObj04_" : BDParam(22).Tipo = DbType.String : BDParam(22).Valor = Car04.Text
            BDParam(23).Campo = "CarObj05_" : BDParam(23).Tipo = DbType.String : BDParam(23).Valor = Car05.Text
            BDParam(24).Campo = "CarObj06_" : BDParam(24).Tipo = DbType.String : BDParam(24).Valor = Car06.Text
            BDParam(25).Campo = "CarObj07_" : BDParam(25).Tipo = DbType.String : BDParam(25).Valor = Car07.Text
            BDParam(26).Campo = "CarObj08_" : BDParam(26).Tipo = DbType.String : BDParam(26).Valor = Car08.Text
            BDParam(27).Campo = "CarObj09_" : BDParam(27).Tipo = DbType.String : BDParam(27).Valor = Car09.Text
            BDParam(28).Campo = "CarObj10_" : BDParam(28).Tipo = DbType.String : BDParam(28).Valor = Car10.Text
            BDParam(29).Campo = "CarObj11_" : BDParam(29).Tipo = DbType.String : BDParam(29).Valor = Car11.Text
            BDParam(30).Campo = "CarObj12_" : BDParam(30).Tipo = DbType.String : BDParam(30).Valor = Car12.Text
            BDParam(31).Campo = "CarObj13_" : BDParam(31).Tipo = DbType.String : BDParam(31).Valor = Car13.Text
            BDParam(32).Campo = "CarObj14_" : BDParam(32).Tipo = DbType.String : BDParam(32).Valor = Car14.Text
            BDParam(33).Campo = "CarObj15_" : BDParam(33).Tipo = DbType.String : BDParam(33).Valor = Car15.Text
            BDParam(34).Campo = "CarObj16_" : BDParam(34).Tipo = DbType.String : BDParam(34).Valor = Car16.Text
            BDParam(35).Campo = "CarObj17_" : BDParam(35).Tipo = DbType.String : BDParam(35).Valor = Car17.Text
            ' The stored flag is the inverse of the check box: a checked CBEstadoObjecto is
            ' written as False. The same checked state greys the new row and node below.
            BDParam(36).Campo = "CarObj18_" : BDParam(36).Tipo = DbType.String : BDParam(36).Valor = Car18.Text
            BDParam(37).Campo = "CarObj19_" : BDParam(37).Tipo = DbType.String : BDParam(37).Valor = Car19.Text
            ' A new object is always inserted with IndObjeto set to False.
            BDParam(38).Campo = "CarObj20_" : BDParam(38).Tipo = DbType.String : BDParam(38).Valor = Car20.Text
            BDParam(39).Campo = "CarObj21_" : BDParam(39).Tipo = DbType.String : BDParam(39).Valor = Car21.Text
            BDParam(40).Campo = "CarObj22_" : BDParam(40).Tipo = DbType.String : BDParam(40).Valor = Car22.Text
            BDParam(41).Campo = "CarObj23_" : BDParam(41).Tipo = DbType.String : BDParam(41).Valor = Car23.Text
            BDParam(42).Campo = "CarObj24_" : BDParam(42).Tipo = DbType.String : BDParam(42).Valor = Car24.Text
            BDParam(43).Campo = "CarObj25_" : BDParam(43).Tipo = DbType.String : BDParam(43).Valor = Car25.Text
            BDParam(44).Campo = "CarObj26_" : BDParam(44).Tipo = DbType.String : BDParam(44).Valor = Car26.Text
            BDParam(45).Campo = "CarObj27_" : BDParam(45).Tipo = DbType.String : BDParam(45).Valor = Car27.Text
            BDParam(46).Campo = "CarObj28_" : BDParam(46).Tipo = DbType.String : BDParam(46).Valor = Car28.Text
            BDParam(47).Campo = "CarObj29_" : BDParam(47).Tipo = DbType.String : BDParam(47).Valor = Car29.Text
            BDParam(48).Campo = "CarObj30_" : BDParam(48).Tipo = DbType.String : BDParam(48).Valor = Car30.Text
            BDParam(49).Campo = "CarObj31_" : BDParam(49).Tipo = DbType.String : BDParam(49).Valor = Car31.Text
            ' The column takes the combo's SelectedIndex, which is -1 when nothing is selected,
            ' and not the item text. CodCriade below works the same way.
            BDParam(50).Campo = "CarObj32_" : BDParam(50).Tipo = DbType.String : BDParam(50).Valor = Car32.Text
            BDParam(51).Campo = "CarObj33_" : BDParam(51).Tipo = DbType.String : BDParam(51).Valor = Car33.Text
            BDParam(52).Campo = "CarObj34_" : BDParam(52).Tipo = DbType.String : BDParam(52).Valor = Car34.Text
            BDParam(53).Campo = "CarObj35_" : BDParam(53).Tipo = DbType.String : BDParam(53).Valor = Car35.Text
            BDParam(54).Campo = "CarObj36_" : BDParam(54).Tipo = DbType.String : BDParam(54).Valor = Car36.Text
            BDParam(55).Campo = "CarObj37_" : BDParam(55).Tipo = DbType.String : BDParam(55).Valor = Car37.Text
            BDParam(56).Campo = "CarObj38_" : BDParam(56).Tipo = DbType.String : BDParam(56).Valor = Car38.Text
            BDParam(57).Campo = "CarObj39_" : BDParam(57).Tipo = DbType.String : BDParam(57).Valor = Car39.Text
            BDParam(58).Campo = "CarObj40_" : BDParam(58).Tipo = DbType.String : BDParam(58).Valor = Car40.Text

            BDParam(59).Campo = "FlgIndTrq" : BDParam(59).Tipo = DbType.Boolean : BDParam(59).Valor = CBTRQ.Checked
            BDParam(60).Campo = "FlgIndTfc" : BDParam(60).Tipo = DbType.Boolean : BDParam(60).Valor = CBTF.Checked
            BDParam(61).Campo = "ObjFunDia" : BDParam(61).Tipo = DbType.Double : BDParam(61).Valor = FMD.Text
            BDParam(62).Campo = "ObjRegUnd" : BDParam(62).Tipo = DbType.String : BDParam(62).Valor = CBUnidade.Text
            BDParam(63).Campo = "FlgCalcul" : BDParam(63).Tipo = DbType.Boolean : BDParam(63).Valor = CBCalcRegistos.Checked
            BDParam(64).Campo = "FlgActivo" : BDParam(64).Tipo = DbType.Boolean : BDParam(64).Valor = CBEstadoObjecto.Checked = False
            ' Notes and the record date are inserted empty. The notes are written separately by
            ' GravarNotas when RegAlterado is set.
            BDParam(65).Campo = "DatActivo" : BDParam(65).Tipo = DbType.DateTime : BDParam(65).Valor = DataEstadoObjecto.DateValue
            BDParam(66).Campo = "IndObjeto" : BDParam(66).Tipo = DbType.Boolean : BDParam(66).Valor = False
            BDParam(67).Campo = "CodConObj" : BDParam(67).Tipo = DbType.String : BDParam(67).Valor = CodObjContador.Tag
            BDParam(68).Campo = "FlgGartia" : BDParam(68).Tipo = DbType.Boolean : BDParam(68).Valor = CBGarantia.Checked
            BDParam(69).Campo = "DatGartia" : BDParam(69).Tipo = DbType.DateTime : BDParam(69).Valor = DataGarantia.DateValue
            BDParam(70).Campo = "RegGartia" : BDParam(70).Tipo = DbType.Double : BDParam(70).Valor = RegGarantia.Text
            BDParam(71).Campo = "CodGartia" : BDParam(71).Tipo = DbType.String : BDParam(71).Valor = CodFornecedorGarantia.Tag
            BDParam(72).Campo = "ObsGartia" : BDParam(72).Tipo = DbType.String : BDParam(72).Valor = ObsGarantia.Text
            BDParam(73).Campo = "FlgContto" : BDParam(73).Tipo = DbType.Boolean : BDParam(73).Valor = CBContrato.Checked
            BDParam(74).Campo = "DatIniCon" : BDParam(74).Tipo = DbType.DateTime : BDParam(74).Valor = DataContrato.DateValue
            BDParam(75).Campo = "DatContto" : BDParam(75).Tipo = DbType.DateTime : BDParam(75).Valor = DataValidadeContrato.DateValue
            BDParam(76).Campo = "CodContto" : BDParam(76).Tipo = DbType.String : BDParam(76).Valor = CodFornecedorManutencao.Tag
            BDParam(77).Campo = "ObsContto" : BDParam(77).Tipo = DbType.String : BDParam(77).Valor = ObsManutencao.Text
            BDParam(78).Campo = "CodQualde" : BDParam(78).Tipo = DbType.String : BDParam(78).Valor = CBEstadoCalibracao.SelectedIndex
            BDParam(79).Campo = "ObjFrota_" : BDParam(79).Tipo = DbType.Boolean : BDParam(79).Valor = CBViatura.Checked
            BDParam(80).Campo = "ObjEime__" : BDParam(80).Tipo = DbType.Boolean : BDParam(80).Valor = CBDMM.Checked
            BDParam(81).Campo = "ObjFermta" : BDParam(81).Tipo = DbType.Boolean : BDParam(81).Valor = CBFerramenta.Checked

            BDParam(82).Campo = "CodEstObj" : BDParam(82).Tipo = DbType.String : BDParam(82).Valor = CodObjecto01.Text
            BDParam(83).Campo = "MatricObj" : BDParam(83).Tipo = DbType.String : BDParam(83).Valor = CodObjecto02.Text
            BDParam(84).Campo = "CodEime__" : BDParam(84).Tipo = DbType.String : BDParam(84).Valor = CodObjecto03.Text
            BDParam(85).Campo = "CodUsr01_" : BDParam(85).Tipo = DbType.String : BDParam(85).Valor = CodObjecto04.Text
            BDParam(86).Campo = "CodUsr02_" : BDParam(86).Tipo = DbType.String : BDParam(86).Valor = CodObjecto05.Text
            BDParam(87).Campo = "NroCodSel" : BDParam(87).Tipo = DbType.Double
            If RBCod01.Checked Then
                BDParam(87).Valor = 1
            ElseIf RBCod02.Checked Then
                BDParam(87).Valor = 2
            ElseIf RBCod03.Checked Then
                BDParam(87).Valor = 3
            ElseIf RBCod04.Checked Then
                BDParam(87).Valor = 4
            ElseIf RBCod05.Checked Then
                BDParam(87).Valor = 5
            End If
            BDParam(88).Campo = "CodCriade" : BDParam(88).Tipo = DbType.Double : BDParam(88).Valor = CBCriticidade.SelectedIndex
            BDParam(89).Campo = "FlgMovObj" : BDParam(89).Tipo = DbType.Boolean : BDParam(89).Valor = CBHistUtilizacao.Checked
            BDParam(90).Campo = "CodFmlObj" : BDParam(90).Tipo = DbType.String : BDParam(90).Valor = CodFamilia.Tag
            BDParam(91).Campo = "CodCombus" : BDParam(91).Tipo = DbType.String : BDParam(91).Valor = CodCombustivel.Tag
            BDParam(92).Campo = "CodCrtFro" : BDParam(92).Tipo = DbType.String : BDParam(92).Valor = CartaoFrota.Text
            BDParam(93).Campo = "CodViaVrd" : BDParam(93).Tipo = DbType.String : BDParam(93).Valor = ViaVerde.Text

            BDParam(94).Campo = "ObsObjeto" : BDParam(94).Tipo = DbType.String : BDParam(94).Valor = ""
            BDParam(95).Campo = "DatRegObj" : BDParam(95).Tipo = DbType.DateTime : BDParam(95).Valor = ""


            ' When the current user code is "CYBEREN", the creator is stored as an empty string
            ' instead of that code.
            BDParam(96).Campo = "CodInsFun" : BDParam(96).Tipo = DbType.String : BDParam(96).Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")
            ' The insertion timestamp is the local clock at save time.
            BDParam(97).Campo = "DatInsFun" : BDParam(97).Tipo = DbType.DateTime : BDParam(97).Valor = Now
            If BDInserir("Objectos", BDParam, Utilizador) Then
                ' The first operating record needs a purchase date, a purchase reading and a
                ' responsible person. If any one of the three is empty, it is skipped.
                If DataCompra.DateValue <> "" And RegCompra.Text <> "" And CodResponsavel.Tag <> "" Then IncluirRegistoFuncionamento()
                If RegAlterado Then GravarNotas()
                ' The parent check is run only for objects that have a parent code.
                If CodPai.Tag <> "" Then VerificarPaiObjecto(CodObjecto.Text)

                VerificarHistoricoUtilizacao()

                ' Me.Tag must be set, because ToString is called on it. The same "Incluir" prefix
                ' test is repeated below before the background worker starts.
                If Tag.ToString.StartsWith("Incluir") Then CriarTempos("O", CodObjecto.Text.Trim)
                ' Only "Lista" and "Arvore" update a view. Any other mode skips that step, but the
                ' filter conditions below are still extended.
                If ModoVisualizacaoObjectos = "Lista" Then
                    ' The row has four columns: the code, the description, the responsible
                    ' person's text (empty when there is none), and the cost-centre text or,
                    ' otherwise, the client text.
                    Dim Item = New System.Windows.Forms.ListViewItem With {.Text = CodObjecto.Text.Trim}

                    With Item
                        .SubItems.Add(DscObjecto.Text.Trim)
                        .SubItems.Add(If(CodResponsavel.Tag <> "", RegResponsavel.Texto, ""))
                        .SubItems.Add(If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto))

                        ' The icon choice has three branches. A checked state box gives grey with
                        ' image 11. Otherwise ObjectoInd picks between 9 and 10, or between 44 and
                        ' 45 when ObjectoManut is True. The tree branch repeats this choice, so
                        ' both must change together.
                        If CBEstadoObjecto.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11
                        ElseIf ObjectoInd = False Then
                            .ForeColor = SystemColors.WindowText
                            If ObjectoManut = True Then
                                .ImageIndex = 44
                            Else
                                .ImageIndex = 9
                            End If
                        Else
                            .ForeColor = SystemColors.WindowText
                            If ObjectoManut = True Then
                                .ImageIndex = 45
                            Else
                                .ImageIndex = 10
                            End If
                        End If

                    End With
                    ' Items.Add returns the item it added. That item is then selected, focused and
                    ' scrolled into view so the user sees the new object.
                    Item = Principal.ListView.Items.Add(Item)
                    If Not Item Is Nothing Then
                        With Item
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                    End If
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then


                    ' The node's Tag holds the object code. The parent lookups below compare node
                    ' Tags with CodPai.Tag, so later children can find this node through it.
                    Dim TNObjectos = New TreeNode
                    With TNObjectos
                        .Tag = CodObjecto.Text.Trim
                        .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                        If CBEstadoObjecto.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11
                            .SelectedImageIndex = 11
                        ElseIf ObjectoInd = False Then
                            .ForeColor = SystemColors.WindowText
                            If ObjectoManut = True Then
                                .ImageIndex = 44
                                .SelectedImageIndex = 44
                            Else
                                .ImageIndex = 9
                                .SelectedImageIndex = 9
                            End If
                        Else
                            .ForeColor = SystemColors.WindowText
                            If ObjectoManut = True Then
                                .ImageIndex = 45
                                .SelectedImageIndex = 45
                            Else
                                .ImageIndex = 10
                                .SelectedImageIndex = 10
                            End If
                        End If
                    End With

                    ' Placement is chosen in order. The node goes under the selected node when its
                    ' Tag equals the parent code. Failing that, it goes under the node
                    ' LocalizarPaiObjeto finds from the first root. If that search finds nothing,
                    ' the node is not added at all. Both the search and the no-parent case use
                    ' TVObj.Nodes(0), so the tree needs at least one root.
                    If CodPai.Tag <> "" Then
                        If Not TVObj.SelectedNode Is Nothing AndAlso TVObj.SelectedNode.Tag = CodPai.Tag Then
                            TVObj.SelectedNode.Nodes.Add(TNObjectos)
                            TVObj.SelectedNode.Expand()
                        Else
                            Dim PaiNodo = LocalizarPaiObjeto(TVObj.Nodes(0), CodPai.Tag)
                            If Not PaiNodo Is Nothing Then
                                PaiNodo.Nodes.Add(TNObjectos)
                                PaiNodo.Expand()
                            End If
                        End If
                    Else
                        TVObj.Nodes(0).Nodes.Add(TNObjectos)
                        TVObj.Nodes(0).Expand()
                    End If
                    ' The whole tree is re-sorted, so the new node takes its sorted place instead
                    ' of staying at the end.
                    TVObj.Sort()
                End If
                ' The first saved object starts the condition with the login filter and an AND
                ' clause. Each later object appends an OR clause for its own code. Quotes in the
                ' code are doubled, so a code O'1 becomes 'O''1'.
                If CondiçãoObjecto = "" Then
                    CondiçãoObjecto = FiltroLoginObjectos(False) & "AND Objectos.CodObjeto = '" & CodObjecto.Text.Trim.Replace("'", "''") & "' "
                Else
                    CondiçãoObjecto += "OR Objectos.CodObjeto = '" & CodObjecto.Text.Trim.Replace("'", "''") & "' "
                End If
                ' The print condition uses the report's {Table.Field} syntax. Each saved code also
                ' adds one label and value pair to the parallel FObjectoParam and FObjectoValor
                ' lists, and one line to FObjecto.
                If CondiçãoImpObjecto = "" Then
                    CondiçãoImpObjecto = "AND {Objectos.CodObjeto} = '" & CodObjecto.Text.Trim.Replace("'", "''") & "' "
                    FObjectoParam.Add("F0874") : FObjectoValor.Add(CodObjecto.Text.Trim)
                    FObjecto = LoadString("F0874") & " " & CodObjecto.Text.Trim
                Else
                    CondiçãoImpObjecto += "OR {Objectos.CodObjeto} = '" & CodObjecto.Text.Trim.Replace("'", "''") & "' "
                    FObjectoParam.Add("F0874") : FObjectoValor.Add(CodObjecto.Text.Trim)
                    FObjecto += Environment.NewLine & LoadString("F0874") & " " & CodObjecto.Text.Trim
                End If
                ' The time calculation starts only on creation and only when the worker is idle.
                ' If it is already busy, no further run is queued for this object.
                Dim Cria = Me.Tag.ToString.StartsWith("Incluir")
                If Cria AndAlso Not FAguardarIndicadores.BWCalcTempos.IsBusy Then FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Builds the object's first operating record from the purchase date, the purchase reading and
    ''' the chosen responsible person, and hands it to CriarRegFunc. It runs only after BDInserir
    ''' has stored the object it refers to.
    ''' </summary>
    Public Sub IncluirRegistoFuncionamento()
        Dim Registo As New ObsaRen.Parque.RegFunc
        Registo.DataReg = DataCompra.DateValue
        Registo.CodFuncionario = RegResponsavel.CodFuncionario
        Registo.CodEspecialidade = RegResponsavel.CodEspecialidade
        ' The purchase reading becomes the total, while the initial and counter readings both
        ' start at 0.
        Registo.RegTotal = RegCompra.Text
        Registo.RegObjInicial = 0
        Registo.RegObjContador = 0
        ' The entity type and the cost-centre or client codes follow the same CenCusto.Tag rule
        ' used for the insert. The record therefore matches the object's own row, including
        ' leaving the type unset for any other Tag.
        If CenCusto.Tag = "CenCusto" Then
            Registo.TipoEntidade = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Registo.TipoEntidade = "E"
        End If
        Registo.CodObjecto = CodObjecto.Text
        Registo.CodSistema = CodSistema.Tag
        Registo.CodCenCusto = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
        Registo.CodCliente = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
        CriarRegFunc(Registo, "")
    End Sub

End Class
