' Loads time and unavailability records into the LVTempos list view for a set of objects the user
' picks in FormConjunto. CarregarConjunto builds two filters side by side. One is a SQL WHERE
' clause over Objectos. The other is Tempos.CondImprimir, the same rules written in braced
' {Table.Field} syntax for printing. It then wraps the object query as an IN subquery and passes
' the final SQL to a loader chosen by the form's Tag. CarregarIndisponibilidadesObjecto runs that
' SQL, builds one list row per record, sorts with CSTempos and updates the status label.
' CarregarIndisponibilidades separately fills DSIndisponibilidades with every unavailability row.
Imports ObsaRen.MyExtensions
Imports System.Drawing.Drawing2D

Partial Public Class Tempos
    Inherits Form

    ''' <summary>
    ''' Rebuilds the list from the set chosen in FormConjunto. The form's Tag (ObjectosFunc,
    ''' ObjectosReq or ObjectosInd) decides which table is queried and which loader runs.
    ''' </summary>
    Public Sub CarregarConjunto()
        Dim Command As String = String.Empty
        FormConjunto.Tag = MyBase.Tag
        FormConjunto.ShowDialog()

        ' Nothing is reset or reloaded unless the dialog returns OK, so cancelling keeps the
        ' current list and filters.
        If FormConjunto.DialogResult = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()

            LVTempos.Items.Clear()
            CodEntidade.Tag = ""
            CodEntidade.Text = ""
            CodEntidade.ForeColor = SystemColors.WindowText

            ' The view mode fixes the base object flags, and the engine fixes the boolean literal:
            ' JET takes True, SQL takes 1. CondImprimir always uses True because the print syntax
            ' does not depend on the engine. For example, Viatura on SQL gives "WHERE FlgActivo =
            ' 1 AND ObjFrota_ = 1".
            If Principal.ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    Command = "WHERE FlgActivo = True AND ObjEime__ = True "
                    Tempos.CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Command = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                    Tempos.CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
                End If
            ElseIf Principal.ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    Command = "WHERE FlgActivo = True "
                    Tempos.CondImprimir = "AND {Objectos.FlgActivo} = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Command = "WHERE FlgActivo = 1 "
                    Tempos.CondImprimir = "AND {Objectos.FlgActivo} = True "
                End If
            ElseIf Principal.ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Command = "WHERE FlgActivo = True AND ObjFrota_ = True "
                    Tempos.CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Command = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                    Tempos.CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
                End If
            End If

            ' The login entity takes precedence. The user's assigned entities apply only when no
            ' cost centre or client login entity with a code is set. Type flags are matched in
            ' both cases, 'I'/'i' or 'E'/'e'.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                ' A cost centre matches its own code exactly, or the LIKE pattern that ToChildTree
                ' builds from the code with a trailing dot appended. The print version uses
                ' ToChildTreePrint for the same pattern.
                Command = Command & "AND (FlgTipEnt = 'I' OR FlgTipEnt = 'i') AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCSt LIKE '" & (Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTree & "') "
                Tempos.CondImprimir = Tempos.CondImprimir & "AND ({Objectos.FlgTipEnt} = 'I' OR {Objectos.FlgTipEnt} = 'i') AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & (Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Command = Command & "AND (FlgTipEnt = 'E' OR FlgTipEnt = 'e') AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                Tempos.CondImprimir = Tempos.CondImprimir & "AND ({Objectos.FlgTipEnt} = 'E' OR {Objectos.FlgTipEnt} = 'e') AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    Command = Command & "AND (FlgTipEnt = 'I' OR FlgTipEnt = 'i') AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    ' The SQL uses an IN subquery on CencustoFunc, while the print condition
                    ' compares CencustoFunc.CodFunCnr directly.
                    Tempos.CondImprimir = Tempos.CondImprimir & "AND ({Objectos.FlgTipEnt} = 'I' OR {Objectos.FlgTipEnt} = 'i') AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    Command = Command & "AND (FlgTipEnt = 'E' OR FlgTipEnt = 'e') AND (CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    Tempos.CondImprimir = Tempos.CondImprimir & "AND ({Objectos.FlgTipEnt} = 'E' OR {Objectos.FlgTipEnt} = 'e') AND ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    Command = Command & "AND ((CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                    Tempos.CondImprimir = Tempos.CondImprimir & "AND (({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                End If
            End If

            ' The system restriction is independent of the entity restriction and is ANDed on top
            ' of it whenever the user has assigned systems.
            If Principal.Utilizador.NroSistemas <> 0 Then
                Command = Command & "AND (CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                Tempos.CondImprimir = Tempos.CondImprimir & "AND ({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If

            ' This rule (internal objects, or external ones whose Forneced.CodTipEnt is 'C') goes
            ' only into the print condition, never into the SQL command.
            Tempos.CondImprimir &= "AND ({Objectos.FlgTipEnt} = 'I' OR ({Objectos.FlgTipEnt} = 'E' AND {Forneced.CodTipEnt} = 'C')) "

            ' Only CodObjeto is selected, so this query can serve as the IN subquery in each
            ' branch below.
            Command = "SELECT CodObjeto FROM Objectos " & Command

            ' Each Tag gets its own If. A Tag matching none of the three loads nothing, but the
            ' buttons below are still updated. FormConjunto.Condição is appended to the SQL
            ' verbatim after the subquery.
            If (MyBase.Tag = "ObjectosFunc") Then
                Command = "SELECT TempoFunc.UltAptTmp, TempoFunc.CodObjeto, Objectos.DscObjeto, TempoFunc.DatAptTmp, TempoFunc.OptAptTmp, TempoFunc.CodObjRef, TempoFunc.FctAptTmp FROM (TempoFunc LEFT JOIN Objectos ON TempoFunc.CodObjeto = Objectos.CodObjeto) WHERE (TempoFunc.CodTipReg = 'O' OR TempoFunc.CodTipReg = 'o') AND TempoFunc.CodObjeto IN (" & Command & ") " & FormConjunto.Condição
                ' The register-type test is put in front so the print condition starts without a
                ' leading AND, while the inherited conditions all begin with AND.
                Tempos.CondImprimir = "({TempoFunc.CodTipReg} = 'O' OR {TempoFunc.CodTipReg} = 'o') " & Tempos.CondImprimir & FormConjunto.CondImprimir
                Tempos.FiltroTempo = FormConjunto.FiltroTempo

                ' NObjectos is set before the loader is called.
                NObjectos = True
                CarregarTempoFuncObjecto(Command)
            End If

            If (MyBase.Tag = "ObjectosReq") Then
                Command = "SELECT TempoReq.UltAptTmp, TempoReq.CodObjeto, Objectos.DscObjeto, TempoReq.DatAptTmp, TempoReq.ValTmpSem FROM (TempoReq LEFT JOIN Objectos ON TempoReq.CodObjeto = Objectos.CodObjeto) WHERE (TempoReq.CodTipReg = 'O' OR TempoReq.CodTipReg = 'o') AND TempoReq.CodObjeto IN (" & Command & ") " & FormConjunto.Condição
                Tempos.CondImprimir = "({TempoReq.CodTipReg} = 'O' OR {TempoReq.CodTipReg} = 'o') " & Tempos.CondImprimir & FormConjunto.CondImprimir
                Tempos.FiltroTempo = FormConjunto.FiltroTempo

                NObjectos = True
                CarregarTempoReqObjecto(Command)
            End If

            If (MyBase.Tag = "ObjectosInd") Then
                ' Both joins are LEFT JOINs, so rows without a calibration order or a matching
                ' object are kept, with nulls in those columns.
                Command = "SELECT Indisponibilidades.UltAptInd, Indisponibilidades.CodOrdClb, Calibra.StaOrdClb, Calibra.DatIniClb, Calibra.DatFimClb, Indisponibilidades.FlgIndAct, Indisponibilidades.CodObjeto, Objectos.DscObjeto, Indisponibilidades.CodTipInd, Indisponibilidades.DatIniInd, Indisponibilidades.DatFimInd, Indisponibilidades.ValTmpInd FROM ((Indisponibilidades LEFT JOIN Calibra ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Indisponibilidades.CodObjeto = Objectos.CodObjeto) WHERE (Indisponibilidades.CodTipReg = 'O' OR Indisponibilidades.CodTipReg = 'o') AND Indisponibilidades.CodObjeto IN (" & Command & ") " & FormConjunto.Condição
                Tempos.CondImprimir = "({Indisponibilidades.CodTipReg} = 'O' OR {Indisponibilidades.CodTipReg} = 'o') " & Tempos.CondImprimir & FormConjunto.CondImprimir
                Tempos.FiltroTempo = FormConjunto.FiltroTempo

                NObjectos = True
                CarregarIndisponibilidadesObjecto(Command)
            End If

            ' Reselects the first row after whichever loader ran.
            With LVTempos
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
            End With

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            ' Navigation and record buttons are disabled and the filter can be cleared, since the
            ' list now shows a set rather than a single record.
            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False

            Registo.Enabled = False
        End If
    End Sub

    Public Sub CarregarIndisponibilidades()
        Dim Command As String = String.Empty
        ' Loads all unavailability rows, unfiltered and ordered by UltAptInd, into
        ' DSIndisponibilidades.
        Command = "SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem, DatIniInd, DatFimInd FROM Indisponibilidades ORDER BY UltAptInd"
        DSIndisponibilidades = Funções.BDSelect(Command)
    End Sub

    ''' <summary>
    ''' Fills LVTempos from the given SQL. Each row has six columns: object, unavailability type,
    ''' start, end, active time and calibration order.
    ''' </summary>
    Public Sub CarregarIndisponibilidadesObjecto(Command As String)
        Dim itmX As ListViewItem
        Dim lstX As New List(Of ListViewItem)

        Dim Str As String = String.Empty

        Dim Num As Double = 0

        Me.Cursor = Cursors.WaitCursor

        LVTempos.Items.Clear()
        ' Removing the sorter keeps the ListView from sorting while it is filled. The sorter is
        ' set back and applied once after loading.
        LVTempos.ListViewItemSorter = Nothing

        StatusLabel.Text = ""
        ' Lets the cleared list and empty status label repaint before the query, which may be
        ' slow.
        Application.DoEvents()

        DS = Funções.BDSelect(Command)

        If (DS.Tables.Count <> 0) Then
            Try
                ' Items are collected in lstX and added in one AddRange call after the loop.
                For Each Reg As DataRow In DS.Tables(0).Rows
                    itmX = New ListViewItem
                    ' The item Tag holds UltAptInd, or -1 when it is null.
                    itmX.Tag = IIf(Not Reg.IsNull("UltAptInd"), Reg("UltAptInd"), -1)
                    Str = IIf(Not Reg.IsNull("CodObjeto"), Reg("CodObjeto"), "")
                    ' Code and description are joined only when both are present. For example, A12
                    ' with Balance shows "A12 - Balance", and a null description shows "A12".
                    If Str <> "" And (Not Reg.IsNull("DscObjeto") AndAlso Reg("DscObjeto") <> "") Then Str = Str & " - " & Reg("DscObjeto")
                    itmX.Text = Str

                    Str = ""
                    ' CodTipInd "O" or "I" (either case) maps to a localized label; any other
                    ' value leaves the column empty.
                    If Not Reg.IsNull("CodTipInd") AndAlso Reg("CodTipInd").ToString.ToUpper = "O" Then
                        Str = Funções.LoadString("F1337")
                    ElseIf Not Reg.IsNull("CodTipInd") AndAlso Reg("CodTipInd").ToString.ToUpper = "I" Then
                        Str = Funções.LoadString("F1339")
                    End If
                    itmX.SubItems.Add(Str)

                    If Not Reg.IsNull("DatIniInd") Then
                        itmX.SubItems.Add(CDate(Reg("DatIniInd")).ToString(Propriedades.DateFormat & " HH:mm"))
                    Else
                        itmX.SubItems.Add("")
                    End If

                    If Not Reg.IsNull("DatFimInd") Then
                        itmX.SubItems.Add(CDate(Reg("DatFimInd")).ToString(Propriedades.DateFormat & " HH:mm"))
                    Else
                        itmX.SubItems.Add("")
                    End If

                    ' Time is shown only for active records with a value; otherwise 0.00. For
                    ' example, 1234.5 becomes "1,234.50" with the culture's separators.
                    Num = 0
                    If Not Reg.IsNull("FlgIndAct") Then
                        If CBool(Reg("FlgIndAct")) Then
                            If Not Reg.IsNull("ValTmpInd") Then
                                Num = CDbl(Reg("ValTmpInd"))
                            End If
                        End If
                    End If
                    itmX.SubItems.Add(Num.ToString("#,##0.00"))

                    Str = ""
                    ' A null order gives the F1469 text, and an empty order code leaves the column
                    ' blank. For status TM or HI, the start and end dates are appended, as in
                    ' "F0050 label: C7 - start - end".
                    If Not Reg.IsNull("CodOrdClb") Then
                        Str = CStr(Reg("CodOrdClb"))
                        If Str <> "" Then
                            If Not Reg.IsNull("StaOrdClb") AndAlso (Reg("StaOrdClb").ToString.ToUpper = "TM" Or Reg("StaOrdClb").ToString.ToUpper = "HI") Then
                                If Not Reg.IsNull("DatIniClb") Then
                                    Str &= " - " & CDate(Reg("DatIniClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                End If
                                If Not Reg.IsNull("DatFimClb") Then
                                    Str &= " - " & CDate(Reg("DatFimClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                End If
                            End If
                            Str = Funções.LoadString("F0050") & ": " & Str
                        End If
                    Else
                        Str = Funções.LoadString("F1469")
                    End If
                    itmX.SubItems.Add(Str)
                    lstX.Add(itmX)
                Next
                LVTempos.Items.AddRange(lstX.ToArray)
            Catch ex As Exception
                Dim frmX As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                frmX.CodErro.Text = ex.Message
                frmX.ShowDialog()
            End Try
        End If

        ' Sorting, selection and the status count run even after an error, so the status label is
        ' cleared when no rows were added.
        With LVTempos
            .ListViewItemSorter = CSTempos
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0951")
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Call Funções.RedimListView(LVTempos)

        ' DS keeps its structure but its tables are emptied once the rows are in the list.
        DS.Clear()
        Me.Cursor = Cursors.Default
    End Sub

End Class
