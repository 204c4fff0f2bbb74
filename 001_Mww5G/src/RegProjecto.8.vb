' Builds a new project from the values on the form and copies the orders of the project held in
' CodIntProjecto into it. The project row is written first, and nothing else runs unless that
' insert succeeds. Each order row read from Calibra then goes through the same steps: a new order
' code is made, the row is inserted, and after a successful insert the source order is linked to
' the copy and the event is logged. Progress appears in LBResultado as rows are processed. Last,
' the new project is shown in Projectos.ListView, and its code is added to the shared print
' condition and filter text.
Imports ObsaRen
Imports GalteTra
Imports WinCtrl
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.Runtime.CompilerServices

Partial Public Class RegProjecto
  Inherits Form

  ''' <summary>
  ''' Inserts the project, then copies every order linked to CodIntProjecto as a new order of
  ''' project CodIntNovoProjecto. Each source order is pointed to its copy. Finally the project is
  ''' added to the list and the print filter. CDate, CInt and CDbl throw if the date, hour, period
  ''' or time fields do not parse.
  ''' </summary>
  Public Sub CriarNovoProjecto()
    ' The internal number returned here is stored as UltPrjeto on the project and on every copied
    ' order. It is also the list item's Tag and the value tested in the print condition.
    Dim CodIntNovoProjecto = CalcularCódigoProjecto()
    Dim NovaOT As String
    Dim Sql = String.Empty
    ' CorAlarme is overwritten for each copied row, so the list icon reflects the last row
    ' checked. It stays Green when no row is read.
    Dim CorAlarme = Color.Green
    Dim DataProxima As DateTime = Nothing
    ' The first copied order gets NroOrdClb 1, and later orders follow in query order.
    Dim NroOrdem As Integer = 1
    ' NroProjectoTipo numbers projects within their type, so type "MAN" with NroProjectoTipo = 42
    ' gives the code "MAN-000042".
    Dim NroProjectoTipo = CalcularCódigoProjectoTipo(RegTipoProjecto.CodTipoProjecto)

    ' Visual Basic array bounds are upper indices, so this holds 14 parameters (0 to 13). ParamOT
    ' below holds 31 and ParamOTOrigem holds 1.
    Dim ParamProjecto(13) As ObsaRen.Functions.Param
    Dim ParamOTOrigem(0) As ObsaRen.Functions.Param
    ' ParamOT is reused for every copied row, so each field must be assigned again inside the loop
    ' or it keeps the previous row's value.
    Dim ParamOT(30) As ObsaRen.Functions.Param

    ' Projectos
    ParamProjecto(0).Campo = "UltPrjeto" : ParamProjecto(0).Tipo = DbType.Double : ParamProjecto(0).Valor = CodIntNovoProjecto
    ParamProjecto(1).Campo = "CodPrjeto" : ParamProjecto(1).Tipo = DbType.String : ParamProjecto(1).Valor = RegTipoProjecto.CodTipoProjecto & "-" & NroProjectoTipo.ToString("000000")
    ParamProjecto(2).Campo = "CodTipPrj" : ParamProjecto(2).Tipo = DbType.String : ParamProjecto(2).Valor = RegTipoProjecto.CodTipoProjecto
    ParamProjecto(3).Campo = "UltTipPrj" : ParamProjecto(3).Tipo = DbType.Double : ParamProjecto(3).Valor = NroProjectoTipo
    ParamProjecto(4).Campo = "DscPrjeto" : ParamProjecto(4).Tipo = DbType.String : ParamProjecto(4).Valor = DscProjecto.Text
    ParamProjecto(5).Campo = "StaPrjeto" : ParamProjecto(5).Tipo = DbType.String : ParamProjecto(5).Valor = "PR"

    ParamProjecto(6).Campo = "TxtPrjeto" : ParamProjecto(6).Tipo = DbType.String : ParamProjecto(6).Valor = TarefasPlaneadas.Text
    ParamProjecto(7).Campo = "TdmPrjeto" : ParamProjecto(7).Tipo = DbType.Double : ParamProjecto(7).Valor = TDMPrevisto.Text
    ParamProjecto(8).Campo = "NroPrdPrj" : ParamProjecto(8).Tipo = DbType.Double : ParamProjecto(8).Valor = Calendario.Text
    ParamProjecto(9).Campo = "PrdPrjeto" : ParamProjecto(9).Tipo = DbType.Double : ParamProjecto(9).Valor = UndCalendario.SelectedIndex
    ParamProjecto(10).Campo = "FlgDatFix" : ParamProjecto(10).Tipo = DbType.Boolean : ParamProjecto(10).Valor = CBDataFixa.Checked
    ' UltCodPrj records the code of the project on the form in the same padded layout. For
    ' example, type "MAN" and CodProjecto "7" give "MAN-000007". CInt throws if CodProjecto is not
    ' numeric.
    ParamProjecto(11).Campo = "UltCodPrj" : ParamProjecto(11).Tipo = DbType.String : ParamProjecto(11).Valor = CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text).ToString("000000")

    ' With the fixed-date box checked, the scheduled date and hour are the base. Otherwise the end
    ' date and hour are used. The same choice is made again for each order's dates.
    If CBDataFixa.Checked = True Then
      ParamProjecto(12).Campo = "DatUltPrj" : ParamProjecto(12).Tipo = DbType.DateTime : ParamProjecto(12).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
    Else
      ParamProjecto(12).Campo = "DatUltPrj" : ParamProjecto(12).Tipo = DbType.DateTime : ParamProjecto(12).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text)
    End If

    ParamProjecto(13).Campo = "DatProPrj" : ParamProjecto(13).Tipo = DbType.DateTime
    ' Months use AddMonths, which clamps to the month's last day, so 31 Jan plus 1 month gives the
    ' end of February. DataProxima keeps the next date for the list column. An index outside 0 to
    ' 2 leaves ParamProjecto(13) unset and DataProxima at DateTime's minimum.
    Select Case UndCalendario.SelectedIndex
      Case 0 ' Dias
        If CBDataFixa.Checked = True Then
          ParamProjecto(13).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
          DataProxima = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
        Else
          ParamProjecto(13).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
          DataProxima = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
        End If
      Case 1 ' Semanas
        If CBDataFixa.Checked = True Then
          ParamProjecto(13).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
          DataProxima = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
        Else
          ParamProjecto(13).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
          DataProxima = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
        End If
      Case 2 ' Meses
        If CBDataFixa.Checked = True Then
          ParamProjecto(13).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
          DataProxima = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
        Else
          ParamProjecto(13).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
          DataProxima = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
        End If
    End Select

    ' If the project insert fails, the method returns before reading any orders, so nothing is
    ' copied or added to the list.
    If BDInserir("Projectos", ParamProjecto) = False Then
      Exit Sub
    End If

    ' The tab is switched and the UI is pumped so the progress label shows while the copy loop
    ' runs on the UI thread.
    TBProjecto.SelectedIndex = 2
    Application.DoEvents()

    ' Criar Registos na Calibra
    If MotorBD = "JET" Then
      ' Each engine needs its own boolean literal: JET accepts True, and SQL Server needs 1.
      Sql = "AND Objectos.FlgActivo = True "
    ElseIf MotorBD = "SQL" Then
      Sql = "AND Objectos.FlgActivo = 1 "
    End If
    ' The active-object filter built above is joined into the query before Sql is overwritten. If
    ' MotorBD is neither JET nor SQL there is no filter. Rows with no matching object fail the
    ' FlgActivo test and are dropped.
    Sql = "SELECT Calibra.CodOrdClb, Calibra.CodTipClb, Calibra.DscOrdClb, Calibra.CodObjeto, Calibra.CodSistem, " &
                "Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte, Calibra.CodFicha_, Calibra.FlgIntExt, " &
                "Calibra.CodEspCld, Calibra.CodForNcd, Calibra.CodFunCnr, Calibra.TxtTarefa, Fichas.UltAptFic " &
                "FROM ((Calibra LEFT JOIN Fichas ON Calibra.CodObjeto = Fichas.CodObjeto AND Calibra.CodFicha_ = Fichas.CodFicha_) " &
                "LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                "WHERE Calibra.UltPrjeto = " & CodIntProjecto & " " & Sql &
                "ORDER BY Calibra.NroOrdClb"
    ' The Using block disposes the DataSet when the copy ends, including after an exception is
    ' caught inside it.
    Using calibra As DataSet = BDSelect(Sql)
      If calibra.Tables.Count <> 0 Then
        ' An exception in any row ends the copy loop with a message. Orders already inserted
        ' stay, and the project, already inserted, is still added to the list.
        Try
          For Each dtrwCal As DataRow In calibra.Tables(0).Rows

            ' For example, the third row of ten shows "003 / 010 - " followed by the localized
            ' text.
            LBResultado.Text = NroOrdem.ToString("000") & " / " & calibra.Tables(0).Rows.Count.ToString("000") & " - " & LoadString("F4215")
            Application.DoEvents()

            ' NovaOT first holds the source type, or "" when there is none, as input to
            ' CalcularCódigoOT. It is then replaced by the code that call returns.
            NovaOT = If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb"), "")
            NovaOT = CalcularCódigoOT(NovaOT)

            ' Calibra
            ParamOT(0).Campo = "UltOrdClb" : ParamOT(0).Tipo = DbType.String : ParamOT(0).Valor = NovaOT
            ' The new code is "type-number", or only the number when the source has no type. For
            ' example, type "CAL" and NovaOT = "15" give "CAL-15".
            ParamOT(1).Campo = "CodOrdClb" : ParamOT(1).Tipo = DbType.String : ParamOT(1).Valor = If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & NovaOT
            ' The type is copied even when it is an empty string. Only a null becomes "".
            ParamOT(2).Campo = "CodTipClb" : ParamOT(2).Tipo = DbType.String : ParamOT(2).Valor = If(dtrwCal.IsNull("CodTipClb") = False, dtrwCal("CodTipClb"), "")
            ' For projects of type CriarOT, the description and the task text (ParamOT 21) come
            ' from the form. Otherwise they are kept from the source order.
            ParamOT(3).Campo = "DscOrdClb" : ParamOT(3).Tipo = DbType.String : ParamOT(3).Valor = If(RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT, DscProjecto.Text, If(dtrwCal.IsNull("DscOrdClb") = False, dtrwCal("DscOrdClb"), ""))
            ParamOT(4).Campo = "StaOrdClb" : ParamOT(4).Tipo = DbType.String : ParamOT(4).Valor = "PR"
            ParamOT(5).Campo = "CodObjeto" : ParamOT(5).Tipo = DbType.String : ParamOT(5).Valor = If(dtrwCal.IsNull("CodObjeto") = False, dtrwCal("CodObjeto"), "")
            ParamOT(6).Campo = "CodSistem" : ParamOT(6).Tipo = DbType.String : ParamOT(6).Valor = If(dtrwCal.IsNull("CodSistem") = False, dtrwCal("CodSistem"), "")
            ParamOT(7).Campo = "FlgTipEnt" : ParamOT(7).Tipo = DbType.String : ParamOT(7).Valor = If(dtrwCal.IsNull("FlgTipEnt") = False, dtrwCal("FlgTipEnt"), "")
            ' Cost centre and client are reset to "" on every row so values from an earlier row
            ' cannot carry over. Cost centre is filled only when FlgTipEnt is "I", and client only
            ' when it is "E", in either letter case.
            ParamOT(8).Campo = "CodCenCst" : ParamOT(8).Tipo = DbType.String : ParamOT(8).Valor = ""
            If dtrwCal.IsNull("FlgTipEnt") = False Then
              If dtrwCal("FlgTipEnt").ToString.ToUpper = "I" Then
                ParamOT(8).Valor = If(dtrwCal.IsNull("CodCenCst") = False, dtrwCal("CodCenCst"), "")
              End If
            End If
            ParamOT(9).Campo = "CodCliNte" : ParamOT(9).Tipo = DbType.String : ParamOT(9).Valor = ""
            If dtrwCal.IsNull("FlgTipEnt") = False Then
              If dtrwCal("FlgTipEnt").ToString.ToUpper = "E" Then
                ParamOT(9).Valor = If(dtrwCal.IsNull("CodCliNte") = False, dtrwCal("CodCliNte"), "")
              End If
            End If
            ' The work type comes from the project type, not from the source order.
            ParamOT(10).Campo = "CodTipTrb" : ParamOT(10).Tipo = DbType.String : ParamOT(10).Valor = RegTipoProjecto.CodTipoTrabalho
            ParamOT(11).Campo = "CodFicha_" : ParamOT(11).Tipo = DbType.String : ParamOT(11).Valor = If(dtrwCal.IsNull("CodFicha_") = False, dtrwCal("CodFicha_"), "")
            ParamOT(12).Campo = "Tempo_Clb" : ParamOT(12).Tipo = DbType.Double : ParamOT(12).Valor = TDMPrevisto.Text
            ParamOT(13).Campo = "NroPrdClb" : ParamOT(13).Tipo = DbType.Double : ParamOT(13).Valor = Calendario.Text
            ParamOT(14).Campo = "PrdOrdClb" : ParamOT(14).Tipo = DbType.Double : ParamOT(14).Valor = UndCalendario.SelectedIndex
            ParamOT(15).Campo = "FlgDatFix" : ParamOT(15).Tipo = DbType.Boolean : ParamOT(15).Valor = CBDataFixa.Checked
            ' The source sheet code is written both as the current sheet and as CodFicPrx.
            ParamOT(16).Campo = "CodFicPrx" : ParamOT(16).Tipo = DbType.String : ParamOT(16).Valor = If(dtrwCal.IsNull("CodFicha_") = False, dtrwCal("CodFicha_"), "")
            ' A null FlgIntExt becomes False. Any other value goes through CBool.
            ParamOT(17).Campo = "FlgIntExt" : ParamOT(17).Tipo = DbType.Boolean : ParamOT(17).Valor = If(dtrwCal.IsNull("FlgIntExt") = False, CBool(dtrwCal("FlgIntExt")), False)
            ParamOT(18).Campo = "CodEspCld" : ParamOT(18).Tipo = DbType.String : ParamOT(18).Valor = If(dtrwCal.IsNull("CodEspCld") = False, dtrwCal("CodEspCld"), "")
            ParamOT(19).Campo = "CodForNcd" : ParamOT(19).Tipo = DbType.String : ParamOT(19).Valor = If(dtrwCal.IsNull("CodForNcd") = False, dtrwCal("CodForNcd"), "")
            ParamOT(20).Campo = "CodFunCnr" : ParamOT(20).Tipo = DbType.String : ParamOT(20).Valor = If(dtrwCal.IsNull("CodFunCnr") = False, dtrwCal("CodFunCnr"), "")
            ParamOT(21).Campo = "TxtTarefa" : ParamOT(21).Tipo = DbType.String : ParamOT(21).Valor = If(RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT, TarefasPlaneadas.Text, If(dtrwCal.IsNull("TxtTarefa") = False, dtrwCal("TxtTarefa"), ""))
            ' DatUltClb uses the same base date as the project's DatUltPrj.
            ParamOT(22).Campo = "DatUltClb" : ParamOT(22).Tipo = DbType.DateTime : ParamOT(22).Valor = If(CBDataFixa.Checked = True, CDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CDate(DataFim.DateValue & " " & HoraFim.Text))

            ParamOT(23).Campo = "DatProClb" : ParamOT(23).Tipo = DbType.DateTime
            ParamOT(24).Campo = "DatPrfClb" : ParamOT(24).Tipo = DbType.DateTime
            ParamOT(25).Campo = "DatProCld" : ParamOT(25).Tipo = DbType.DateTime
            ' DatProClb and DatProCld get the next date, and DatPrfClb adds TDMPrevisto hours to
            ' it. Example: base 10 Mar 08:00, Calendario 2, weeks, and TDMPrevisto 1.5 give 24 Mar
            ' 08:00 and 24 Mar 09:30. An index outside 0 to 2 leaves these three values as they
            ' were on the previous row.
            Select Case UndCalendario.SelectedIndex
              Case 0 ' Dias
                If CBDataFixa.Checked = True Then
                  ParamOT(23).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
                  ParamOT(24).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  ParamOT(25).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
                Else
                  ParamOT(23).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
                  ParamOT(24).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  ParamOT(25).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
                End If
              Case 1 ' Semanas
                If CBDataFixa.Checked = True Then
                  ParamOT(23).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
                  ParamOT(24).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7).AddHours(CDbl(TDMPrevisto.Text))
                  ParamOT(25).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
                Else
                  ParamOT(23).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
                  ParamOT(24).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7).AddHours(CDbl(TDMPrevisto.Text))
                  ParamOT(25).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
                End If
              Case 2 ' Meses
                If CBDataFixa.Checked = True Then
                  ParamOT(23).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
                  ParamOT(24).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  ParamOT(25).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
                Else
                  ParamOT(23).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
                  ParamOT(24).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  ParamOT(25).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
                End If
            End Select
            ' Every copy is attached to the new project through its internal number.
            ParamOT(26).Campo = "UltPrjeto" : ParamOT(26).Tipo = DbType.Double : ParamOT(26).Valor = CodIntNovoProjecto
            ' NroOrdem only advances after a successful insert, so order numbers stay contiguous.
            ' A failed insert leaves the progress counter on the same number.
            ParamOT(27).Campo = "NroOrdClb" : ParamOT(27).Tipo = DbType.Double : ParamOT(27).Valor = NroOrdem
            ' Each copy is stamped with the current user and the current local time.
            ParamOT(28).Campo = "CodProFun" : ParamOT(28).Tipo = DbType.String : ParamOT(28).Valor = Utilizador.CodFuncionario
            ParamOT(29).Campo = "DatProFun" : ParamOT(29).Tipo = DbType.DateTime : ParamOT(29).Valor = Now
            ' Alarmes
            CorAlarme = VerificarAlarmeProjeto()
            ParamOT(30).Campo = "ImgOrdClb" : ParamOT(30).Tipo = DbType.Double
            If CorAlarme = Color.Green Then
              ParamOT(30).Valor = 0
            ElseIf CorAlarme = Color.Yellow Then
              ParamOT(30).Valor = 1
            ElseIf CorAlarme = Color.Orange Then
              ParamOT(30).Valor = 2
            ElseIf CorAlarme = Color.Red Then
              ParamOT(30).Valor = 3
            End If

            ' Every step inside this block depends on the insert succeeding. A failed insert skips
            ' numbering, the sheet write, the back-link and the log for that row.
            If BDInserir("Calibra", ParamOT, Utilizador) = True Then

              NroOrdem = NroOrdem + 1

              ' Escreve na PasTar
              If dtrwCal.IsNull("UltAptFic") = False Then
                GravarOT(
                  (If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & NovaOT),
                  CInt(dtrwCal("UltAptFic"))
                )
              End If

              ' The source order gets CodOrdNxt pointing to its copy. The source code is passed
              ' through FixString before being quoted in the WHERE text.
              If dtrwCal.IsNull("CodOrdClb") = False AndAlso dtrwCal("CodOrdClb") <> "" Then
                ParamOTOrigem(0).Campo = "CodOrdNxt" : ParamOTOrigem(0).Tipo = DbType.String : ParamOTOrigem(0).Valor = If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & NovaOT
                BDActualizar("Calibra", ParamOTOrigem, "CodOrdClb = '" & FixString(dtrwCal("CodOrdClb")) & "'", Utilizador)
              End If

              ' Each copied order is logged with action "I", the current time and the current
              ' user.
              Trabalhos.LogOT((If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & NovaOT), Now, "I", Utilizador.CodFuncionario)

              ' ProjTerminado is set to False as soon as any order is copied.
              ProjTerminado = False

            End If

          Next
        Catch ex As Exception
          MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
      End If
      ' The result rows are cleared before the Using block disposes the DataSet.
      calibra.Clear()
    End Using

    ' The progress label is emptied and repainted once the loop ends, whether it finished or
    ' stopped on an exception.
    LBResultado.Text = ""
    Application.DoEvents()

    ' The visible text matches the CodPrjeto written to Projectos. Tag keeps the internal number
    ' for later lookups.
    Dim li As New ListViewItem
    With li
      .Tag = CodIntNovoProjecto
      .Text = RegTipoProjecto.CodTipoProjecto & "-" & NroProjectoTipo.ToString("000000")
      .SubItems.Add(DscProjecto.Text.Trim)
      ' A type label is added only for CriarOT or GerirOT projects. Any other type adds no subitem
      ' at this point.
      If (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT) Then
        .SubItems.Add(LoadString("F3998"))
      ElseIf (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT) Then
        .SubItems.Add(LoadString("F3999"))
      End If
      .SubItems.Add(LoadString("F3707"))
      ' DataProxima is shown with DateFormat. When no period case matched, it is DateTime's
      ' minimum value.
      .SubItems.Add(DataProxima.ToString(DateFormat))
      .SubItems.Add("")
      .SubItems.Add("")
      .ForeColor = SystemColors.WindowText
      ' The list uses icon indices 0, 1, 8 and 2 for green, yellow, orange and red, which differ
      ' from the ImgOrdClb values stored on the orders.
      If CorAlarme = Color.Green Then
        .ImageIndex = 0
      ElseIf CorAlarme = Color.Yellow Then
        .ImageIndex = 1
      ElseIf CorAlarme = Color.Orange Then
        .ImageIndex = 8
      ElseIf CorAlarme = Color.Red Then
        .ImageIndex = 2
      End If
      ' Add returns the item that was inserted. That item is then selected, focused and scrolled
      ' into view.
      li = Projectos.ListView.Items.Add(li)
      If li IsNot Nothing Then
        li.Selected = True ' Seleciona o ListViewItem
        li.Focused = True ' dá foco ao ListViewItem
        li.EnsureVisible() ' faz scroll para o ListViewItem
      End If
    End With
    ' The report condition uses Crystal Reports field syntax. The first project starts it with
    ' "AND", and each later one is appended with "OR". For example, projects 57 then 58 give "AND
    ' {Projectos.UltPrjeto} = 57 OR {Projectos.UltPrjeto} = 58 ". FiltroProjectos gains one line
    ' per project, with lines separated by Environment.NewLine.
    Dim condWhere As String
    condWhere = Projectos.CondImprimir & If(Projectos.CondImprimir = "", "AND ", "OR ") & "{Projectos.UltPrjeto} = " & CodIntNovoProjecto & " "
    Projectos.CondImprimir = condWhere
    ' Factos a apresentar no Relatório
    Projectos.FiltroProjectos = Projectos.FiltroProjectos & If(Projectos.FiltroProjectos = "", "", Environment.NewLine) & LoadString("F3744") & " " & RegTipoProjecto.CodTipoProjecto & "-" & NroProjectoTipo.ToString("000000")
  End Sub


End Class
