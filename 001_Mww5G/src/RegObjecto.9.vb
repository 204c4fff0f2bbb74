' Saves a new object entered on the registration form and then updates the main window to show it.
' IncluirObjecto validates the form and maps every field into one parameter array. It inserts the
' row into "Objectos" and only on success runs the follow-up steps: the initial operating record,
' notes, the parent check, usage history, times, the list or tree view, the search and print
' filters and the indicator recalculation. IncluirRegistoFuncionamento is one of those steps and
' reuses the purchase, responsible and entity fields the insert has just stored.
Imports ObsaRen

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when validation and the database insert both succeed. Every later step
    ''' reads the same form controls again, so the form must not change between the insert and the
    ''' display and filter updates.
    ''' </summary>
    Public Function IncluirObjecto() As Boolean

        'Inserir na bd
        Dim FParam(97) As Functions.Param
        ' The code is trimmed before the duplicate check, so the check, the record and every step
        ' below use the same code.
        CodObjecto.Text = CodObjecto.Text.Trim
        ' When validation fails nothing is written and no shared state in Principal is touched.
        If ValidarDados() Then

            ' Fields picked from a lookup send their Tag, which holds the code. Fields typed by
            ' the user send their Text.
            FParam(0).Campo = "CodTipObj"
            FParam(0).Tipo = DbType.String
            FParam(0).Valor = CodTipoObjecto.Tag

            FParam(1).Campo = "NroSeqObj"
            FParam(1).Tipo = DbType.String
            FParam(1).Valor = CodEstrutura.Text

            FParam(2).Campo = "CodObjeto"
            FParam(2).Tipo = DbType.String
            FParam(2).Valor = CodObjecto.Text

            FParam(3).Campo = "DscObjeto"
            FParam(3).Tipo = DbType.String
            FParam(3).Valor = DscObjecto.Text

            FParam(4).Campo = "CodPaiObj"
            FParam(4).Tipo = DbType.String
            FParam(4).Valor = CodPai.Tag

            FParam(5).Campo = "CodSistem"
            FParam(5).Tipo = DbType.String
            FParam(5).Valor = CodSistema.Tag

            FParam(6).Campo = "FlgTipEnt"
            FParam(6).Tipo = DbType.String
            ' Entity type follows CenCusto.Tag: "CenCusto" gives "I" (internal) and "Cliente"
            ' gives "E".
            If CenCusto.Tag = "CenCusto" Then
                FParam(6).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                FParam(6).Valor = "E"
            End If

            FParam(7).Campo = "CodCenCst"
            FParam(7).Tipo = DbType.String
            ' Cost centre and client are exclusive. Only the one matching CenCusto.Tag gets a code
            ' and the other is sent as an empty string, so a stored row never carries both.
            FParam(7).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            FParam(8).Campo = "CodCliNte"
            FParam(8).Tipo = DbType.String
            FParam(8).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            FParam(9).Campo = "CodLocObj"
            FParam(9).Tipo = DbType.String
            FParam(9).Valor = CodLocal.Tag

            FParam(10).Campo = "CodFunCnr"
            FParam(10).Tipo = DbType.String
            FParam(10).Valor = CodResponsável.Tag

            FParam(11).Campo = "DatFunCnr"
            FParam(11).Tipo = DbType.DateTime
            FParam(11).Valor = ""
            ' With a date and an hour the value is the date text, a space, then the hour text, for
            ' example "<date> 14:30". A date without an hour is sent alone, and with no date the
            ' field stays as an empty string.
            If DataResponsável.DateValue <> "" Then
                FParam(11).Valor = DataResponsável.DateValue
                If HoraResponsável.Text <> "" Then
                    FParam(11).Valor = FParam(11).Valor & " " & HoraResponsável.Text
                End If
            End If

            FParam(12).Campo = "CodForNcd"
            FParam(12).Tipo = DbType.String
            FParam(12).Valor = CodFornecedor.Tag

            FParam(13).Campo = "DatObjeto"
            FParam(13).Tipo = DbType.DateTime
            FParam(13).Valor = DataCompra.DateValue

            FParam(14).Campo = "RegObjeto"
            FParam(14).Tipo = DbType.Double
            ' The text box contents go as entered under a Double type. Any conversion happens
            ' inside Funções.BDInserir.
            FParam(14).Valor = RegCompra.Text

            FParam(15).Campo = "AnoVdaObj"
            FParam(15).Tipo = DbType.Double
            FParam(15).Valor = AnosVida.Text

            FParam(16).Campo = "InvMtoObj"
            FParam(16).Tipo = DbType.Double
            FParam(16).Valor = ValorCompra.Text

            FParam(17).Campo = "NomDeseno"
            FParam(17).Tipo = DbType.String
            FParam(17).Valor = Figura.Text

            FParam(18).Campo = "NomDocMto"
            FParam(18).Tipo = DbType.String
            FParam(18).Valor = Ficheiro.Text

            FParam(19).Campo = "CarObj01_"
            FParam(19).Tipo = DbType.String
            ' The forty characteristic boxes map in order to CarObj01_..CarObj40_ at indices 19 to
            ' 58, so box n sits at index n + 18; Car20, for example, is FParam(38).
            FParam(19).Valor = Car01.Text

            FParam(20).Campo = "CarObj02_"
            FParam(20).Tipo = DbType.String
            FParam(20).Valor = Car02.Text

            FParam(21).Campo = "CarObj03_"
            FParam(21).Tipo = DbType.String
            FParam(21).Valor = Car03.Text

            FParam(22).Campo = "CarObj04_"
            FParam(22).Tipo = DbType.String
            FParam(22).Valor = Car04.Text

            FParam(23).Campo = "CarObj05_"
            FParam(23).Tipo = DbType.String
            FParam(23).Valor = Car05.Text

            FParam(24).Campo = "CarObj06_"
            FParam(24).Tipo = DbType.String
            FParam(24).Valor = Car06.Text

            FParam(25).Campo = "CarObj07_"
            FParam(25).Tipo = DbType.String
            FParam(25).Valor = Car07.Text

            FParam(26).Campo = "CarObj08_"
            FParam(26).Tipo = DbType.String
            FParam(26).Valor = Car08.Text

            FParam(27).Campo = "CarObj09_"
            FParam(27).Tipo = DbType.String
            FParam(27).Valor = Car09.Text

            FParam(28).Campo = "CarObj10_"
            FParam(28).Tipo = DbType.String
            FParam(28).Valor = Car10.Text

            FParam(29).Campo = "CarObj11_"
            FParam(29).Tipo = DbType.String
            FParam(29).Valor = Car11.Text

            FParam(30).Campo = "CarObj12_"
            FParam(30).Tipo = DbType.String
            FParam(30).Valor = Car12.Text

            FParam(31).Campo = "CarObj13_"
            FParam(31).Tipo = DbType.String
            FParam(31).Valor = Car13.Text

            FParam(32).Campo = "CarObj14_"
            FParam(32).Tipo = DbType.String
            FParam(32).Valor = Car14.Text

            FParam(33).Campo = "CarObj15_"
            FParam(33).Tipo = DbType.String
            FParam(33).Valor = Car15.Text

            FParam(34).Campo = "CarObj16_"
            FParam(34).Tipo = DbType.String
            FParam(34).Valor = Car16.Text

            FParam(35).Campo = "CarObj17_"
            FParam(35).Tipo = DbType.String
            FParam(35).Valor = Car17.Text

            FParam(36).Campo = "CarObj18_"
            FParam(36).Tipo = DbType.String
            FParam(36).Valor = Car18.Text

            FParam(37).Campo = "CarObj19_"
            FParam(37).Tipo = DbType.String
            FParam(37).Valor = Car19.Text

            FParam(38).Campo = "CarObj20_"
            FParam(38).Tipo = DbType.String
            FParam(38).Valor = Car20.Text


            FParam(39).Campo = "CarObj21_"
            FParam(39).Tipo = DbType.String
            FParam(39).Valor = Car21.Text

            FParam(40).Campo = "CarObj22_"
            FParam(40).Tipo = DbType.String
            FParam(40).Valor = Car22.Text

            FParam(41).Campo = "CarObj23_"
            FParam(41).Tipo = DbType.String
            FParam(41).Valor = Car23.Text

            FParam(42).Campo = "CarObj24_"
            FParam(42).Tipo = DbType.String
            FParam(42).Valor = Car24.Text

            FParam(43).Campo = "CarObj25_"
            FParam(43).Tipo = DbType.String
            FParam(43).Valor = Car25.Text

            FParam(44).Campo = "CarObj26_"
            FParam(44).Tipo = DbType.String
            FParam(44).Valor = Car26.Text

            FParam(45).Campo = "CarObj27_"
            FParam(45).Tipo = DbType.String
            FParam(45).Valor = Car27.Text

            FParam(46).Campo = "CarObj28_"
            FParam(46).Tipo = DbType.String
            FParam(46).Valor = Car28.Text

            FParam(47).Campo = "CarObj29_"
            FParam(47).Tipo = DbType.String
            FParam(47).Valor = Car29.Text

            FParam(48).Campo = "CarObj30_"
            FParam(48).Tipo = DbType.String
            FParam(48).Valor = Car30.Text

            FParam(49).Campo = "CarObj31_"
            FParam(49).Tipo = DbType.String
            FParam(49).Valor = Car31.Text

            FParam(50).Campo = "CarObj32_"
            FParam(50).Tipo = DbType.String
            FParam(50).Valor = Car32.Text

            FParam(51).Campo = "CarObj33_"
            FParam(51).Tipo = DbType.String
            FParam(51).Valor = Car33.Text

            FParam(52).Campo = "CarObj34_"
            FParam(52).Tipo = DbType.String
            FParam(52).Valor = Car34.Text

            FParam(53).Campo = "CarObj35_"
            FParam(53).Tipo = DbType.String
            FParam(53).Valor = Car35.Text

            FParam(54).Campo = "CarObj36_"
            FParam(54).Tipo = DbType.String
            FParam(54).Valor = Car36.Text

            FParam(55).Campo = "CarObj37_"
            FParam(55).Tipo = DbType.String
            FParam(55).Valor = Car37.Text

            FParam(56).Campo = "CarObj38_"
            FParam(56).Tipo = DbType.String
            FParam(56).Valor = Car38.Text

            FParam(57).Campo = "CarObj39_"
            FParam(57).Tipo = DbType.String
            FParam(57).Valor = Car39.Text

            FParam(58).Campo = "CarObj40_"
            FParam(58).Tipo = DbType.String
            FParam(58).Valor = Car40.Text

            FParam(59).Campo = "FlgIndTrq"
            FParam(59).Tipo = DbType.Boolean
            ' The flags come straight from the checkbox states, so an unchecked box is stored as
            ' False.
            FParam(59).Valor = CBTRQ.Checked

            FParam(60).Campo = "FlgIndTfc"
            FParam(60).Tipo = DbType.Boolean
            FParam(60).Valor = CBTF.Checked

            FParam(61).Campo = "ObjFunDia"
            FParam(61).Tipo = DbType.Double
            FParam(61).Valor = FMD.Text

            FParam(62).Campo = "ObjRegUnd"
            FParam(62).Tipo = DbType.String
            FParam(62).Valor = Unidade.Text

            FParam(63).Campo = "FlgCalcul"
            FParam(63).Tipo = DbType.Boolean
            FParam(63).Valor = CBCalcRegistos.Checked

            FParam(64).Campo = "FlgActivo"
            FParam(64).Tipo = DbType.Boolean
            ' The checkbox is inverted: when CBEstadoObjecto is checked the object is stored as
            ' not active. The same checked state later draws the item in gray.
            FParam(64).Valor = Not CBEstadoObjecto.Checked

            FParam(65).Campo = "DatActivo"
            FParam(65).Tipo = DbType.DateTime
            FParam(65).Valor = DataEstadoObjecto.DateValue

            FParam(66).Campo = "IndObjeto"
            FParam(66).Tipo = DbType.Boolean
            FParam(66).Valor = False

            FParam(67).Campo = "CodConObj"
            FParam(67).Tipo = DbType.String
            FParam(67).Valor = CodObjContador.Tag

            FParam(68).Campo = "FlgGartia"
            FParam(68).Tipo = DbType.Boolean
            FParam(68).Valor = CBGarantia.Checked

            FParam(69).Campo = "DatGartia"
            FParam(69).Tipo = DbType.DateTime
            FParam(69).Valor = DataGarantia.DateValue

            FParam(70).Campo = "RegGartia"
            FParam(70).Tipo = DbType.Double
            FParam(70).Valor = RegGarantia.Text

            FParam(71).Campo = "CodGartia"
            FParam(71).Tipo = DbType.String
            FParam(71).Valor = CodFornecedorGarantia.Tag

            FParam(72).Campo = "ObsGartia"
            FParam(72).Tipo = DbType.String
            FParam(72).Valor = ObsGarantia.Text

            FParam(73).Campo = "FlgContto"
            FParam(73).Tipo = DbType.Boolean
            FParam(73).Valor = CBContrato.Checked

            FParam(74).Campo = "DatIniCon"
            FParam(74).Tipo = DbType.DateTime
            FParam(74).Valor = DataContrato.DateValue

            FParam(75).Campo = "DatContto"
            FParam(75).Tipo = DbType.DateTime
            FParam(75).Valor = DataValidadeContrato.DateValue

            FParam(76).Campo = "CodContto"
            FParam(76).Tipo = DbType.String
            FParam(76).Valor = CodFornecedorManutenção.Tag

            FParam(77).Campo = "ObsContto"
            FParam(77).Tipo = DbType.String
            FParam(77).Valor = ObsManutenção.Text

            FParam(78).Campo = "CodQualde"
            FParam(78).Tipo = DbType.String
            ' The selected position of the list is stored, not its text, so reordering the list
            ' items would change the meaning of stored values. With nothing selected the index is
            ' -1.
            FParam(78).Valor = EstadoCalibração.SelectedIndex

            FParam(79).Campo = "ObjFrota_"
            FParam(79).Tipo = DbType.Boolean
            FParam(79).Valor = CBViatura.Checked

            FParam(80).Campo = "ObjEime__"
            FParam(80).Tipo = DbType.Boolean
            FParam(80).Valor = CBDMM.Checked

            FParam(81).Campo = "ObjFermta"
            FParam(81).Tipo = DbType.Boolean
            FParam(81).Valor = CBFerramenta.Checked

            FParam(82).Campo = "CodEstObj"
            FParam(82).Tipo = DbType.String
            FParam(82).Valor = CodObjecto01.Text

            FParam(83).Campo = "MatricObj"
            FParam(83).Tipo = DbType.String
            FParam(83).Valor = CodObjecto02.Text

            FParam(84).Campo = "CodEime__"
            FParam(84).Tipo = DbType.String
            FParam(84).Valor = CodObjecto03.Text

            FParam(85).Campo = "CodUsr01_"
            FParam(85).Tipo = DbType.String
            FParam(85).Valor = CodObjecto04.Text

            FParam(86).Campo = "CodUsr02_"
            FParam(86).Tipo = DbType.String
            FParam(86).Valor = CodObjecto05.Text

            FParam(87).Campo = "NroCodSel"
            FParam(87).Tipo = DbType.Double
            ' The first checked option, tested from Cod01 to Cod05, sets NroCodSel to 1–5. This
            ' records which of the five CodObjecto0n codes is the selected one.
            If Cod01.Checked Then
                FParam(87).Valor = 1
            ElseIf Cod02.Checked Then
                FParam(87).Valor = 2
            ElseIf Cod03.Checked Then
                FParam(87).Valor = 3
            ElseIf Cod04.Checked Then
                FParam(87).Valor = 4
            ElseIf Cod05.Checked Then
                FParam(87).Valor = 5
            End If

            FParam(88).Campo = "CodCriade"
            FParam(88).Tipo = DbType.Double
            ' Criticality is also stored as the list position of the selected entry.
            FParam(88).Valor = CBCriticidade.SelectedIndex

            FParam(89).Campo = "FlgMovObj"
            FParam(89).Tipo = DbType.Boolean
            FParam(89).Valor = CBHistUtilizacao.Checked

            FParam(90).Campo = "CodFmlObj"
            FParam(90).Tipo = DbType.String
            FParam(90).Valor = CodFamilia.Tag

            FParam(91).Campo = "CodCombus"
            FParam(91).Tipo = DbType.String
            FParam(91).Valor = CodCombustivel.Tag

            FParam(92).Campo = "CodCrtFro"
            FParam(92).Tipo = DbType.String
            FParam(92).Valor = CartãoFrota.Text

            FParam(93).Campo = "CodViaVrd"
            FParam(93).Tipo = DbType.String
            FParam(93).Valor = ViaVerde.Text

            ' Notes and the record date are inserted empty here. Notes are written afterwards by
            ' GravarNotas when RegAlterado is set.
            FParam(94).Campo = "ObsObjeto"
            FParam(94).Tipo = DbType.String
            FParam(94).Valor = ""

            FParam(95).Campo = "DatRegObj"
            FParam(95).Tipo = DbType.DateTime
            FParam(95).Valor = ""

            FParam(96).Campo = "CodInsFun"
            FParam(96).Tipo = DbType.String
            ' The user code "CYBEREN" is recorded as an empty inserting user; every other user
            ' code is stored as is.
            FParam(96).Valor = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")

            FParam(97).Campo = "DatInsFun"
            FParam(97).Tipo = DbType.DateTime
            ' The insertion time is taken at the moment the parameters are built, just before the
            ' insert.
            FParam(97).Valor = Now

            ' Everything below runs only after the row exists, because the operating record, the
            ' parent check and the times all refer to the new object code.
            If Funções.BDInserir("Objectos", FParam, Principal.Utilizador) Then

                ' An initial operating record needs a purchase date, a purchase reading and a
                ' responsible person, because IncluirRegistoFuncionamento takes its date, reading
                ' and employee from those fields. All three conditions are evaluated, since And
                ' does not short-circuit.
                If DataCompra.DateValue <> "" And RegCompra.Text <> "" And CodResponsável.Tag <> "" Then IncluirRegistoFuncionamento()

                'Actualiza as notas informativas
                If RegAlterado = True Then
                    ' Notes are saved only when the form has flagged that they changed.
                    GravarNotas()
                End If

                'Verificar o Pai do Objecto
                If CodPai.Tag <> "" Then
                    ' The parent check runs only for objects that have a parent code, and only
                    ' after the child row has been inserted.
                    Parque.VerificarPaiObjecto(CodObjecto.Text)
                End If

                'Verificar se tem histórico de utilização
                VerificarHistoricoUtilizacao()

                'Inclui os tempos
                If Tag.ToString.StartsWith("Incluir") Then
                    ' The form's Tag marks the mode. Times are created only in a mode whose Tag
                    ' starts with "Incluir", and the same test gates the indicator recalculation
                    ' further down.
                    Funções.CriarTempos("O", CodObjecto.Text.Trim())
                End If


                ' The new object is added to whichever view is active, "Lista" or "Arvore". With
                ' any other mode value neither view changes, but the filters below are still
                ' updated.
                If Principal.ModoVisualizacaoObjectos = "Lista" Then

                    'Incluir o objecto na Listview
                    Dim ListItemX As New ListViewItem

                    With ListItemX
                        ' The row shows code, description, responsible and entity. The entity
                        ' column uses the cost centre text when the tag is "CenCusto" and the
                        ' client text in every other case.
                        .Text = CodObjecto.Text.Trim
                        .SubItems.Add(DscObjecto.Text.Trim)
                        .SubItems.Add(If(CodResponsável.Tag <> "", RegResponsável.Texto, ""))
                        .SubItems.Add(If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto))

                        ' Icon choice: an inactive object gets image 11 in gray. Otherwise
                        ' ObjectoInd picks the pair 9/44 (False) or 10/45 (True), and ObjectoManut
                        ' picks the second image of the pair. For example, ObjectoInd True and
                        ' ObjectoManut False give image 10.
                        If CBEstadoObjecto.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11

                        ElseIf ObjectoInd = False Then

                            .ForeColor = System.Drawing.SystemColors.WindowText
                            If ObjectoManut Then
                                .ImageIndex = 44
                            Else
                                .ImageIndex = 9
                            End If
                        Else
                            .ForeColor = System.Drawing.SystemColors.WindowText
                            If ObjectoManut Then
                                .ImageIndex = 45
                            Else
                                .ImageIndex = 10
                            End If
                        End If
                    End With

                    ' Items.Add returns the item it inserted. Selecting it, focusing it and
                    ' calling EnsureVisible scroll the list to the new object.
                    ListItemX = Principal.ListView.Items.Add(ListItemX)

                    If ListItemX IsNot Nothing Then
                        'Selecciona o Novo item
                        ListItemX.Selected = True
                        ListItemX.Focused = True
                        ListItemX.EnsureVisible()
                    End If

                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                    'Incluir o objecto na arvore
                    Dim NoObjectoX As New TreeNode
                    With NoObjectoX
                        ' The node Tag holds the bare code so it can be compared with CodPai.Tag
                        ' and found by Parque.LocalizarPaiObjeto. The visible text is "code -
                        ' description".
                        .Tag = CodObjecto.Text.Trim()
                        .Text = CodObjecto.Text.Trim() & " - " & DscObjecto.Text.Trim()

                        ' Same icon rules as the list view. SelectedImageIndex is set to match so
                        ' the icon does not change when the node is selected.
                        If CBEstadoObjecto.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11
                            .SelectedImageIndex = 11
                        ElseIf ObjectoInd = False Then
                            .ForeColor = System.Drawing.SystemColors.WindowText
                            If ObjectoManut Then
                                .ImageIndex = 44
                                .SelectedImageIndex = 44
                            Else
                                .ImageIndex = 9
                                .SelectedImageIndex = 9
                            End If
                        Else
                            .ForeColor = System.Drawing.SystemColors.WindowText
                            If ObjectoManut Then
                                .ImageIndex = 45
                                .SelectedImageIndex = 45
                            Else
                                .ImageIndex = 10
                                .SelectedImageIndex = 10
                            End If
                        End If
                    End With

                    ' Objects without a parent go directly under the root node, Nodes(0).
                    If CodPai.Tag <> "" Then
                        'Verifica se aquela posição é que queremos
                        If Principal.TVObj.SelectedNode IsNot Nothing AndAlso Principal.TVObj.SelectedNode.Tag = CodPai.Tag Then
                            Principal.TVObj.SelectedNode.Nodes.Add(NoObjectoX)
                            Principal.TVObj.SelectedNode.Expand()
                        Else
                            ' procurar a posição correcta e inserir o objecto
                            Dim NoPaiX As TreeNode = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), CodPai.Tag)
                            If NoPaiX IsNot Nothing Then
                                NoPaiX.Nodes.Add(NoObjectoX)
                                NoPaiX.Expand()
                            End If
                        End If
                    Else
                        ' Sort runs after every insert so the new node takes its ordered place
                        ' among its siblings.
                        Principal.TVObj.Nodes(0).Nodes.Add(NoObjectoX)
                        Principal.TVObj.Nodes(0).Expand()
                    End If

                    'Ordenar os objectos na Arvore
                    Principal.TVObj.Sort()

                End If

                'Actualiza a condição de procura
                Dim CodObjectoLiteral As String = CodObjecto.Text.Trim.Replace("'", "''")
                ' Single quotes in the code are doubled, so O'1 becomes O''1, which keeps the SQL
                ' literal closed. The first object starts the condition from the login filter with
                ' AND, and each later one appends an OR. After inserting A and B the condition
                ' ends "AND Objectos.CodObjeto = 'A' OR Objectos.CodObjeto = 'B' ". The trailing
                ' space lets the next clause be joined on.
                If Principal.CondiçãoObjecto = "" Then
                    Principal.CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(False) & "AND Objectos.CodObjeto = '" & CodObjectoLiteral & "' "
                Else
                    Principal.CondiçãoObjecto += "OR Objectos.CodObjeto = '" & CodObjectoLiteral & "' "
                End If

                ' The print condition grows the same way but uses the brace field syntax
                ' {Objectos.CodObjeto}. FObjectoParam and FObjectoValor receive one entry each per
                ' object, so they stay the same length.
                If Principal.CondiçãoImpObjecto = "" Then
                    Principal.CondiçãoImpObjecto = "AND {Objectos.CodObjeto} = '" & CodObjectoLiteral & "' "

                    Principal.FObjectoParam.Add("F0874")
                    Principal.FObjectoValor.Add(CodObjecto.Text.Trim)
                    ' FObjecto is the readable filter description. Each code is written as the
                    ' "F0874" label followed by the code, and later codes go on new lines.
                    Principal.FObjecto = Funções.LoadString("F0874") & " " & CodObjecto.Text.Trim
                Else
                    Principal.CondiçãoImpObjecto += "OR {Objectos.CodObjeto} = '" & CodObjectoLiteral & "' "

                    Principal.FObjectoParam.Add("F0874")
                    Principal.FObjectoValor.Add(CodObjecto.Text.Trim)
                    Principal.FObjecto += Environment.NewLine & Funções.LoadString("F0874") & " " & CodObjecto.Text.Trim
                End If

                ' The background recalculation starts only when the worker is idle, because
                ' calling RunWorkerAsync on a busy BackgroundWorker throws
                ' InvalidOperationException. An insert made while a run is in progress does not
                ' queue another one.
                If Tag.ToString.StartsWith("Incluir") Then

                    'Recalcular os indicadores
                    If Principal.FAguardarIndicadores.BWCalcTempos.IsBusy = False Then Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()

                End If

                IncluirObjecto = True

            Else
                ' The insert failed, so none of the follow-up steps ran.
                IncluirObjecto = False
            End If
        Else
            IncluirObjecto = False
        End If
    End Function

    ''' <summary>
    ''' Creates the object's first operating record from the purchase data already on the form.
    ''' IncluirObjecto calls it only after a successful insert and only when the purchase date,
    ''' purchase reading and responsible are filled in.
    ''' </summary>
    Public Sub IncluirRegistoFuncionamento()
        Dim RegF As New Parque.RegFunc
        ' The purchase date and purchase reading become the record's date and total reading.
        RegF.DataReg = DataCompra.DateValue
        ' Employee and specialty come from the selected responsible, which is why the caller
        ' requires CodResponsável.Tag to be set.
        RegF.CodFuncionario = RegResponsável.CodFuncionario
        RegF.CodEspecialidade = RegResponsável.CodEspecialidade
        RegF.RegTotal = RegCompra.Text
        ' The initial and counter readings start at zero. The purchase reading is carried only in
        ' RegTotal.
        RegF.RegObjInicial = 0
        RegF.RegObjContador = 0
        ' Entity type and the exclusive cost centre or client code follow the same CenCusto.Tag
        ' rules used for the inserted row, so the record and the object agree.
        If CenCusto.Tag = "CenCusto" Then
            RegF.TipoEntidade = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            RegF.TipoEntidade = "E"
        End If
        RegF.CodObjecto = CodObjecto.Text
        RegF.CodSistema = CodSistema.Tag
        RegF.CodCenCusto = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
        RegF.CodCliente = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
        ' The record is handed to Parque.CriarRegFunc, with an empty string as the second
        ' argument.
        Parque.CriarRegFunc(RegF, "")
    End Sub

End Class
