' Lets the user attach orders from the Calibra table to the current project, and checks the
' project's fields before it is saved. SeleccionarOTGerir loads the project's internal code, work
' type and calendar period into a shared selection dialog. For each order chosen it either
' highlights the row already in LVOT, or checks the order's Calibra row against the project,
' writes UltPrjeto and NroOrdClb, sums its Cadap amounts and appends a row. It then resizes and
' sorts the list and recalculates totals and project state. SeleccionarTipoProjecto stores the
' chosen type code in CodTipoProjecto.Tag, and ValidarDados stops at the first failed check,
' showing a message and focusing that control.
Imports ObsaRen

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

    Public Sub SeleccionarOTGerir()

        Dim Consulta As String = String.Empty
        ' Two-element array (indices 0 and 1) reused for every order; both entries are overwritten
        ' before each BDActualizar call, so values from a previous order never carry over.
        Dim Campos() As Functions.Param = New Functions.Param(1) {}
        Dim ValidaReg As Boolean = True
        Dim StrTemp1 As String = String.Empty
        Dim StrTemp2 As String = String.Empty
        ' HST, HCT and HOT hold one order's totals for Cadap types H, M and O plus U; they are
        ' reset for each selected item further down.
        Dim HCT As Double = 0
        Dim HST As Double = 0
        Dim HOT As Double = 0

        With Principal.SelOTProjecto

            ' These are the same values each order is checked against below: work type, calendar
            ' count and calendar unit index.
            .InfoProjecto.CodIntProjecto = CodIntProjecto
            .InfoProjecto.CodTipTrabalho = RegTipoProjecto.CodTipoTrabalho.ToUpper
            .InfoProjecto.Calendario = Calendario.Text
            .InfoProjecto.UndCalendario = UndCalendario.SelectedIndex

            Dim CorAlarme As Color
            If .ShowDialog() = DialogResult.OK Then

                ' Clearing first means that after the loop only orders that were already listed,
                ' and were picked again, stay highlighted.
                LVOT.SelectedItems.Clear()
                ' Computed once, before the loop, and reused for the icon of every row added while
                ' the project status is PR.
                CorAlarme = VerificarAlarmeProjeto()

                Dim ItmLv As ListViewItem
                For Each LItem As ListViewItem In .LVParam.SelectedItems

                    ValidaReg = True

                    HST = 0
                    HCT = 0
                    HOT = 0
                    StrTemp1 = String.Empty
                    StrTemp2 = String.Empty

                    ' Matches on Tag, which holds the raw order code set when a row is created,
                    ' not on Text, which holds the sequence number such as "003". An order already
                    ' in the list is only brought into view and gets no database write.
                    ItmLv = LVOT.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) CStr(x.Tag) = LItem.Text)
                    If Not ItmLv Is Nothing Then

                        ItmLv.Selected = True
                        ItmLv.Focused = True
                        ItmLv.EnsureVisible()

                    Else

                        ' The left join still returns the order when it has no Objectos row,
                        ' leaving DscObjeto null; the order code passes through FixString before
                        ' it is concatenated.
                        Consulta = "SELECT Calibra.StaOrdClb, Calibra.CodTipTrb, Calibra.NroPrdClb, Calibra.PrdOrdClb, " &
                                   "Calibra.CodFicha_, Calibra.CodFicPrx, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.UltPrjeto, Calibra.DscOrdClb FROM " &
                                   "(Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                                   "WHERE Calibra.CodOrdClb = '" & Funções.FixString(LItem.Text) & "'"

                        Using Dados As DataSet = Funções.BDSelect(Consulta)

                            If Not Dados.Tables.Count = 0 Then
                                If Dados.Tables(0).Rows.Count <> 0 Then

                                    Try

                                        ' Each later check runs only while ValidaReg is still
                                        ' True, so an order gets at most one message. Status must
                                        ' be present and equal "PR", ignoring case.
                                        If Dados.Tables(0).Rows(0).IsNull("StaOrdClb") Then
                                            MsgBox(Funções.LoadString("F3751") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                            ValidaReg = False
                                        ElseIf Not Dados.Tables(0).Rows(0).IsNull("StaOrdClb") And Dados.Tables(0).Rows(0)("StaOrdClb").ToString.ToUpper <> "PR" Then
                                            MsgBox(Funções.LoadString("F3751") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                            ValidaReg = False
                                        End If

                                        If ValidaReg Then

                                            ' Work type must match the project's type code, both
                                            ' compared upper-cased.
                                            If Dados.Tables(0).Rows(0).IsNull("CodTipTrb") Then
                                                MsgBox(Funções.LoadString("F3752") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            ElseIf Not Dados.Tables(0).Rows(0).IsNull("CodTipTrb") And Dados.Tables(0).Rows(0)("CodTipTrb").ToString.ToUpper <> RegTipoProjecto.CodTipoTrabalho.ToUpper Then
                                                MsgBox(Funções.LoadString("F3752") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            End If

                                        End If

                                        If ValidaReg Then

                                            ' Compared as numbers, so "12" and 12.0 match;
                                            ' non-numeric Calendario text makes CDbl throw, which
                                            ' the Catch below turns into a rejection.
                                            If Dados.Tables(0).Rows(0).IsNull("NroPrdClb") Then
                                                MsgBox(Funções.LoadString("F3753") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            ElseIf Not Dados.Tables(0).Rows(0).IsNull("NroPrdClb") And CDbl(Dados.Tables(0).Rows(0)("NroPrdClb")) <> CDbl(Calendario.Text) Then
                                                MsgBox(Funções.LoadString("F3753") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            End If
                                        End If

                                        If ValidaReg Then

                                            ' PrdOrdClb is compared with the UndCalendario combo's
                                            ' SelectedIndex, so the stored unit is that index
                                            ' position; it shares message F3753 with the count
                                            ' check.
                                            If Dados.Tables(0).Rows(0).IsNull("PrdOrdClb") Then
                                                MsgBox(Funções.LoadString("F3753") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            ElseIf Not Dados.Tables(0).Rows(0).IsNull("PrdOrdClb") And CDbl(Dados.Tables(0).Rows(0)("PrdOrdClb")) <> UndCalendario.SelectedIndex Then
                                                MsgBox(Funções.LoadString("F3753") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            End If
                                        End If

                                        If ValidaReg Then

                                            ' CodFicha_ and CodFicPrx must both be non-null,
                                            ' non-empty and equal: a missing or empty value gives
                                            ' F3757, while two differing values give F3758.
                                            If Dados.Tables(0).Rows(0).IsNull("CodFicha_") Or Dados.Tables(0).Rows(0).IsNull("CodFicPrx") Then
                                                MsgBox(Funções.LoadString("F3757") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            ElseIf Dados.Tables(0).Rows(0)("CodFicha_") = "" Or Dados.Tables(0).Rows(0)("CodFicPrx") = "" Then
                                                MsgBox(Funções.LoadString("F3757") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            ElseIf Dados.Tables(0).Rows(0)("CodFicha_") <> Dados.Tables(0).Rows(0)("CodFicPrx") Then
                                                MsgBox(Funções.LoadString("F3758") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            End If

                                        End If

                                        If ValidaReg Then

                                            ' Missing object code message depends on
                                            ' Principal.Produto (F3755 for AWW or AWWE, otherwise
                                            ' F3754). StrTemp1 becomes "code - description", for
                                            ' example "B12 - Pump", or just "B12" when the
                                            ' description is null or empty.
                                            If Dados.Tables(0).Rows(0).IsNull("CodObjeto") OrElse Dados.Tables(0).Rows(0)("CodObjeto") = "" Then
                                                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3755", "F3754")) & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            Else
                                                StrTemp1 = Dados.Tables(0).Rows(0)("CodObjeto")
                                                If Not Dados.Tables(0).Rows(0).IsNull("DscObjeto") AndAlso Dados.Tables(0).Rows(0)("DscObjeto") <> "" Then
                                                    StrTemp1 = StrTemp1 & " - " & Dados.Tables(0).Rows(0)("DscObjeto")
                                                End If
                                            End If

                                        End If

                                        If ValidaReg Then

                                            ' UltPrjeto null, 0 or -1 counts as free; any other
                                            ' value must equal this project's CodIntProjecto. For
                                            ' example, 57 against project 42 is rejected with
                                            ' F3756, while 42 is accepted again.
                                            If Not Dados.Tables(0).Rows(0).IsNull("UltPrjeto") AndAlso (CInt(Dados.Tables(0).Rows(0)("UltPrjeto")) <> 0 _
                                                And CInt(Dados.Tables(0).Rows(0)("UltPrjeto")) <> -1) AndAlso CInt(Dados.Tables(0).Rows(0)("UltPrjeto")) <> CodIntProjecto Then
                                                MsgBox(Funções.LoadString("F3756") & Environment.NewLine & Environment.NewLine & " - " & LItem.Text & " - " & LItem.SubItems(1).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ValidaReg = False
                                            End If
                                        End If

                                        If ValidaReg Then

                                            ' StrTemp2 is the order code, followed by " - " and
                                            ' DscOrdClb when that is present and not empty.
                                            StrTemp2 = LItem.Text

                                            If Not Dados.Tables(0).Rows(0).IsNull("DscOrdClb") AndAlso Dados.Tables(0).Rows(0)("DscOrdClb") <> "" Then
                                                StrTemp2 = StrTemp2 & " - " & Dados.Tables(0).Rows(0)("DscOrdClb")
                                            End If

                                        End If

                                    Catch EX As Exception
                                        ' Any exception while reading or converting the row
                                        ' rejects only this order and shows the error form; the
                                        ' loop continues with the next selection.
                                        ValidaReg = False
                                        Dim f As New Erro With {.Produto = Principal.Produto}
                                        f.CodErro.Text = EX.Message
                                        f.ShowDialog()
                                    End Try

                                End If
                            End If

                            Dados.Clear()
                        End Using

                        ' The database is written before the row is added. NroOrdClb gets the
                        ' position the new row will take: with two rows listed it stores 3, and
                        ' the row shows "003".
                        If ValidaReg Then

                            Campos(0).Campo = "UltPrjeto"
                            Campos(0).Tipo = DbType.Double
                            Campos(0).Valor = CodIntProjecto

                            Campos(1).Campo = "NroOrdClb"
                            Campos(1).Tipo = DbType.Double
                            Campos(1).Valor = LVOT.Items.Count + 1

                            ' Totals are read and the row is added only when BDActualizar reports
                            ' success; otherwise nothing is added for this order.
                            If Funções.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funções.FixString(LItem.Text) & "'", Principal.Utilizador) Then

                                ' Grouping by CodTipReg gives at most one row per type (H, M, O,
                                ' U) for this order, each with its summed global and local
                                ' amounts.
                                Consulta = "SELECT Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc " &
                                           "FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                                           "WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U') AND Calibra.CodOrdClb = '" & Funções.FixString(LItem.Text) & "' " &
                                           "GROUP BY Cadap.CodTipReg"

                                Using Dados As DataSet = Funções.BDSelect(Consulta)

                                    If Not Dados.Tables.Count = 0 Then

                                        Try

                                            For Each itm As DataRow In Dados.Tables(0).Rows

                                                If Not itm.IsNull("CodTipReg") AndAlso itm("CodTipReg").ToString.ToUpper = "H" Then

                                                    ' TotalLoc is used only when a local currency is set
                                                    ' and differs from the global one, otherwise Total;
                                                    ' a null sum counts as 0.
                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        HST = If(Not itm.IsNull("TotalLoc"), itm("TotalLoc"), 0)
                                                    Else
                                                        HST = If(Not itm.IsNull("Total"), itm("Total"), 0)
                                                    End If

                                                ElseIf Not itm.IsNull("CodTipReg") AndAlso itm("CodTipReg").ToString.ToUpper = "M" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        HCT = If(Not itm.IsNull("TotalLoc"), itm("TotalLoc"), 0)
                                                    Else
                                                        HCT = If(Not itm.IsNull("Total"), itm("Total"), 0)
                                                    End If

                                                ElseIf Not itm.IsNull("CodTipReg") AndAlso itm("CodTipReg").ToString.ToUpper = "O" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        ' O and U both add into HOT, so O 30 and U 20 give
                                                        ' HOT 50; H and M are plain assignments because each
                                                        ' type appears once.
                                                        HOT += If(Not itm.IsNull("TotalLoc"), itm("TotalLoc"), 0)
                                                    Else
                                                        HOT += If(Not itm.IsNull("Total"), itm("Total"), 0)
                                                    End If

                                                ElseIf Not itm.IsNull("CodTipReg") AndAlso itm("CodTipReg").ToString.ToUpper = "U" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        HOT += If(Not itm.IsNull("TotalLoc"), itm("TotalLoc"), 0)
                                                    Else
                                                        HOT += If(Not itm.IsNull("Total"), itm("Total"), 0)
                                                    End If

                                                End If
                                            Next

                                        Catch EX As Exception
                                            ' Unlike the first query, an error here leaves
                                            ' ValidaReg set. The order, already written, is still
                                            ' added with whatever totals were summed before the
                                            ' failure.
                                            Dim f As New Erro With {.Produto = Principal.Produto}
                                            f.CodErro.Text = EX.Message
                                            f.ShowDialog()
                                        End Try

                                    End If

                                    Dados.Clear()

                                End Using

                                ' The Tag keeps the raw order code for the duplicate lookup above;
                                ' the Text is the three-digit zero-padded sequence.
                                Dim NovoItem As New ListViewItem With {.Tag = LItem.Text}
                                NovoItem.Text = (LVOT.Items.Count + 1).ToString("000")
                                With NovoItem
                                    ' The order code is also recorded in OTS, alongside the list
                                    ' row.
                                    OTS.Add(LItem.Text)
                                    ' Column order: order text, object text, the F0417 string,
                                    ' then the H, M and O totals, then their sum. For example,
                                    ' 100, 40 and 50 give 190.
                                    .SubItems.Add(StrTemp2)
                                    .SubItems.Add(StrTemp1)
                                    .SubItems.Add(Funções.LoadString("F0417"))
                                    .SubItems.Add(HST.ToDecimal)
                                    .SubItems.Add(HCT.ToDecimal)
                                    .SubItems.Add(HOT.ToDecimal)
                                    .SubItems.Add((HST + HCT + HOT).ToDecimal)

                                    ' Icon follows EstadoProjecto.Tag. For PR it follows the alarm
                                    ' colour: green 0, yellow 1, orange 8, red 2; any other colour
                                    ' keeps the default image. HI rows are drawn gray, and
                                    ' unlisted tags keep the defaults.
                                    Select Case EstadoProjecto.Tag
                                        Case "PR"
                                            .ForeColor = SystemColors.WindowText
                                            If CorAlarme = Color.Green Then
                                                .ImageIndex = 0
                                            ElseIf CorAlarme = Color.Yellow Then
                                                .ImageIndex = 1
                                            ElseIf CorAlarme = Color.Orange Then
                                                .ImageIndex = 8
                                            ElseIf CorAlarme = Color.Red Then
                                                .ImageIndex = 2
                                            End If
                                        Case "EM"
                                            .ForeColor = SystemColors.WindowText
                                            .ImageIndex = 3
                                        Case "TM"
                                            .ForeColor = SystemColors.WindowText
                                            .ImageIndex = 4
                                        Case "HI"
                                            .ForeColor = Color.Gray
                                            .ImageIndex = 7
                                        Case "NR"
                                            .ForeColor = SystemColors.WindowText
                                            .ImageIndex = 6
                                    End Select

                                    LVOT.Items.Add(NovoItem)
                                    ' Applying becomes possible once at least one new order has
                                    ' been added.
                                    Aplicar.Enabled = True

                                End With

                            End If
                        End If
                    End If

                Next

                ' Sorting runs after all additions, so rows may end up in a different order from
                ' their assigned sequence numbers.
                Funções.RedimListView(LVOT)
                LVOT.Sort()

                ' Cost total and project state are recalculated once per confirmed dialog, even if
                ' no order was added.
                CalcularCustoTotal()

                VerificarEstadoProjecto()

            End If

        End With
        ' Runs whether or not the dialog was confirmed, returning focus to the order list.
        LVOT.Select()
        LVOT.Focus()

    End Sub

    ''' <summary>
    ''' Reopens the type dialog with the current type preselected when one is stored in the Tag. On
    ''' OK it reads SelectedItems(0), so it relies on the dialog returning OK only with an item
    ''' selected; CarregarTipoProjecto then reloads from the new Tag.
    ''' </summary>
    Public Sub SeleccionarTipoProjecto()
        With Principal.SelTiposProjecto
            .Parametrização = False
            If CodTipoProjecto.Tag <> "" Then .Item = CodTipoProjecto.Tag
            If .ShowDialog() = DialogResult.OK Then
                Me.CodTipoProjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoProjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and the first failure returns False, after a message and with
    ''' focus moved to the offending control; True means every check that applies passed.
    ''' </summary>
    Function ValidarDados() As Boolean

        Dim Consulta As String = String.Empty

        ' The "<-->" text is treated the same as an empty type.
        If String.IsNullOrEmpty(TipoProjecto.Text.Trim) Or TipoProjecto.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F3732"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodTipoProjecto.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodProjecto.Text.Trim) Then
            MsgBox(Funções.LoadString("F3733"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodProjecto.Focus()
            Return False
        ElseIf Not IsNumeric(CodProjecto.Text.Trim) Then
            MsgBox(Funções.LoadString("F3734"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodProjecto.Focus()
            Return False
        Else
            ' Duplicate check only when adding a project: another project with the same type code
            ' and UltTipPrj number, excluding this one by CodIntProjecto, means the code is taken.
            If Me.Tag = "IncluirProjecto" Then
                Consulta = "SELECT UltPrjeto FROM Projectos WHERE CodTipPrj = '" & Funções.FixString(CodTipoProjecto.Tag) & "' AND " &
                    "UltTipPrj = " & CInt(CodProjecto.Text) & " AND UltPrjeto <> " & CodIntProjecto
                Using Dados As DataSet = Funções.BDSelect(Consulta)
                    If Not Dados.Tables.Count = 0 Then
                        If Dados.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F3737"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            CodProjecto.Focus()
                            Dados.Clear()
                            Return False
                        End If
                    End If
                    Dados.Clear()
                End Using
            End If

            If String.IsNullOrEmpty(DscProjecto.Text.Trim) Then
                MsgBox(Funções.LoadString("F3735"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DscProjecto.Focus()
                Return False
            ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then
                If EstadoProjecto.Tag = "PR" Then
                    If String.IsNullOrEmpty(Calendario.Text.Trim) Then
                        ' The first tab is shown and DoEvents lets it repaint before the modal
                        ' message, so the user sees the field being reported; zero is rejected as
                        ' well as non-numeric text.
                        TBProjecto.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F3736"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        Calendario.Focus()
                        Return False
                    ElseIf Not IsNumeric(Calendario.Text.Trim) Then
                        TBProjecto.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F0695"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Calendario.Focus()
                        Return False
                    ElseIf CDbl(Calendario.Text) = 0 Then
                        TBProjecto.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F0695"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Calendario.Focus()
                        Return False
                    ElseIf UndCalendario.SelectedIndex = -1 Then
                        TBProjecto.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F0696"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        UndCalendario.Focus()
                        Return False
                    End If
                End If

                ' TDMPrevisto is validated only while enabled, and only for being present and
                ' numeric; zero passes.
                If TDMPrevisto.Enabled Then
                    If String.IsNullOrEmpty(TDMPrevisto.Text) Then
                        TBProjecto.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F1901"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TDMPrevisto.Focus()
                        Return False
                    ElseIf Not IsNumeric(TDMPrevisto.Text) Then
                        TBProjecto.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F0693"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TDMPrevisto.Focus()
                        Return False
                    End If
                End If
            End If
        End If

        ' Reached only when no applicable check failed.
        Return True

    End Function

End Class
