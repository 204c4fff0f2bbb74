' Creates one new work-order row in the Calibra table from this form's inputs and a loaded FMP
' record, then shows it in the list for the current module. The programmed duration comes from the
' form's start and end fields. RegObjecto is loaded from the login entity and the FMP from the
' object tag and next-FMP code. Only an active FMP leads to an insert, built from 41
' field/type/value parameters. Scheduled dates come from FichaOT after Funções.CalcularDataOT, and
' the icon colour from Trabalhos.VerificarOTAlarme. After a successful insert, the code links the
' row, logs it, clears a pending programmed motive, and updates shared list views and filter
' strings on Principal and OT.
Imports GalteTra
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    'OT

    Public Sub CriarNovaOTRNC()

        ' Holds only the sequence part returned by CalcularCódigoOT until the insert succeeds; the
        ' type prefix is added later, before the code is used for linking, logging and the lists.
        Dim CodOT As String = String.Empty
        ' Stays Zero when either start or end date/time text fails IsDate; Zero means the
        ' form-duration branch for DatPrfClb is skipped. It is reused later for the limit-date
        ' offset.
        Dim TmpFim As TimeSpan = TimeSpan.Zero
        ' Defaults to green until VerificarOTAlarme returns the alarm colour for the new order.
        Dim vCor As Color = Color.Green
        Dim RegFichaFMP As New Functions.FMP

        With Me
            ' Upper bound 40 gives 41 slots; every index from 0 to 40 gets a Campo and Tipo below
            ' before the array is passed to BDInserir.
            Dim IdxParam(40) As Functions.Param
            ' Single-parameter array for the follow-up update that points an existing row at the
            ' new order.
            Dim IdxParamOT(0) As Functions.Param

            ' Each date is built from date text plus a space plus time text. For example, start
            ' 10:00 and end 12:30 on the same day give TmpFim of 2 hours 30 minutes.
            If IsDate(.DataProgramado.DateValue & " " & .HoraProgramado.Text) And
                    IsDate(.DataProgFim.DateValue & " " & .HoraProgFim.Text) Then
                'Calcule a duração da tarefa
                TmpFim =
                    CDate(.DataProgFim.DateValue & " " & .HoraProgFim.Text) -
                    CDate(.DataProgramado.DateValue & " " & .HoraProgramado.Text)
            End If

            'Carregar a entidade do register centros de custo com o preencimento do cliente no codigo da linha de login da aplicação
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                ' Order of precedence: a cost-centre login with a code loads the object as "I", a
                ' client login with a code loads it as "E", and anything else loads it from the
                ' current user.
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            Else
                If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    ' Fallback when the login entity tag is neither case or its code is empty.
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If

            ' The system code is copied from the freshly loaded object, so it must follow the load
            ' above.
            .RegSistema.CodSistema = .RegObjecto.CodSistema

            ' Only "I" or "E" changes the cost-centre and client codes, and it clears the other
            ' one; any other entity type leaves both as they were.
            If .RegObjecto.TipoEntidade = "I" Then
                .RegCentroCusto.CodCenCusto = .RegObjecto.CodCenCusto
                .RegCliente.CodCliente = ""
            ElseIf .RegObjecto.TipoEntidade = "E" Then
                .RegCentroCusto.CodCenCusto = ""
                .RegCliente.CodCliente = .RegObjecto.CodCliente
            End If

            'Carregar dados da FMP

            RegFichaFMP.CodObjecto = .CodObjecto.Tag
            ' The FMP to load is keyed by the object tag and the next-FMP text on the form.
            RegFichaFMP.CodFMP = .ProximaFMP.Text

            Funções.CarregarFMP(RegFichaFMP)

            ' When the FMP is inactive nothing is inserted, no list is touched, and the method
            ' ends without any message.
            If RegFichaFMP.Activo Then  'Só insere a OT se esta e estiver assinalada como sendo activa

                'Calcula o Numero total de OT's existentes no programa
                CodOT = Funções.CalcularCódigoOT(.CBCodTipoOT.Text)

                'Prepara a Instrução de Inserção de Dados na BD

                IdxParam(0).Campo = "UltOrdClb"
                IdxParam(0).Tipo = DbType.Double
                ' The numeric sequence is stored here typed as Double, while the composed code
                ' goes in CodOrdClb.
                IdxParam(0).Valor = CodOT

                IdxParam(1).Campo = "CodOrdClb"
                IdxParam(1).Tipo = DbType.String
                ' Example: type "MP" and sequence "125" give "MP-125"; an empty type gives just
                ' "125". The same composition is rebuilt once the insert succeeds.
                IdxParam(1).Valor = If(Not String.IsNullOrEmpty(.CBCodTipoOT.Text), .CBCodTipoOT.Text & "-" & CodOT, CodOT)
                IdxParam(2).Campo = "CodTipClb"
                IdxParam(2).Tipo = DbType.String
                IdxParam(2).Valor = .CBCodTipoOT.Text
                IdxParam(3).Campo = "DscOrdClb"
                IdxParam(3).Tipo = DbType.String
                IdxParam(3).Valor = RegFichaFMP.DscFMP
                IdxParam(4).Campo = "StaOrdClb"
                IdxParam(4).Tipo = DbType.String
                ' New orders always start in state "PR", matching the Estado and list tags set
                ' later.
                IdxParam(4).Valor = "PR"
                IdxParam(5).Campo = "FlgTipEnt"
                IdxParam(5).Tipo = DbType.String
                ' The entity flag follows the CenCusto control's tag, not RegObjecto.TipoEntidade;
                ' any tag other than the two known values falls back to "I".
                If .CenCusto.Tag = "CenCusto" Then
                    IdxParam(5).Valor = "I"     'Preenche o tipo de entidade
                ElseIf .CenCusto.Tag = "Cliente" Then
                    IdxParam(5).Valor = "E"
                Else
                    IdxParam(5).Valor = "I"
                End If
                IdxParam(6).Campo = "CodObjeto"
                IdxParam(6).Tipo = DbType.String
                IdxParam(6).Valor = .CodObjecto.Tag
                IdxParam(7).Campo = "CodSistem"
                IdxParam(7).Tipo = DbType.String
                IdxParam(7).Valor = .CodSistema.Tag
                IdxParam(8).Campo = "CodCenCst"
                IdxParam(8).Tipo = DbType.String
                ' Cost-centre and client code depend on the same tag, so at most one of them is
                ' non-empty; a tag matching neither leaves both empty.
                IdxParam(8).Valor = If(.CenCusto.Tag = "CenCusto", .RegCentroCusto.CodCenCusto, "")
                IdxParam(9).Campo = "CodCliNte"
                IdxParam(9).Tipo = DbType.String
                IdxParam(9).Valor = If(.CenCusto.Tag = "Cliente", .RegCliente.CodCliente, "")
                IdxParam(10).Campo = "CodTipTrb"
                IdxParam(10).Tipo = DbType.String
                IdxParam(10).Valor = RegFichaFMP.CodTipoTrabalho
                IdxParam(11).Campo = "CodFicha_"
                IdxParam(11).Tipo = DbType.String
                IdxParam(11).Valor = RegFichaFMP.CodFMP
                IdxParam(12).Campo = "Tempo_Clb"
                IdxParam(12).Tipo = DbType.Double
                ' -1 is the FMP's marker for no value; here it becomes 0 hours.
                IdxParam(12).Valor = If(RegFichaFMP.TDM <> -1.0, RegFichaFMP.TDM, 0.0)
                IdxParam(13).Campo = "CriOrdClb"
                IdxParam(13).Tipo = DbType.Double
                ' Urgency is stored as the combo's selected position, not its text.
                IdxParam(13).Valor = .CBUrgencia.SelectedIndex
                IdxParam(14).Campo = "NroPrdClb"
                IdxParam(14).Tipo = DbType.Double
                ' As with TDM, -1 marks no value, but here it is replaced by an empty string
                ' instead of zero.
                IdxParam(14).Valor = If(RegFichaFMP.Calendário <> -1, RegFichaFMP.Calendário, "")
                IdxParam(15).Campo = "PrdOrdClb"
                IdxParam(15).Tipo = DbType.Double
                IdxParam(15).Valor = RegFichaFMP.UndCalendário
                IdxParam(16).Campo = "NroPrdReg"
                IdxParam(16).Tipo = DbType.Double
                IdxParam(16).Valor = If(RegFichaFMP.Registos <> -1, RegFichaFMP.Registos, "")
                IdxParam(17).Campo = "FlgDatFix"
                IdxParam(17).Tipo = DbType.Boolean
                IdxParam(17).Valor = .DataFixa.Checked
                IdxParam(18).Campo = "FlgRegFix"
                IdxParam(18).Tipo = DbType.Boolean
                IdxParam(18).Valor = .RegistoFixo.Checked
                IdxParam(19).Campo = "CodFicPrx"
                IdxParam(19).Tipo = DbType.String
                IdxParam(19).Valor = RegFichaFMP.PróximaFMP
                IdxParam(20).Campo = "UltCodCon"
                IdxParam(20).Tipo = DbType.Double
                ' Stores the contract's internal code when VerificarObjetoContrato returns True,
                ' otherwise -1.
                IdxParam(20).Valor = If(VerificarObjetoContrato(), RegContrato.CodIntContrato, -1)
                IdxParam(21).Campo = "FlgIntExt"
                IdxParam(21).Tipo = DbType.Boolean
                IdxParam(21).Valor = .Interno.Checked
                IdxParam(22).Campo = "CodEspCld"
                IdxParam(22).Tipo = DbType.String
                ' The Interno and Externo checkboxes decide whether a specialty or a supplier is
                ' stored; each field is blank unless its own box is checked.
                IdxParam(22).Valor = If(.Interno.Checked, RegEspecialidade.CodEspecialidade, "")
                IdxParam(23).Campo = "CodForNcd"
                IdxParam(23).Tipo = DbType.String
                IdxParam(23).Valor = If(.Externo.Checked, RegFornecedor.CodFornecedor, "")
                IdxParam(24).Campo = "CodFunCnr"
                IdxParam(24).Tipo = DbType.String
                ' A responsible person is stored only when AssumirResponsavel is on, the combo is
                ' a drop-down list and something past its first entry is selected. ListaResp is
                ' indexed one lower, so SelectedIndex 3 reads ListaResp(2) and index 0 stores
                ' blank.
                IdxParam(24).Valor = If(OTParam.AssumirResponsavel AndAlso .CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList AndAlso .CBResponsavel.SelectedIndex > 0, ListaResp(.CBResponsavel.SelectedIndex - 1).CodFuncionario, "")
                IdxParam(25).Campo = "DatUltClb"
                IdxParam(25).Tipo = DbType.DateTime
                IdxParam(25).Valor = CDate(.DataProgramado.DateValue & " " & .HoraProgramado.Text)
                ' FichaOT gets the last date, last register and DataAlterada = False before
                ' CalcularDataOT runs; the slots after the call read the results back from
                ' FichaOT.
                FichaOT.DataUltima = CDate(.DataProgramado.DateValue & " " & .HoraProgramado.Text)
                IdxParam(26).Campo = "RegUltClb"
                IdxParam(26).Tipo = DbType.Double
                ' Non-numeric register text is stored as 0.
                IdxParam(26).Valor = If(IsNumeric(.RegProgramado.Text), CInt(.RegProgramado.Text), 0)
                FichaOT.UltimoRegisto = If(IsNumeric(.RegProgramado.Text), CInt(.RegProgramado.Text), 0.0)
                FichaOT.DataAlterada = False
                Funções.CalcularDataOT(FichaOT)
                IdxParam(27).Campo = "DatProClb"
                IdxParam(27).Tipo = DbType.DateTime
                IdxParam(27).Valor = FichaOT.DataProgramada
                IdxParam(28).Campo = "RegProClb"
                IdxParam(28).Tipo = DbType.Double
                IdxParam(28).Valor = FichaOT.RegistoProgramado
                IdxParam(29).Campo = "DatPrfClb"
                IdxParam(29).Tipo = DbType.DateTime
                ' DatPrfClb defaults to the computed programmed date. An FMP TDM in hours takes
                ' precedence over the form duration, so 10:00 plus a TDM of 1.5 gives 11:30.
                ' Date.MaxValue is left unchanged, and any exception from the addition falls back
                ' to the programmed date.
                IdxParam(29).Valor = FichaOT.DataProgramada
                If RegFichaFMP.TDM <> -1.0 Then ' Se a data prevista de fim da OT está indicada na tabela da FMP
                    Try
                        If FichaOT.DataProgramada <> Date.MaxValue Then IdxParam(29).Valor = FichaOT.DataProgramada.AddHours(RegFichaFMP.TDM)
                    Catch ex As Exception
                        IdxParam(29).Valor = FichaOT.DataProgramada
                    End Try
                ElseIf Not TmpFim = TimeSpan.Zero Then ' Para as OT's que são criadas a partir da barra temporal
                    Try
                        If FichaOT.DataProgramada <> Date.MaxValue Then IdxParam(29).Valor = FichaOT.DataProgramada.Add(TmpFim)
                    Catch ex As Exception
                        IdxParam(29).Valor = FichaOT.DataProgramada
                    End Try
                End If
                IdxParam(30).Campo = "DatProCld"
                IdxParam(30).Tipo = DbType.DateTime
                IdxParam(30).Valor = FichaOT.DataProgramadaCalendario
                IdxParam(31).Campo = "DatProReg"
                IdxParam(31).Tipo = DbType.DateTime
                IdxParam(31).Valor = FichaOT.DataProgramadaRegisto
                IdxParam(32).Campo = "RegProReg"
                IdxParam(32).Tipo = DbType.Double
                IdxParam(32).Valor = FichaOT.RegistoRegisto
                IdxParam(33).Campo = "FlgDatClb"
                IdxParam(33).Tipo = DbType.Boolean
                IdxParam(33).Valor = False
                IdxParam(34).Campo = "DatLimExe"
                IdxParam(34).Tipo = DbType.DateTime
                ' The limit is kept as an offset from the form's start, applied to the computed
                ' programmed date. A limit 48 hours after the form start yields DataProgramada
                ' plus 48 hours. A limit before the start, or unparsable text, stores an empty
                ' string.
                If IsDate(.DataLimite.DateValue & " " & .HoraLimite.Text) Then
                    ' Se a data limite por execução da OT for maior que a data prevista de execução
                    If CDate(.DataLimite.DateValue & " " & .HoraLimite.Text) >=
                            CDate(.DataProgramado.DateValue & " " & .HoraProgramado.Text) Then
                        Try
                            'Calcule a duração da tarefa
                            TmpFim =
                                CDate(.DataLimite.DateValue & " " & .HoraLimite.Text) -
                                CDate(.DataProgramado.DateValue & " " & .HoraProgramado.Text)
                            IdxParam(34).Valor = FichaOT.DataProgramada.Add(TmpFim)
                        Catch ex As Exception
                            IdxParam(34).Valor = FichaOT.DataProgramada
                        End Try
                    Else
                        IdxParam(34).Valor = ""
                    End If
                Else
                    IdxParam(34).Valor = ""
                End If
                IdxParam(35).Campo = "TxtOrdClb"
                IdxParam(35).Tipo = DbType.String
                IdxParam(35).Valor = RegFichaFMP.Tarefas
                IdxParam(36).Campo = "TxtTarefa"
                IdxParam(36).Tipo = DbType.String
                IdxParam(36).Valor = RegFichaFMP.TarefasPrep
                IdxParam(37).Campo = "ObsOrdClb"
                IdxParam(37).Tipo = DbType.String
                IdxParam(37).Valor = ""

                ' CodProFun
                IdxParam(38).Campo = "CodProFun"
                IdxParam(38).Tipo = DbType.String
                ' The creating user and the current time are recorded as the creator fields.
                IdxParam(38).Valor = Principal.Utilizador.CodFuncionario

                ' DatProFun
                IdxParam(39).Campo = "DatProFun"
                IdxParam(39).Tipo = DbType.DateTime
                IdxParam(39).Valor = Now

                ' Sistematica and FMD are set on FichaOT before the alarm check, which receives
                ' the whole FichaOT.
                FichaOT.Sistematica = True
                FichaOT.FMD = .RegObjecto.FMD
                vCor = Trabalhos.VerificarOTAlarme(Propriedades.OTAlarmes, FichaOT)
                IdxParam(40).Campo = "ImgOrdClb"
                IdxParam(40).Tipo = DbType.Double
                ' Colour maps to codes 0 to 3 for storage; the same colour maps to different image
                ' indices in each list below.
                If vCor = Color.Green Then
                    IdxParam(40).Valor = 0
                ElseIf vCor = Color.Yellow Then
                    IdxParam(40).Valor = 1
                ElseIf vCor = Color.Orange Then
                    IdxParam(40).Valor = 2
                ElseIf vCor = Color.Red Then
                    IdxParam(40).Valor = 3
                End If

                'Insere uma OT na tabela das tarefas de acordo com os dados fornecidos anteriormente
                If Funções.BDInserir("Calibra", IdxParam, Principal.Utilizador) Then

                    ' From here on CodOT is the full code, for example "MP-125".
                    CodOT = CStr(If(Not String.IsNullOrEmpty(.CBCodTipoOT.Text), .CBCodTipoOT.Text & "-", "")) & CodOT

                    'Actualiza a OT criada com a próxima OT-> de si própria conforme o plano previsional aí inserido
                    Trabalhos.GravarOT(CodOT, RegFichaFMP.CodIntFMP)

                    'Actualiza o código da sua própria OT
                    IdxParamOT(0).Campo = "CodOrdNxt"
                    IdxParamOT(0).Tipo = DbType.String
                    IdxParamOT(0).Valor = CodOT
                    ' Sets CodOrdNxt on the row whose CodOrdClb equals the tag of the form's CodOT
                    ' control, so that row points forward to the order just inserted.
                    Funções.BDActualizar("Calibra", IdxParamOT, "CodOrdClb = '" & Funções.FixString(.CodOT.Tag) & "'", Principal.Utilizador)

                    'Regista no LOG
                    Trabalhos.LogOT(CodOT, Now, "I", Principal.Utilizador.CodFuncionario)

                    ' Stays at the default date unless a programmed motive was pending; the flag
                    ' is cleared so the motive is consumed only once.
                    Dim DataMotProgramado As Date

                    If RegMotProgramado Then
                        DataMotProgramado = DatMotProgramado
                        RegMotProgramado = False
                    End If

                    'Apaga o Motivo Programado
                    If DataMotProgramado <> Nothing Then
                        ' DatMotProgramado is reassigned immediately before ApagarMotProgramado is
                        ' called.
                        DatMotProgramado = DataMotProgramado
                        ApagarMotProgramado()
                    End If

                    ' The form's tag decides which list gets the new order: these three tags
                    ' follow the current module, while the two calendar tags further down always
                    ' use the Trabalhos list.
                    If .Tag = "AbrirOT" Or .Tag = "IncluirOT" Or .Tag = "RepetirOT" Then
                        ' In the Parque module a ListViewItem is added with sub-items in fixed
                        ' column order: code, description, entity, interventor, status text,
                        ' programmed date and two blank columns.
                        If Principal.Modulo = "Parque" Then
                            'Adiciona os dados na listview da ordem de trabalho
                            Dim LstTrab As New ListViewItem With {.Tag = "PR",
                                    .Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")}
                            With LstTrab
                                .SubItems.Add(CodOT)
                                .SubItems.Add(RegFichaFMP.DscFMP)

                                .SubItems.Add(If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto))
                                ' The interventor column is filled only when a specialty tag
                                ' exists; the Interno box then chooses the specialty or supplier
                                ' text.
                                If Not String.IsNullOrEmpty(CodEspecialidade.Tag) AndAlso CodEspecialidade.Tag <> "" Then
                                    .SubItems.Add(If(Interno.Checked, RegEspecialidade.Texto, RegFornecedor.Texto))
                                Else
                                    .SubItems.Add("")
                                End If
                                .SubItems.Add(Funções.LoadString("F0417"))
                                .SubItems.Add(If(IsDate(FichaOT.DataProgramada), FichaOT.DataProgramada.ToString(Propriedades.DateFormat), ""))
                                .SubItems.Add("")
                                .SubItems.Add("")

                                'Atribui o icone de acordo com a OT em questão
                                If vCor = Color.Green Then LstTrab.ImageIndex = 0 Else If vCor = Color.Yellow Then LstTrab.ImageIndex = 1 Else If vCor = Color.Orange Then LstTrab.ImageIndex = 8 Else If vCor = Color.Red Then LstTrab.ImageIndex = 2

                            End With

                            OT.ListView.Items.Add(LstTrab)

                            'Condição para obter a impressão da OT
                            OT.CondImprimir = OT.CondImprimir & (If(OT.CondImprimir = "", "AND ", "OR ")) & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT) & "' "

                        End If
                        'Actualiza os dados relativamente a Ordem de Trabalho
                        If Principal.Modulo = "Trabalhos" Then
                            ' In the Trabalhos module the order becomes a PrincipalOTObjListView
                            ' row. CodObjeto and Entidade both start as the object text, or blank
                            ' when there is no object tag.
                            Dim RegObjOrd As New PrincipalOTObjListView With {
                                .Codigo = CodOT,
                                .Descricao = RegFichaFMP.DscFMP,
                                .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, ""),
                                .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                            }

                            If .CenCusto.Tag = "CenCusto" Then
                                RegObjOrd.CodCentroCusto = RegCentroCusto.Texto
                                ' Entidade gains the cost-centre or client text after " / ", for
                                ' example "Object / Centre", or just the centre text when it
                                ' started empty.
                                RegObjOrd.Entidade &= If(Not String.IsNullOrEmpty(RegObjOrd.Entidade), " / ", "") & RegObjOrd.CodCentroCusto
                            Else
                                RegObjOrd.CodCliente = RegCliente.Texto
                                RegObjOrd.Entidade &= If(Not String.IsNullOrEmpty(RegObjOrd.Entidade), " / ", "") & RegObjOrd.CodCliente
                            End If

                            RegObjOrd.CodEspecialidade = If(.Interno.Checked, RegEspecialidade.Texto, "")
                            RegObjOrd.CodFornecedor = If(.Externo.Checked, RegFornecedor.Texto, "")

                            ' Atribui o interventor
                            RegObjOrd.Interventor = If(.Interno.Checked, RegObjOrd.CodEspecialidade, RegObjOrd.CodFornecedor)
                            ' The responsible text uses the same three conditions and
                            ' offset-by-one lookup as the stored CodFunCnr.
                            RegObjOrd.CodResponsavel = If(OTParam.AssumirResponsavel AndAlso .CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList AndAlso .CBResponsavel.SelectedIndex > 0, ListaResp(.CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                            ' Actualiza o responsável para o intevencionista
                            If OTParam.AssumirResponsavel AndAlso .CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList AndAlso .CBResponsavel.SelectedIndex > 0 Then
                                ' The responsible name is appended to the interventor with " / "
                                ' only when a responsible was chosen.
                                RegObjOrd.Interventor &= If(Not String.IsNullOrEmpty(RegObjOrd.Interventor), " / ", "") & RegObjOrd.CodResponsavel
                            End If

                            RegObjOrd.Estado = "PR"
                            RegObjOrd.EstadoOT = Funções.LoadString("F0417")
                            RegObjOrd.DataProgramado = If(IsDate(FichaOT.DataProgramada), FichaOT.DataProgramada, Nothing)
                            ' A programmed register of 0 is shown as empty rather than zero.
                            RegObjOrd.RegProgramado = If(FichaOT.RegistoProgramado = 0, Nothing, New Double?(FichaOT.RegistoProgramado))
                            RegObjOrd.DataInicio = Nothing
                            RegObjOrd.DataFim = Nothing
                            ' Keeps the programmed-orders counter in step with each row added to
                            ' the shared list.
                            Principal.NroOTS.Programados += 1

                            RegObjOrd.Cor = SystemColors.WindowText
                            ' This list uses image indices 12, 13, 46 and 14 for green, yellow,
                            ' orange and red.
                            If vCor = Color.Green Then RegObjOrd.Imagem = 12 Else If vCor = Color.Yellow Then RegObjOrd.Imagem = 13 Else If vCor = Color.Orange Then RegObjOrd.Imagem = 46 Else If vCor = Color.Red Then RegObjOrd.Imagem = 14
                            Principal.LVOTS.Add(RegObjOrd)

                            ' The same object goes into both the LVOTS collection and the object
                            ' list view.
                            Principal.ListViewObj.AddObject(RegObjOrd)

                            ' Condição para reportar uma OT quando faz uma abertura em série de OT's
                            Principal.CondAbrirOT &= (If(Principal.CondAbrirOT = "", "AND ", "OR ")) & "Calibra.CodOrdClb = '" & CodOT & "' "

                            ' Condição para obter a impressão da OT ou para abertura das OT's em trabalhos
                            Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & (If(Principal.CondiçãoImpOT = "", "AND ", "OR ")) & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT) & "' "

                        End If
                    End If

                    ' Calendar-opened orders build the same Trabalhos-list entry without checking
                    ' Principal.Modulo.
                    If .Tag = "AbrirOTCalendário" Or .Tag = "IncluirOTCalendário" Then
                        'Actualiza os dados relativamente a Ordem de Trabalho
                        Dim RegObjOrd As New PrincipalOTObjListView With {
                            .Codigo = CodOT,
                            .Descricao = RegFichaFMP.DscFMP,
                            .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, ""),
                            .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                        }

                        If .CenCusto.Tag = "CenCusto" Then
                            RegObjOrd.CodCentroCusto = RegCentroCusto.Texto
                            RegObjOrd.Entidade &= If(Not String.IsNullOrEmpty(RegObjOrd.Entidade), " / ", "") & RegObjOrd.CodCentroCusto
                        Else
                            RegObjOrd.CodCliente = RegCliente.Texto
                            RegObjOrd.Entidade &= If(Not String.IsNullOrEmpty(RegObjOrd.Entidade), " / ", "") & RegObjOrd.CodCliente
                        End If

                        RegObjOrd.CodEspecialidade = If(.Interno.Checked, RegEspecialidade.Texto, "")
                        RegObjOrd.CodFornecedor = If(.Externo.Checked, RegFornecedor.Texto, "")

                        ' Atribui o interventor
                        RegObjOrd.Interventor = If(.Interno.Checked, RegObjOrd.CodEspecialidade, RegObjOrd.CodFornecedor)
                        ' Same responsible lookup as in the module branch: position 0 or other
                        ' combo states give an empty name.
                        RegObjOrd.CodResponsavel = If(OTParam.AssumirResponsavel AndAlso .CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList AndAlso .CBResponsavel.SelectedIndex > 0, ListaResp(.CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                        ' Actualiza o responsável para o intevencionista
                        If OTParam.AssumirResponsavel AndAlso .CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList AndAlso .CBResponsavel.SelectedIndex > 0 Then
                            RegObjOrd.Interventor &= If(Not String.IsNullOrEmpty(RegObjOrd.Interventor), " / ", "") & RegObjOrd.CodResponsavel
                        End If

                        RegObjOrd.Estado = "PR"
                        RegObjOrd.EstadoOT = Funções.LoadString("F0417")
                        RegObjOrd.DataProgramado = If(IsDate(FichaOT.DataProgramada), FichaOT.DataProgramada, Nothing)
                        RegObjOrd.RegProgramado = If(FichaOT.RegistoProgramado = 0, Nothing, New Double?(FichaOT.RegistoProgramado))
                        RegObjOrd.DataInicio = Nothing
                        RegObjOrd.DataFim = Nothing
                        ' Counter, list collections and both condition strings are updated exactly
                        ' as in the Trabalhos branch.
                        Principal.NroOTS.Programados += 1

                        RegObjOrd.Cor = SystemColors.WindowText
                        If vCor = Color.Green Then RegObjOrd.Imagem = 12 Else If vCor = Color.Yellow Then RegObjOrd.Imagem = 13 Else If vCor = Color.Orange Then RegObjOrd.Imagem = 46 Else If vCor = Color.Red Then RegObjOrd.Imagem = 14
                        Principal.LVOTS.Add(RegObjOrd)

                        Principal.ListViewObj.AddObject(RegObjOrd)

                        ' Condição para reportar uma OT quando faz uma abertura em série de OT's
                        Principal.CondAbrirOT &= (If(Principal.CondAbrirOT = "", "AND ", "OR ")) & "Calibra.CodOrdClb = '" & CodOT & "' "

                        ' Condição para obter a impressão da OT ou para abertura das OT's em trabalhos
                        Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & (If(Principal.CondiçãoImpOT = "", "AND ", "OR ")) & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT) & "' "

                    End If

                End If

            End If

        End With

    End Sub

End Class
