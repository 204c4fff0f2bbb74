' Detaches and saves the work orders (rows of the Calibra table) that belong to the project being
' edited in this form. ExcluirOTGerir checks permission and asks for confirmation, then unlinks
' the order selected in LVOT from the project and rebuilds the list's selection, numbering, total
' cost and project state. GravarOTS copies the form's status, schedule, time and text fields onto
' every order listed in LVOT, splitting the planned hours evenly and chaining start dates. For a
' finished project it then flags pending tasks, and in every case it refreshes the maintenance
' state of each object the orders touch. Both methods write through Funções.BDActualizar, using a
' field array and a WHERE clause built from the order code kept in each list item's Tag.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

    ' ------------------------------------------------------------------------------------------
    ' EXCLUIR ORDEM DE TRABALHO SELECCIONADA
    '
    ' PARÂMETROS
    '
    ' ------------------------------------------------------------------------------------------
    Public Sub ExcluirOTGerir()
        Dim ItemSelec As Integer
        Dim IndexSelec As Integer
        Dim OrdemTrabID As Integer
        Dim CampoOT(1) As ObsaRen.Functions.Param
        ItemSelec = 0
        With LVOT
            ' Assumes at least one row is selected. Only the first selected row is handled, and
            ' its Tag holds the order code used both for the permission check and for the WHERE
            ' clause.
            If Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, .SelectedItems.Item(0).Tag, Principal.LoginEntidade) = True Then
                ' The confirmation shows the texts of sub-items 1 and 2 between localized strings,
                ' with the middle label key chosen by product. It defaults to No, so pressing
                ' Enter does not detach the order.
                If MsgBox(Funções.LoadString("F3995") +
                          Environment.NewLine + Environment.NewLine +
                          " - " +
                          .SelectedItems.Item(0).SubItems(1).Text +
                          Environment.NewLine + Environment.NewLine +
                          Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) +
                          Environment.NewLine + Environment.NewLine +
                          " - " +
                          .SelectedItems.Item(0).SubItems(2).Text +
                          Environment.NewLine + Environment.NewLine +
                          Funções.LoadString("F3996"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + + MsgBoxStyle.DefaultButton2,
                          Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The order row is not deleted. Clearing UltPrjeto and NroOrdClb unlinks it
                    ' from the project and drops its number within it.
                    CampoOT(0).Campo = "UltPrjeto"
                    CampoOT(0).Tipo = DbType.Double
                    CampoOT(0).Valor = ""
                    CampoOT(1).Campo = "NroOrdClb"
                    CampoOT(1).Tipo = DbType.Double
                    CampoOT(1).Valor = ""
                    ' The list and the recalculations below change only when the database update
                    ' reports success. FixString is applied to the Tag before it is placed inside
                    ' the quoted WHERE value.
                    If Funções.BDActualizar("Calibra", CampoOT, "CodOrdClb = '" & Funções.FixString(.SelectedItems.Item(0).Tag) & "'", Principal.Utilizador) = True Then
                        ' A non-numeric first column gives 0, which skips the renumbering below.
                        OrdemTrabID = If(IsNumeric(.SelectedItems.Item(0).Text), .SelectedItems.Item(0).Text, 0)
                        ItemSelec = .SelectedItems.Item(0).Index
                        .Items.removeat(.SelectedItems.Item(0).Index)
                        ' When the list has become empty, no row is selected.
                        If .Items.Count Then
                            ' Keeps the selection at the same position, which now holds the next
                            ' row, or moves it to the new last row. For example, with 5 rows,
                            ' removing index 4 leaves 4 rows, so index 3 is selected; removing
                            ' index 2 selects the row that used to be at index 3.
                            If .Items.Count <= ItemSelec Then
                                ItemSelec = .Items.Count - 1
                            End If
                            .Items.Item(ItemSelec).Selected = True
                            .Items.Item(ItemSelec).Focused = True
                            .Items.Item(ItemSelec).EnsureVisible()
                        End If
                        ' Renumbering is only requested for a removed row whose first column held
                        ' a number.
                        If OrdemTrabID <> 0 Then
                            ActualizarNumeroOT(OrdemTrabID)
                        End If
                        ' Totals, column widths and project state are recomputed from the
                        ' shortened list, and Aplicar is enabled so the change can be applied.
                        CalcularCustoTotal()
                        Funções.RedimListView(LVOT)
                        VerificarEstadoProjecto()
                        Aplicar.Enabled = True
                    End If
                End If
            End If
            ' Focus returns to the list whether or not the order was removed.
            .Select()
            .Focus()
        End With
    End Sub
#Region "Gravar OTS"
    ' ------------------------------------------------------------------------------------------
    ' GRAVAR ORDENS DE TRABALHO NO CLB
    '
    ' PARÂMETROS
    '
    ' ------------------------------------------------------------------------------------------
    Public Sub GravarOTS()
        Dim Seleccao As String = String.Empty
        Dim DataInicioOT As Date = Nothing
        Dim DataFimOT As Date = Nothing
        Dim DataEncOT As Date = Nothing
        Dim DSPRI As New DataSet
        With Propriedades.OTTempos
            ' Holds 19 fields (indices 0 to 18) when the project type creates orders, adding the
            ' planned and performed task texts. Otherwise it holds 17 fields (indices 0 to 16).
            Dim CampoOT(If(RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT, 18, 16)) As ObsaRen.Functions.Param
            Dim TarefaOT(0) As ObsaRen.Functions.Param

            ' A start date is kept only when the project state is not PR and the date plus time
            ' parse. Otherwise it stays Nothing, the Date default that the later tests compare
            ' against.
            DataInicioOT = If(EstadoProjecto.Tag <> "PR" And IsDate(DataInicio.DateValue + " " + HoraInicio.Text),
                                                                       CDate(DataInicio.DateValue + " " + HoraInicio.Text), Nothing)

            ' An end date additionally requires the state not to be EM.
            DataFimOT = If(EstadoProjecto.Tag <> "PR" And EstadoProjecto.Tag <> "EM" And IsDate(DataFim.DateValue + " " + HoraFim.Text),
                           CDate(DataFim.DateValue + " " + HoraFim.Text), Nothing)

            With TBProjecto
                ' Shows the third tab, and DoEvents lets it repaint before the long loop below.
                .SelectedIndex = 2
            End With
            Application.DoEvents()
            ' Priorities are read only when at least one per-priority hour allowance in
            ' Propriedades.OTTempos is set. Otherwise DSPRI stays a DataSet with no tables, and
            ' every deadline stays blank.
            If .Critico <> 0 Or .Prioritario <> 0 Or .Urgente <> 0 Or .Normal <> 0 Then
                Seleccao = "SELECT CodOrdClb, CriOrdClb FROM Calibra WHERE UltPrjeto = " & CodIntProjecto
                DSPRI = Funções.BDSelect(Seleccao)
            End If
            ' Every listed order is rewritten with the same form values. CampoOT is reused across
            ' iterations, so each index is reassigned on every pass.
            For Each TarefaList As ListViewItem In LVOT.Items
                CampoOT(0).Campo = "StaOrdClb"
                CampoOT(0).Tipo = DbType.String
                CampoOT(0).Valor = EstadoProjecto.Tag
                CampoOT(1).Campo = "CodTipTrb"
                CampoOT(1).Tipo = DbType.String
                CampoOT(1).Valor = RegTipoProjecto.CodTipoTrabalho
                CampoOT(2).Campo = "NroPrdClb"
                CampoOT(2).Tipo = DbType.Double
                CampoOT(2).Valor = Calendario.Text
                CampoOT(3).Campo = "PrdOrdClb"
                CampoOT(3).Tipo = DbType.Double
                CampoOT(3).Valor = UndCalendario.SelectedIndex
                CampoOT(4).Campo = "FlgDatFix"
                CampoOT(4).Tipo = DbType.Boolean
                CampoOT(4).Valor = CBDataFixa.Checked
                CampoOT(5).Campo = "Tempo_Clb"
                CampoOT(5).Tipo = DbType.Double
                ' Planned hours are shared evenly across the listed orders: 10 hours over 4 orders
                ' gives 2.5 per order.
                CampoOT(5).Valor = CDbl(TDMPrevisto.Text) / LVOT.Items.Count
                CampoOT(6).Campo = "DatProCld"
                CampoOT(6).Tipo = DbType.DateTime
                CampoOT(6).Valor = DataProgramado.DateValue + " " + HoraProgramado.Text
                CampoOT(7).Campo = "RegProReg"
                CampoOT(7).Tipo = DbType.Double
                CampoOT(7).Valor = -1
                CampoOT(8).Campo = "DatProReg"
                CampoOT(8).Tipo = DbType.DateTime
                CampoOT(8).Valor = ""
                CampoOT(9).Campo = "DatProClb"
                CampoOT(9).Tipo = DbType.DateTime
                CampoOT(9).Valor = DataProgramado.DateValue + " " + HoraProgramado.Text
                CampoOT(10).Campo = "DatPrfClb"
                CampoOT(10).Tipo = DbType.DateTime
                ' The planned end adds the full planned hours to the scheduled date, not the
                ' per-order share.
                CampoOT(10).Valor = CDate(DataProgramado.DateValue + " " + HoraProgramado.Text).AddHours(TDMPrevisto.Text)
                CampoOT(11).Campo = "FlgDatClb"
                CampoOT(11).Tipo = DbType.Boolean
                CampoOT(11).Valor = True
                CampoOT(12).Campo = "DatIniClb"
                CampoOT(12).Tipo = DbType.DateTime
                ' A stored start date takes priority. LerOTDataInicio signals that there is none
                ' with Date.MaxValue, in which case the chained form start is used; failing both,
                ' the value is left empty.
                DataEncOT = Trabalhos.LerOTDataInicio(TarefaList.Tag)
                If DataEncOT <> Date.MaxValue Then
                    CampoOT(12).Valor = DataEncOT
                ElseIf DataInicioOT <> Nothing Then
                    CampoOT(12).Valor = DataInicioOT
                Else
                    CampoOT(12).Valor = ""
                End If
                CampoOT(13).Campo = "DatLimExe"
                CampoOT(13).Tipo = DbType.DateTime
                CampoOT(13).Valor = ""
                If DSPRI.Tables.Count Then
                    ' Looks up this order's code in the loaded priorities. A deadline is set only
                    ' when a matching row exists and the start field holds a date.
                    Dim DsPrioridade As DataRow() = DSPRI.Tables(0).Select("CodOrdClb = '" & Funções.FixString(TarefaList.Tag) & "'")
                    If DsPrioridade.Count <> 0 And IsDate(CampoOT(12).Valor) Then
                        ' CriOrdClb codes 0 to 3 select the Critico, Prioritario, Urgente and
                        ' Normal allowances; for example, code 2 with Urgente at 48 gives the
                        ' start plus 48 hours. A zero allowance, a null or any other code leaves
                        ' DatLimExe empty.
                        If Not DsPrioridade(0).IsNull("CriOrdClb") AndAlso DsPrioridade(0)("CriOrdClb") = 0 Then
                            CampoOT(13).Valor = If(.Critico <> 0, CDate(CampoOT(12).Valor).AddHours(.Critico), "")
                        ElseIf Not DsPrioridade(0).IsNull("CriOrdClb") AndAlso DsPrioridade(0)("CriOrdClb") = 1 Then
                            CampoOT(13).Valor = If(.Prioritario <> 0, CDate(CampoOT(12).Valor).AddHours(.Prioritario), "")
                        ElseIf Not DsPrioridade(0).IsNull("CriOrdClb") AndAlso DsPrioridade(0)("CriOrdClb") = 2 Then
                            CampoOT(13).Valor = If(.Urgente <> 0, CDate(CampoOT(12).Valor).AddHours(.Urgente), "")
                        ElseIf Not DsPrioridade(0).IsNull("CriOrdClb") AndAlso DsPrioridade(0)("CriOrdClb") = 3 Then
                            CampoOT(13).Valor = If(.Normal <> 0, CDate(CampoOT(12).Valor).AddHours(.Normal), "")
                        End If
                    End If
                End If
                CampoOT(14).Campo = "DatFimClb"
                CampoOT(14).Tipo = DbType.DateTime
                ' Here the stored end date is tested against Nothing rather than MaxValue, and it
                ' is used only while the form also has an end date. Otherwise the end is the
                ' chained start plus this order's share of the hours.
                DataEncOT = Trabalhos.LerOTDataFim(TarefaList.Tag)
                If DataEncOT <> Nothing And DataFimOT <> Nothing Then
                    CampoOT(14).Valor = DataEncOT
                ElseIf DataInicioOT <> Nothing And IsNumeric(TDMPrevisto.Text) And DataFimOT <> Nothing Then
                    CampoOT(14).Valor = DataInicioOT.AddHours(CDbl(TDMPrevisto.Text) / LVOT.Items.Count)
                Else
                    CampoOT(14).Valor = ""
                End If
                CampoOT(15).Campo = "DatEncClb"
                CampoOT(15).Tipo = DbType.DateTime
                ' Closing and not-done dates are written only for the matching states HI and NR,
                ' and are blanked otherwise.
                CampoOT(15).Valor = If(EstadoProjecto.Tag = "HI" And DataFunEncerrar <> Nothing, DataFunEncerrar, "")
                CampoOT(16).Campo = "DatNaoRel"
                CampoOT(16).Tipo = DbType.DateTime
                CampoOT(16).Valor = If(EstadoProjecto.Tag = "NR" And DataFunNaoRealizar <> Nothing, DataFunNaoRealizar, "")
                If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
                    CampoOT(17).Campo = "TxtTarefa"
                    CampoOT(17).Tipo = DbType.String
                    CampoOT(17).Valor = TarefasPlaneadas.Text
                    CampoOT(18).Campo = "ObsOrdClb"
                    CampoOT(18).Tipo = DbType.String
                    CampoOT(18).Valor = TarefasRealizadas.Text
                End If
                ' Main.ActualizarOrdemTrabalho runs only for orders whose update succeeded. A
                ' failed update does not stop the loop.
                If Funções.BDActualizar("Calibra", CampoOT, "CodOrdClb = '" & Funções.FixString(TarefaList.Tag) & "'", _
                                        Principal.Utilizador) = True Then
                    Main.ActualizarOrdemTrabalho(TarefaList.Tag)
                End If
                ' Advancing the start by one share chains the orders one after another. From 08:00
                ' with 6 planned hours and 3 orders, when no stored dates exist, the starts fall
                ' at 08:00, 10:00 and 12:00 and the ends at 10:00, 12:00 and 14:00.
                If DataInicioOT <> Nothing And IsNumeric(TDMPrevisto.Text) Then
                    DataInicioOT = DataInicioOT.AddHours(CDbl(TDMPrevisto.Text) / LVOT.Items.Count)
                End If

                ' Progress reads like 002 / 005, with the position and total zero-padded to three
                ' digits.
                LBResultado.Text = (TarefaList.Index + 1).ToString("000") + " / " + LVOT.Items.Count.ToString("000") + " - " +
                                    Funções.LoadString("F0904")
                Application.DoEvents()
            Next
            LBResultado.Text = ""
            Application.DoEvents()

            ' For a finished project, the tasks of its orders that are not flagged RlzPlnMan are
            ' gathered. The boolean literal in the filter differs between the JET and SQL engines.
            If ProjTerminado Then
                Dim _NaoRegistadas As Boolean = False
                If Propriedades.MotorBD = "JET" Then
                    Seleccao = "AND TarefasOts.RlzPlnMan = False"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Seleccao = "AND TarefasOts.RlzPlnMan = 0"
                End If
                Seleccao = "SELECT TarefasOts.CodOrdClb, TarefasOts.UltAptTrf " & _
                           "FROM (TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " & _
                           "WHERE Calibra.UltPrjeto = " & CodIntProjecto & " " & Seleccao
                Using _DsPendentes As DataSet = Funções.BDSelect(Seleccao)
                    If _DsPendentes.Tables.Count Then
                        If _DsPendentes.Tables(0).Rows.Count Then
                            ' Answering No marks every such task as not registered, while Yes
                            ' writes False to the same flag.
                            If MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3900", "F3899")), _
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                                _NaoRegistadas = True
                            End If
                            Try
                                TarefaOT(0).Campo = "FlgNaoReg"
                                TarefaOT(0).Tipo = DbType.Boolean
                                TarefaOT(0).Valor = _NaoRegistadas
                                For Each _Pendentes As DataRow In _DsPendentes.Tables(0).Rows
                                    ' Rows without an order code or UltAptTrf are skipped but
                                    ' still counted in the progress. The first failed update ends
                                    ' the loop.
                                    If Not _Pendentes.IsNull("CodOrdClb") AndAlso _Pendentes("CodOrdClb") <> "" AndAlso Not _Pendentes.IsNull("UltAptTrf") Then
                                        If Funções.BDActualizar("TarefasOts", TarefaOT, "CodOrdClb = '" & Funções.FixString(_Pendentes("CodOrdClb")) & "' AND " & _
                                                                                        "UltAptTrf = " & _Pendentes("UltAptTrf")) = False Then Exit For
                                    End If
                                    LBResultado.Text = (_DsPendentes.Tables(0).Rows.IndexOf(_Pendentes) + 1).ToString("000") + " / " + _
                                                        _DsPendentes.Tables(0).Rows.Count.ToString("000") + " - " + _
                                                        Funções.LoadString("F4214")
                                    Application.DoEvents()
                                Next
                                LBResultado.Text = ""
                                Application.DoEvents()
                            Catch ex As Exception
                                LBResultado.Text = ""
                                MsgBox(ex.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            End Try
                        End If
                    End If
                    _DsPendentes.Clear()
                End Using
            End If
            ' Actualizar o estado do desgaste dos objectos afectos ao projecto
            Seleccao = "SELECT CodObjeto FROM Calibra WHERE UltPrjeto = " & CodIntProjecto & " GROUP BY CodObjeto"
            ' GROUP BY returns each object once, so each object's state is refreshed a single time
            ' however many orders it has.
            Using _DsTrabalhos As DataSet = Funções.BDSelect(Seleccao)
                If _DsTrabalhos.Tables.Count Then
                    Try
                        For Each _Trabalhos As DataRow In _DsTrabalhos.Tables(0).Rows
                            If Not _Trabalhos.IsNull("CodObjeto") AndAlso _Trabalhos("CodObjeto") <> "" Then
                                Main.ActualizarEstadoManutObjecto(_Trabalhos("CodObjeto"))
                            End If
                        Next
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                End If
                _DsTrabalhos.Clear()
            End Using
            DSPRI.Clear()
        End With
    End Sub
#End Region 'GRAVAR OTS
End Class
