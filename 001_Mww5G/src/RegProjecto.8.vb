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
  ''' project e. Each source order is pointed to its copy. Finally the project is added to the list
  ''' and the print filter. CDate, CInt and CDbl throw if the date, hour, period or time fields do
  ''' not parse.
  ''' </summary>
  Public Sub CriarNovoProjecto()
    Dim e = CalcularCódigoProjecto()
    Dim o As String
    Dim s = String.Empty
    Dim x = Color.Green
    Dim t As DateTime = Nothing
    Dim n As Integer = 1
    ' u numbers projects within their type, so type "MAN" with u = 42 gives the code "MAN-000042".
    Dim u = CalcularCódigoProjectoTipo(RegTipoProjecto.CodTipoProjecto)

    Dim c(13) As ObsaRen.Functions.Param
    Dim e2(0) As ObsaRen.Functions.Param
    ' exc is reused for every copied row, so each field must be assigned again inside the loop or
    ' it keeps the previous row's value.
    Dim exc(30) As ObsaRen.Functions.Param

    ' Projectos
    c(0).Campo = "UltPrjeto" : c(0).Tipo = DbType.Double : c(0).Valor = e
    c(1).Campo = "CodPrjeto" : c(1).Tipo = DbType.String : c(1).Valor = RegTipoProjecto.CodTipoProjecto & "-" & u.ToString("000000")
    c(2).Campo = "CodTipPrj" : c(2).Tipo = DbType.String : c(2).Valor = RegTipoProjecto.CodTipoProjecto
    c(3).Campo = "UltTipPrj" : c(3).Tipo = DbType.Double : c(3).Valor = u
    c(4).Campo = "DscPrjeto" : c(4).Tipo = DbType.String : c(4).Valor = DscProjecto.Text
    c(5).Campo = "StaPrjeto" : c(5).Tipo = DbType.String : c(5).Valor = "PR"

    c(6).Campo = "TxtPrjeto" : c(6).Tipo = DbType.String : c(6).Valor = TarefasPlaneadas.Text
    c(7).Campo = "TdmPrjeto" : c(7).Tipo = DbType.Double : c(7).Valor = TDMPrevisto.Text
    c(8).Campo = "NroPrdPrj" : c(8).Tipo = DbType.Double : c(8).Valor = Calendario.Text
    c(9).Campo = "PrdPrjeto" : c(9).Tipo = DbType.Double : c(9).Valor = UndCalendario.SelectedIndex
    c(10).Campo = "FlgDatFix" : c(10).Tipo = DbType.Boolean : c(10).Valor = CBDataFixa.Checked
    c(11).Campo = "UltCodPrj" : c(11).Tipo = DbType.String : c(11).Valor = CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text).ToString("000000")

    If CBDataFixa.Checked = True Then
      c(12).Campo = "DatUltPrj" : c(12).Tipo = DbType.DateTime : c(12).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
    Else
      c(12).Campo = "DatUltPrj" : c(12).Tipo = DbType.DateTime : c(12).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text)
    End If

    c(13).Campo = "DatProPrj" : c(13).Tipo = DbType.DateTime
    ' Months use AddMonths, which clamps to the month's last day, so 31 Jan plus 1 month gives the
    ' end of February. t keeps the next date for the list column. An index outside 0 to 2 leaves
    ' c(13) unset and t at DateTime's minimum.
    Select Case UndCalendario.SelectedIndex
      Case 0 ' Dias
        If CBDataFixa.Checked = True Then
          c(13).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
          t = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
        Else
          c(13).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
          t = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
        End If
      Case 1 ' Semanas
        If CBDataFixa.Checked = True Then
          c(13).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
          t = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
        Else
          c(13).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
          t = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
        End If
      Case 2 ' Meses
        If CBDataFixa.Checked = True Then
          c(13).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
          t = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
        Else
          c(13).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
          t = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
        End If
    End Select

    ' If the project row is not inserted, no orders are copied and the list is not changed.
    If BDInserir("Projectos", c) = False Then
      Exit Sub
    End If

    ' The tab switch and DoEvents let the progress label repaint while rows are copied.
    TBProjecto.SelectedIndex = 2
    Application.DoEvents()

    ' Criar Registos na Calibra
    If MotorBD = "JET" Then
      s = "AND Objectos.FlgActivo = True "
    ElseIf MotorBD = "SQL" Then
      s = "AND Objectos.FlgActivo = 1 "
    End If
    ' The active-object filter built above is joined into the query before s is overwritten. If
    ' MotorBD is neither JET nor SQL there is no filter. Rows with no matching object fail the
    ' FlgActivo test and are dropped.
    s = "SELECT Calibra.CodOrdClb, Calibra.CodTipClb, Calibra.DscOrdClb, Calibra.CodObjeto, Calibra.CodSistem, " &
                "Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte, Calibra.CodFicha_, Calibra.FlgIntExt, " &
                "Calibra.CodEspCld, Calibra.CodForNcd, Calibra.CodFunCnr, Calibra.TxtTarefa, Fichas.UltAptFic " &
                "FROM ((Calibra LEFT JOIN Fichas ON Calibra.CodObjeto = Fichas.CodObjeto AND Calibra.CodFicha_ = Fichas.CodFicha_) " &
                "LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                "WHERE Calibra.UltPrjeto = " & CodIntProjecto & " " & s &
                "ORDER BY Calibra.NroOrdClb"
    Using calibra As DataSet = BDSelect(s)
      If calibra.Tables.Count <> 0 Then
        ' An exception in any row ends the copy loop with a message. Orders already inserted
        ' stay, and the project, already inserted, is still added to the list.
        Try
          For Each dtrwCal As DataRow In calibra.Tables(0).Rows

            LBResultado.Text = n.ToString("000") & " / " & calibra.Tables(0).Rows.Count.ToString("000") & " - " & LoadString("F4215")
            Application.DoEvents()

            o = If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb"), "")
            o = CalcularCódigoOT(o)

            ' Calibra
            exc(0).Campo = "UltOrdClb" : exc(0).Tipo = DbType.String : exc(0).Valor = o
            ' The new code is "type-number", or only the number when the source has no type. For
            ' example, type "CAL" and o = "15" give "CAL-15".
            exc(1).Campo = "CodOrdClb" : exc(1).Tipo = DbType.String : exc(1).Valor = If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & o
            exc(2).Campo = "CodTipClb" : exc(2).Tipo = DbType.String : exc(2).Valor = If(dtrwCal.IsNull("CodTipClb") = False, dtrwCal("CodTipClb"), "")
            ' Schema projects take the description from the form. Other types keep the source
            ' order's description.
            exc(3).Campo = "DscOrdClb" : exc(3).Tipo = DbType.String : exc(3).Valor = If(RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT, DscProjecto.Text, If(dtrwCal.IsNull("DscOrdClb") = False, dtrwCal("DscOrdClb"), ""))
            exc(4).Campo = "StaOrdClb" : exc(4).Tipo = DbType.String : exc(4).Valor = "PR"
            exc(5).Campo = "CodObjeto" : exc(5).Tipo = DbType.String : exc(5).Valor = If(dtrwCal.IsNull("CodObjeto") = False, dtrwCal("CodObjeto"), "")
            exc(6).Campo = "CodSistem" : exc(6).Tipo = DbType.String : exc(6).Valor = If(dtrwCal.IsNull("CodSistem") = False, dtrwCal("CodSistem"), "")
            exc(7).Campo = "FlgTipEnt" : exc(7).Tipo = DbType.String : exc(7).Valor = If(dtrwCal.IsNull("FlgTipEnt") = False, dtrwCal("FlgTipEnt"), "")
            exc(8).Campo = "CodCenCst" : exc(8).Tipo = DbType.String : exc(8).Valor = ""
            ' The cost centre is copied only for internal ("I") entities and the client only for
            ' external ("E") ones. Otherwise both stay blank.
            If dtrwCal.IsNull("FlgTipEnt") = False Then
              If dtrwCal("FlgTipEnt").ToString.ToUpper = "I" Then
                exc(8).Valor = If(dtrwCal.IsNull("CodCenCst") = False, dtrwCal("CodCenCst"), "")
              End If
            End If
            exc(9).Campo = "CodCliNte" : exc(9).Tipo = DbType.String : exc(9).Valor = ""
            If dtrwCal.IsNull("FlgTipEnt") = False Then
              If dtrwCal("FlgTipEnt").ToString.ToUpper = "E" Then
                exc(9).Valor = If(dtrwCal.IsNull("CodCliNte") = False, dtrwCal("CodCliNte"), "")
              End If
            End If
            exc(10).Campo = "CodTipTrb" : exc(10).Tipo = DbType.String : exc(10).Valor = RegTipoProjecto.CodTipoTrabalho
            exc(11).Campo = "CodFicha_" : exc(11).Tipo = DbType.String : exc(11).Valor = If(dtrwCal.IsNull("CodFicha_") = False, dtrwCal("CodFicha_"), "")
            exc(12).Campo = "Tempo_Clb" : exc(12).Tipo = DbType.Double : exc(12).Valor = TDMPrevisto.Text
            exc(13).Campo = "NroPrdClb" : exc(13).Tipo = DbType.Double : exc(13).Valor = Calendario.Text
            exc(14).Campo = "PrdOrdClb" : exc(14).Tipo = DbType.Double : exc(14).Valor = UndCalendario.SelectedIndex
            exc(15).Campo = "FlgDatFix" : exc(15).Tipo = DbType.Boolean : exc(15).Valor = CBDataFixa.Checked
            exc(16).Campo = "CodFicPrx" : exc(16).Tipo = DbType.String : exc(16).Valor = If(dtrwCal.IsNull("CodFicha_") = False, dtrwCal("CodFicha_"), "")
            exc(17).Campo = "FlgIntExt" : exc(17).Tipo = DbType.Boolean : exc(17).Valor = If(dtrwCal.IsNull("FlgIntExt") = False, CBool(dtrwCal("FlgIntExt")), False)
            exc(18).Campo = "CodEspCld" : exc(18).Tipo = DbType.String : exc(18).Valor = If(dtrwCal.IsNull("CodEspCld") = False, dtrwCal("CodEspCld"), "")
            exc(19).Campo = "CodForNcd" : exc(19).Tipo = DbType.String : exc(19).Valor = If(dtrwCal.IsNull("CodForNcd") = False, dtrwCal("CodForNcd"), "")
            exc(20).Campo = "CodFunCnr" : exc(20).Tipo = DbType.String : exc(20).Valor = If(dtrwCal.IsNull("CodFunCnr") = False, dtrwCal("CodFunCnr"), "")
            exc(21).Campo = "TxtTarefa" : exc(21).Tipo = DbType.String : exc(21).Valor = If(RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT, TarefasPlaneadas.Text, If(dtrwCal.IsNull("TxtTarefa") = False, dtrwCal("TxtTarefa"), ""))
            ' The last date is the fixed scheduled date when CBDataFixa is checked, otherwise the
            ' end date. The next dates below are counted from it.
            exc(22).Campo = "DatUltClb" : exc(22).Tipo = DbType.DateTime : exc(22).Valor = If(CBDataFixa.Checked = True, CDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CDate(DataFim.DateValue & " " & HoraFim.Text))

            exc(23).Campo = "DatProClb" : exc(23).Tipo = DbType.DateTime
            exc(24).Campo = "DatPrfClb" : exc(24).Tipo = DbType.DateTime
            exc(25).Campo = "DatProCld" : exc(25).Tipo = DbType.DateTime
            ' DatProClb and DatProCld are the last date plus the period, and DatPrfClb also adds
            ' TDMPrevisto hours. For example, 10 Jan 08:00 plus 2 weeks plus 3.5 h gives 24 Jan
            ' 08:00 and 24 Jan 11:30.
            Select Case UndCalendario.SelectedIndex
              Case 0 ' Dias
                If CBDataFixa.Checked = True Then
                  exc(23).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
                  exc(24).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  exc(25).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text))
                Else
                  exc(23).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
                  exc(24).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  exc(25).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text))
                End If
              Case 1 ' Semanas
                If CBDataFixa.Checked = True Then
                  exc(23).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
                  exc(24).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7).AddHours(CDbl(TDMPrevisto.Text))
                  exc(25).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddDays(CInt(Calendario.Text) * 7)
                Else
                  exc(23).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
                  exc(24).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7).AddHours(CDbl(TDMPrevisto.Text))
                  exc(25).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddDays(CInt(Calendario.Text) * 7)
                End If
              Case 2 ' Meses
                If CBDataFixa.Checked = True Then
                  exc(23).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
                  exc(24).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  exc(25).Valor = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMonths(CInt(Calendario.Text))
                Else
                  exc(23).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
                  exc(24).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text)).AddHours(CDbl(TDMPrevisto.Text))
                  exc(25).Valor = CDate(DataFim.DateValue & " " & HoraFim.Text).AddMonths(CInt(Calendario.Text))
                End If
            End Select
            exc(26).Campo = "UltPrjeto" : exc(26).Tipo = DbType.Double : exc(26).Valor = e
            ' n only advances after a successful insert, so order numbers stay contiguous. A
            ' failed insert leaves the progress counter on the same number.
            exc(27).Campo = "NroOrdClb" : exc(27).Tipo = DbType.Double : exc(27).Valor = n
            exc(28).Campo = "CodProFun" : exc(28).Tipo = DbType.String : exc(28).Valor = Utilizador.CodFuncionario
            exc(29).Campo = "DatProFun" : exc(29).Tipo = DbType.DateTime : exc(29).Valor = Now
            ' Alarmes
            x = VerificarAlarmeProjeto()
            exc(30).Campo = "ImgOrdClb" : exc(30).Tipo = DbType.Double
            ' The stored alarm levels are 0 to 3, but the list image indices below are 0, 1, 8 and
            ' 2 for the same colours. The two mappings must be kept apart.
            If x = Color.Green Then
              exc(30).Valor = 0
            ElseIf x = Color.Yellow Then
              exc(30).Valor = 1
            ElseIf x = Color.Orange Then
              exc(30).Valor = 2
            ElseIf x = Color.Red Then
              exc(30).Valor = 3
            End If

            If BDInserir("Calibra", exc, Utilizador) = True Then

              n = n + 1

              ' Escreve na PasTar
              If dtrwCal.IsNull("UltAptFic") = False Then
                GravarOT(
                  (If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & o),
                  CInt(dtrwCal("UltAptFic"))
                )
              End If

              ' The source order's CodOrdNxt is set to the new code, which links the two orders.
              If dtrwCal.IsNull("CodOrdClb") = False AndAlso dtrwCal("CodOrdClb") <> "" Then
                e2(0).Campo = "CodOrdNxt" : e2(0).Tipo = DbType.String : e2(0).Valor = If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & o
                BDActualizar("Calibra", e2, "CodOrdClb = '" & FixString(dtrwCal("CodOrdClb")) & "'", Utilizador)
              End If

              Trabalhos.LogOT((If(dtrwCal.IsNull("CodTipClb") = False AndAlso dtrwCal("CodTipClb") <> "", dtrwCal("CodTipClb") & "-", "") & o), Now, "I", Utilizador.CodFuncionario)

              ProjTerminado = False

            End If

          Next
        Catch ex As Exception
          MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
      End If
      calibra.Clear()
    End Using

    LBResultado.Text = ""
    Application.DoEvents()

    Dim li As New ListViewItem
    With li
      .Tag = e
      .Text = RegTipoProjecto.CodTipoProjecto & "-" & u.ToString("000000")
      .SubItems.Add(DscProjecto.Text.Trim)
      ' Types other than schema or task add no cell here, so the following cells move one column
      ' left.
      If (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT) Then
        .SubItems.Add(LoadString("F3998"))
      ElseIf (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT) Then
        .SubItems.Add(LoadString("F3999"))
      End If
      .SubItems.Add(LoadString("F3707"))
      .SubItems.Add(t.ToString(DateFormat))
      .SubItems.Add("")
      .SubItems.Add("")
      .ForeColor = SystemColors.WindowText
      If x = Color.Green Then
        .ImageIndex = 0
      ElseIf x = Color.Yellow Then
        .ImageIndex = 1
      ElseIf x = Color.Orange Then
        .ImageIndex = 8
      ElseIf x = Color.Red Then
        .ImageIndex = 2
      End If
      li = Projectos.ListView.Items.Add(li)
      If li IsNot Nothing Then
        li.Selected = True ' Seleciona o ListViewItem
        li.Focused = True ' dá foco ao ListViewItem
        li.EnsureVisible() ' faz scroll para o ListViewItem
      End If
    End With
    Dim condWhere As String
    ' The first project is prefixed with "AND " and later ones with "OR ". For example, projects
    ' 12 then 13 give "AND {Projectos.UltPrjeto} = 12 OR {Projectos.UltPrjeto} = 13 ".
    condWhere = Projectos.CondImprimir & If(Projectos.CondImprimir = "", "AND ", "OR ") & "{Projectos.UltPrjeto} = " & e & " "
    Projectos.CondImprimir = condWhere
    ' Factos a apresentar no Relatório
    Projectos.FiltroProjectos = Projectos.FiltroProjectos & If(Projectos.FiltroProjectos = "", "", Environment.NewLine) & LoadString("F3744") & " " & RegTipoProjecto.CodTipoProjecto & "-" & u.ToString("000000")
  End Sub


End Class
