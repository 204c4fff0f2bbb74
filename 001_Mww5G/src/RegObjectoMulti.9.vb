' Checks the multi-object edit form before its changes are saved, and returns False at the first
' rule that fails. Each failure shows the matching tab, shows a localized message, puts focus on
' the field at fault and exits. The checks run in a fixed order. They cover the chosen parent (its
' state, whether it is one of the edited objects, and how it relates to their long codes), then
' the required system and cost-centre or client, then the ancestor chain of every object in
' Objectos. After that come the object state date together with open calibrations and work orders,
' and finally the warranty and contract fields. Message keys switch to an alternate set whenever
' Produto is "AWW" or "AWWE".
Imports GalteTra.Funções
Imports ObsaRen

Partial Public Class RegObjectoMulti
    Inherits Form

#Region "Funções Friend"

    ''' <summary>
    ''' Returns True only when every enabled check passes. Database lookups go through BDSelect, and
    ''' each DataSet is cleared before any return.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim StrSql As String = String.Empty
        Dim ObjectoCod As String = String.Empty
        Dim Result As String = String.Empty
        ' Read once so that every description built below comes from the same language.
        Dim intIdioma As Integer = Propriedades.Idioma
        ' Counts rows while the calibration and work-order lists are built, so that only the first
        ' ten rows are written into a message.
        Dim TBPNr As Integer = 0
        Dim Msg As String = String.Empty

        ' Parent checks run only when the parent field has the Window background and a parent code
        ' is stored in its Tag.
        If CodPai.BackColor = SystemColors.Window And Not String.IsNullOrEmpty(CodPai.Tag) Then
            ' An inactive parent is rejected when the state box is Unchecked. Every failure here
            ' and below first selects the tab, then calls DoEvents so the tab is drawn before the
            ' modal box, then shows the box, sets focus and returns False.
            If Not RegObjPai.Activo And CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F5109", "F5108")), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodPai.Focus()
                Return False
            ElseIf Not RegObjPai.Activo And CBEstadoObjecto.CheckState = CheckState.Indeterminate And (From X As MultiObj In Objectos Where Not X.FlgInactivo).FirstOrDefault IsNot Nothing Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F5109", "F5108")), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodPai.Focus()
                Return False
            End If

            ' The parent may not be one of the objects being edited. The message names the
            ' matching object by its code and description.
            Dim FNR As MultiObj = (From X As MultiObj In Objectos Where X.CodObjeto = CodPai.Tag).FirstOrDefault
            If FNR IsNot Nothing Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2856", "F2854")) & Environment.NewLine & Environment.NewLine & " - " & FNR.CodObjeto & " - " & FNR.DscObjeto, MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodPai.Focus()
                Return False
            End If

            ' Builds one LIKE term per edited object from its long code with a "." appended,
            ' joining the terms with OR. For example, two objects give "CodObjLng LIKE '…' OR
            ' CodObjLng LIKE '…'".
            For Each FNR In Objectos
                StrSql &= If(StrSql = "", "", "OR ") & "CodObjLng LIKE '" & FixString(ValidarTextoPesquisa(FNR.CodObjetoLongo & ".")) & "' "
            Next

            ' Skipped when Objectos is empty, because then no terms were built.
            If StrSql <> "" Then
                StrSql = "SELECT CodObjeto FROM Objectos WHERE (" & StrSql & ")"
                Using DsObjExist As DataSet = BDSelect(StrSql)
                    If DsObjExist.Tables.Count <> 0 Then
                        Try
                            For Each ObjExist As DataRow In DsObjExist.Tables(0).Rows
                                ' The parent is rejected if its code is among the returned
                                ' objects. An exception while the rows are read is caught and
                                ' ignored, and validation goes on.
                                If Not ObjExist.IsNull("CodObjeto") AndAlso ObjExist("CodObjeto") = CodPai.Tag Then
                                    TBObjetoMulti.SelectedIndex = Tabs.Multi
                                    Application.DoEvents()
                                    MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2857", "F2855")), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    CodPai.Focus()
                                    DsObjExist.Clear()
                                    Return False
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                    End If

                    DsObjExist.Clear()

                End Using
            End If

        End If

        ' A Brown ForeColor on Sistema is the condition for requiring a system.
        If Sistema.ForeColor = Color.Brown Then
            ' A blank code and the literal "<-->" both count as no system chosen.
            If CodSistema.Text.Trim = "" Or CodSistema.Text.Trim = "<-->" Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString("F0312"), MsgBoxStyle.Information, LoadString("F0020"))
                CodSistema.Focus()
                Return False
            End If

            ' A chosen system is rejected when RegSistema reports it as inactive.
            If Not String.IsNullOrEmpty(CodSistema.Tag) AndAlso RegSistema.Inactivo Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString("F5009"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodSistema.Focus()
                Return False
            End If
        End If

        ' CenCusto.Tag selects the mode. "CenCusto" asks for a cost centre and "Cliente" asks for
        ' a client. With any other Tag an empty field still returns False, but no message is
        ' shown.
        If CenCusto.ButtonColor = Color.Brown Then
            If CodCenCusto.Text.Trim = "" Or CodCenCusto.Text.Trim = "<-->" Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                CodCenCusto.Focus()
                Return False
            End If

            ' The inactive check applies only in cost-centre mode.
            If CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag) AndAlso RegCentroCusto.Inactivo Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If

        End If

        ' The ancestor walk runs only when the system or the cost-centre/client field is both
        ' enabled and marked Brown.
        If (Sistema.Enabled And Sistema.ForeColor = Color.Brown) Or (CenCusto.Enabled And CenCusto.ButtonColor = Color.Brown) Then
            For Each Objecto As MultiObj In Objectos
                If Objecto.CodPai <> "" Then
                    ObjectoCod = Objecto.CodPai

                    ' Climbs from each object's parent to the top of its chain. Rules are tested
                    ' only at the topmost ancestor, the one whose CodPaiObj is empty.
                    While ObjectoCod <> ""
                        ' Remembered so the loop can tell when a step found no new parent.
                        Dim CodAnterior As String = ObjectoCod

                        ' The per-language description columns feed DscParam for intIdioma. A row
                        ' is returned only when the object has no client or its client has
                        ' CodTipEnt 'C'. Otherwise there is no row, ObjectoCod stays unchanged and
                        ' the loop ends below without any check.
                        StrSql = "SELECT Objectos.CodObjeto, Objectos.CodPaiObj, Objectos.CodSistem, Sistemas.DscSistemBR, Sistemas.DscSistemCN, Sistemas.DscSistemCZ, Sistemas.DscSistemDE, Sistemas.DscSistemEN, Sistemas.DscSistemES, Sistemas.DscSistemFR, Sistemas.DscSistemIT, Sistemas.DscSistemNL, Sistemas.DscSistemNO, Sistemas.DscSistemPL, Sistemas.DscSistem, Sistemas.DscSistemRO, Sistemas.DscSistemRU, Sistemas.DscSistemSA, Sistemas.DscSistemTH, Sistemas.DscSistemVN, Objectos.FlgTipEnt, Objectos.CodCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCN, Cencusto.DscCenCstCZ, Cencusto.DscCenCstDE, Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, Cencusto.DscCenCstNL, Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCst, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, Cencusto.DscCenCstSA, Cencusto.DscCenCstTH, Cencusto.DscCenCstVN, Objectos.CodCliNte, Forneced.NomFtsFcd FROM (((Objectos LEFT JOIN Sistemas ON Objectos.CodSistem = Sistemas.CodSistem) LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForncd) WHERE CodObjeto = '" & FixString(ObjectoCod) & "' AND (Objectos.CodCliNte IS NULL OR Objectos.CodCliNte = '' OR (NOT Objectos.CodCliNte IS NULL AND Objectos.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"

                        Using DsSis As DataSet = BDSelect(StrSql)
                            If DsSis.Tables.Count <> 0 Then
                                If DsSis.Tables(0).Rows.Count <> 0 Then
                                    Try
                                        With DsSis.Tables(0).Rows(0)
                                            ' A null parent becomes "", which marks the current
                                            ' row as the top of the chain.
                                            ObjectoCod = If(Not .IsNull("CodPaiObj"), .Item("CodPaiObj"), "")

                                            ' The checks below compare the top ancestor with the
                                            ' values chosen on the form.
                                            If ObjectoCod = "" Then
                                                ' Fails when the top ancestor has a non-empty system
                                                ' that differs from CodSistema.Tag, unless
                                                ' VerificarObjectosSeleccionado returns True for
                                                ' that ancestor's code.
                                                If Sistema.ForeColor = Color.Brown AndAlso Not .IsNull("CodSistem") AndAlso .Item("CodSistem") <> "" AndAlso .Item("CodSistem") <> CodSistema.Tag AndAlso Not .IsNull("CodObjeto") AndAlso Not VerificarObjectosSeleccionado(.Item("CodObjeto")) Then


                                                    Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4026", "F4023")) & ":" & Environment.NewLine & Environment.NewLine & " - " & Objecto.CodObjeto

                                                    If Objecto.DscObjeto <> "" Then
                                                        Msg &= " - " & Objecto.DscObjeto
                                                    End If

                                                    ' The message names the edited object, then the
                                                    ' ancestor's system code followed by its description
                                                    ' in the current language.
                                                    Msg &= Environment.NewLine & Environment.NewLine & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4028", "F4027")) & ": " & Environment.NewLine & Environment.NewLine & " - " & .Item("CodSistem") & DscParam.DscSistema(DsSis.Tables(0).Rows(0), intIdioma, True)
                                                    TBObjetoMulti.SelectedIndex = Tabs.Multi
                                                    Application.DoEvents()
                                                    MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                    CodSistema.Focus()

                                                    DsSis.Clear()

                                                    Return False
                                                End If

                                                ' The branches are tried in order and only the first
                                                ' that matches runs. For FlgTipEnt "I" or "E" when
                                                ' the mode is the opposite one, the first two
                                                ' branches decide. Only when the mode agrees do the
                                                ' later branches compare codes.
                                                If CenCusto.ButtonColor = Color.Brown Then
                                                    ' The ancestor is flagged "I" and has a cost centre,
                                                    ' while the form is not in cost-centre mode.
                                                    If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" AndAlso CenCusto.Tag <> "CenCusto" Then

                                                        If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" AndAlso Not .IsNull("CodObjeto") AndAlso Not VerificarObjectosSeleccionado(.Item("CodObjeto")) Then
                                                            Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4034", "F4033")) & ":" & Environment.NewLine & Environment.NewLine & " - " & Objecto.CodObjeto

                                                            If Objecto.DscObjeto <> "" Then
                                                                Msg &= " - " & Objecto.DscObjeto
                                                            End If

                                                            Msg &= Environment.NewLine & Environment.NewLine & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4032", "F4031")) & ": " & Environment.NewLine & Environment.NewLine & " - " & .Item("CodCenCst") & DscParam.DscCentroCusto(DsSis.Tables(0).Rows(0), intIdioma, True)

                                                            TBObjetoMulti.SelectedIndex = Tabs.Multi
                                                            Application.DoEvents()
                                                            MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                            CodCenCusto.Focus()

                                                            DsSis.Clear()

                                                            Return False
                                                        End If

                                                    ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" AndAlso CenCusto.Tag <> "Cliente" Then

                                                        ' The ancestor is flagged "E" and has a client,
                                                        ' while the form is not in client mode. The client's
                                                        ' name is added to the message when it is present.
                                                        If Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" AndAlso Not .IsNull("CodObjeto") AndAlso Not VerificarObjectosSeleccionado(.Item("CodObjeto")) Then
                                                            Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4030", "F4029")) & ":" & Environment.NewLine & Environment.NewLine & " - " & Objecto.CodObjeto

                                                            If Objecto.DscObjeto <> "" Then
                                                                Msg &= " - " & Objecto.DscObjeto
                                                            End If

                                                            Msg &= Environment.NewLine & Environment.NewLine & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4036", "F4035")) & ": " & Environment.NewLine & Environment.NewLine & " - " & .Item("CodCliNte")

                                                            If Not .IsNull("NomFtsFcd") AndAlso .Item("NomFtsFcd") <> "" Then
                                                                Msg &= " - " & .Item("NomFtsFcd")
                                                            End If

                                                            TBObjetoMulti.SelectedIndex = Tabs.Multi
                                                            Application.DoEvents()
                                                            MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                            CodCenCusto.Focus()

                                                            DsSis.Clear()

                                                            Return False
                                                        End If

                                                    ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then

                                                        ' Same mode, but the ancestor's cost centre differs
                                                        ' from the one chosen in CodCenCusto.Tag.
                                                        If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" AndAlso .Item("CodCenCst") <> CodCenCusto.Tag AndAlso Not .IsNull("CodObjeto") AndAlso Not VerificarObjectosSeleccionado(.Item("CodObjeto")) Then
                                                            Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4030", "F4029")) & ":" & Environment.NewLine & Environment.NewLine & " - " & Objecto.CodObjeto

                                                            If Objecto.DscObjeto <> "" Then
                                                                Msg &= " - " & Objecto.DscObjeto
                                                            End If

                                                            Msg &= Environment.NewLine & Environment.NewLine & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4032", "F4031")) & ": " & Environment.NewLine & Environment.NewLine & " - " & .Item("CodCenCst") & DscParam.DscCentroCusto(DsSis.Tables(0).Rows(0), intIdioma, True)

                                                            TBObjetoMulti.SelectedIndex = Tabs.Multi
                                                            Application.DoEvents()
                                                            MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                            CodCenCusto.Focus()

                                                            DsSis.Clear()

                                                            Return False
                                                        End If

                                                    ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" AndAlso .Item("CodCliNte") <> CodCenCusto.Tag AndAlso Not .IsNull("CodObjeto") AndAlso Not VerificarObjectosSeleccionado(.Item("CodObjeto")) Then
                                                        ' The ancestor is flagged "E" in client mode, and
                                                        ' its client differs from CodCenCusto.Tag.
                                                        Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4034", "F4033")) & ":" & Environment.NewLine & Environment.NewLine & " - " & Objecto.CodObjeto

                                                        If Objecto.DscObjeto <> "" Then
                                                            Msg &= " - " & Objecto.DscObjeto
                                                        End If

                                                        Msg &= Environment.NewLine & Environment.NewLine & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4036", "F4035")) & ": " & Environment.NewLine & Environment.NewLine & " - " & .Item("CodCliNte")

                                                        If Not .IsNull("NomFtsFcd") AndAlso .Item("NomFtsFcd") <> "" Then
                                                            Msg &= " - " & .Item("NomFtsFcd")
                                                        End If

                                                        TBObjetoMulti.SelectedIndex = Tabs.Multi
                                                        Application.DoEvents()
                                                        MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                        CodCenCusto.Focus()

                                                        DsSis.Clear()

                                                        Return False
                                                    End If
                                                End If
                                            End If
                                        End With
                                    Catch ex As Exception
                                        ' A failure while the row is read shows the Erro dialog
                                        ' with the exception text. The walk then continues to the
                                        ' loop-exit test.
                                        With New Erro
                                            .Produto = Produto
                                            .CodErro.Text = ex.Message
                                            .ShowDialog()
                                        End With
                                    End Try
                                End If
                            End If

                            DsSis.Clear()

                        End Using

                        ' Ends the walk when no row was found or when an object names itself as
                        ' its parent. In both cases ObjectoCod equals CodAnterior.
                        If ObjectoCod = CodAnterior Then
                            Exit While
                        End If

                    End While

                End If
            Next
        End If

        ' The date and open-work checks apply only when the state box is Checked and the date
        ' field has the Window background.
        If CBEstadoObjecto.CheckState = CheckState.Checked And DataEstadoObjecto.BackColor = SystemColors.Window Then
            If DataEstadoObjecto.DateValue = "" Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4046", "F4045")), MsgBoxStyle.Information, LoadString("F0020"))
                DataEstadoObjecto.Focus()
                Return False
            ElseIf Not IsDate(DataEstadoObjecto.DateValue) Then
                TBObjetoMulti.SelectedIndex = Tabs.Multi
                Application.DoEvents()
                MsgBox(LoadString("F4047"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataEstadoObjecto.Focus()
                Return False
            End If

            ' Builds a quoted, comma-separated list of every edited code for the IN clauses. For
            ' example, two objects give "'A', 'B'".
            For Each Objecto In Objectos
                Result &= If(Result = "", "'", ", '") & FixString(Objecto.CodObjeto) & "'"
            Next

            ' Any edited object with a calibration in status PR or EM blocks saving, with no
            ' option to go on.
            StrSql = "SELECT CodObjeto, DscObjeto FROM Objectos WHERE CodObjeto IN (SELECT CodObjeto FROM Calibra WHERE CodObjeto IN (" & Result & ") AND (StaOrdClb = 'PR' OR StaOrdClb = 'EM') GROUP BY CodObjeto) ORDER BY CodObjeto"

            Using DsCalibra As DataSet = BDSelect(StrSql)
                If DsCalibra.Tables.Count <> 0 Then
                    If DsCalibra.Tables(0).Rows.Count <> 0 Then
                        Try
                            Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4038", "F4037")) & Environment.NewLine & Environment.NewLine
                            ' Reset so that the count starts at zero for this list.
                            TBPNr = 0
                            For Each LinhaCal As DataRow In DsCalibra.Tables(0).Rows
                                ' Only rows 0 to 9 are written. The counter still advances on rows
                                ' that are skipped for an empty code.
                                If TBPNr <= 9 AndAlso Not LinhaCal.IsNull("CodObjeto") AndAlso LinhaCal("CodObjeto") <> "" Then
                                    Msg &= " - " & LinhaCal("CodObjeto")
                                    If Not LinhaCal.IsNull("DscObjeto") AndAlso LinhaCal("DscObjeto") <> "" Then
                                        Msg &= " - " & LinhaCal("DscObjeto")
                                    End If
                                    Msg &= Environment.NewLine
                                End If
                                TBPNr += 1
                            Next
                            ' When there are more than ten rows, the total is appended. For
                            ' example, 13 rows list ten codes and then "13" followed by the
                            ' localized text.
                            If DsCalibra.Tables(0).Rows.Count > 10 Then
                                Msg &= Environment.NewLine & DsCalibra.Tables(0).Rows.Count & " " & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                            End If

                        Catch ex As Exception

                        End Try

                        TBObjetoMulti.SelectedIndex = Tabs.Multi
                        Application.DoEvents()
                        MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataEstadoObjecto.Focus()

                        DsCalibra.Clear()

                        Return False
                    End If
                End If

                DsCalibra.Clear()
            End Using

            ' Work orders with status P, O, A or E are checked the same way, but they only trigger
            ' a warning.
            StrSql = "SELECT CodObjeto, DscObjeto FROM Objectos WHERE CodObjeto IN (SELECT CodObjeto FROM PTs WHERE CodObjeto IN (" & Result & ") AND (StaPedTrb = 'P' OR StaPedTrb = 'O' OR StaPedTrb = 'A' OR StaPedTrb = 'E') GROUP BY CodObjeto) ORDER BY CodObjeto"
            Using DsPT As DataSet = BDSelect(StrSql)
                If DsPT.Tables.Count <> 0 Then
                    If DsPT.Tables(0).Rows.Count <> 0 Then
                        Try
                            Msg = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4040", "F4039")) & Environment.NewLine & Environment.NewLine
                            TBPNr = 0
                            For Each LinhaCal As DataRow In DsPT.Tables(0).Rows
                                If TBPNr <= 9 AndAlso Not LinhaCal.IsNull("CodObjeto") AndAlso LinhaCal("CodObjeto") <> "" Then
                                    Msg &= " - " & LinhaCal("CodObjeto")
                                    If Not LinhaCal.IsNull("DscObjeto") AndAlso LinhaCal("DscObjeto") <> "" Then
                                        Msg &= " - " & LinhaCal("DscObjeto")
                                    End If
                                    Msg &= Environment.NewLine
                                End If
                                TBPNr += 1
                            Next
                            If DsPT.Tables(0).Rows.Count > 10 Then
                                Msg &= Environment.NewLine & DsPT.Tables(0).Rows.Count & " " & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) & Environment.NewLine
                            End If
                        Catch ex As Exception

                        End Try

                        ' A question is appended to the list, and the box below lets the user
                        ' choose whether to go on.
                        Msg &= Environment.NewLine & LoadString("F1065")
                        TBObjetoMulti.SelectedIndex = Tabs.Multi
                        Application.DoEvents()
                        ' No is the default button. No cancels the save, and Yes moves on to the
                        ' warranty checks.
                        If MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                            DsPT.Clear()
                            Return False
                        End If
                    End If
                End If

                DsPT.Clear()

            End Using
        End If

        ' A blank warranty date or period is accepted. Only non-blank values that fail IsDate or
        ' IsNumeric are rejected, and the message shows the Geral tab.
        If CBGarantia.Checked Then
            If DataGarantia.DateValue <> "" AndAlso Not IsDate(DataGarantia.DateValue) Then
                TBObjetoMulti.SelectedIndex = Tabs.Geral
                Application.DoEvents()
                MsgBox(LoadString("F0890"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataGarantia.Focus()
                Return False
            ElseIf RegGarantia.Text <> "" AndAlso Not IsNumeric(RegGarantia.Text) Then
                TBObjetoMulti.SelectedIndex = Tabs.Geral
                Application.DoEvents()
                MsgBox(LoadString("F0891"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                RegGarantia.Focus()
                Return False
            End If
        End If

        ' The contract start and validity dates follow the same rule: blank is allowed, and a
        ' non-blank value must parse as a date.
        If CBContrato.Checked Then
            If DataContrato.DateValue <> "" AndAlso Not IsDate(DataContrato.DateValue) Then
                TBObjetoMulti.SelectedIndex = Tabs.Contrato
                Application.DoEvents()
                MsgBox(LoadString("F0892"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataContrato.Focus()
                Return False
            ElseIf DataContratoValidade.DateValue <> "" AndAlso Not IsDate(DataContratoValidade.DateValue) Then
                TBObjetoMulti.SelectedIndex = Tabs.Contrato
                Application.DoEvents()
                MsgBox(LoadString("F0893"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataContratoValidade.Focus()
                Return False
            End If
        End If

        ' Reached only after every check has passed.
        ValidarDados = True

    End Function

#End Region

End Class
