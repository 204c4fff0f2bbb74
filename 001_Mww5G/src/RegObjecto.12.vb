' Validates the object record form before it is saved and returns True only when every check
' passes. The checks run in a fixed order, and the first one that fails switches the tab control
' TB1 to the page holding the field, shows a message loaded through LoadString, focuses the
' control and returns False. Some checks query the database through BDSelect with
' FixString-escaped values: code uniqueness, walks up the parent and counter chains to reject
' cycles, unit agreement with linked objects, and open records that block a status change. The
' form's Tag decides which of these queries run, with "Incluir" and "Repetir" for new records and
' "Abrir" for existing ones.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False as soon as one rule fails, so the user only ever sees one message per attempt.
    ''' The order of the checks sets which error comes first when several fields are wrong.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Holds every counter code visited while walking the counter chain further down, so that a
        ' value seen twice can be reported as a loop.
        Dim MyLista As New List(Of String)
        ' Same role as MyLista, but for the parent chain walk.
        Dim MyListaPais As New List(Of String)
        ' Flag reused by two separate checks, the purchase-date check and the status check, and
        ' reset to False before each use.
        Dim Apagar As Boolean = False
        ' Builds messages that join several loaded strings or add values read from the database.
        Dim Str1 As String = String.Empty

        Try
            ' Holds the next code to look up while walking the parent chain. It is reused later
            ' for the CodObjLng value of this object.
            Dim MyPai As String = String.Empty
            ' Holds the next code to look up while walking the counter chain.
            Dim MyContador As String = String.Empty

            Dim MySelect As String = String.Empty

            ' Only shown when the object-count check fails on a new record.
            Dim RegLIM As New ObjLimite

            ' "<-->" is treated as an empty selection, the same as blank text.
            If CodTipoObjecto.Text.Trim = "" Or CodTipoObjecto.Text.Trim = "<-->" Then
                MsgBox(LoadString("F0624"), MsgBoxStyle.Information, LoadString("F0020"))
                CodTipoObjecto.Focus()
                Return False
            End If

            If CodEstrutura.Text.Trim = "" Then
                MsgBox(LoadString("F0875"), MsgBoxStyle.Information, LoadString("F0020"))
                CodEstrutura.Focus()
                Return False
            End If

            ' Looks for another object that already uses the CodObjecto01 value as its CodEstObj.
            ' Excluding Me.Objecto keeps the record being edited from matching itself. On a match,
            ' focus goes to CodEstrutura.
            MySelect = "SELECT CodObjeto FROM Objectos WHERE " & _
                        "CodEstObj = '" & FixString(CodObjecto01.Text) & "' AND " & _
                        "CodObjeto <> '" & FixString(Me.Objecto) & "'"

            Using MyDs1 As DataSet = BDSelect(MySelect)
                With MyDs1
                    ' A dataset with no tables is treated the same as one with no rows, so the
                    ' check passes.
                    If .Tables.Count <> 0 Then
                        If .Tables(0).Rows.Count <> 0 Then
                            MsgBox(LoadString("F2908"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                            CodEstrutura.Focus()
                            ' The dataset is cleared before the early return. The Using block then
                            ' disposes it on the way out.
                            .Clear()
                            Return False
                        End If
                    End If
                    .Clear()
                End With
            End Using

            If CodObjecto.Text.Trim = "" Then
                MsgBox(LoadString("F0876"), MsgBoxStyle.Information, LoadString("F0020"))
                CodObjecto.Focus()
                Return False
            End If

            ' At least one of the five Cod01 to Cod05 boxes must be ticked. The error opens page 3
            ' of TB1.
            If Cod01.Checked = False And Cod02.Checked = False And Cod03.Checked = False And Cod04.Checked = False And Cod05.Checked = False Then
                TB1.SelectedIndex = 3
                ' Lets the tab switch paint before the modal message box blocks the UI thread.
                Application.DoEvents()
                MsgBox(LoadString("F0877"), MsgBoxStyle.Information, LoadString("F0020"))
                Return False
            End If

            ' The uniqueness query only runs for a new record or when the code was changed. For
            ' example, opening code A1 and leaving it as A1 skips the query, while renaming it to
            ' A2 checks whether A2 already exists.
            If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Or CodObjecto.Text <> Objecto Then
                MySelect = "SELECT CodObjeto FROM Objectos WHERE CodObjeto = '" & FixString(CodObjecto.Text) & "'"

                Using MyDs1 As DataSet = BDSelect(MySelect)
                    With MyDs1
                        If .Tables.Count <> 0 Then
                            If .Tables(0).Rows.Count <> 0 Then
                                MsgBox(LoadString("F0878") & " '" & CodObjecto.Text & "'.", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                CodObjecto.Focus()
                                .Clear()
                                Return False
                            End If
                        End If
                        .Clear()
                    End With
                End Using
            End If

            ' AndAlso means VerificarNumeroObjectos is only called for new records. When it
            ' returns False, the RegLIM dialog is shown modally, disposed, and the save is
            ' refused.
            If (Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir")) AndAlso Main.VerificarNumeroObjectos() = False Then
                RegLIM.ShowDialog()
                RegLIM.Dispose()
                Return False
            End If

            If DscObjecto.Text.Trim = "" Then
                MsgBox(LoadString("F0879"), MsgBoxStyle.Information, LoadString("F0020"))
                DscObjecto.Focus()
                Return False
            End If

            ' An empty CodPai.Tag means no parent was chosen, so every parent check and the chain
            ' walk are skipped.
            If Not String.IsNullOrEmpty(CodPai.Tag) Then
                ' A parent whose RegObjPai.Activo is False is refused unless CBEstadoObjecto is
                ' ticked on this object.
                If RegObjPai.Activo = False And CBEstadoObjecto.Checked = False Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3890"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodPai.Focus()
                    Return False
                End If

                ' The self-join returns the parent's CodEstObj and, aliased as CodPaiObj, the
                ' CodEstObj of the parent's own parent. A match of either with CodObjecto01.Text
                ' means this object would end up above itself, one or two levels up.
                MySelect = "SELECT Objectos.CodEstObj, Obj1.CodEstObj As CodPaiObj FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) " & _
                            " WHERE Objectos.CodObjeto = '" & FixString(CodPai.Tag) & "'"

                Using MyDs1 As DataSet = BDSelect(MySelect)
                    With MyDs1

                        If .Tables.Count <> 0 Then
                            If .Tables(0).Rows.Count <> 0 Then
                                Try
                                    With .Tables(0).Rows(0)
                                        If .IsNull("CodEstObj") = False Then
                                            If .Item("CodEstObj").ToString = CodObjecto01.Text Then
                                                TB1.SelectedIndex = 0
                                                Application.DoEvents()
                                                MsgBox(LoadString("F2854"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodPai.Focus()
                                                MyDs1.Clear()
                                                Return False
                                            End If
                                        End If

                                        ' Starts the upward walk with the CodEstObj of the
                                        ' parent's parent. The loop then looks this value up as a
                                        ' CodObjeto. A null value leaves MyPai empty, so the loop
                                        ' does not run.
                                        MyPai = If(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")

                                        If .IsNull("CodPaiObj") = False Then
                                            If .Item("CodPaiObj").ToString = CodObjecto01.Text Then
                                                TB1.SelectedIndex = 0
                                                Application.DoEvents()
                                                MsgBox(LoadString("F2855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodPai.Focus()
                                                MyDs1.Clear()
                                                Return False
                                            End If
                                        End If

                                    End With
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        .Clear()
                    End With
                End Using

                ' Each pass moves one level up. The walk stops when a lookup finds no row, when
                ' the next parent is null, or when the code repeats. Example: with chain B to C to
                ' B, the loop records B, then C, then sees B again and reports F2855.
                Do While Not String.IsNullOrEmpty(MyPai)

                    MyListaPais.Add(MyPai)

                    ' The CodPaiObj <> MyPai filter drops a row whose parent is itself. Such an
                    ' object therefore returns no row, and the walk ends through the Else branch
                    ' instead of looping forever.
                    MySelect = "SELECT Obj1.CodEstObj As CodPaiObj FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) " & _
                            " WHERE Objectos.CodObjeto = '" & FixString(MyPai) & "' AND Objectos.CodPaiObj <> '" & FixString(MyPai) & "'"

                    Using MyDs1 As DataSet = BDSelect(MySelect)
                        With MyDs1

                            If .Tables.Count <> 0 Then
                                If .Tables(0).Rows.Count <> 0 Then
                                    Try
                                        With .Tables(0).Rows(0)

                                            MyPai = If(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")

                                            If .IsNull("CodPaiObj") = False Then
                                                If .Item("CodPaiObj").ToString = CodObjecto01.Text Then
                                                    TB1.SelectedIndex = 0
                                                    Application.DoEvents()
                                                    MsgBox(LoadString("F2855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                    CodPai.Focus()
                                                    MyDs1.Clear()
                                                    Return False
                                                End If
                                            End If

                                            ' The next code is already in MyListaPais, so the
                                            ' chain loops back on itself above this object.
                                            If Not String.IsNullOrEmpty(MyPai) And MyListaPais.IndexOf(MyPai) <> -1 Then
                                                TB1.SelectedIndex = 0
                                                Application.DoEvents()
                                                MsgBox(LoadString("F2855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodPai.Focus()
                                                MyDs1.Clear()
                                                Return False
                                            End If

                                        End With
                                    Catch ex As Exception

                                    End Try
                                Else
                                    ' No matching row means the top of the chain was reached, and
                                    ' the empty value ends the loop.
                                    MyPai = ""
                                End If
                            End If
                            .Clear()
                        End With
                    End Using

                Loop

                MyListaPais.Clear()

            End If

            ' A system is required, and "<-->" counts as none.
            If CodSistema.Text.Trim = "" Or CodSistema.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0312"), MsgBoxStyle.Information, LoadString("F0020"))
                CodSistema.Focus()
                Return False
            End If

            ' A non-empty CodSistema.Tag means a system record was resolved, so
            ' RegSistema.Inactivo applies to it.
            If Not String.IsNullOrEmpty(CodSistema.Tag) Then
                If RegSistema.Inactivo = True Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F5009"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodSistema.Focus()
                    Return False
                End If
            End If

            ' CenCusto.Tag chooses the wording, "CenCusto" or "Cliente". With any other tag, no
            ' message is shown but the save is still refused.
            If CodCenCusto.Text.Trim = "" Or CodCenCusto.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                CodCenCusto.Focus()
                Return False
            End If

            ' The inactivity check only applies in "CenCusto" mode. In "Cliente" mode it is
            ' skipped.
            If CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
                If RegCentroCusto.Inactivo = True Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodCenCusto.Focus()
                    Return False
                End If
            End If

            ' The responsible date is optional, but when given it must parse as a date.
            If DataResponsável.DateValue <> "" Then
                If Not IsDate(DataResponsável.DateValue) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0881"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataResponsável.Focus()
                    Return False
                End If
            End If

            ' The time is validated together with the date text as one string, so a time entered
            ' alongside an unparseable date is rejected as well.
            If HoraResponsável.Text.Trim <> "" Then
                If Not IsDate(DataResponsável.DateValue & " " & HoraResponsável.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0881"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    HoraResponsável.Focus()
                    Return False
                End If
            End If

            ' The purchase date is required, must parse, and may not be later than today. Because
            ' Now.Date has no time part, today itself is accepted.
            If DataCompra.DateValue = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0882"), MsgBoxStyle.Information, LoadString("F0020"))
                DataCompra.Focus()
                Return False
            End If

            If Not IsDate(DataCompra.DateValue) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0883"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataCompra.Focus()
                Return False
            End If

            If CDate(DataCompra.DateValue) > Now.Date Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F2632"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataCompra.Focus()
                Return False
            End If

            ' For an existing record, TOP 1 with ascending ORDER BY fetches the earliest Cadap
            ' DatAptReg for this object. If that entry falls before the new purchase date, the
            ' change is refused. For example, an earliest entry on day 5 and a purchase date moved
            ' to day 9 fails.
            If Me.Tag.ToString.StartsWith("Abrir") Then

                Apagar = False

                MySelect = "SELECT TOP 1 DatAptReg FROM Cadap WHERE CodObjeto = '" & FixString(Me.Objecto) & "' ORDER BY DatAptReg"

                Using MyDs1 As DataSet = BDSelect(MySelect)
                    With MyDs1
                        If .Tables.Count <> 0 Then
                            If .Tables(0).Rows.Count <> 0 Then
                                Try
                                    If .Tables(0).Rows(0).IsNull("DatAptReg") = False Then
                                        If CDate(.Tables(0).Rows(0).Item("DatAptReg")) < CDate(DataCompra.DateValue) Then
                                            Apagar = True
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        .Clear()
                    End With
                End Using

                If Apagar = True Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    Str1 = LoadString("F0883") & Environment.NewLine & LoadString("F2213")
                    MsgBox(Str1, MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataCompra.Focus()
                    Return False
                End If

            End If

            ' The optional numeric fields only need to pass IsNumeric when they are not blank.
            If RegCompra.Text.Trim <> "" Then
                If Not IsNumeric(RegCompra.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0885"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RegCompra.Focus()
                    Return False
                End If
            End If

            If AnosVida.Text.Trim <> "" Then
                If Not IsNumeric(AnosVida.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4436"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    AnosVida.Focus()
                    Return False
                End If
            End If

            If ValorCompra.Text.Trim <> "" Then
                If Not IsNumeric(ValorCompra.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0886"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    ValorCompra.Focus()
                    Return False
                End If
            End If

            ' Figura and Ficheiro are each limited to 255 characters, and text containing a single
            ' quote is refused.
            If Figura.Text.Length > 255 Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Figura.Focus()
                Return False
            End If

            If Figura.Text.Contains("'") Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Figura.Focus()
                Return False
            End If

            If Ficheiro.Text.Length > 255 Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Ficheiro.Focus()
                Return False
            End If

            If Ficheiro.Text.Contains("'") Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Ficheiro.Focus()
                Return False
            End If

            ' FMD is only checked while enabled. An empty value also fails IsNumeric, so the field
            ' is effectively required then.
            If FMD.Enabled Then
                If IsNumeric(FMD.Text) = False Then
                    TB1.SelectedIndex = 2
                    Application.DoEvents()
                    MsgBox(LoadString("F0887"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    FMD.Focus()
                    Return False
                End If
            End If

            ' A unit is required. The two checks that follow compare against this text.
            If Unidade.Text.Trim = "" Then
                TB1.SelectedIndex = 2
                Application.DoEvents()
                MsgBox(LoadString("F0888"), MsgBoxStyle.Information, LoadString("F0020"))
                Unidade.Focus()
                Return False
            End If

            ' For an existing record, finds objects whose CodConObj points to this object but
            ' whose ObjRegUnd differs from Unidade.Text. Only the first such row is reported.
            If Me.Tag.ToString.StartsWith("Abrir") Then
                MySelect = "SELECT CodObjeto, DscObjeto, ObjRegUnd FROM Objectos WHERE CodConObj = '" & FixString(Objecto) & "' AND ObjRegUnd <> '" & FixString(Unidade.Text) & "'"

                Using MyDs1 As DataSet = BDSelect(MySelect)
                    With MyDs1
                        If .Tables.Count <> 0 Then
                            If .Tables(0).Rows.Count <> 0 Then
                                Try
                                    With .Tables(0).Rows(0)
                                        ' The message adds the other object's unit in upper case,
                                        ' then its code and description, each only when present
                                        ' and non-empty.
                                        Str1 = LoadString("F3903") & If(.IsNull("ObjRegUnd") = False AndAlso .Item("ObjRegUnd") <> "", " (" & .Item("ObjRegUnd").ToString.ToUpper & ").", "")

                                        If .IsNull("CodObjeto") = False AndAlso .Item("CodObjeto") <> "" Then
                                            Str1 = Str1 & Environment.NewLine & Environment.NewLine & " - " & .Item("CodObjeto")
                                            If .IsNull("DscObjeto") = False AndAlso .Item("DscObjeto") <> "" Then
                                                Str1 = Str1 & " - " & .Item("DscObjeto")
                                            End If
                                        End If
                                    End With
                                    TB1.SelectedIndex = 2
                                    Application.DoEvents()
                                    MsgBox(Str1, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    Unidade.Focus()
                                    .Clear()
                                    Return False
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        .Clear()
                    End With
                End Using
            End If

            ' The counter check mirrors the parent check, using CodConObj as the link. It also
            ' requires the chosen counter object's unit to agree with this one.
            If Not String.IsNullOrEmpty(CodObjContador.Tag) Then

                MySelect = "SELECT Objectos.CodEstObj, Objectos.ObjRegUnd, Obj1.CodEstObj As CodContador FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodConObj = Obj1.CodObjeto) " & _
                            " WHERE Objectos.CodObjeto = '" & FixString(CodObjContador.Tag) & "'"

                Using MyDs1 As DataSet = BDSelect(MySelect)
                    With MyDs1
                        If .Tables.Count <> 0 Then
                            If .Tables(0).Rows.Count <> 0 Then
                                Try
                                    With .Tables(0).Rows(0)
                                        If .IsNull("CodEstObj") = False Then
                                            If .Item("CodEstObj").ToString = CodObjecto01.Text Then
                                                TB1.SelectedIndex = 2
                                                Application.DoEvents()
                                                MsgBox(LoadString("F3041"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodObjContador.Focus()
                                                MyDs1.Clear()
                                                Return False
                                            End If
                                        End If

                                        ' The stored unit is upper-cased before the comparison and
                                        ' Unidade.Text is used as typed. For example, a stored
                                        ' "km" matches "KM" but not "km".
                                        If .IsNull("ObjRegUnd") = False AndAlso .Item("ObjRegUnd").ToString.ToUpper <> Unidade.Text Then
                                            TB1.SelectedIndex = 2
                                            Application.DoEvents()
                                            MsgBox(LoadString("F3901") & " (" & Unidade.Text & ") " & LoadString("F3914") & " (" & .Item("ObjRegUnd").ToString.ToUpper & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            Unidade.Focus()
                                            MyDs1.Clear()
                                            Return False
                                        End If

                                        ' Starts the walk with the CodEstObj of the counter's own
                                        ' counter. Null leaves it empty, so the walk is skipped.
                                        MyContador = If(.IsNull("CodContador") = False, .Item("CodContador"), "")

                                        If .IsNull("CodContador") = False Then
                                            If .Item("CodContador").ToString = CodObjecto01.Text Then
                                                TB1.SelectedIndex = 2
                                                Application.DoEvents()
                                                MsgBox(LoadString("F3042"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodObjContador.Focus()
                                                MyDs1.Clear()
                                                Return False
                                            End If
                                        End If
                                    End With
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        .Clear()
                    End With
                End Using

                ' Walks the counter links one level per pass, with the same stop rules as the
                ' parent walk. A value already in MyLista, or one equal to CodObjecto01.Text, is
                ' reported as F3042.
                Do While Not String.IsNullOrEmpty(MyContador)
                    MyLista.Add(MyContador)

                    ' Excludes a row that names itself as its own counter, so such a row ends the
                    ' walk instead of repeating it.
                    MySelect = "SELECT Obj1.CodEstObj As CodContador FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodConObj = Obj1.CodObjeto) " & _
                            " WHERE Objectos.CodObjeto = '" & FixString(MyContador) & "' AND Objectos.CodConObj <> '" & FixString(MyContador) & "'"

                    Using MyDs1 As DataSet = BDSelect(MySelect)
                        With MyDs1

                            If .Tables.Count <> 0 Then
                                If .Tables(0).Rows.Count <> 0 Then
                                    Try
                                        With .Tables(0).Rows(0)

                                            MyContador = If(.IsNull("CodContador") = False, .Item("CodContador"), "")

                                            If .IsNull("CodContador") = False Then
                                                If .Item("CodContador").ToString = CodObjecto01.Text Then
                                                    TB1.SelectedIndex = 2
                                                    Application.DoEvents()
                                                    MsgBox(LoadString("F3042"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                    CodObjContador.Focus()
                                                    MyDs1.Clear()
                                                    Return False
                                                End If
                                            End If

                                            ' A repeated code means the counter links form a loop
                                            ' somewhere above this object.
                                            If Not String.IsNullOrEmpty(MyContador) And MyLista.IndexOf(MyContador) <> -1 Then
                                                TB1.SelectedIndex = 2
                                                Application.DoEvents()
                                                MsgBox(LoadString("F3042"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodObjContador.Focus()
                                                MyDs1.Clear()
                                                Return False
                                            End If

                                        End With
                                    Catch ex As Exception

                                    End Try
                                Else
                                    ' No row means the end of the counter chain, which ends the
                                    ' loop.
                                    MyContador = ""
                                End If
                            End If
                            .Clear()

                        End With
                    End Using

                Loop
                ' Clears the visited list once the walk has finished.
                MyLista.Clear()
            End If

            ' The warranty fields are only validated when CBGarantia is ticked. Both are optional
            ' but must be well-formed.
            If CBGarantia.Checked = True Then
                If DataGarantia.DateValue <> "" Then
                    If Not IsDate(DataGarantia.DateValue) Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0890"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataGarantia.Focus()
                        Return False
                    End If
                End If

                If RegGarantia.Text <> "" Then
                    If Not IsNumeric(RegGarantia.Text) Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0891"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RegGarantia.Focus()
                        Return False
                    End If
                End If
            End If

            ' The contract dates are only validated when CBContrato is ticked. Each one may be
            ' blank but must parse when filled.
            If CBContrato.Checked = True Then

                If DataContrato.DateValue <> "" Then
                    If Not IsDate(DataContrato.DateValue) Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0892"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataContrato.Focus()
                        Return False
                    End If
                End If

                If DataValidadeContrato.DateValue <> "" Then
                    If Not IsDate(DataValidadeContrato.DateValue) Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0893"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataValidadeContrato.Focus()
                        Return False
                    End If
                End If

            End If

            ' When CBEstadoObjecto is ticked, its date is required and must parse. The errors open
            ' page 3.
            If CBEstadoObjecto.Checked = True Then

                If DataEstadoObjecto.DateValue = "" Then
                    TB1.SelectedIndex = 3
                    Application.DoEvents()
                    MsgBox(LoadString("F1259"), MsgBoxStyle.Information, LoadString("F0020"))
                    DataEstadoObjecto.Focus()
                    Return False
                End If

                If Not IsDate(DataEstadoObjecto.DateValue) Then
                    TB1.SelectedIndex = 3
                    Application.DoEvents()
                    MsgBox(LoadString("F0889"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataEstadoObjecto.Focus()
                    Return False

                End If

                ' The database checks below only run for an existing record and only when
                ' CBEstadoObjecto.Tag is False.
                If Me.Tag.ToString.StartsWith("Abrir") Then
                    Apagar = False
                    If CBEstadoObjecto.Tag = False Then

                        ' The appended text begins with AND, so the SQL returned by
                        ' Main.ApagarRegistoCalibra must end where another condition can follow.
                        ' Rows with StaOrdClb PR or EM for this object are listed in the
                        ' ApagarRegisto dialog, and the save is refused.
                        Using MyDs1 As DataSet = BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.CodObjeto = '" & FixString(Me.Objecto) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') ")
                            With MyDs1
                                If .Tables.Count <> 0 Then
                                    If .Tables(0).Rows.Count <> 0 Then

                                        Dim ObjReg As New ApagarRegisto

                                        ObjReg.Tag = "Calibra"
                                        ObjReg.LBErro.Text = LoadString("F3138")
                                        ObjReg.DS = MyDs1
                                        ObjReg.ShowDialog()
                                        Application.DoEvents()

                                        .Clear()

                                        Return False

                                    End If
                                End If
                                .Clear()
                            End With
                        End Using

                        ' MyPai is reset and reused here to hold this object's CodObjLng, not a
                        ' parent code.
                        MyPai = ""

                        MySelect = "SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & FixString(Me.Objecto) & "'"

                        Using MyDs1 As DataSet = BDSelect(MySelect)
                            With MyDs1
                                If .Tables.Count <> 0 Then
                                    If .Tables(0).Rows.Count <> 0 Then
                                        Try
                                            MyPai = If(.Tables(0).Rows(0).IsNull("CodObjLng") = False, .Tables(0).Rows(0).Item("CodObjLng"), "")
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                                .Clear()
                            End With
                        End Using

                        If MyPai <> "" Then

                            ' Repeats the Calibra check for every object whose CodObjLng matches
                            ' this object's CodObjLng followed by a dot, after
                            ' ValidarTextoPesquisa processes it. It only runs when CodObjLng is
                            ' non-empty.
                            MySelect = Main.ApagarRegistoCalibra() & "AND Calibra.CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE CodObjLng LIKE '" & FixString(ValidarTextoPesquisa(MyPai & ".")) & "') AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') "

                            Using MyDs1 As DataSet = BDSelect(MySelect)
                                With MyDs1
                                    If .Tables.Count <> 0 Then
                                        If .Tables(0).Rows.Count <> 0 Then

                                            Dim ObjReg As New ApagarRegisto

                                            ObjReg.Tag = "Calibra"
                                            ObjReg.LBErro.Text = LoadString("F3138")
                                            ObjReg.DS = MyDs1
                                            ObjReg.ShowDialog()
                                            Application.DoEvents()

                                            .Clear()

                                            Return False

                                        End If
                                    End If
                                    .Clear()
                                End With
                            End Using

                        End If

                        ' Open PTs rows with StaPedTrb P, O, A or E do not block the save
                        ' outright. The user is asked instead, with No as the default button. No
                        ' refuses the save, and Yes lets validation continue.
                        MySelect = "SELECT NroPedTrb FROM PTs WHERE CodObjeto = '" & FixString(Me.Objecto) & "' AND (StaPedTrb = 'P' OR StaPedTrb = 'O' OR StaPedTrb = 'A' OR StaPedTrb = 'E')"

                        Using MyDs1 As DataSet = BDSelect(MySelect)
                            With MyDs1
                                If .Tables.Count <> 0 Then
                                    If .Tables(0).Rows.Count <> 0 Then
                                        If MsgBox(LoadString("F3695"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                                            .Clear()
                                            Return False
                                        End If
                                    End If
                                End If
                                .Clear()
                            End With
                        End Using

                    End If
                End If
            End If

            ' With CBDMM or CBFerramenta ticked, index 0 of EstadoCalibração is not accepted. When
            ' both are ticked, the CBDMM message is the one shown.
            If CBDMM.Checked = True Or CBFerramenta.Checked = True Then
                If EstadoCalibração.SelectedIndex = 0 Then
                    TB1.SelectedIndex = 3
                    Application.DoEvents()
                    If CBDMM.Checked = True Then
                        MsgBox(LoadString("F4057"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    ElseIf CBFerramenta.Checked = True Then
                        MsgBox(LoadString("F4213"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    End If
                    EstadoCalibração.Focus()
                    Return False
                End If
            End If

            ' Reached only when no earlier check returned False.
            Return True
        Finally

        End Try

    End Function

End Class
