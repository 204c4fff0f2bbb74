' Saves the FMP edited on this form. GravarFMP validates the input and gathers every column value
' into a Functions.Param array, copying most of them into LogFMPDestino for auditing. It then
' writes the Fichas row along with its tasks, cost forecasts and documents. The form's Tag decides
' whether the existing row at index Reg of PlanosManutencao.ListView is refreshed or a new row is
' appended together with print-filter text. GravarFMPCusto rewrites only hours and total cost for
' that same row, and GravarPrevisoes moves forecast rows onto the current code and object, all
' keyed by CodFicha.
Imports ObsaRen

Partial Public Class RegFMP
    Inherits Form

    ''' <summary>
    ''' Returns True only after the Fichas update succeeds in the "AbrirFMP", "IncluirFMP" or
    ''' "RepetirFMP" branch. Failed validation, a failed Fichas update or any other Tag value
    ''' returns False. Failures of the follow-up saves (tasks, forecasts, documents, Calibra) do not
    ''' change the result.
    ''' </summary>
    Public Function GravarFMP() As Boolean
        ' A bound of 55 gives 56 slots, 0 to 55, and every one is filled below before the write.
        ' Adding a column means raising this bound and using the next free index. Entries are set
        ' field by field in place, so each starts from a default Param value.
        Dim Valores(55) As Functions.Param
        Dim Param(6) As Functions.Param
        Dim BD As String = String.Empty

        ' Return 0 in a Boolean function yields False, so invalid input leaves the database and
        ' the list untouched.
        If Not ValidarDados() Then Return 0

        ' A fresh log object is built on every save and mirrors the values sent to the database,
        ' so the audit compare later sees exactly what was written. CodPlnMan, FlgPlnMan and
        ' NroPlnMan are the only columns not copied into it.
        LogFMPDestino = New LogFichas With {
            .UltAptFic = CodFicha
        }

        Valores(0).Campo = "CodObjeto"
        Valores(0).Tipo = DbType.String
        Valores(0).Valor = CodObjecto.Tag
        LogFMPDestino.CodObjeto = CodObjecto.Tag

        Valores(1).Campo = "CodTipTrb"
        Valores(1).Tipo = DbType.String
        Valores(1).Valor = CodTipoTrabalho.Tag
        LogFMPDestino.CodTipTrb = CodTipoTrabalho.Tag

        Valores(2).Campo = "CodFicha_"
        Valores(2).Tipo = DbType.String
        Valores(2).Valor = CodFMP.Text
        LogFMPDestino.CodFicha_ = CodFMP.Text

        Valores(3).Campo = "DscFichaBA"
        Valores(3).Tipo = DbType.String
        Valores(3).Valor = DscFicha.DescricaoBA
        LogFMPDestino.DscFichaBA = DscFicha.DescricaoBA

        Valores(4).Campo = "DscFichaBR"
        Valores(4).Tipo = DbType.String
        Valores(4).Valor = DscFicha.DescricaoBR
        LogFMPDestino.DscFichaBR = DscFicha.DescricaoBR

        Valores(5).Campo = "DscFichaCN"
        Valores(5).Tipo = DbType.String
        Valores(5).Valor = DscFicha.DescricaoCN
        LogFMPDestino.DscFichaCN = DscFicha.DescricaoCN

        Valores(6).Campo = "DscFichaCZ"
        Valores(6).Tipo = DbType.String
        Valores(6).Valor = DscFicha.DescricaoCZ
        LogFMPDestino.DscFichaCZ = DscFicha.DescricaoCZ

        Valores(7).Campo = "DscFichaDE"
        Valores(7).Tipo = DbType.String
        Valores(7).Valor = DscFicha.DescricaoDE
        LogFMPDestino.DscFichaDE = DscFicha.DescricaoDE

        Valores(8).Campo = "DscFichaEN"
        Valores(8).Tipo = DbType.String
        Valores(8).Valor = DscFicha.DescricaoEN
        LogFMPDestino.DscFichaEN = DscFicha.DescricaoEN

        Valores(9).Campo = "DscFichaES"
        Valores(9).Tipo = DbType.String
        Valores(9).Valor = DscFicha.DescricaoES
        LogFMPDestino.DscFichaES = DscFicha.DescricaoES

        Valores(10).Campo = "DscFichaFR"
        Valores(10).Tipo = DbType.String
        Valores(10).Valor = DscFicha.DescricaoFR
        LogFMPDestino.DscFichaFR = DscFicha.DescricaoFR

        Valores(11).Campo = "DscFichaHR"
        Valores(11).Tipo = DbType.String
        Valores(11).Valor = DscFicha.DescricaoHR
        LogFMPDestino.DscFichaHR = DscFicha.DescricaoHR

        Valores(12).Campo = "DscFichaHU"
        Valores(12).Tipo = DbType.String
        Valores(12).Valor = DscFicha.DescricaoHU
        LogFMPDestino.DscFichaHU = DscFicha.DescricaoHU

        Valores(13).Campo = "DscFichaIT"
        Valores(13).Tipo = DbType.String
        Valores(13).Valor = DscFicha.DescricaoIT
        LogFMPDestino.DscFichaIT = DscFicha.DescricaoIT

        Valores(14).Campo = "DscFichaNL"
        Valores(14).Tipo = DbType.String
        Valores(14).Valor = DscFicha.DescricaoNL
        LogFMPDestino.DscFichaNL = DscFicha.DescricaoNL

        Valores(15).Campo = "DscFichaNO"
        Valores(15).Tipo = DbType.String
        Valores(15).Valor = DscFicha.DescricaoNO
        LogFMPDestino.DscFichaNO = DscFicha.DescricaoNO

        Valores(16).Campo = "DscFichaPL"
        Valores(16).Tipo = DbType.String
        Valores(16).Valor = DscFicha.DescricaoPL
        LogFMPDestino.DscFichaPL = DscFicha.DescricaoPL

        Valores(17).Campo = "DscFicha_"
        Valores(17).Tipo = DbType.String
        Valores(17).Valor = DscFicha.DescricaoPT
        LogFMPDestino.DscFicha_ = DscFicha.DescricaoPT

        Valores(18).Campo = "DscFichaRO"
        Valores(18).Tipo = DbType.String
        Valores(18).Valor = DscFicha.DescricaoRO
        LogFMPDestino.DscFichaRO = DscFicha.DescricaoRO

        Valores(19).Campo = "DscFichaRU"
        Valores(19).Tipo = DbType.String
        Valores(19).Valor = DscFicha.DescricaoRU
        LogFMPDestino.DscFichaRU = DscFicha.DescricaoRU

        Valores(20).Campo = "DscFichaSA"
        Valores(20).Tipo = DbType.String
        Valores(20).Valor = DscFicha.DescricaoSA
        LogFMPDestino.DscFichaSA = DscFicha.DescricaoSA

        Valores(21).Campo = "DscFichaSR"
        Valores(21).Tipo = DbType.String
        Valores(21).Valor = DscFicha.DescricaoSR
        LogFMPDestino.DscFichaSR = DscFicha.DescricaoSR

        Valores(22).Campo = "DscFichaTH"
        Valores(22).Tipo = DbType.String
        Valores(22).Valor = DscFicha.DescricaoTH
        LogFMPDestino.DscFichaTH = DscFicha.DescricaoTH

        Valores(23).Campo = "DscFichaVN"
        Valores(23).Tipo = DbType.String
        Valores(23).Valor = DscFicha.DescricaoVN
        LogFMPDestino.DscFichaVN = DscFicha.DescricaoVN

        Valores(24).Campo = "Tempo_Fic"
        Valores(24).Tipo = DbType.Double
        Valores(24).Valor = TDM.Text
        LogFMPDestino.Tempo_Fic = TDM.Text

        Valores(25).Campo = "NroPrdFic"
        Valores(25).Tipo = DbType.Double
        ' An empty calendar count is stored as 0 rather than an empty string, and the same rule
        ' applies to the Registos count further down.
        Valores(25).Valor = If(Not String.IsNullOrEmpty(Calendário.Text), Calendário.Text, 0)
        LogFMPDestino.NroPrdFic = If(Not String.IsNullOrEmpty(Calendário.Text), Calendário.Text, 0)

        Valores(26).Campo = "PrdFicha_"
        Valores(26).Tipo = DbType.Double

        ' PrdFicha_ packs the unit index and the period kind into one number. With the group
        ' enabled and both counts filled, a unit index of 1 gives 3 + 1 = 4. With only the
        ' calendar count it stays 1, and with no calendar count it is 6. When the group is
        ' disabled the raw index is used whatever the counts are.
        If GBPeriodicidade.Enabled Then
            If Not String.IsNullOrEmpty(Calendário.Text) Then
                If Not String.IsNullOrEmpty(Registos.Text) Then
                    Valores(26).Valor = (3 + UndCalendario.SelectedIndex)
                    LogFMPDestino.PrdFicha_ = (3 + UndCalendario.SelectedIndex)
                Else
                    Valores(26).Valor = UndCalendario.SelectedIndex
                    LogFMPDestino.PrdFicha_ = UndCalendario.SelectedIndex
                End If
            Else
                Valores(26).Valor = 6
                LogFMPDestino.PrdFicha_ = 6
            End If
        Else
            Valores(26).Valor = UndCalendario.SelectedIndex
            LogFMPDestino.PrdFicha_ = UndCalendario.SelectedIndex
        End If

        Valores(27).Campo = "NroPrdReg"
        Valores(27).Tipo = DbType.Double
        Valores(27).Valor = If(Not String.IsNullOrEmpty(Registos.Text), Registos.Text, 0)
        LogFMPDestino.NroPrdReg = If(Not String.IsNullOrEmpty(Registos.Text), Registos.Text, 0)

        Valores(28).Campo = "CodFicPrx"
        Valores(28).Tipo = DbType.String
        Valores(28).Valor = ProximaFMP.Text
        LogFMPDestino.CodFicPrx = ProximaFMP.Text

        Valores(29).Campo = "FlgActivo"
        Valores(29).Tipo = DbType.Boolean
        Valores(29).Valor = Not CBInactivo.Checked
        LogFMPDestino.FlgActivo = Not CBInactivo.Checked

        Valores(30).Campo = "CodPlnMan"
        Valores(30).Tipo = DbType.String
        ' The library code and link flag go to the database only; the audit log does not receive
        ' them.
        Valores(30).Valor = Biblioteca.CodBiblioteca

        Valores(31).Campo = "FlgPlnMan"
        Valores(31).Tipo = DbType.Boolean
        Valores(31).Valor = Biblioteca.LigBiblioteca

        ' Tarefa Genérica
        '
        Valores(32).Campo = "TxtTarefaBA" : Valores(32).Tipo = DbType.String : Valores(32).Valor = DscTarefa.DescricaoBA : LogFMPDestino.TxtTarefaBA = DscTarefa.DescricaoBA
        Valores(33).Campo = "TxtTarefaBR" : Valores(33).Tipo = DbType.String : Valores(33).Valor = DscTarefa.DescricaoBR : LogFMPDestino.TxtTarefaBR = DscTarefa.DescricaoBR
        Valores(34).Campo = "TxtTarefaCN" : Valores(34).Tipo = DbType.String : Valores(34).Valor = DscTarefa.DescricaoCN : LogFMPDestino.TxtTarefaCN = DscTarefa.DescricaoCN
        Valores(35).Campo = "TxtTarefaCZ" : Valores(35).Tipo = DbType.String : Valores(35).Valor = DscTarefa.DescricaoCZ : LogFMPDestino.TxtTarefaCZ = DscTarefa.DescricaoCZ
        Valores(36).Campo = "TxtTarefaDE" : Valores(36).Tipo = DbType.String : Valores(36).Valor = DscTarefa.DescricaoDE : LogFMPDestino.TxtTarefaDE = DscTarefa.DescricaoDE
        Valores(37).Campo = "TxtTarefaEN" : Valores(37).Tipo = DbType.String : Valores(37).Valor = DscTarefa.DescricaoEN : LogFMPDestino.TxtTarefaEN = DscTarefa.DescricaoEN
        Valores(38).Campo = "TxtTarefaES" : Valores(38).Tipo = DbType.String : Valores(38).Valor = DscTarefa.DescricaoES : LogFMPDestino.TxtTarefaES = DscTarefa.DescricaoES
        Valores(39).Campo = "TxtTarefaFR" : Valores(39).Tipo = DbType.String : Valores(39).Valor = DscTarefa.DescricaoFR : LogFMPDestino.TxtTarefaFR = DscTarefa.DescricaoFR
        Valores(40).Campo = "TxtTarefaHR" : Valores(40).Tipo = DbType.String : Valores(40).Valor = DscTarefa.DescricaoHR : LogFMPDestino.TxtTarefaHR = DscTarefa.DescricaoHR
        Valores(41).Campo = "TxtTarefaHU" : Valores(41).Tipo = DbType.String : Valores(41).Valor = DscTarefa.DescricaoHU : LogFMPDestino.TxtTarefaHU = DscTarefa.DescricaoHU
        Valores(42).Campo = "TxtTarefaIT" : Valores(42).Tipo = DbType.String : Valores(42).Valor = DscTarefa.DescricaoIT : LogFMPDestino.TxtTarefaIT = DscTarefa.DescricaoIT
        Valores(43).Campo = "TxtTarefaNL" : Valores(43).Tipo = DbType.String : Valores(43).Valor = DscTarefa.DescricaoNL : LogFMPDestino.TxtTarefaNL = DscTarefa.DescricaoNL
        Valores(44).Campo = "TxtTarefaNO" : Valores(44).Tipo = DbType.String : Valores(44).Valor = DscTarefa.DescricaoNO : LogFMPDestino.TxtTarefaNO = DscTarefa.DescricaoNO
        Valores(45).Campo = "TxtTarefaPL" : Valores(45).Tipo = DbType.String : Valores(45).Valor = DscTarefa.DescricaoPL : LogFMPDestino.TxtTarefaPL = DscTarefa.DescricaoPL
        Valores(46).Campo = "TxtTarefa" : Valores(46).Tipo = DbType.String : Valores(46).Valor = DscTarefa.DescricaoPT : LogFMPDestino.TxtTarefa = DscTarefa.DescricaoPT
        Valores(47).Campo = "TxtTarefaRO" : Valores(47).Tipo = DbType.String : Valores(47).Valor = DscTarefa.DescricaoRO : LogFMPDestino.TxtTarefaRO = DscTarefa.DescricaoRO
        Valores(48).Campo = "TxtTarefaRU" : Valores(48).Tipo = DbType.String : Valores(48).Valor = DscTarefa.DescricaoRU : LogFMPDestino.TxtTarefaRU = DscTarefa.DescricaoRU
        Valores(49).Campo = "TxtTarefaSA" : Valores(49).Tipo = DbType.String : Valores(49).Valor = DscTarefa.DescricaoSA : LogFMPDestino.TxtTarefaSA = DscTarefa.DescricaoSA
        Valores(50).Campo = "TxtTarefaSR" : Valores(50).Tipo = DbType.String : Valores(50).Valor = DscTarefa.DescricaoSR : LogFMPDestino.TxtTarefaSR = DscTarefa.DescricaoSR
        Valores(51).Campo = "TxtTarefaTH" : Valores(51).Tipo = DbType.String : Valores(51).Valor = DscTarefa.DescricaoTH : LogFMPDestino.TxtTarefaTH = DscTarefa.DescricaoTH
        Valores(52).Campo = "TxtTarefaVN" : Valores(52).Tipo = DbType.String : Valores(52).Valor = DscTarefa.DescricaoVN : LogFMPDestino.TxtTarefaVN = DscTarefa.DescricaoVN

        Valores(53).Campo = "NroHH_Fic"
        Valores(53).Tipo = DbType.Double
        Valores(53).Valor = HH
        LogFMPDestino.NroHH_Fic = HH

        Valores(54).Campo = "CstTotFic"
        Valores(54).Tipo = DbType.Double
        Valores(54).Valor = CustoTotal
        LogFMPDestino.CstTotFic = CustoTotal

        Valores(55).Campo = "NroPlnMan"
        Valores(55).Tipo = DbType.Double
        ' Any non-zero item count counts as true here.
        If LVPreparacoes.Items.Count Then
            Valores(55).Valor = LVPreparacoes.Items.Count
        Else
            ' With no preparations, an empty library code stores an empty string and a non-empty
            ' one stores -1.
            Valores(55).Valor = If(Biblioteca.CodBiblioteca = "", "", -1)
        End If


        ' Edit branch: it updates the existing row and passes Principal.Utilizador, which the
        ' insert branch does not pass.
        If Tag = "AbrirFMP" Then
            If Not Funções.BDActualizar("Fichas", Valores, "UltAptFic = " & CodFicha, Principal.Utilizador) Then Return 0

            ' GRAVAR TAREFAS
            GravarTarefas()

            ' GRAVAR PREVISÒES DE CUSTO 
            GravarPrevisoes()

            ' GRAVAR DOCUMENTOS
            GravarDocumentos()

            ' CodFMP.Tag holds the code the text is compared against, so the follow-up FMP update
            ' only runs when the user changed the code.
            If CodFMP.Text <> CodFMP.Tag Then ActualizarProximaFMP()

            ' The header comparison runs first. CarregarPreparacoes(False) is then called after
            ' the tasks have been saved and before the task comparison, so that comparison follows
            ' the save.
            If RegAlteracoes.RegAlteracoes Then
                LogAudit.CompararFichas(LogFMPOrigem, LogFMPDestino)
                CarregarPreparacoes(False)
                LogAudit.CompararFichasTarefas(LogPrepOrigem, LogPrepDestino)
            End If

            ' ACTUALIZAR CAMPO NA FICHA DE CALIBRAGEM COM O CÓDIGO DA FMP
            '
            Param(0).Campo = "CodFicha_" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFMP.Text
            Param(1).Campo = "CodFicPrx" : Param(1).Tipo = DbType.String : Param(1).Valor = ProximaFMP.Text
            Param(2).Campo = "CodTipTrb" : Param(2).Tipo = DbType.String : Param(2).Valor = CodTipoTrabalho.Tag
            ' Same empty-to-0 rule as NroPrdFic, so the calibration row and the Fichas row get
            ' identical period values.
            Param(3).Campo = "NroPrdClb" : Param(3).Tipo = DbType.Double : Param(3).Valor = If(Not String.IsNullOrEmpty(Calendário.Text), Calendário.Text, 0)
            Param(4).Campo = "PrdOrdClb" : Param(4).Tipo = DbType.Double
            If GBPeriodicidade.Enabled Then
                If Not String.IsNullOrEmpty(Calendário.Text) Then
                    ' This is the same encoding as PrdFicha_ written in compact form. With
                    ' Registos filled it adds 3, otherwise 0, to the unit index, and an empty
                    ' calendar gives 6.
                    Param(4).Valor = (If(Not String.IsNullOrEmpty(Registos.Text), 3, 0) + UndCalendario.SelectedIndex)
                Else
                    Param(4).Valor = 6
                End If
            Else
                Param(4).Valor = UndCalendario.SelectedIndex
            End If
            Param(5).Campo = "NroPrdReg" : Param(5).Tipo = DbType.Double : Param(5).Valor = If(Not String.IsNullOrEmpty(Registos.Text), Registos.Text, 0)
            Param(6).Campo = "TxtTarefa" : Param(6).Tipo = DbType.String : Param(6).Valor = Tarefas.Text

            ' Only calibration rows with status PR or EM are changed. They are matched on the
            ' object and on CodFMP.Tag, the code before this edit, so a renamed FMP carries the
            ' new code into those rows. Values embedded in the filter go through FixString, and
            ' the call's result is not checked.
            Funções.BDActualizar("Calibra", Param, "(StaOrdClb = 'PR' OR StaOrdClb = 'EM') AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND CodFicha_ = '" & Funções.FixString(CodFMP.Tag) & "'")

            ' ACTUALIZAR TABELA DE ORDENS DE TRABALHO DE FMP
            If CBInactivo.Checked = False Then Funções.ActualizarOTFMP(CodFicha, Principal.Utilizador.CodFuncionario)

            ' PREPARAR FREQUÊNCIA PARA ESCREVER NA LISTVIEW
            BD = ""
            ' Builds the frequency text shown in the list. Kinds 3 to 5 start with the register
            ' count and the object's operating unit. For example, kind 4 with Registos 500 and
            ' Calendário 2 gives "500 <unit> / 2 <F0687 text>".
            If Valores(26).Valor >= 3 Then BD = CDbl(Valores(27).Valor).ToString("### ### ###") & " " & RegObjecto.UndFuncionamento
            ' Kinds 6 and -1 get no calendar part, so kind 6 shows at most the register count.
            If Valores(26).Valor <> 6 And Valores(26).Valor <> -1 Then
                BD &= (If(BD <> "", " / ", "")) & Valores(25).Valor
                ' Kinds 0 to 2 and 3 to 5 share the same three unit strings, because kind minus 3
                ' is the same calendar unit with a register count added.
                Select Case Valores(26).Valor
                    Case 0 : BD &= " " & Funções.LoadString("F0686")
                    Case 1 : BD &= " " & Funções.LoadString("F0687")
                    Case 2 : BD &= " " & Funções.LoadString("F0688")

                    Case 3 : BD &= " " & Funções.LoadString("F0686")
                    Case 4 : BD &= " " & Funções.LoadString("F0687")
                    Case 5 : BD &= " " & Funções.LoadString("F0688")
                End Select
            End If

            ' ACTUALIZAR FMPs
            '
            With PlanosManutencao.ListView.Items(Reg)
                ' Sub-item positions 1 to 6 must match the order the insert branch adds them:
                ' code, description, time, frequency, hours, cost. Inactive records are drawn in
                ' gray.
                .Text = CodObjecto.Tag
                .SubItems(1).Text = CodFMP.Text.Trim
                .SubItems(2).Text = DscFMP.Text.Trim
                .SubItems(3).Text = CDbl(TDM.Text).ToDecimal
                .SubItems(4).Text = BD
                .SubItems(5).Text = HH.ToDecimal
                .SubItems(6).Text = CustoTotal.ToDecimal
                .ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.WindowText)
                .Selected = True
                .Focused = True
                .EnsureVisible()

                ' The result is set inside the With block and then returned by Exit Function,
                ' which skips the insert branch.
                GravarFMP = True

            End With
            Exit Function
        End If

        ' INSERIR FMP
        If Tag = "IncluirFMP" Or Tag = "RepetirFMP" Then

            ' The insert and repeat branches also go through BDActualizar on the row whose
            ' UltAptFic equals CodFicha, here without the user argument. They skip the rename,
            ' audit, calibration and work-order steps of the edit branch.
            If Not Funções.BDActualizar("Fichas", Valores, "UltAptFic = " & CodFicha) Then Return 0

            ' INSERIR TAREFAS
            GravarTarefas()

            ' INSERIR PREVISÕES DE CUSTO
            GravarPrevisoes()

            ' INSERIR DOCUMENTOS
            GravarDocumentos()

            ' PREPARAR FREQUÊNCIA PARA ESCREVER NA LISTVIEW
            BD = ""
            If Valores(26).Valor >= 3 Then BD = CDbl(Valores(27).Valor).ToString("### ### ###") & " " & RegObjecto.UndFuncionamento
            Dim Item As ListViewItem
            If Valores(26).Valor <> 6 And Valores(26).Valor <> -1 Then
                BD &= (If(BD <> "", " / ", "")) & Valores(25).Valor
                Select Case Valores(26).Valor
                    Case 0 : BD &= " " & Funções.LoadString("F0686")
                    Case 1 : BD &= " " & Funções.LoadString("F0687")
                    Case 2 : BD &= " " & Funções.LoadString("F0688")

                    Case 3 : BD &= " " & Funções.LoadString("F0686")
                    Case 4 : BD &= " " & Funções.LoadString("F0687")
                    Case 5 : BD &= " " & Funções.LoadString("F0688")
                End Select
            End If

            ' INSERIR FMP
            '
            Item = New ListViewItem With {.Tag = CodFicha, .Text = CodObjecto.Tag}
            ' Sub-items are added in the order the edit branch later addresses by index 1 to 6.
            ' The new item's Tag keeps CodFicha for later lookups.
            With Item
                .SubItems.Add(CodFMP.Text.Trim)
                .SubItems.Add(DscFMP.Text.Trim)
                .SubItems.Add(CDbl(TDM.Text).ToDecimal)
                .SubItems.Add(BD)
                .SubItems.Add(HH.ToDecimal)
                .SubItems.Add(CustoTotal.ToDecimal)
                .ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.WindowText)
            End With

            ' Item is reassigned to whatever Items.Add returns. The null check guards the
            ' selection and scrolling calls.
            Item = PlanosManutencao.ListView.Items.Add(Item)
            If Item IsNot Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If

            ' INSERIR CONDIÇÃO DE IMPRESSÃO
            '
            PlanosManutencao.CondImprimir &= (If(PlanosManutencao.CondImprimir = "", "AND ", "OR ")) & "{Fichas.UltAptFic} = " & CodFicha & " "
            ' The line before appends this record to the print condition. The first entry starts
            ' with "AND " and later ones with "OR ", so inserting 10 and then 11 gives "AND
            ' {Fichas.UltAptFic} = 10 OR {Fichas.UltAptFic} = 11 ". The filter description gets
            ' one line per record, joined by CRLF, with the middle label chosen by
            ' Principal.Produto.
            PlanosManutencao.FiltroFMP &= (If(PlanosManutencao.FiltroFMP = "", "", vbCrLf)) & Funções.LoadString("F1827") & " " & CodFMP.Text.Trim & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1576", "F0806")) & " " & CodObjecto.Text.Trim

            Return True

        End If

        ' Reached only for an unrecognised Tag, and returns False without writing anything.
        Return 0

    End Function

    ''' <summary>
    ''' Writes only the hours and total cost for CodFicha. On success it refreshes sub-items 5 and 6
    ''' of the list row at Reg, the same positions GravarFMP fills. If the update fails, the method
    ''' leaves the list as it is.
    ''' </summary>
    Public Sub GravarFMPCusto()

        Dim Param(1) As Functions.Param
        Param(0).Campo = "NroHH_Fic" : Param(0).Tipo = DbType.Double : Param(0).Valor = HH
        Param(1).Campo = "CstTotFic" : Param(1).Tipo = DbType.Double : Param(1).Valor = CustoTotal
        If Not Funções.BDActualizar("Fichas", Param, "UltAptFic = " & CodFicha) Then Exit Sub

        With PlanosManutencao.ListView.Items(Reg)
            .SubItems(5).Text = HH.ToDecimal
            .SubItems(6).Text = CustoTotal.ToDecimal
            .Selected = True
            .Focused = True
            .EnsureVisible()
        End With

    End Sub

    ''' <summary>
    ''' Re-points every forecast row of CodFicha to the current FMP code and object, so forecasts
    ''' follow a renamed code. GravarFMP calls it in both branches and ignores the returned flag.
    ''' </summary>
    Public Function GravarPrevisoes() As Boolean
        Dim Param(1) As Functions.Param
        ' ACTUALIZAR TABELA FICHAS
        Param(0).Campo = "CodFicha_" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFMP.Text
        Param(1).Campo = "CodObjeto" : Param(1).Tipo = DbType.String : Param(1).Valor = CodObjecto.Tag
        ' The result simply reflects whether BDActualizar succeeded.
        If Funções.BDActualizar("PrevisaoFicha", Param, "UltAptFic = " & CodFicha) Then
            Return True
        End If
        Return False
    End Function

End Class
