' Checks the vehicle form's fields in a fixed order before a save and returns True only if every
' check passes. Each failed check shows a message whose text comes from LoadString, switches TB1
' to the tab holding the field, focuses it and returns False, so only the first problem found is
' reported. The database checks share the DS field: each BDSelect call replaces it and each branch
' clears it before moving on or leaving. The mode comes from the prefix of Me.Tag ("Incluir" or
' "Repetir" for new records, "Abrir" for an existing one, whose stored code is in Objecto). Two
' loops follow the parent chain and the counter chain from object to object to reject an object
' that would end up above itself.
#Region "Imports"

Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports CrystalDecisions.ReportSource

#End Region

Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

#Region "Validar Dados"

    ''' <summary>
    ''' The result is set by assigning to the function name and leaving with Exit Function, so the
    ''' order of the checks below decides which message the user sees when several fields are wrong.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' Holds the CodContador value of the counter currently reached while the counter chain is
        ' followed; an empty string ends that loop.
        Dim CodContador As String = String.Empty
        ' Holds the CodPaiObj value of the ancestor currently reached while the parent chain is
        ' followed; an empty string ends that loop.
        Dim CodPaiPai As String = String.Empty
        Dim SQLComando As String = String.Empty

        ' The dialog is created on every call but is only shown, and then disposed, when the
        ' object-count check fails.
        Dim OBJLimite As New ObjLimite
        ' Progenitor records each code visited in the counter chain, and Descendencia each code
        ' visited in the parent chain; meeting a code that is already recorded means the chain
        ' loops back on itself.
        Dim Progenitor As New List(Of String)
        Dim Descendencia As New List(Of String)
        Dim CicloVicioso As Boolean = False
        Dim Mensagem As String = String.Empty

        ' The literal "<-->" counts as no selection, the same as blank text.
        If CodTipoObjecto.Text.Trim = "" Or CodTipoObjecto.Text.Trim = "<-->" Then
            MsgBox(LoadString("F0624"), MsgBoxStyle.Information, LoadString("F0020"))
            CodTipoObjecto.Focus()
            ValidarDados = False
            Exit Function
        End If

        If CodEstrutura.Text.Trim = "" Then
            MsgBox(LoadString("F1597"), MsgBoxStyle.Information, LoadString("F0020"))
            CodEstrutura.Focus()
            ValidarDados = False
            Exit Function
        Else
            ' The check for an empty value reads CodEstrutura, but the uniqueness query uses
            ' CodObjecto01.Text; rows whose CodObjeto equals Objecto are excluded, so an existing
            ' object saved again with its own structure code is not reported as a duplicate.
            SQLComando = "SELECT CodObjeto FROM Objectos WHERE CodEstObj = '" & FixString(CodObjecto01.Text) & "' AND CodObjeto <> '" & FixString(Objecto) & "'"
            ' DS is replaced here, and the nested checks below guard against a result with no
            ' table as well as one with no rows.
            DS = BDSelect(SQLComando)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    MsgBox(LoadString("F2909"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodEstrutura.Focus()
                    DS.Clear()
                    ValidarDados = False
                    Exit Function
                End If
            End If
            DS.Clear()
        End If

        If CodObjecto.Text.Trim = "" Then
            MsgBox(LoadString("F1598"), MsgBoxStyle.Information, LoadString("F0020"))
            CodObjecto.Focus()
            ValidarDados = False
            Exit Function
        End If

        ' At least one of the four options must be ticked. Tab 3 is selected first, and DoEvents
        ' lets it repaint before the modal message box blocks the UI thread.
        If Cod01.Checked = False And Cod02.Checked = False And Cod04.Checked = False And Cod05.Checked = False Then
            TB1.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(LoadString("F1593"), MsgBoxStyle.Information, LoadString("F0020"))
            ValidarDados = False
            Exit Function
        End If

        ' The code is checked against the table for a new or repeated record, or when the code no
        ' longer matches Objecto. An existing record saved under its unchanged code skips this
        ' check, because its own row would otherwise be found.
        If Me.Tag.ToString.StartsWith("Incluir") = True Or Me.Tag.ToString.StartsWith("Repetir") = True Or CodObjecto.Text <> Objecto Then
            SQLComando = "SELECT CodObjeto FROM Objectos WHERE CodObjeto = '" & FixString(CodObjecto.Text) & "' "
            DS = BDSelect(SQLComando)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    MsgBox(LoadString("F1599") & " '" & CodObjecto.Text & "'.", MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodObjecto.Focus()
                    DS.Clear()
                    ValidarDados = False
                    Exit Function
                End If
            End If
            DS.Clear()
        End If

        ' The object-count limit applies only when a record is being added; editing an existing
        ' one never shows the limit dialog.
        If Me.Tag.ToString.StartsWith("Incluir") = True Or Me.Tag.ToString.StartsWith("Repetir") = True Then
            If Main.VerificarNumeroObjectos() = False Then
                OBJLimite.ShowDialog()
                OBJLimite.Dispose()
                ValidarDados = False
                Exit Function
            End If
        End If

        If DscObjecto.Text.Trim = "" Then
            MsgBox(LoadString("F1600"), MsgBoxStyle.Information, LoadString("F0020"))
            DscObjecto.Focus()
            ValidarDados = False
            Exit Function
        End If

        ' The parent checks run only when CodPai.Tag holds the parent's object code.
        If String.IsNullOrEmpty(CodPai.Tag) = False Then

            ' A parent for which RegObjPai.Activo is False is refused unless CBEstadoObjecto is
            ' checked on this form.
            If RegObjPai.Activo = False And CBEstadoObjecto.Checked = False Then

                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F3891"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodPai.Focus()
                ValidarDados = False
                Exit Function

            End If

            ' The self-join returns, in one row, the parent's CodEstObj and, as CodPaiObj, the
            ' CodEstObj of the parent's own parent.
            SQLComando = "SELECT Objectos.CodEstObj, Obj1.CodEstObj As CodPaiObj " &
                         "FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto)  WHERE Objectos.CodObjeto = '" & FixString(CodPai.Tag) & "'"
            DS = BDSelect(SQLComando)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            ' If the chosen parent has this object's CodObjecto01 value as its
                            ' CodEstObj, the object would be its own parent.
                            If .IsNull("CodEstObj") = False Then
                                If .Item("CodEstObj").ToString = CodObjecto01.Text Then
                                    TB1.SelectedIndex = 0
                                    Application.DoEvents()
                                    MsgBox(LoadString("F2856"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    CodPai.Focus()
                                    DS.Clear()
                                    ValidarDados = False
                                    Exit Function
                                End If
                            End If
                            ' This seeds the loop below: a null grandparent gives "", so the loop
                            ' never starts; otherwise the loop starts from that value.
                            CodPaiPai = IIf(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")
                            If .IsNull("CodPaiObj") = False Then
                                ' If the grandparent carries this object's CodObjecto01 value, the
                                ' two objects would be parents of each other.
                                If .Item("CodPaiObj").ToString = CodObjecto01.Text Then
                                    TB1.SelectedIndex = 0
                                    Application.DoEvents()
                                    MsgBox(LoadString("F2857"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    CodPai.Focus()
                                    DS.Clear()
                                    ValidarDados = False
                                    Exit Function
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' This clear runs whether or not a row was found, so the loop starts with an empty DS.
            DS.Clear()

            ' Neste ciclo percorre-se recursivamente os progenitores
            ' até que não hajam mais progenitores ou que se verifique um ciclo vicioso
            While String.IsNullOrEmpty(CodPaiPai) = False

                ' Each code is recorded before its own parent is looked up, so the next value can
                ' be compared with every code visited so far.
                Descendencia.Add(CodPaiPai)

                ' The condition CodPaiObj <> CodPaiPai drops a row whose parent points back to
                ' itself. No row is returned in that case, so the Else branch sets "" and the loop
                ' stops instead of spinning on the same code.
                SQLComando = "SELECT Obj1.CodEstObj As CodPaiObj " &
                         "FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto)  WHERE Objectos.CodObjeto = '" & FixString(CodPaiPai) & "' AND Objectos.CodPaiObj <> '" & FixString(CodPaiPai) & "' "
                DS = BDSelect(SQLComando)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then

                        Try
                            With DS.Tables(0).Rows(0)
                                ' CodPaiPai moves one level up; a null parent sets "", which ends
                                ' the loop after this pass.
                                CodPaiPai = IIf(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")
                                If .IsNull("CodPaiObj") = False Then
                                    ' Reaching this object's own CodObjecto01 value at any level
                                    ' above means saving would close a loop that passes through
                                    ' this object.
                                    If .Item("CodPaiObj").ToString = CodObjecto01.Text Then
                                        TB1.SelectedIndex = 0
                                        Application.DoEvents()
                                        MsgBox(LoadString("F2857"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        CodPai.Focus()
                                        DS.Clear()
                                        ValidarDados = False
                                        Exit Function
                                    End If
                                End If
                                ' This catches a loop that does not pass through this object. For
                                ' example, with chain X, then Y, then X: X is recorded, Y is read
                                ' and recorded, X is read again, IndexOf finds it at 0, and the
                                ' check fails.
                                If String.IsNullOrEmpty(CodPaiPai) = False And Descendencia.IndexOf(CodPaiPai) <> -1 Then
                                    ' Caso se verifique um ciclo vicioso,
                                    ' o ciclo é quebrado: apresenta-se uma mensagem de erro,
                                    ' limpa-se dataset.
                                    TB1.SelectedIndex = 0
                                    Application.DoEvents()
                                    MsgBox(LoadString("F2857"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    CodPai.Focus()
                                    DS.Clear()
                                    ValidarDados = False
                                    Exit Function
                                End If
                            End With
                        Catch ex As Exception
                        End Try
                    Else
                        ' No row means the current code has no further parent, which ends the
                        ' walk.
                        CodPaiPai = ""
                    End If
                End If
                DS.Clear()
            End While
            Descendencia.Clear()

        End If


        ' A system is required; whether it is inactive is checked only when CodSistema.Tag holds a
        ' code, using RegSistema.Inactivo.
        If CodSistema.Text.Trim = "" Or CodSistema.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0312"), MsgBoxStyle.Information, LoadString("F0020"))
            CodSistema.Focus()
            ValidarDados = False
            Exit Function
        ElseIf String.IsNullOrEmpty(CodSistema.Tag) = False Then
            If RegSistema.Inactivo = True Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F5009"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodSistema.Focus()
                ValidarDados = False
                Exit Function
            End If
        End If

        ' CenCusto.Tag decides whether this field holds a cost centre ("CenCusto") or a client
        ' ("Cliente") and which message is shown. With any other Tag value no message is shown,
        ' but validation still fails. The inactive check applies only in cost-centre mode.
        If CodCenCusto.Text.Trim = "" Or CodCenCusto.Text.Trim = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            If CenCusto.Tag = "CenCusto" Then
                MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            CodCenCusto.Focus()
            ValidarDados = False
            Exit Function
        ElseIf CenCusto.Tag = "CenCusto" AndAlso String.IsNullOrEmpty(CodCenCusto.Tag) = False Then
            If RegCentroCusto.Inactivo = True Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodCenCusto.Focus()
                ValidarDados = False
                Exit Function
            End If
        End If

        ' The responsible date is optional and is parsed only when it is filled in.
        If DataResponsável.DateValue <> "" Then
            If IsDate(DataResponsável.DateValue) = False Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1617"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataResponsável.Focus()
                ValidarDados = False
                Exit Function
            End If
        End If

        ' The time is validated together with the date text. If the date is empty the string
        ' becomes a space followed by the time, so a time on its own can still pass IsDate.
        If HoraResponsável.Text <> "" Then
            If IsDate(DataResponsável.DateValue & " " & HoraResponsável.Text) = False Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1617"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                HoraResponsável.Focus()
                ValidarDados = False
                Exit Function
            End If
        End If

        ' The purchase date is required, must parse, and must not be after today; comparing with
        ' Now.Date ignores the time of day.
        If DataCompra.DateValue = "" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F1601"), MsgBoxStyle.Information, LoadString("F0020"))
            DataCompra.Focus()
            ValidarDados = False
            Exit Function
        ElseIf IsDate(DataCompra.DateValue) = False Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F1602"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            DataCompra.Focus()
            ValidarDados = False
            Exit Function
        ElseIf CDate(DataCompra.DateValue) > Now.Date Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2633"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            DataCompra.Focus()
            ValidarDados = False
            Exit Function
        Else

            ' Only for an existing record: the purchase date must not be later than the earliest
            ' DatAptReg stored in Cadap for this object. ORDER BY is ascending, so TOP 1 returns
            ' the earliest one.
            If Me.Tag.ToString.StartsWith("Abrir") Then

                Dim FlagDataAnterior As Boolean = False
                SQLComando = "SELECT TOP 1 DatAptReg FROM Cadap WHERE CodObjeto = '" & FixString(Objecto) & "' ORDER BY DatAptReg"
                DS = BDSelect(SQLComando)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' If either value fails to convert, the exception is swallowed, the
                            ' flag stays False and the check passes.
                            If CDate(DS.Tables(0).Rows(0).Item("DatAptReg")) < CDate(DataCompra.DateValue) Then FlagDataAnterior = True
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DS.Clear()

                If FlagDataAnterior = True Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()

                    ' The combined message puts the two texts on separate lines.
                    Mensagem = LoadString("F1602") & Environment.NewLine &
                               LoadString("F2213")

                    MsgBox(Mensagem, MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataCompra.Focus()
                    ValidarDados = False
                    Exit Function
                End If

            End If

            ' The purchase value fields and the lifetime are optional; each is checked with
            ' IsNumeric only when it is not empty.
            If RegCompra.Text <> "" Then
                If Not IsNumeric(RegCompra.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F1603"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    RegCompra.Focus()
                    ValidarDados = False
                    Exit Function
                End If
            End If

            If AnosVida.Text.Trim <> "" Then
                If Not IsNumeric(AnosVida.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4437"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    AnosVida.Focus()
                    ValidarDados = False
                    Exit Function
                End If
            End If

            If ValorCompra.Text <> "" Then
                If Not IsNumeric(ValorCompra.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F1604"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    ValorCompra.Focus()
                    ValidarDados = False
                    Exit Function
                End If
            End If

            ' The picture path and the file path are each limited to 255 characters and may not
            ' contain an apostrophe.
            If Figura.Text.Length > 255 Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Figura.Focus()
                ValidarDados = False
                Exit Function
            ElseIf Figura.Text.Contains("'") = True Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Figura.Focus()
                ValidarDados = False
                Exit Function
            End If

            If Ficheiro.Text.Length > 255 Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Ficheiro.Focus()
                ValidarDados = False
                Exit Function
            ElseIf Ficheiro.Text.Contains("'") = True Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Ficheiro.Focus()
                ValidarDados = False
                Exit Function
            End If

            ' FMD is checked only while it is enabled; empty text is not numeric, so an enabled
            ' but blank FMD is rejected.
            If FMD.Enabled = True Then
                If Not IsNumeric(FMD.Text) Then
                    TB1.SelectedIndex = 2
                    Application.DoEvents()
                    MsgBox(LoadString("F0887"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    FMD.Focus()
                    ValidarDados = False
                    Exit Function
                End If
            End If

            ' The unit is required. When editing, every object whose CodConObj points at this
            ' object must already use the same ObjRegUnd, otherwise changing the unit is refused.
            If Unidade.Text.Trim = "" Then
                TB1.SelectedIndex = 2
                Application.DoEvents()
                MsgBox(LoadString("F1605"), MsgBoxStyle.Information, LoadString("F0020"))
                Unidade.Focus()
                ValidarDados = False
                Exit Function
            ElseIf Me.Tag.ToString.StartsWith("Abrir") Then
                ' Only the first conflicting row returned is used to build the message.
                SQLComando = "SELECT CodObjeto, DscObjeto, ObjRegUnd FROM Objectos WHERE CodConObj = '" & FixString(Objecto) & "' AND ObjRegUnd <> '" & FixString(Unidade.Text) & "'"
                DS = BDSelect(SQLComando)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)

                                ' The message starts with the conflicting row's unit in upper case
                                ' when it has one, then adds that row's code and, when present,
                                ' its description on a new paragraph.
                                If .IsNull("ObjRegUnd") = False Then
                                    If .Item("ObjRegUnd") <> "" Then
                                        Mensagem = LoadString("F3904") & " (" & .Item("ObjRegUnd").ToString.ToUpper & ")."
                                    Else
                                        Mensagem = LoadString("F3904")
                                    End If
                                Else
                                    Mensagem = LoadString("F3904")
                                End If

                                If .IsNull("CodObjeto") = False Then
                                    If .Item("CodObjeto") <> "" Then
                                        Mensagem = Mensagem & Environment.NewLine & Environment.NewLine & " - " & .Item("CodObjeto")

                                        If .IsNull("DscObjeto") = False Then
                                            If .Item("DscObjeto") <> "" Then
                                                Mensagem = Mensagem & " - " & .Item("DscObjeto")
                                            End If
                                        End If

                                    End If
                                End If

                            End With

                            ' The message, the focus and the False return all sit inside the Try.
                            ' If building the message throws, the exception is swallowed and
                            ' validation continues past this check.
                            TB1.SelectedIndex = 2
                            Application.DoEvents()
                            MsgBox(Mensagem, MsgBoxStyle.Exclamation, LoadString("F0020"))
                            Unidade.Focus()

                            DS.Clear()
                            ValidarDados = False
                            Exit Function

                        Catch ex As Exception
                        End Try
                    End If
                End If
                DS.Clear()
            End If

            ' The counter checks run only when CodObjContador.Tag holds an object code. They
            ' mirror the parent checks, following CodConObj instead of CodPaiObj.
            If String.IsNullOrEmpty(CodObjContador.Tag) = False Then

                ' The self-join returns the counter's CodEstObj and ObjRegUnd, and, as
                ' CodContador, the CodEstObj of the counter's own counter.
                SQLComando = "SELECT Objectos.CodEstObj, Objectos.ObjRegUnd, Obj1.CodEstObj As CodContador " &
                             "FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodConObj = Obj1.CodObjeto)  WHERE Objectos.CodObjeto = '" & FixString(CodObjContador.Tag) & "'"
                DS = BDSelect(SQLComando)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                If .IsNull("CodEstObj") = False Then
                                    ' A counter that carries this object's CodObjecto01 value
                                    ' would make the object its own counter.
                                    If .Item("CodEstObj").ToString = CodObjecto01.Text Then
                                        TB1.SelectedIndex = 2
                                        Application.DoEvents()
                                        MsgBox(LoadString("F3043"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        CodObjContador.Focus()
                                        DS.Clear()
                                        ValidarDados = False
                                        Exit Function
                                    End If
                                End If
                                ' The counter's unit is upper-cased but Unidade.Text is compared
                                ' as typed. For example, counter "km" with form text "KM" passes,
                                ' while form text "km" fails.
                                If .IsNull("ObjRegUnd") = False Then
                                    If .Item("ObjRegUnd").ToString.ToUpper <> Unidade.Text Then
                                        TB1.SelectedIndex = 2
                                        Application.DoEvents()
                                        MsgBox(LoadString("F3902") & " (" & Unidade.Text & ") " & LoadString("F3915") & " (" & .Item("ObjRegUnd").ToString.ToUpper & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        Unidade.Focus()
                                        DS.Clear()
                                        ValidarDados = False
                                        Exit Function
                                    End If
                                End If
                                ' This seeds the counter loop; a null value gives "" and the loop
                                ' is skipped.
                                CodContador = IIf(.IsNull("CodContador") = False, .Item("CodContador"), "")
                                If .IsNull("CodContador") = False Then
                                    If .Item("CodContador").ToString = CodObjecto01.Text Then
                                        TB1.SelectedIndex = 2
                                        Application.DoEvents()
                                        MsgBox(LoadString("F3044"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        CodObjContador.Focus()
                                        DS.Clear()
                                        ValidarDados = False
                                        Exit Function
                                    End If
                                End If
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                End If

                ' This clear runs whether or not a row was found, so the counter loop starts with
                ' an empty DS.
                DS.Clear()

                ' Neste ciclo percorre-se recursivamente os contadores    
                ' até que não hajam mais contadores ou que se verifique um ciclo vicioso
                While String.IsNullOrEmpty(CodContador) = False

                    ' Each counter code is recorded before its own counter is looked up, so a
                    ' repeated code can be detected.
                    Progenitor.Add(CodContador)

                    ' Excluding a row whose CodConObj equals the current code stops a
                    ' self-referencing counter from returning a row, so the walk ends there.
                    SQLComando = "SELECT Obj1.CodEstObj As CodContador " &
                                 "FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodConObj = Obj1.CodObjeto)  WHERE Objectos.CodObjeto = '" & FixString(CodContador) & "' AND Objectos.CodConObj <> '" & FixString(CodContador) & "' "
                    DS = BDSelect(SQLComando)
                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then

                            Try
                                With DS.Tables(0).Rows(0)
                                    ' CodContador moves one level along the chain; a null value
                                    ' sets "", which ends the loop after this pass.
                                    CodContador = IIf(.IsNull("CodContador") = False, .Item("CodContador"), "")
                                    If .IsNull("CodContador") = False Then
                                        ' Meeting this object's own CodObjecto01 value further
                                        ' along the chain means saving would close a counter loop
                                        ' through this object.
                                        If .Item("CodContador").ToString = CodObjecto01.Text Then
                                            TB1.SelectedIndex = 2
                                            Application.DoEvents()
                                            MsgBox(LoadString("F3044"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            CodObjContador.Focus()
                                            DS.Clear()
                                            ValidarDados = False
                                            Exit Function
                                        End If
                                    End If
                                    ' This catches a counter loop elsewhere in the chain. For
                                    ' example, with chain A, then B, then A: the second A is found
                                    ' in Progenitor and validation fails.
                                    If String.IsNullOrEmpty(CodContador) = False And Progenitor.IndexOf(CodContador) <> -1 Then
                                        ' Caso se verifique um ciclo vicioso,
                                        ' o ciclo é quebrado: apresenta-se uma mensagem de erro,
                                        ' limpa-se dataset.
                                        TB1.SelectedIndex = 2
                                        Application.DoEvents()
                                        MsgBox(LoadString("F3044"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        CodObjContador.Focus()
                                        DS.Clear()
                                        ValidarDados = False
                                        Exit Function
                                    End If
                                End With
                            Catch ex As Exception
                            End Try
                        Else
                            ' No row means the chain has no further counter, which ends the walk.
                            CodContador = ""
                        End If
                    End If
                    DS.Clear()
                End While
                Progenitor.Clear()

            End If

            ' The warranty date and value are optional and are validated only when the warranty
            ' box is ticked.
            If CBGarantia.Checked = True Then

                If DataGarantia.DateValue <> "" Then
                    If IsDate(DataGarantia.DateValue) = False Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0890"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataGarantia.Focus()
                        ValidarDados = False
                        Exit Function
                    End If
                End If

                If RegGarantia.Text <> "" Then
                    If Not IsNumeric(RegGarantia.Text) Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0891"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RegGarantia.Focus()
                        ValidarDados = False
                        Exit Function
                    End If
                End If

            End If

            ' Both contract dates are optional and are validated only when the contract box is
            ' ticked.
            If CBContrato.Checked = True Then

                If DataContrato.DateValue <> "" Then
                    If IsDate(DataContrato.DateValue) = False Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0892"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataContrato.Focus()
                        ValidarDados = False
                        Exit Function
                    End If
                End If

                If DataValidadeContrato.DateValue <> "" Then
                    If IsDate(DataValidadeContrato.DateValue) = False Then
                        TB1.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(LoadString("F0893"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataValidadeContrato.Focus()
                        ValidarDados = False
                        Exit Function
                    End If
                End If

            End If

            ' When the state box is ticked, its date is required and must parse.
            If CBEstadoObjecto.Checked = True Then

                If DataEstadoObjecto.DateValue = "" Then
                    TB1.SelectedIndex = 3
                    Application.DoEvents()
                    MsgBox(LoadString("F1606"), MsgBoxStyle.Information, LoadString("F0020"))
                    DataEstadoObjecto.Focus()
                    ValidarDados = False
                    Exit Function
                ElseIf IsDate(DataEstadoObjecto.DateValue) = False Then
                    TB1.SelectedIndex = 3
                    Application.DoEvents()
                    MsgBox(LoadString("F1607"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataEstadoObjecto.Focus()
                    ValidarDados = False
                    Exit Function
                Else

                    If Me.Tag.ToString.StartsWith("Abrir") Then

                        Dim FlagCalibra As Boolean = False

                        ' The open-work checks run only for an existing record and only while
                        ' CBEstadoObjecto.Tag is False.
                        If CBEstadoObjecto.Tag = False Then

                            ' Calibration orders for this object with status PR or EM block the
                            ' save outright.
                            SQLComando = "SELECT CodOrdClb, DscOrdClb, CodObjeto, FlgTipEnt, CodCenCst, CodCliNte, FlgIntExt, CodEspCld, CodForNcd, StaOrdClb, DatEmiClb, DatProClb, DatIniClb, DatFimClb " &
                                         "FROM Calibra WHERE CodObjeto = '" & FixString(Objecto) & "' AND (StaOrdClb = 'PR' OR StaOrdClb = 'EM') "
                            DS = BDSelect(SQLComando)
                            If DS.Tables.Count <> 0 Then
                                If DS.Tables(0).Rows.Count <> 0 Then
                                    ' The blocking rows are listed in an ApagarRegisto dialog,
                                    ' which is given DS and the Tag "Calibra". DS is cleared only
                                    ' after ShowDialog returns, so the dialog still sees the rows
                                    ' while it is open.
                                    Dim SM As New ApagarRegisto
                                    SM.Tag = "Calibra"
                                    SM.LBErro.Text = LoadString("F3139")
                                    SM.DS = DS
                                    SM.ShowDialog()
                                    SM = Nothing
                                    Application.DoEvents()
                                    DS.Clear()
                                    ValidarDados = False
                                    Exit Function
                                End If
                            End If
                            DS.Clear()

                            ' Open PTs with status P, O, A or E do not block the save by
                            ' themselves; the user is asked whether to go on.
                            SQLComando = "SELECT NroPedTrb FROM PTs WHERE CodObjeto = '" & FixString(Objecto) & "' AND (StaPedTrb = 'P' OR StaPedTrb = 'O' OR StaPedTrb = 'A' OR StaPedTrb = 'E')"
                            DS = BDSelect(SQLComando)
                            If DS.Tables.Count <> 0 Then
                                If DS.Tables(0).Rows.Count <> 0 Then
                                    ' DefaultButton2 makes No the default answer; No cancels the
                                    ' validation, and Yes lets it continue.
                                    If MsgBox(LoadString("F3696"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                                        DS.Clear()
                                        ValidarDados = False
                                        Exit Function
                                    End If
                                End If
                            End If
                            DS.Clear()

                        End If

                    End If

                End If

            End If

            ' Reached only after every check above has passed.
            ValidarDados = True
            Exit Function

        End If

    End Function

#End Region

End Class
