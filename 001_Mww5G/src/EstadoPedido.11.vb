' Saves the maintenance request being edited on this form to the PTs table, then passes the result
' on to the rest of the program. GravarPedido validates the form and builds one parameter per
' column from control tags and texts. It updates the row keyed by CodPedido and writes a log
' entry. Only when that update succeeds does it call the stage savers for approval, rejection,
' quote and attendance, each gated by its own date member. It then refreshes operating registers
' and unavailability, updates the row in the list that opened the form (chosen by Me.Tag), and
' queues an indicator recalculation for a background worker.
Imports System.Data.SqlClient
Imports BrightIdeasSoftware
Imports ObsaRen
Imports System.Xml.Serialization

Partial Public Class EstadoPedido
    Inherits Form

    ''' <summary>
    ''' Returns True only when validation passes and the main PTs update succeeds. It returns False
    ''' when validation fails or the update fails, and in that case no log, stage save, list refresh
    ''' or indicator job happens. The stage saves are Subs, so their own failures do not change the
    ''' result.
    ''' </summary>
    Public Function GravarPedido() As Boolean
        Dim DatPedido As DateTime = Nothing
        ' Declared with upper bound 35, so it holds 36 elements (0 to 35) and every slot is filled
        ' below. Adding a column means raising the bound and using the next index.
        Dim BDParam(35) As Functions.Param
        ' Hour limit for the request's urgency, used to pick the deadline image. It stays 0 when
        ' GrauUrgencia.Tag matches none of the tested values.
        Dim CBValor As Double = 0
        ' Scratch text reused for list cells: first the object/entity column, then the state
        ' description.
        Dim Resultado As String = String.Empty

        If ValidarDados() Then
            ' Combines the separate date and time fields into one value. It is used later for the
            ' deadline images and for the indicator year, not written to PTs here.
            DatPedido = CDate(DataPedido.Text & " " & HoraPedido.Text)

            BDParam(0).Campo = "StaPedTrb"
            BDParam(0).Tipo = DbType.String
            BDParam(0).Valor = Estado.Tag

            BDParam(1).Campo = "DatConClu"
            BDParam(1).Tipo = DbType.DateTime
            ' When the conclusion date and time do not form a valid date, an empty string is
            ' passed instead, for example when both fields are blank.
            BDParam(1).Valor = If(IsDate(DataConclusao.Text & " " & HoraConclusao.Text), DataConclusao.Text & " " & HoraConclusao.Text, "")

            BDParam(2).Campo = "FlgOrcMto"
            BDParam(2).Tipo = DbType.Boolean
            BDParam(2).Valor = CBOrcamento.Checked

            BDParam(3).Campo = "FlgTipSol"
            BDParam(3).Tipo = DbType.String
            BDParam(3).Valor = If(OPInterno.Checked, "I", "E")

            BDParam(4).Campo = "CodEspCld"
            BDParam(4).Tipo = DbType.String
            ' The same CodEspecialidade.Tag feeds either the specialty column (internal) or the
            ' supplier column (external), and the other column is sent empty. Switching the radio
            ' buttons therefore moves the code between columns.
            BDParam(4).Valor = If(OPInterno.Checked, CodEspecialidade.Tag, "")

            BDParam(5).Campo = "CodForNcd"
            BDParam(5).Tipo = DbType.String
            BDParam(5).Valor = If(OPInterno.Checked, "", CodEspecialidade.Tag)

            BDParam(6).Campo = "CodObjeto"
            BDParam(6).Tipo = DbType.String
            BDParam(6).Valor = CodObjecto.Tag

            BDParam(7).Campo = "ObjRegAtu"
            BDParam(7).Tipo = DbType.Double
            BDParam(7).Valor = RegTotal.Tag

            BDParam(8).Campo = "ObjRegPar"
            BDParam(8).Tipo = DbType.Double
            BDParam(8).Valor = RegParcial.Tag

            BDParam(9).Campo = "ObjRegIni"
            BDParam(9).Tipo = DbType.Double
            BDParam(9).Valor = RegAntInicial

            BDParam(10).Campo = "ObjRegCon"
            BDParam(10).Tipo = DbType.Double
            BDParam(10).Valor = RegAntContador

            BDParam(11).Campo = "CodSistem"
            BDParam(11).Tipo = DbType.String
            BDParam(11).Valor = CodSistema.Tag

            BDParam(12).Campo = "FlgTipEnt"
            BDParam(12).Tipo = DbType.String
            ' Any tag other than "CenCusto" is saved as type E. If the tag is neither "CenCusto"
            ' nor "Cliente", both entity code columns below are sent empty.
            BDParam(12).Valor = If(CenCusto.Tag = "CenCusto", "I", "E")

            BDParam(13).Campo = "CodCenCst"
            BDParam(13).Tipo = DbType.String
            BDParam(13).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")

            BDParam(14).Campo = "CodCliNte"
            BDParam(14).Tipo = DbType.String
            BDParam(14).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            BDParam(15).Campo = "CodUsr01"
            BDParam(15).Tipo = DbType.String
            ' The user code comes from the combo box when either aggregate option is set in
            ' ParamPedido, otherwise from the free-text box. The same rule applies to the second
            ' code.
            BDParam(15).Valor = If(ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel, CBCodUtilizador01.Text, TBCodUtilizador01.Text)

            BDParam(16).Campo = "CodUsr02"
            BDParam(16).Tipo = DbType.String
            BDParam(16).Valor = If(ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel, CBCodUtilizador02.Text, TBCodUtilizador02.Text)

            BDParam(17).Campo = "CodSintom"
            BDParam(17).Tipo = DbType.String
            BDParam(17).Valor = CodSintoma.Tag

            BDParam(18).Campo = "CodCausa_"
            BDParam(18).Tipo = DbType.String
            BDParam(18).Valor = CodCausa.Tag

            BDParam(19).Campo = "UltAptOrg"
            BDParam(19).Tipo = DbType.Double
            ' Filled from RegOrgao only when an organ code is selected, otherwise sent empty.
            BDParam(19).Valor = If(Not String.IsNullOrEmpty(CodOrgao.Tag), RegOrgao.CodIntOrgao, "")

            BDParam(20).Campo = "CodOrgao_"
            BDParam(20).Tipo = DbType.String
            BDParam(20).Valor = CodOrgao.Tag

            BDParam(21).Campo = "CodFicha_"
            BDParam(21).Tipo = DbType.String
            BDParam(21).Valor = CodFMP.Tag

            BDParam(22).Campo = "Tempo_Fic"
            BDParam(22).Tipo = DbType.Double
            ' The numeric columns from here on are passed as the raw text of their controls, with
            ' DbType.Double declared for the conversion.
            BDParam(22).Valor = TDM.Text

            BDParam(23).Campo = "TxtFicha_"
            BDParam(23).Tipo = DbType.String
            BDParam(23).Valor = Tarefas.Text

            BDParam(24).Campo = "CstPrvMab"
            BDParam(24).Tipo = DbType.Double
            BDParam(24).Valor = CustoMaoObra.Text

            BDParam(25).Campo = "PctPrvMab"
            BDParam(25).Tipo = DbType.Double
            BDParam(25).Valor = MargemMaoObra.Text

            BDParam(26).Campo = "PrcPrvMab"
            BDParam(26).Tipo = DbType.Double
            BDParam(26).Valor = PrecoMaoObra.Text

            BDParam(27).Campo = "CstPrvMat"
            BDParam(27).Tipo = DbType.Double
            BDParam(27).Valor = CustoArtigos.Text

            BDParam(28).Campo = "PctPrvMat"
            BDParam(28).Tipo = DbType.Double
            BDParam(28).Valor = MargemArtigos.Text

            BDParam(29).Campo = "PrcPrvMat"
            BDParam(29).Tipo = DbType.Double
            BDParam(29).Valor = PrecoArtigos.Text

            BDParam(30).Campo = "CstPrvSrv"
            BDParam(30).Tipo = DbType.Double
            BDParam(30).Valor = CustoOutros.Text

            BDParam(31).Campo = "PctPrvSrv"
            BDParam(31).Tipo = DbType.Double
            BDParam(31).Valor = MargemOutros.Text

            BDParam(32).Campo = "PrcPrvSrv"
            BDParam(32).Tipo = DbType.Double
            BDParam(32).Valor = PrecoOutros.Text

            BDParam(33).Campo = "CstPrvTot"
            BDParam(33).Tipo = DbType.Double
            BDParam(33).Valor = CustoTotalMaoObra.Text

            BDParam(34).Campo = "PctPrvTot"
            BDParam(34).Tipo = DbType.Double
            BDParam(34).Valor = MargemTotalMaoObra.Text

            BDParam(35).Campo = "PrcPrvTot"
            BDParam(35).Tipo = DbType.Double
            BDParam(35).Valor = PrecoTotalMaoObra.Text

            ' The row is matched by request number in a quoted literal, so CodPedido goes through
            ' FixString before being concatenated. The "U" log entry is timestamped with the
            ' current time.
            If Funções.BDActualizar("PTs", BDParam, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'") Then
                Call Trabalhos.LogPT(CodPedido, Now, "U", Principal.Utilizador.CodFuncionario)

                ' Stage saves run only after the main update succeeds, each when its date member
                ' is not Nothing. Rejection runs after approval and writes the same
                ' AprUser__/DatAprPed columns, so if both dates are set the rejection date is what
                ' remains.
                If DatAprPedido <> Nothing Then
                    Call GravarPedidoAprovado()
                End If

                If DatRejPedido <> Nothing Then
                    Call GravarPedidoRejeitado()
                End If

                If DatOrcPedido <> Nothing Then
                    Call GravarPedidoOrcamentado()
                End If

                If DatAtnPedido <> Nothing Then
                    Call GravarPedidoAtendimento()
                End If

                ListaOT.Clear()
                ListaOTSel.Clear()

                ' Operating registers are updated only when the total reading is numeric and the
                ' partial reading field is enabled.
                If IsNumeric(RegTotal.Text) And RegParcial.Enabled = True Then
                    Call ActualizarRegFuncionamento()
                End If

                Call ActualizarIndisponibilidade()

                ' The form can be opened from three places, told apart by Me.Tag. Only the
                ' matching list is refreshed, and for any other tag no list is touched.
                If Me.Tag = "AbrirPedido" Then
                    If Principal.PedManutenção.LVPedidos.SelectedObject IsNot Nothing Then
                        Dim Pedido As PedidosManObjListView = CType(Principal.PedManutenção.LVPedidos.SelectedObject, PedidosManObjListView)
                        Dim CamposReg As PedidosManReg = Propriedades.PedidosManReg

                        ' For each of the object, entity and function columns, the PedidosManReg
                        ' setting picks code, description or text. If the setting matches none of
                        ' these, that column keeps its old value.
                        With Pedido
                            If CamposReg.Objecto = PedidosManReg.Campo.Codigo Then
                                .Objecto = Me.RegObjecto.CodObjecto
                            ElseIf CamposReg.Objecto = PedidosManReg.Campo.Designacao Then
                                .Objecto = Me.RegObjecto.DscObjecto
                            ElseIf CamposReg.Objecto = PedidosManReg.Campo.Texto Then
                                .Objecto = Me.RegObjecto.Texto
                            End If

                            If CamposReg.Entidade = PedidosManReg.Campo.Codigo Then
                                ' Entity values come from the cost centre or the client depending
                                ' on CenCusto.Tag, and function values from the specialty or the
                                ' supplier depending on the radio buttons. With neither option
                                ' matched, the cell is left as it was.
                                If CenCusto.Tag = "CenCusto" Then
                                    .Entidade = RegCentroCusto.CodCenCusto
                                ElseIf CenCusto.Tag = "Cliente" Then
                                    .Entidade = RegCliente.CodCliente
                                End If
                            ElseIf CamposReg.Entidade = PedidosManReg.Campo.Designacao Then
                                If CenCusto.Tag = "CenCusto" Then
                                    .Entidade = RegCentroCusto.DscCenCusto
                                ElseIf CenCusto.Tag = "Cliente" Then
                                    .Entidade = RegCliente.DscCliente
                                End If
                            ElseIf CamposReg.Entidade = PedidosManReg.Campo.Texto Then
                                If CenCusto.Tag = "CenCusto" Then
                                    .Entidade = RegCentroCusto.Texto
                                ElseIf CenCusto.Tag = "Cliente" Then
                                    .Entidade = RegCliente.Texto
                                End If
                            End If

                            If CamposReg.Funcao = PedidosManReg.Campo.Codigo Then
                                If OPInterno.Checked Then
                                    .Funcao = Me.RegEspecialidade.CodEspecialidade
                                ElseIf OPExterno.Checked Then
                                    .Funcao = Me.RegFornecedor.CodFornecedor
                                End If
                            ElseIf CamposReg.Funcao = PedidosManReg.Campo.Designacao Then
                                If OPInterno.Checked Then
                                    .Funcao = Me.RegEspecialidade.DscEspecialidade
                                ElseIf OPExterno.Checked Then
                                    .Funcao = Me.RegFornecedor.DscFornecedor
                                End If
                            ElseIf CamposReg.Funcao = PedidosManReg.Campo.Texto Then
                                If OPInterno.Checked Then
                                    .Funcao = Me.RegEspecialidade.Texto
                                ElseIf OPExterno.Checked Then
                                    .Funcao = Me.RegFornecedor.Texto
                                End If
                            End If

                            ' Each state letter sets the row color, the localized state text, the
                            ' image index and the stored letter. Only N, T and H are shown in
                            ' gray.
                            Select Case Estado.Tag
                                Case "P"
                                    .Cor = SystemColors.WindowText
                                    .EstadoPedido = Funções.LoadString("F1668") '"Pendente"
                                    .Imagem = 0
                                    .Estado = "P"
                                Case "O"
                                    .Cor = SystemColors.WindowText
                                    .EstadoPedido = Funções.LoadString("F2215") '"Orçamentado"
                                    .Imagem = 8
                                    .Estado = "O"
                                Case "A"
                                    .Cor = SystemColors.WindowText
                                    .EstadoPedido = Funções.LoadString("F1669") '"Aprovado"

                                    ' Urgency tag 3 always gets image 1, with no deadline check.
                                    ' For tags 0 to 2 the limit in hours comes from ParamPedido.
                                    If GrauUrgencia.Tag = 3 Then
                                        .Imagem = 1
                                    Else
                                        If GrauUrgencia.Tag = 0 Then
                                            CBValor = ParamPedido.PedidosEmergentes
                                        ElseIf GrauUrgencia.Tag = 1 Then
                                            CBValor = ParamPedido.PedidosUrgentes
                                        ElseIf GrauUrgencia.Tag = 2 Then
                                            CBValor = ParamPedido.PedidosNormais
                                        End If

                                        ' Deadline images: within 80% of the limit gives 1,
                                        ' between 80% and 100% gives 2, past the limit gives 3.
                                        ' Example: a limit of 10 hours for a request made at 09:00
                                        ' gives 1 up to 17:00, 2 up to 19:00 and 3 after that.
                                        ' With CBValor 0, any time after the request time gives 3.
                                        If Now <= DatPedido.AddHours(CBValor * 0.8) Then
                                            .Imagem = 1
                                        ElseIf Now > DatPedido.AddHours(CBValor * 0.8) And Now <= DatPedido.AddHours(CBValor) Then
                                            .Imagem = 2
                                        Else
                                            .Imagem = 3
                                        End If
                                    End If

                                    .Estado = "A"
                                Case "N"
                                    .Cor = Color.Gray
                                    .EstadoPedido = Funções.LoadString("F1670") '"Rejeitado"
                                    .Imagem = 4
                                    .Estado = "N"
                                Case "E"
                                    .Cor = SystemColors.WindowText
                                    .EstadoPedido = Funções.LoadString("F1671") '"Em execução"
                                    .Imagem = 5
                                    .Estado = "E"
                                Case "T"
                                    .Cor = Color.Gray
                                    .EstadoPedido = Funções.LoadString("F1672") '"Execução Concluída"
                                    .Imagem = 6
                                    .Estado = "T"
                                Case "H"
                                    .Cor = Color.Gray
                                    .EstadoPedido = Funções.LoadString("F1673") '"Histórico"
                                    .Imagem = 7
                                    .Estado = "H"
                            End Select
                        End With

                        ' Tells the ObjectListView to redraw the row from the changed object.
                        Principal.PedManutenção.LVPedidos.UpdateObject(Pedido)
                    End If
                End If

                If Me.Tag = "AbrirPedidoOT" Then
                    ' Reg is the index of the row in RegOT.LV9 that opened this form. The item is
                    ' changed in place.
                    With RegOT.LV9.Items.Item(Reg)
                        Resultado = If(Not String.IsNullOrEmpty(CodObjecto.Tag), Me.RegObjecto.Texto, "")
                        ' Builds "object / entity", for example "Pump 3 / Workshop". Without an
                        ' object only the entity text remains. Any tag other than "CenCusto" takes
                        ' the client text.
                        Resultado &= If(Resultado <> "", " / ", "") & If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                        .SubItems(3).Text = Resultado

                        ' The item's Tag keeps the state letter alongside the displayed text.
                        .Tag = Estado.Tag

                        Resultado = ""
                        ' Same state mapping as the main list, but written to ImageIndex and
                        ' ForeColor. The branches other than N, T and H leave ForeColor as it
                        ' already was.
                        Select Case Estado.Tag
                            Case "P"
                                Resultado = Funções.LoadString("F1668") '"Pendente"
                                .ImageIndex = 0
                            Case "O"
                                Resultado = Funções.LoadString("F2215") '"Orçamentado"
                                .ImageIndex = 8
                            Case "A"
                                Resultado = Funções.LoadString("F1669") '"Aprovado"
                                ' Same 80% and 100% deadline rule as above, using the same image
                                ' indexes 1, 2 and 3.
                                If GrauUrgencia.Tag = 3 Then
                                    .ImageIndex = 1
                                Else
                                    If GrauUrgencia.Tag = 0 Then
                                        CBValor = ParamPedido.PedidosEmergentes
                                    ElseIf GrauUrgencia.Tag = 1 Then
                                        CBValor = ParamPedido.PedidosUrgentes
                                    ElseIf GrauUrgencia.Tag = 2 Then
                                        CBValor = ParamPedido.PedidosNormais
                                    End If

                                    If Now <= DatPedido.AddHours(CBValor * 0.8) Then
                                        .ImageIndex = 1
                                    ElseIf Now > DatPedido.AddHours(CBValor * 0.8) And Now <= DatPedido.AddHours(CBValor) Then
                                        .ImageIndex = 2
                                    Else
                                        .ImageIndex = 3
                                    End If
                                End If
                            Case "N"
                                Resultado = Funções.LoadString("F1670") '"Rejeitado"
                                .ForeColor = Color.Gray
                                .ImageIndex = 4
                            Case "E"
                                Resultado = Funções.LoadString("F1671") '"Em execução"
                                .ImageIndex = 5
                            Case "T"
                                Resultado = Funções.LoadString("F1672") '"Execução Concluída"
                                .ForeColor = Color.Gray
                                .ImageIndex = 6
                            Case "H"
                                Resultado = Funções.LoadString("F1673") '"Histórico"
                                .ForeColor = Color.Gray
                                .ImageIndex = 7
                        End Select

                        ' Column 6 shows the localized state text chosen above, and stays empty
                        ' for an unknown state letter.
                        .SubItems(6).Text = Resultado

                        ' Leaves the edited row selected, focused and scrolled into view.
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    ' Same refresh as the LV9 branch, applied to item Reg of Param2.ListView.
                    With Param2.ListView.Items.Item(Reg)
                        Resultado = If(Not String.IsNullOrEmpty(CodObjecto.Tag), Me.RegObjecto.Texto, "")
                        Resultado &= If(Resultado <> "", " / ", "") & If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                        .SubItems(3).Text = Resultado

                        .Tag = Estado.Tag

                        Resultado = ""
                        ' This list uses other image indexes: 9 to 16 for P, A (three deadline
                        ' levels), N, E, T and H, and 21 for O.
                        Select Case Estado.Tag
                            Case "P"
                                Resultado = Funções.LoadString("F1668") '"Pendente"
                                .ImageIndex = 9
                            Case "O"
                                Resultado = Funções.LoadString("F2215") '"Orçamentado"
                                .ImageIndex = 21
                            Case "A"
                                Resultado = Funções.LoadString("F1669") '"Aprovado"
                                If GrauUrgencia.Tag = 3 Then
                                    .ImageIndex = 10
                                Else
                                    If GrauUrgencia.Tag = 0 Then
                                        CBValor = ParamPedido.PedidosEmergentes
                                    ElseIf GrauUrgencia.Tag = 1 Then
                                        CBValor = ParamPedido.PedidosUrgentes
                                    ElseIf GrauUrgencia.Tag = 2 Then
                                        CBValor = ParamPedido.PedidosNormais
                                    End If

                                    ' Same 80% and 100% deadline rule, mapped to images 10, 11 and
                                    ' 12.
                                    If Now <= DatPedido.AddHours(CBValor * 0.8) Then
                                        .ImageIndex = 10
                                    ElseIf Now > DatPedido.AddHours(CBValor * 0.8) And Now <= DatPedido.AddHours(CBValor) Then
                                        .ImageIndex = 11
                                    Else
                                        .ImageIndex = 12
                                    End If
                                End If
                            Case "N"
                                Resultado = Funções.LoadString("F1670") '"Rejeitado"
                                .ForeColor = Color.Gray
                                .ImageIndex = 13
                            Case "E"
                                Resultado = Funções.LoadString("F1671") '"Em execução"
                                .ImageIndex = 14
                            Case "T"
                                Resultado = Funções.LoadString("F1672") '"Execução Concluída"
                                .ForeColor = Color.Gray
                                .ImageIndex = 15
                            Case "H"
                                Resultado = Funções.LoadString("F1673") '"Histórico"
                                .ForeColor = Color.Gray
                                .ImageIndex = 16
                        End Select

                        .SubItems(6).Text = Resultado

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' Describes what needs its indicators recalculated: the request year, object,
                ' system and entity. Unknown entity tags fall back to the internal cost centre.
                Dim InputIndicador As New InputIndicador
                With InputIndicador
                    .Ano = DatPedido.Year
                    .CodObjeto = CodObjecto.Tag
                    .CodSistema = CodSistema.Tag

                    If CenCusto.Tag = "CenCusto" Then
                        .FlgTipEntidade = "I"
                        .CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        .FlgTipEntidade = "E"
                        .CodEntidade = RegCliente.CodCliente
                    Else
                        .FlgTipEntidade = "I"
                        .CodEntidade = RegCentroCusto.CodCenCusto
                    End If
                End With
                Principal.FAguardarIndicadores.InputIndPTS.Add(InputIndicador)
                ' RunWorkerAsync is called only when the worker is idle, because BackgroundWorker
                ' raises InvalidOperationException if started while already running.
                If Not Principal.FAguardarIndicadores.BWIndPT.IsBusy Then Principal.FAguardarIndicadores.BWIndPT.RunWorkerAsync()

                ' True is returned here no matter how the stage saves or list refreshes went.
                Return True
            Else
                Return False
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes the approver taken from AprovadoPor.Tag and the approval date. The "A" log entry is
    ''' timestamped with the approval date rather than the current time.
    ''' </summary>
    Public Sub GravarPedidoAprovado()
        Dim BDParam(1) As Functions.Param

        BDParam(0).Campo = "AprUser__"
        BDParam(0).Tipo = DbType.String
        BDParam(0).Valor = AprovadoPor.Tag

        BDParam(1).Campo = "DatAprPed"
        BDParam(1).Tipo = DbType.DateTime
        BDParam(1).Valor = DatAprPedido

        If Funções.BDActualizar("PTs", BDParam, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'") Then
            Call Trabalhos.LogPT(CodPedido, DatAprPedido, "A", Principal.Utilizador.CodFuncionario)
        End If
    End Sub

    ''' <summary>
    ''' Records the attending user and date, then logs "T" with the attendance date.
    ''' </summary>
    Public Sub GravarPedidoAtendimento()
        Dim BDParam(1) As Functions.Param

        BDParam(0).Campo = "AtnUser__"
        BDParam(0).Tipo = DbType.String
        ' When the current user code is CYBEREN, the attendant is stored empty. The log entry
        ' below still records that code.
        BDParam(0).Valor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)

        BDParam(1).Campo = "DatAtnPed"
        BDParam(1).Tipo = DbType.DateTime
        BDParam(1).Valor = DatAtnPedido

        If Funções.BDActualizar("PTs", BDParam, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'") Then
            Call Trabalhos.LogPT(CodPedido, DatAtnPedido, "T", Principal.Utilizador.CodFuncionario)
        End If
    End Sub

    ''' <summary>
    ''' Records the quote: the user is taken from AprovadoPor.Tag as for approval, and FlgNovoPt is
    ''' always set to True. Logs "O" with the quote date.
    ''' </summary>
    Public Sub GravarPedidoOrcamentado()
        Dim BDParam(2) As Functions.Param

        BDParam(0).Campo = "OrcUser__"
        BDParam(0).Tipo = DbType.String
        BDParam(0).Valor = AprovadoPor.Tag

        BDParam(1).Campo = "DatOrcPed"
        BDParam(1).Tipo = DbType.DateTime
        BDParam(1).Valor = DatOrcPedido

        BDParam(2).Campo = "FlgNovoPt"
        BDParam(2).Tipo = DbType.Boolean

        BDParam(2).Valor = True

        If Funções.BDActualizar("PTs", BDParam, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'") Then
            Call Trabalhos.LogPT(CodPedido, DatOrcPedido, "O", Principal.Utilizador.CodFuncionario)
        End If
    End Sub

    ''' <summary>
    ''' Uses the approval columns AprUser__ and DatAprPed to store the rejecting user and the
    ''' rejection date. Only the "N" log code marks the entry as a rejection.
    ''' </summary>
    Public Sub GravarPedidoRejeitado()
        Dim BDParam(1) As Functions.Param

        BDParam(0).Campo = "AprUser__"
        BDParam(0).Tipo = DbType.String
        BDParam(0).Valor = AprovadoPor.Tag

        BDParam(1).Campo = "DatAprPed"
        BDParam(1).Tipo = DbType.DateTime
        BDParam(1).Valor = DatRejPedido

        If Funções.BDActualizar("PTs", BDParam, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'") Then
            Call Trabalhos.LogPT(CodPedido, DatRejPedido, "N", Principal.Utilizador.CodFuncionario)
        End If
    End Sub

End Class
