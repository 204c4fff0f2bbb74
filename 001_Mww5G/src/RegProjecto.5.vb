' Manages a project's work orders from the project form: it opens the selected work order in a
' RegOT dialog filled with the project's state and schedule, loads a project picked from the
' project list, and updates work order icons and numbers. It also stamps the current user and
' action dates onto every Calibra row of the project and logs a state entry for each.
' CodIntProjecto links these steps: AbrirProjecto sets it before LerProjecto, and AbrirOT and
' ActualizarRegUtilizador use it in their WHERE clauses. LVOT, EstadoProjecto.Tag and
' RegTipoProjecto.TipoProjecto are read throughout to decide what is filled in or refreshed.
Imports ObsaRen
Imports Microsoft.VisualBasic.FileIO


Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Needs a selected LVOT item whose Tag holds the work order code. When the form is including a
    ''' new project, the header is saved first. After the modal dialog closes, project costs are
    ''' recalculated and focus goes back to the list.
    ''' </summary>
    Public Sub AbrirOT()
        Dim DataMask1 As Date = Nothing
        Dim DataMask2 As Date = Nothing
        Dim DataMask3 As Date = Nothing
        Dim DataMask4 As Date = Nothing
        Dim RegistoOT As New RegOT
        Dim ParamProjecto(4) As ObsaRen.Functions.Param

        If LVOT.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            LVOT.Select() : LVOT.Focus()
            Exit Sub
        End If

        ' Stops without opening anything when the current user fails the check for this work order
        ' and entity.
        If Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, LVOT.SelectedItems(0).Tag, Principal.LoginEntidade) = False Then
            LVOT.Select() : LVOT.Focus()
            Exit Sub
        End If

        ' Saves the project header before the work order opens. The code is the type code, a dash
        ' and the number padded to six digits, so type "CAL" with number "42" gives "CAL-000042".
        ' The row is matched by UltPrjeto = CodIntProjecto.
        If Me.Tag = "IncluirProjecto" Then
            ParamProjecto(0).Campo = "CodPrjeto"
            ParamProjecto(0).Tipo = DbType.String
            ParamProjecto(0).Valor = CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text).ToString("000000")
            ParamProjecto(1).Campo = "CodTipPrj"
            ParamProjecto(1).Tipo = DbType.String
            ParamProjecto(1).Valor = CodTipoProjecto.Text
            ParamProjecto(2).Campo = "UltTipPrj"
            ParamProjecto(2).Tipo = DbType.Double
            ParamProjecto(2).Valor = CInt(CodProjecto.Text)
            ParamProjecto(3).Campo = "DscPrjeto"
            ParamProjecto(3).Tipo = DbType.String
            ParamProjecto(3).Valor = DscProjecto.Text
            ParamProjecto(4).Campo = "StaPrjeto"
            ParamProjecto(4).Tipo = DbType.String
            ParamProjecto(4).Valor = EstadoProjecto.Tag

            Funções.BDActualizar("Projectos", ParamProjecto, "UltPrjeto = " & CodIntProjecto)
        End If

        With RegistoOT
            .Tag = "AbrirOTProjecto"
            .TipoProjecto = RegTipoProjecto.TipoProjecto
            ' Project fields are copied into the dialog only for CriarOT and GerirOT. For other
            ' types the dialog gets just its Tag and TipoProjecto.
            If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = _
                                                            Parametros.TipoProj.GerirOT Then
                .EstadoOT.Tag = EstadoProjecto.Tag
                Select Case EstadoProjecto.Tag
                    Case "PR"
                        .EstadoOT.Text = Funções.LoadString("F0417")
                    Case "EM"
                        .EstadoOT.Text = Funções.LoadString("F0418")
                    Case "TM"
                        .EstadoOT.Text = Funções.LoadString("F0419")
                    Case "HI"
                        .EstadoOT.Text = Funções.LoadString("F2943")
                    Case "NR"
                        .EstadoOT.Text = Funções.LoadString("F2349")
                End Select
                .Calendario.Tag = Calendario.Text
                .Calendario.Text = Calendario.Text
                .UndCalendario.Tag = UndCalendario.SelectedIndex
                ' If returns the Integer 1 or 0, which is converted to True or False for Checked.
                ' The Tag keeps the number itself.
                .DataFixa.Checked = If(CBDataFixa.Checked, 1, 0)
                .DataFixa.Tag = If(CBDataFixa.Checked, 1, 0)
                .TDMPrevisto.Text = TDMPrevisto.Text
                ' The planned time is split evenly across all listed work orders, so 12 hours over
                ' 4 orders gives each a TDM of 3.
                If IsNumeric(TDMPrevisto.Text) And LVOT.Items.Count <> 0 Then
                    ' divide o tempo do projecto pelo numero de trabalhos
                    .ProjInfo.TDM = CDbl(TDMPrevisto.Text) / LVOT.Items.Count
                ElseIf IsNumeric(TDMPrevisto.Text) Then
                    .ProjInfo.TDM = CDbl(TDMPrevisto.Text)
                End If
                .DataUltima.DateValue = DataUltimo.DateValue
                .HoraUltima.Text = HoraUltimo.Text
                .DataProgramado.DateValue = DataProgramado.DateValue
                .HoraProgramado.Text = HoraProgramado.Text
                ' The planned end is the programmed start plus the whole project's TDMPrevisto in
                ' hours, not one order's share: a start at 08:00 with 12 hours gives 20:00.
                If IsNumeric(TDMPrevisto.Text) And IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                    .DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(TDMPrevisto.Text).ToString(Propriedades.DateFormat)
                    .HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(TDMPrevisto.Text).ToString("HH:mm")
                End If
                ' States PR and NR clear the start date. Every other state keeps a start.
                If EstadoProjecto.Tag = "PR" Or EstadoProjecto.Tag = "NR" Then
                    .DataInicio.DateValue = ""
                    .HoraInicio.Text = ""
                    .ProjInfo.DataInicio = Nothing
                Else
                    .ProjInfo.DataInicio = If(IsDate(DataInicio.DateValue & " " & HoraInicio.Text), CDate(DataInicio.DateValue & " " & HoraInicio.Text), Nothing)
                    ' procura a data da ultima mudança de estado para EM
                    DataMask1 = Trabalhos.LerOTDataInicio(LVOT.SelectedItems(0).Tag)
                    ' Date.MaxValue from LerOTDataInicio means no recorded start. Any other value
                    ' is a logged start and takes priority over the estimate.
                    If DataMask1 <> Date.MaxValue Then
                        ' se tiver já algum registo, é o que interessa
                        .DataInicio.DateValue = DataMask1.ToString(Propriedades.DateFormat)
                        .HoraInicio.Text = DataMask1.ToString("HH:mm")
                    Else
                        ' With no logged start, the order's start is estimated from the project
                        ' start, offset by its zero-based list position times its share. With 12
                        ' hours, 4 orders and index 2, it starts 6 hours after the project.
                        If IsDate(DataInicio.DateValue & " " & HoraInicio.Text) And IsNumeric(TDMPrevisto.Text) Then
                            DataMask3 = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                            ' mete o TDM / numero de Trab * numero da OT
                            DataMask3 = DataMask3.AddHours((CDbl(TDMPrevisto.Text) / LVOT.Items.Count) * LVOT.SelectedItems(0).Index)
                            .DataInicio.DateValue = DataMask3.ToString(Propriedades.DateFormat)
                            .HoraInicio.Text = DataMask3.ToString("HH:mm")
                        End If
                    End If
                End If
                ' Only TM and HI keep an end date. PR, EM and NR clear it.
                If EstadoProjecto.Tag = "PR" Or EstadoProjecto.Tag = "EM" Or EstadoProjecto.Tag = "NR" Then
                    .DataFim.DateValue = ""
                    .HoraFim.Text = ""
                    .ProjInfo.DataFim = Nothing
                Else
                    .ProjInfo.DataFim = If(IsDate(DataFim.DateValue & " " & HoraFim.Text), CDate(DataFim.DateValue & " " & HoraFim.Text), Nothing)
                    DataMask2 = Trabalhos.LerOTDataFim(LVOT.SelectedItems(0).Tag)
                    ' Here Nothing (Date.MinValue) from LerOTDataFim means no recorded end.
                    If DataMask2 <> Nothing Then
                        .DataFim.DateValue = DataMask2.ToString(Propriedades.DateFormat)
                        .HoraFim.Text = DataMask2.ToString("HH:mm")
                    Else
                        If IsDate(DataInicio.DateValue & " " & HoraInicio.Text) And IsNumeric(TDMPrevisto.Text) Then
                            DataMask3 = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                            ' mete o TDM / numero de Trab * numero da OT
                            DataMask3 = DataMask3.AddHours((CDbl(TDMPrevisto.Text) / LVOT.Items.Count) * LVOT.SelectedItems(0).Index)
                            ' The estimated end is the estimated start plus one share. Continuing
                            ' the example, index 2 ends 9 hours after the project start.
                            DataMask4 = DataMask3.AddHours((CDbl(TDMPrevisto.Text) / LVOT.Items.Count))
                            .DataFim.DateValue = DataMask4.ToString(Propriedades.DateFormat)
                            .HoraFim.Text = DataMask4.ToString("HH:mm")
                        End If
                    End If
                End If
                If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
                    .TarefasP.Text = TarefasPlaneadas.Text
                End If
            End If

            ' Cleared before the modal dialog, so the check after ShowDialog sees only a value set
            ' while the dialog was open.
            RegAlterado = False

            .ShowDialog()

            ' Project and work order states are re-evaluated, and Aplicar is enabled, only when
            ' creating work orders and the dialog changed something.
            If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT And RegAlterado = True Then
                VerificarEstadoProjectoOT()
                VerificarEstadoProjecto()
                Aplicar.Enabled = True
            End If
        End With
        CalcularCustoTotal()
        LVOT.Select() : LVOT.Focus()
    End Sub


    ''' <summary>
    ''' Needs a selected item in Projectos.ListView, whose Tag holds the internal project code. Reg
    ''' is zero-based, so the third of ten rows displays "3 / 10". CodIntProjecto must be set before
    ''' LerProjecto reads the record.
    ''' </summary>
    Public Sub AbrirProjecto()
        With Projectos.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = Reg + 1 & " / " & TotalReg
            CodIntProjecto = CInt(.SelectedItems(0).Tag)
            LerProjecto()
        End With
    End Sub


    ''' <summary>
    ''' Icons are refreshed only when the list has items, the project is in state PR, and the type
    ''' is CriarOT or GerirOT. Every item gets the same icon from the project alarm colour: Green 0,
    ''' Yellow 1, Orange 8, Red 2. Any other colour leaves the icons as they are, but the text
    ''' colour is still reset.
    ''' </summary>
    Public Sub ActualizarEstadosOT()
        Dim CorAlarm As Color
        Dim itmx As ListViewItem

        If LVOT.Items.Count <> 0 And EstadoProjecto.Tag = "PR" And (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or _
                                        RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT) Then
            CorAlarm = VerificarAlarmeProjeto()
            For Each itmx In LVOT.Items
                itmx.ForeColor = SystemColors.WindowText
                If CorAlarm = Color.Green Then
                    itmx.ImageIndex = 0
                ElseIf CorAlarm = Color.Yellow Then
                    itmx.ImageIndex = 1
                ElseIf CorAlarm = Color.Orange Then
                    itmx.ImageIndex = 8
                ElseIf CorAlarm = Color.Red Then
                    itmx.ImageIndex = 2
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the gap after order number NroOT, both in Calibra and in the list. With NroOT 3 and
    ''' items 001, 002, 004, 005, the last two become 003 and 004. Items with non-numeric text are
    ''' skipped.
    ''' </summary>
    Public Sub ActualizarNumeroOT(ByVal NroOT As Integer)
        Dim itmx As ListViewItem
        Dim ParamCalibra(0) As ObsaRen.Functions.Param

        For Each itmx In LVOT.Items
            If IsNumeric(itmx.Text) Then
                If CInt(itmx.Text) > NroOT Then
                    ParamCalibra(0).Campo = "NroOrdClb"
                    ParamCalibra(0).Tipo = DbType.Double
                    ParamCalibra(0).Valor = CInt(itmx.Text) - 1
                    ' The row is found by the item Tag (CodOrdClb). The list text is changed only
                    ' when the database update reports success, so screen and table stay matched.
                    If Funções.BDActualizar("Calibra", ParamCalibra, _
                                        "CodOrdClb = '" & Funções.FixString(itmx.Tag) & "'") = True Then
                        itmx.Text = (CInt(itmx.Text) - 1).ToString("000")
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' The DataFun fields act as flags: each one that is not Nothing adds its columns to the update
    ''' and a state log entry per work order.
    ''' </summary>
    Public Sub ActualizarRegUtilizador()
        Dim NRec As Integer = -1
        Dim ParamCabec() As Functions.Param
        Dim RdrDetalhe As DataRow

        ' NRec starts at -1 and ends as the upper array bound. Emitir adds three columns and each
        ' other action adds two. With Emitir and Terminar set, -1+3+2 = 4, giving five slots:
        ' CodEmiFun, DatEmiFun, DatEmiClb, CodFimFun, DatFimFun.
        If DataFunEmitir <> Nothing Then NRec += 3
        If DataFunTerminar <> Nothing Then NRec += 2
        If DataFunNaoRealizar <> Nothing Then NRec += 2
        If DataFunEncerrar <> Nothing Then NRec += 2

        ' When no date is set, nothing is written and nothing is logged.
        If NRec <> -1 Then
            ReDim ParamCabec(NRec)
            ' NRec is reused as the write position, so the blocks below must follow the same order
            ' as the counting above.
            NRec = 0
            If DataFunEmitir <> Nothing Then
                ParamCabec(NRec).Campo = "CodEmiFun"
                ParamCabec(NRec).Tipo = DbType.String
                ParamCabec(NRec).Valor = Principal.Utilizador.CodFuncionario
                NRec += 1
                ParamCabec(NRec).Campo = "DatEmiFun"
                ParamCabec(NRec).Tipo = DbType.DateTime
                ParamCabec(NRec).Valor = DataFunEmitir
                NRec += 1
                ParamCabec(NRec).Campo = "DatEmiClb"
                ParamCabec(NRec).Tipo = DbType.DateTime
                ParamCabec(NRec).Valor = DataFunEmitir
                NRec += 1
            End If
            If DataFunTerminar <> Nothing Then
                ParamCabec(NRec).Campo = "CodFimFun"
                ParamCabec(NRec).Tipo = DbType.String
                ParamCabec(NRec).Valor = Principal.Utilizador.CodFuncionario
                NRec += 1
                ParamCabec(NRec).Campo = "DatFimFun"
                ParamCabec(NRec).Tipo = DbType.DateTime
                ParamCabec(NRec).Valor = DataFunTerminar
                NRec += 1
            End If
            If DataFunNaoRealizar <> Nothing Then
                ParamCabec(NRec).Campo = "CodNaoFun"
                ParamCabec(NRec).Tipo = DbType.String
                ParamCabec(NRec).Valor = Principal.Utilizador.CodFuncionario
                NRec += 1
                ParamCabec(NRec).Campo = "DatNaoFun"
                ParamCabec(NRec).Tipo = DbType.DateTime
                ParamCabec(NRec).Valor = DataFunNaoRealizar
                NRec += 1
            End If
            If DataFunEncerrar <> Nothing Then
                ParamCabec(NRec).Campo = "CodEncFun"
                ParamCabec(NRec).Tipo = DbType.String
                ParamCabec(NRec).Valor = Principal.Utilizador.CodFuncionario
                NRec += 1
                ParamCabec(NRec).Campo = "DatEncFun"
                ParamCabec(NRec).Tipo = DbType.DateTime
                ' Encerrar is the last block, so its final slot needs no further increment.
                ParamCabec(NRec).Valor = DataFunEncerrar
            End If

            ' One update stamps every Calibra row of the project. Log entries are written only
            ' when that update succeeds.
            If Funções.BDActualizar("Calibra", ParamCabec, _
                                "UltPrjeto = " & CodIntProjecto) = True Then
                ' Each work order of the project is read back to log one entry per action: EM for
                ' Emitir, TM for Terminar, NR for NaoRealizar and HI for Encerrar. Each entry uses
                ' the same date and user that were written to Calibra.
                Using Reader As DataSet = Funções.BDSelect("SELECT CodOrdClb FROM Calibra WHERE UltPrjeto = " & CodIntProjecto)
                    If Reader.Tables.Count <> 0 Then
                        Try
                            For Each RdrDetalhe In Reader.Tables(0).Rows
                                ' Rows with a null CodOrdClb are skipped, since the log entry
                                ' needs an order code.
                                If RdrDetalhe.IsNull("CodOrdClb") = False Then
                                    If DataFunEmitir <> Nothing Then
                                        Trabalhos.LogOT(RdrDetalhe("CodOrdClb"), DataFunEmitir, "EM", Principal.Utilizador.CodFuncionario)
                                    End If
                                    If DataFunTerminar <> Nothing Then
                                        Trabalhos.LogOT(RdrDetalhe("CodOrdClb"), DataFunTerminar, "TM", Principal.Utilizador.CodFuncionario)
                                    End If
                                    If DataFunNaoRealizar <> Nothing Then
                                        Trabalhos.LogOT(RdrDetalhe("CodOrdClb"), DataFunNaoRealizar, "NR", Principal.Utilizador.CodFuncionario)
                                    End If
                                    If DataFunEncerrar <> Nothing Then
                                        Trabalhos.LogOT(RdrDetalhe("CodOrdClb"), DataFunEncerrar, "HI", Principal.Utilizador.CodFuncionario)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    Reader.Clear()
                End Using
            End If
        End If
    End Sub

End Class
