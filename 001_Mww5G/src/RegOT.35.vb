' Creates the next OT after the current one is finished, but only for a systematic job type. It
' loads the object and the FMP record named in ProximaFMP, then builds a 41-entry field list and
' inserts it as one row of the Calibra table. To set the schedule, it copies the finished OT's
' last date and reading into FichaOT, may refresh the periodicity from the form, and lets
' Funções.CalcularDataOT derive the new programmed dates. After a successful insert it saves the
' OT, attaches any pending preparation notes and links the finished OT to the new code. It then
' logs the creation and adds a row to the list chosen by the form's Tag and the active module.
Imports Mww5G.Funções

Imports System.Data.SqlClient
Imports ObsaRen
Imports ObsaRen.App
Imports ObsaRen.Main
Imports ObsaRen.Error
Imports ObsaRen.Functions
Imports ObsaRen.Trabalhos
Imports GalteTra

Partial Public Class RegOT
	Inherits Form

    Public Sub CriarNovaOT()

        ' CodigoOT first holds the bare number from CalcularCódigoOT and gets the type prefix only
        ' after the insert succeeds. DurOT is reused: first it holds the planned start-to-end
        ' span, and later the start-to-limit span. CorOT defaults to green when no alarm applies.
        Dim CodigoOT As String = String.Empty
        Dim DurOT As TimeSpan = TimeSpan.Zero
        Dim CorOT As Color = Color.Green

        ' ListaAct(40) declares 41 slots, indexes 0 to 40, and every slot is filled below before
        ' the insert. Condição holds the single column updated on the finished OT.
        Dim RegFMP As New FMP, ListaAct(40) As Param, Condição(0) As Param
        ' Nothing happens unless the job type is systematic and the current OT has been marked as
        ' finished, so repeated calls after a success do nothing once OTTerminada is reset.
        If RegTipoTrabalho.Sistematico And OTTerminada Then
            ' DurOT is only set when both the programmed start and the programmed end parse as
            ' dates. Otherwise it stays TimeSpan.Zero and the TimeSpan.Zero branch further down is
            ' skipped.
            If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) And IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
                DurOT = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
            End If
            ' The login entity picks how the object is loaded: by cost centre with "I", by client
            ' with "E", or by the current user when neither applies or the code is empty.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            RegSistema.CodSistema = RegObjecto.CodSistema
            ' Only one of cost centre or client is kept and the other is blanked. If TipoEntidade
            ' is neither "I" nor "E", both keep their previous values.
            If RegObjecto.TipoEntidade = "I" Then
                RegCentroCusto.CodCenCusto = RegObjecto.CodCenCusto : RegCliente.CodCliente = ""
            ElseIf RegObjecto.TipoEntidade = "E" Then
                RegCentroCusto.CodCenCusto = "" : RegCliente.CodCliente = RegObjecto.CodCliente
            End If
            ' The FMP record is keyed by the object on screen plus the code in ProximaFMP. If it
            ' comes back inactive, no OT is created.
            RegFMP.CodObjecto = CodObjecto.Tag
            RegFMP.CodFMP = ProximaFMP.Text
            Funções.CarregarFMP(RegFMP)
            If RegFMP.Activo Then
                CodigoOT = Funções.CalcularCódigoOT(CBCodTipoOT.Text)

                ' UltOrdClb stores the bare number, while CodOrdClb joins it to the type, e.g.
                ' type "MP" and number "123" give "MP-123". An empty type gives just "123".
                ListaAct(0).Campo = "UltOrdClb" : ListaAct(0).Tipo = DbType.Double : ListaAct(0).Valor = CodigoOT
                ListaAct(1).Campo = "CodOrdClb" : ListaAct(1).Tipo = DbType.String : ListaAct(1).Valor = If(Not String.IsNullOrEmpty(CBCodTipoOT.Text), CBCodTipoOT.Text & "-" & CodigoOT, CodigoOT)
                ListaAct(2).Campo = "CodTipClb" : ListaAct(2).Tipo = DbType.String : ListaAct(2).Valor = CBCodTipoOT.Text
                ListaAct(3).Campo = "DscOrdClb" : ListaAct(3).Tipo = DbType.String : ListaAct(3).Valor = RegFMP.DscFMP
                ListaAct(4).Campo = "StaOrdClb" : ListaAct(4).Tipo = DbType.String : ListaAct(4).Valor = "PR"
                ListaAct(5).Campo = "FlgTipEnt" : ListaAct(5).Tipo = DbType.String
                ' FlgTipEnt follows the entity shown on the form rather than the object's own
                ' type, and it falls back to "I" for any other tag.
                If CenCusto.Tag = "CenCusto" Then
                    ListaAct(5).Valor = "I"
                ElseIf CenCusto.Tag = "Cliente" Then
                    ListaAct(5).Valor = "E"
                Else
                    ListaAct(5).Valor = "I"
                End If
                ListaAct(6).Campo = "CodObjeto" : ListaAct(6).Tipo = DbType.String : ListaAct(6).Valor = CodObjecto.Tag
                ListaAct(7).Campo = "CodSistem" : ListaAct(7).Tipo = DbType.String : ListaAct(7).Valor = RegSistema.CodSistema
                ListaAct(8).Campo = "CodCenCst" : ListaAct(8).Tipo = DbType.String : ListaAct(8).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                ListaAct(9).Campo = "CodCliNte" : ListaAct(9).Tipo = DbType.String : ListaAct(9).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
                ListaAct(10).Campo = "CodTipTrb" : ListaAct(10).Tipo = DbType.String : ListaAct(10).Valor = RegFMP.CodTipoTrabalho
                ListaAct(11).Campo = "CodFicha_" : ListaAct(11).Tipo = DbType.String : ListaAct(11).Valor = RegFMP.CodFMP
                ' A TDM of -1 is treated as "no time set" and stored as 0 hours.
                ListaAct(12).Campo = "Tempo_Clb" : ListaAct(12).Tipo = DbType.Double : ListaAct(12).Valor = If(RegFMP.TDM <> -1, RegFMP.TDM, 0)
                ListaAct(13).Campo = "CriOrdClb" : ListaAct(13).Tipo = DbType.Double : ListaAct(13).Valor = CBUrgencia.SelectedIndex
                ListaAct(14).Campo = "NroPrdClb" : ListaAct(14).Tipo = DbType.Double : ListaAct(14).Valor = RegFMP.Calendário
                ListaAct(15).Campo = "PrdOrdClb" : ListaAct(15).Tipo = DbType.Double : ListaAct(15).Valor = RegFMP.UndCalendário
                ListaAct(16).Campo = "NroPrdReg" : ListaAct(16).Tipo = DbType.Double : ListaAct(16).Valor = RegFMP.Registos
                ListaAct(17).Campo = "FlgDatFix" : ListaAct(17).Tipo = DbType.Boolean : ListaAct(17).Valor = DataFixa.Checked
                ListaAct(18).Campo = "FlgRegFix" : ListaAct(18).Tipo = DbType.Boolean : ListaAct(18).Valor = RegistoFixo.Checked
                ListaAct(19).Campo = "CodFicPrx" : ListaAct(19).Tipo = DbType.String : ListaAct(19).Valor = RegFMP.PróximaFMP
                ' When the object has no contract, -1 is stored in place of a contract code.
                ListaAct(20).Campo = "UltCodCon" : ListaAct(20).Tipo = DbType.Double : ListaAct(20).Valor = If(VerificarObjetoContrato(), RegContrato.CodIntContrato, -1)
                ListaAct(21).Campo = "FlgIntExt" : ListaAct(21).Tipo = DbType.Boolean : ListaAct(21).Valor = Interno.Checked
                ' The same CodEspecialidade tag goes into one of two columns, chosen by the
                ' internal or external option, and the other column gets an empty string.
                ListaAct(22).Campo = "CodEspCld" : ListaAct(22).Tipo = DbType.String : ListaAct(22).Valor = If(Interno.Checked, CodEspecialidade.Tag, "")
                ListaAct(23).Campo = "CodForNcd" : ListaAct(23).Tipo = DbType.String : ListaAct(23).Valor = If(Externo.Checked, CodEspecialidade.Tag, "")
                ' The combo's SelectedIndex maps to ListaResp one position lower. A responsible
                ' person is only written when that option is on and the combo is a fixed drop-down
                ' list.
                ListaAct(24).Campo = "CodFunCnr" : ListaAct(24).Tipo = DbType.String : ListaAct(24).Valor = If(OTParam.AssumirResponsavel AndAlso CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).CodFuncionario, "")
                ' The last date is the programmed date when the date is fixed, or the actual end
                ' otherwise. FichaOT gets the same value so CalcularDataOT counts the next
                ' interval from it.
                ListaAct(25).Campo = "DatUltClb" : ListaAct(25).Tipo = DbType.DateTime : ListaAct(25).Valor = If(DataFixa.Checked, CDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CDate(DataFim.DateValue & " " & HoraFim.Text))
                FichaOT.DataUltima = If(DataFixa.Checked, CDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CDate(DataFim.DateValue & " " & HoraFim.Text))
                ListaAct(26).Campo = "RegUltClb" : ListaAct(26).Tipo = DbType.Double
                ' The last reading follows the same rule: the programmed reading when the reading
                ' is fixed, or the total at the end otherwise. A non-numeric programmed reading
                ' becomes 0.
                If RegistoFixo.Checked Then
                    ListaAct(26).Valor = If(IsNumeric(RegProgramado.Text), CInt(RegProgramado.Text), 0)
                    FichaOT.UltimoRegisto = If(IsNumeric(RegProgramado.Text), CInt(RegProgramado.Text), 0)
                Else
                    ListaAct(26).Valor = RegFimTot.RegTotal
                    FichaOT.UltimoRegisto = RegFimTot.RegTotal
                End If
                ' Only new or repeated OTs take their periodicity from the form fields. For any
                ' other Tag, FichaOT keeps the values it already has.
                If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag = "RepetirOT" Then
                    FichaOT.PeriodicidadeCalendario = If(Me.Calendario.Text <> "" And IsNumeric(Me.Calendario.Text), CInt(Me.Calendario.Text), 0)
                    If FichaOT.Sistematica Then
                        If Me.Calendario.Text <> "" Then
                            ' The unit index moves up by 3 when a reading interval is also given.
                            ' For example, unit index 1 with Registos "500" gives 4, and an empty
                            ' Calendario gives 6.
                            FichaOT.UnidadeCalendario = If(Me.Registos.Text <> "", 3, 0) + Me.UndCalendario.SelectedIndex
                        Else
                            FichaOT.UnidadeCalendario = 6
                        End If
                    Else
                        FichaOT.UnidadeCalendario = Me.UndCalendario.SelectedIndex
                    End If
                    ' An empty or non-numeric reading interval is stored as -1.
                    FichaOT.PeriodicidadeRegistos = If(Me.Registos.Text <> "" And IsNumeric(Me.Registos.Text), CInt(Me.Registos.Text), -1)
                End If
                ' DataAlterada is cleared before the calculation, and CalcularDataOT then fills
                ' DataProgramada, the calendar and reading dates, and RegistoProgramado on
                ' FichaOT.
                FichaOT.DataAlterada = False
                Funções.CalcularDataOT(FichaOT)
                ListaAct(27).Campo = "DatProClb" : ListaAct(27).Tipo = DbType.DateTime : ListaAct(27).Valor = FichaOT.DataProgramada
                ListaAct(28).Campo = "RegProClb" : ListaAct(28).Tipo = DbType.Double : ListaAct(28).Valor = FichaOT.RegistoProgramado
                ' The planned end starts as the programmed date. It is then pushed out by TDM
                ' hours, or by the original start-to-end span when no TDM is set. Date.MaxValue is
                ' left alone, and if the addition throws, the end falls back to the programmed
                ' date.
                ListaAct(29).Campo = "DatPrfClb" : ListaAct(29).Tipo = DbType.DateTime : ListaAct(29).Valor = FichaOT.DataProgramada
                If RegFMP.TDM <> -1 Then
                    Try
                        If FichaOT.DataProgramada <> Date.MaxValue Then
                            ListaAct(29).Valor = FichaOT.DataProgramada.AddHours(RegFMP.TDM)
                        End If

                    Catch ex As Exception
                        ListaAct(29).Valor = FichaOT.DataProgramada
                    End Try

                ElseIf DurOT <> TimeSpan.Zero Then
                    Try
                        If FichaOT.DataProgramada <> Date.MaxValue Then
                            ListaAct(29).Valor = FichaOT.DataProgramada.Add(DurOT)
                        End If
                    Catch ex As Exception
                        ListaAct(29).Valor = FichaOT.DataProgramada
                    End Try
                End If
                ListaAct(30).Campo = "DatProCld" : ListaAct(30).Tipo = DbType.DateTime : ListaAct(30).Valor = FichaOT.DataProgramadaCalendario
                ListaAct(31).Campo = "DatProReg" : ListaAct(31).Tipo = DbType.DateTime : ListaAct(31).Valor = FichaOT.DataProgramadaRegisto
                ListaAct(32).Campo = "RegProReg" : ListaAct(32).Tipo = DbType.Double : ListaAct(32).Valor = FichaOT.RegistoRegisto
                ListaAct(33).Campo = "FlgDatClb" : ListaAct(33).Tipo = DbType.Boolean : ListaAct(33).Valor = False
                ListaAct(34).Campo = "DatLimExe" : ListaAct(34).Tipo = DbType.DateTime
                ' The limit date keeps its original offset from the start. For example, start
                ' 10:00 and limit 14:00 give 4 hours, so a new programmed date of 08:00 gets a
                ' limit of 12:00. A limit earlier than the start, or one that does not parse,
                ' stores an empty string.
                If IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) >= CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                    Try
                        DurOT = CDate(DataLimite.DateValue & " " & HoraLimite.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                        ListaAct(34).Valor = FichaOT.DataProgramada.Add(DurOT)

                    Catch ex As Exception
                        ListaAct(34).Valor = FichaOT.DataProgramada
                    End Try
                Else
                    ListaAct(34).Valor = ""
                End If
                ListaAct(35).Campo = "TxtOrdClb" : ListaAct(35).Tipo = DbType.String : ListaAct(35).Valor = RegFMP.Tarefas
                ListaAct(36).Campo = "TxtTarefa" : ListaAct(36).Tipo = DbType.String : ListaAct(36).Valor = RegFMP.TarefasPrep
                ListaAct(37).Campo = "ObsOrdClb" : ListaAct(37).Tipo = DbType.String : ListaAct(37).Valor = ""
                ListaAct(38).Campo = "CodProFun" : ListaAct(38).Tipo = DbType.String : ListaAct(38).Valor = Principal.Utilizador.CodFuncionario
                ListaAct(39).Campo = "DatProFun" : ListaAct(39).Tipo = DbType.DateTime : ListaAct(39).Valor = Now
                'carrega as alertas do objecto ou das FMP associadas ao objecto
                FichaOT.Sistematica = True
                FichaOT.FMD = RegObjecto.FMD
                ' The alarm colour maps to 0 to 3 for ImgOrdClb. Any colour other than green,
                ' yellow, orange or red leaves that value unset.
                CorOT = Trabalhos.VerificarOTAlarme(Propriedades.OTAlarmes, FichaOT)
                ListaAct(40).Campo = "ImgOrdClb" : ListaAct(40).Tipo = DbType.Double
                If CorOT = Color.Green Then
                    ListaAct(40).Valor = 0
                ElseIf CorOT = Color.Yellow Then
                    ListaAct(40).Valor = 1
                ElseIf CorOT = Color.Orange Then
                    ListaAct(40).Valor = 2
                ElseIf CorOT = Color.Red Then
                    ListaAct(40).Valor = 3
                End If

                ' Everything after this line runs only when the insert reports success.
                If Funções.BDInserir("Calibra", ListaAct, Principal.Utilizador) Then
                    ' The code is rebuilt with the same prefix rule used for CodOrdClb, so the
                    ' later saving, linking, logging and list rows all use the full code.
                    CodigoOT = If(Not String.IsNullOrEmpty(CBCodTipoOT.Text), CBCodTipoOT.Text & "-", "") & CodigoOT
                    Trabalhos.GravarOT(CodigoOT, RegFMP.CodIntFMP)
                    ' Clearing Accao and OTTerminada makes a second call create nothing until
                    ' another OT is finished.
                    Accao = ""
                    OTTerminada = False


                    ' Notes prepared for the next OT are saved against the new code and then
                    ' cleared, so they cannot be attached to a later OT as well.
                    If ProximaPrep Then
                        Trabalhos.GravarOTProxima(CodigoOT, NotasTarefas, NotasPrevisoes, NotasDocumentos)
                        NotasTarefas = New Trabalhos.NotasTarefa
                        NotasPrevisoes.Clear()
                        NotasDocumentos.Clear()
                        ProximaPrep = False
                    End If

                    Condição(0).Campo = "CodOrdNxt" : Condição(0).Tipo = DbType.String : Condição(0).Valor = CodigoOT

                    ' This update writes the new code into CodOrdNxt of the row whose code is
                    ' CodOT.Tag, the OT just finished, which links it to its successor.
                    Funções.BDActualizar("Calibra", Condição, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'", Principal.Utilizador)
                    Trabalhos.LogOT(CodigoOT, Now, "I", Principal.Utilizador.CodFuncionario)


                    Dim lvitem As ListViewItem
                    Dim addOT As PrincipalOTObjListView

                    ' These Tags add one row for the new OT. In the "Parque" module it goes into
                    ' the OT list view, and in the "Trabalhos" module it goes into the main
                    ' screen's object list.
                    If Me.Tag = "AbrirOT" Or Me.Tag = "IncluirOT" Or Me.Tag = "RepetirOT" Then
                        If Principal.Modulo = "Parque" Then
                            lvitem = New ListViewItem() With {.Tag = "PR", .Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")}
                            With lvitem
                                lvitem.SubItems.Add(CodigoOT)
                                lvitem.SubItems.Add(RegFMP.DscFMP)
                                lvitem.SubItems.Add(If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto))
                                lvitem.SubItems.Add(If(Not String.IsNullOrEmpty(CodEspecialidade.Tag), If(Interno.Checked, RegEspecialidade.Texto, RegFornecedor.Texto), ""))
                                lvitem.SubItems.Add(Funções.LoadString("F0417"))
                                ' The programmed date is shown only when CalcularDataOT produced a
                                ' real date, not Date.MinValue or Date.MaxValue.
                                lvitem.SubItems.Add(If(FichaOT.DataProgramada <> Date.MinValue And FichaOT.DataProgramada <> Date.MaxValue, FichaOT.DataProgramada.ToString(Propriedades.DateFormat), ""))
                                lvitem.SubItems.Add("")
                                lvitem.SubItems.Add("")
                                ' This list uses its own image indexes (0, 1, 8, 2) for green,
                                ' yellow, orange and red. They differ from the 0 to 3 values
                                ' stored in ImgOrdClb.
                                If CorOT = Color.Green Then
                                    lvitem.ImageIndex = 0
                                ElseIf CorOT = Color.Yellow Then
                                    lvitem.ImageIndex = 1
                                ElseIf CorOT = Color.Orange Then
                                    lvitem.ImageIndex = 8
                                ElseIf CorOT = Color.Red Then
                                    lvitem.ImageIndex = 2
                                End If
                            End With
                            OT.ListView.Items.Add(lvitem)
                            ' The print condition grows one clause per OT. The first gets "AND",
                            ' e.g. "AND {Calibra.CodOrdClb} = 'MP-123' ", and each later one gets
                            ' "OR ".
                            OT.CondImprimir &= If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodigoOT) & "' "

                        End If

                        If Principal.Modulo = "Trabalhos" Then
                            ' Both CodObjeto and Entidade start as the object's text. The cost
                            ' centre or client text is then appended after " / ", or stands alone
                            ' when no object is set.
                            addOT = New PrincipalOTObjListView() With {.Codigo = CodigoOT, .Descricao = RegFMP.DscFMP, .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, ""), .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")}
                            If CenCusto.Tag = "CenCusto" Then
                                addOT.CodCentroCusto = RegCentroCusto.Texto
                                addOT.Entidade &= If(Not String.IsNullOrEmpty(addOT.Entidade), " / ", "") & addOT.CodCentroCusto
                            Else
                                addOT.CodCliente = RegCliente.Texto
                                addOT.Entidade &= If(Not String.IsNullOrEmpty(addOT.Entidade), " / ", "") & addOT.CodCliente
                            End If
                            addOT.CodEspecialidade = If(Interno.Checked, RegEspecialidade.Texto, "")
                            addOT.CodFornecedor = If(Externo.Checked, RegFornecedor.Texto, "")
                            ' The interventor is the specialty text for internal work or the
                            ' supplier text otherwise. The responsible person is appended after "
                            ' / " under the same condition used for CodFunCnr.
                            addOT.Interventor = If(Interno.Checked, addOT.CodEspecialidade, addOT.CodFornecedor)
                            addOT.CodResponsavel = If(OTParam.AssumirResponsavel AndAlso CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                            If OTParam.AssumirResponsavel AndAlso CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then addOT.Interventor &= If(Not String.IsNullOrEmpty(addOT.Interventor), " / ", "") & addOT.CodResponsavel
                            addOT.Estado = "PR"
                            addOT.EstadoOT = Funções.LoadString("F0417")
                            addOT.DataProgramado = If(IsDate(FichaOT.DataProgramada), FichaOT.DataProgramada, Date.MinValue)
                            ' A programmed reading of 0 is shown as no value rather than zero.
                            addOT.RegProgramado = If(FichaOT.RegistoProgramado <> 0, FichaOT.RegistoProgramado, New Nullable(Of Double))
                            addOT.DataInicio = New Nullable(Of Date)
                            addOT.DataFim = New Nullable(Of Date)
                            ' Each OT added here counts as one more programmed OT on the main
                            ' screen.
                            Principal.NroOTS.Programados += 1
                            addOT.Cor = SystemColors.WindowText

                            ' In the main object list, green, yellow, orange and red use images
                            ' 12, 13, 46 and 14.
                            If CorOT = Color.Green Then
                                addOT.Imagem = 12
                            ElseIf CorOT = Color.Yellow Then
                                addOT.Imagem = 13
                            ElseIf CorOT = Color.Orange Then
                                addOT.Imagem = 46
                            ElseIf CorOT = Color.Red Then
                                addOT.Imagem = 14
                            End If

                            Principal.LVOTS.Add(addOT)
                            Principal.ListViewObj.AddObject(addOT)
                            ' CondAbrirOT and CondiçãoImpOT follow the same first-"AND", then-"OR"
                            ' pattern, so each new code widens the set of OTs opened or printed
                            ' from the main screen.
                            Principal.CondAbrirOT &= If(Principal.CondAbrirOT = "", "AND ", "OR ") & "Calibra.CodOrdClb = '" & CodigoOT & "' "
                            Principal.CondiçãoImpOT &= If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodigoOT) & "' "


                        End If

                    End If


                    ' OTs created from the calendar always go into the main object list, whatever
                    ' the active module, using the same fields and images as the "Trabalhos"
                    ' branch above.
                    If Me.Tag = "AbrirOTCalendário" Or Me.Tag = "IncluirOTCalendário" Then
                        addOT = New PrincipalOTObjListView() With {.Codigo = CodigoOT, .Descricao = RegFMP.DscFMP, .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, ""), .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")}
                        If CenCusto.Tag = "CenCusto" Then
                            addOT.CodCentroCusto = RegCentroCusto.Texto
                            addOT.Entidade &= If(Not String.IsNullOrEmpty(addOT.Entidade), " / ", "") & addOT.CodCentroCusto
                        Else
                            addOT.CodCliente = RegCliente.Texto
                            addOT.Entidade &= If(Not String.IsNullOrEmpty(addOT.Entidade), " / ", "") & addOT.CodCliente
                        End If
                        addOT.CodEspecialidade = If(Interno.Checked, RegEspecialidade.Texto, "")
                        addOT.CodFornecedor = If(Externo.Checked, RegFornecedor.Texto, "")
                        addOT.Interventor = If(Interno.Checked, addOT.CodEspecialidade, addOT.CodFornecedor)
                        addOT.CodResponsavel = If(OTParam.AssumirResponsavel AndAlso CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                        If OTParam.AssumirResponsavel AndAlso CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then addOT.Interventor &= If(Not String.IsNullOrEmpty(addOT.Interventor), " / ", "") & addOT.CodResponsavel
                        addOT.Estado = "PR"
                        addOT.EstadoOT = Funções.LoadString("F0417")
                        addOT.DataProgramado = If(IsDate(FichaOT.DataProgramada), FichaOT.DataProgramada, Date.MinValue)
                        addOT.RegProgramado = If(FichaOT.RegistoProgramado <> 0, FichaOT.RegistoProgramado, New Nullable(Of Double))
                        addOT.DataInicio = New Nullable(Of Date)
                        addOT.DataFim = New Nullable(Of Date)
                        Principal.NroOTS.Programados += 1
                        addOT.Cor = SystemColors.WindowText
                        If CorOT = Color.Green Then
                            addOT.Imagem = 12
                        ElseIf CorOT = Color.Yellow Then
                            addOT.Imagem = 13
                        ElseIf CorOT = Color.Orange Then
                            addOT.Imagem = 46
                        ElseIf CorOT = Color.Red Then
                            addOT.Imagem = 14
                        End If

                        Principal.LVOTS.Add(addOT)
                        Principal.ListViewObj.AddObject(addOT)
                        Principal.CondAbrirOT &= If(Principal.CondAbrirOT = "", "AND ", "OR ") & "Calibra.CodOrdClb = '" & CodigoOT & "' "
                        Principal.CondiçãoImpOT &= If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodigoOT) & "' "
                    End If
                End If


            End If
        End If

    End Sub

End Class
