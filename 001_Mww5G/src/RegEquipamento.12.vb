' Validates the equipment registration form before it is saved. Checks run in a fixed order and
' stop at the first failure, which shows a message, switches to the relevant tab through
' SeleccionarTabulador, focuses the control at fault and returns False. Some checks read only the
' form's own controls; others query the Objectos, Cadap, Calibra and PTs tables through BDSelect.
' The form's Tag string sets the mode: "Incluir" and "Repetir" add the code-uniqueness and
' object-count checks, and "Abrir" adds checks against the object's stored history. Two loops walk
' the parent chain (CodPaiObj) and the counter chain (CodConObj) upwards so that an object cannot
' become its own ancestor.
Imports GalteTra.Funcoes
Imports MwwFiles

Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the final line is reached. Every False return has already shown its
    ''' message and moved focus, so a caller only needs the Boolean.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' CodContadorP and CodContador hold the ancestor code currently being followed in the
        ' parent walk and the counter walk. Later in the "Abrir" state checks, CodContadorP is
        ' reused to hold the object's CodObjLng.
        Dim CodContador As String = String.Empty, CodContadorP As String = String.Empty, CodContadorPN As String = String.Empty, CmdStr As String = String.Empty
        ' Shown modally only when the object-count check fails for a new or repeated record.
        Dim FormNC As New ObjLimite
        ' LstCod and LstCodP collect the codes already visited in the counter chain and the parent
        ' chain. A code that appears a second time means the chain is circular.
        Dim LstCod As New List(Of String)
        Dim LstCodP As New List(Of String)

        ' B carries a result found inside a Using block out to code that runs after the data set
        ' has been released.
        Dim B As Boolean = False
        ' Built up from the first conflicting row when a unit change is blocked.
        Dim Msg As String = String.Empty
        ' The text "<-->" is treated the same as a blank entry, meaning nothing is selected.
        If CodTipoObjecto.Text.Trim = "" Or CodTipoObjecto.Text.Trim = "<-->" Then
            MsgBox(LoadString("F0624"), MsgBoxStyle.Information, LoadString("F0020"))
            CodTipoObjecto.Focus()
            Return False
        ElseIf CodEstrutura.Text.Trim = "" Then
            MsgBox(LoadString("F0875"), MsgBoxStyle.Information, LoadString("F0020"))
            CodEstrutura.Focus()
            Return False
        Else
            ' Looks for any other object whose CodEstObj equals CodObjecto01.Text. Excluding
            ' Objecto (the code the record was opened with) keeps an edited record from
            ' conflicting with itself. Any returned row means the structure code is already taken.
            CmdStr = "SELECT CodObjeto FROM Objectos WHERE CodEstObj = '" & FixString(CodObjecto01.Text) & "' AND CodObjeto <> '" & FixString(Objecto) & "'"
            Using DS As DataSet = BDSelect(CmdStr)
                ' The empty branch is the success case: with no table or no rows there is no
                ' conflict and execution continues.
                If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                Else
                    MsgBox(LoadString("F2908"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodEstrutura.Focus()
                    DS.Clear()
                    Return False
                End If
                DS.Clear()
            End Using
        End If

        ' The code is required in every mode. At least one of the five RBCod radio buttons must be
        ' checked.
        If CodObjecto.Text.Trim = "" Then
            MsgBox(LoadString("F0876"), MsgBoxStyle.Information, LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf RBCod01.Checked = False And RBCod02.Checked = False And RBCod03.Checked = False And RBCod04.Checked = False And RBCod05.Checked = False Then
            ' No single control is focused for the radio-button case; the user is only taken to
            ' the InfoComplementares tab.
            SeleccionarTabulador("InfoComplementares")
            MsgBox(LoadString("F0877"), MsgBoxStyle.Information, LoadString("F0020"))
            Return False
        Else
            'Validar Codigo
            If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Or CodObjecto.Text <> Objecto Then
                ' Uniqueness is checked for new and repeated records, and on edit only when the
                ' code was changed away from Objecto. An unchanged code on edit skips this query.
                CmdStr = "SELECT CodObjeto FROM Objectos WHERE CodObjeto = '" & FixString(CodObjecto.Text) & "'"
                Using DS As DataSet = BDSelect(CmdStr)
                    If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                    Else
                        MsgBox(LoadString("F0878") & " '" & CodObjecto.Text & "'.", MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodObjecto.Focus()
                        DS.Clear()
                        Return False
                    End If
                    DS.Clear()
                End Using
            End If

            ' VerificarNumeroObjectos is evaluated only in "Incluir" or "Repetir" mode, because
            ' AndAlso short-circuits. When it returns False, the FormNC dialog is shown instead of
            ' a message box.
            If (Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir")) AndAlso Main.VerificarNumeroObjectos() = False Then
                FormNC.ShowDialog()
                FormNC.Dispose()
                Return False
            ElseIf DscObjecto.Text.Trim = "" Then
                MsgBox(LoadString("F0879"), MsgBoxStyle.Information, LoadString("F0020"))
                DscObjecto.Focus()
                Return False
            Else
                ' The parent checks run only when CodPai.Tag holds the code of a selected parent,
                ' which the queries below use as CodObjeto.
                If String.IsNullOrEmpty(CStr(CodPai.Tag)) = False Then

                    ' An inactive parent (RegObjPai.Activo False) is accepted only when this
                    ' object's own CBEstadoObjecto box is checked.
                    If RegObjPai.Activo = False And CBEstadoObjecto.Checked = False Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F3890"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodPai.Focus()
                        Return False
                    End If

                    'ver se é PAI da estrutura
                    CmdStr = "SELECT Objectos.CodEstObj, Obj1.CodEstObj As CodPaiObj FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) " &
                             " WHERE Objectos.CodObjeto = '" & FixString(CStr(CodPai.Tag)) & "'"
                    ' Returns the parent's CodEstObj and, through the LEFT JOIN, the CodEstObj of
                    ' the parent's own parent. The second column is null when the parent has no
                    ' parent.
                    Using DS As DataSet = BDSelect(CmdStr)
                        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                        Else
                            ' Exceptions raised while reading the row are caught and ignored, so
                            ' execution continues past this block.
                            Try
                                Dim DRow As DataRow = DS.Tables(0).Rows(0)
                                ' When the parent's structure code equals this object's structure
                                ' code, the object would be its own parent.
                                If Not DRow.IsNull("CodEstObj") AndAlso DRow("CodEstObj").ToString = CodObjecto01.Text Then
                                    SeleccionarTabulador("Identificacao")
                                    MsgBox(LoadString("F2854"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                    CodPai.Focus()
                                    DS.Clear()
                                    Return False
                                Else
                                    ' Seeds the upward walk with the grandparent's structure code.
                                    ' Null becomes "", which skips the loop entirely. The loop
                                    ' looks this value up as a CodObjeto.
                                    CodContadorP = If(Not DRow.IsNull("CodPaiObj"), DRow("CodPaiObj"), "")
                                    'Adicionar Codigo LST
                                    If Not DRow.IsNull("CodPaiObj") AndAlso DRow("CodPaiObj").ToString = CodObjecto01.Text Then
                                        SeleccionarTabulador("Identificacao")
                                        MsgBox(LoadString("F2855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        CodPai.Focus()
                                        DS.Clear()
                                        Return False
                                    End If

                                End If
                            Catch ex As Exception

                            End Try

                        End If
                        DS.Clear()
                    End Using


                    'Ver recursivo
                    While String.IsNullOrEmpty(CodContadorP) = False

                        ' Each pass records the current ancestor, then reads that ancestor's
                        ' parent's structure code. For example, with parent P whose parent is Q
                        ' and Q's parent is R: the seed is Q, the loop adds Q and reads R's code.
                        ' If R's code equals CodObjecto01.Text, or R is already in LstCodP,
                        ' message F2855 is shown.
                        LstCodP.Add(CodContadorP)

                        've se já está
                        CmdStr = "SELECT Obj1.CodEstObj As CodPaiObj FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) " &
                             " WHERE Objectos.CodObjeto = '" & FixString(CodContadorP) & "' AND Objectos.CodPaiObj <> '" & FixString(CodContadorP) & "'"
                        ' The condition CodPaiObj <> CodContadorP drops a row that names itself as
                        ' its own parent, so that row ends the walk rather than repeating forever.
                        Using DS As DataSet = BDSelect(CmdStr)
                            If DS.Tables.Count = 0 Then

                            Else

                                ' No row means the current ancestor is not stored under that code,
                                ' which ends the walk.
                                If DS.Tables(0).Rows.Count = 0 Then
                                    CodContadorP = ""
                                Else

                                    Try

                                        Dim DRow As DataRow = DS.Tables(0).Rows(0)
                                        ' The next ancestor replaces the current one. A null
                                        ' parent gives "", which ends the loop after this pass.
                                        CodContadorP = If(Not DRow.IsNull("CodPaiObj"), DRow("CodPaiObj"), "")
                                        'Adicionar Codigo LST
                                        If Not DRow.IsNull("CodPaiObj") AndAlso DRow("CodPaiObj").ToString = CodObjecto01.Text Then
                                            SeleccionarTabulador("Identificacao")
                                            MsgBox(LoadString("F2855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            CodPai.Focus()
                                            DS.Clear()
                                            Return False
                                        End If

                                        ' A code already in LstCodP means the walk has come back
                                        ' to a visited ancestor. Without this test a circular
                                        ' chain would keep the loop running.
                                        If String.IsNullOrEmpty(CodContadorP) = False And LstCodP.IndexOf(CodContadorP) <> -1 Then
                                            MsgBox(LoadString("F2855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            CodPai.Focus()
                                            DS.Clear()
                                            Return False
                                        End If

                                    Catch ex As Exception

                                    End Try

                                End If

                            End If
                            DS.Clear()
                        End Using

                    End While

                    ' Clears the visited list so that later code starts from an empty list.
                    LstCodP.Clear()

                End If

                ' The system field must hold a selection. An inactive system is rejected only when
                ' CodSistema.Tag holds a code, since RegSistema describes that selected record.
                If CodSistema.Text.Trim = "" Or CodSistema.Text.Trim = "<-->" Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F0312"), MsgBoxStyle.Information, LoadString("F0020"))
                    CodSistema.Focus()
                    Return False

                ElseIf String.IsNullOrEmpty(CStr(CodSistema.Tag)) = False AndAlso RegSistema.Inactivo = True Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F5009"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodSistema.Focus()
                    Return False

                ElseIf CodCenCusto.Text.Trim = "" Or CodCenCusto.Text.Trim = "<-->" Then
                    SeleccionarTabulador("Identificacao")
                    ' CenCusto.Tag decides whether the field is treated as a cost centre or a
                    ' client, and so which message is shown. Validation fails in both cases.
                    If CenCusto.Tag = "CenCusto" Then
                        MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                    ElseIf CenCusto.Tag = "Cliente" Then
                        MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                    End If
                    CodCenCusto.Focus()
                    Return False

                ElseIf CenCusto.Tag = "CenCusto" AndAlso String.IsNullOrEmpty(CStr(CodCenCusto.Tag)) = False AndAlso RegCentroCusto.Inactivo = True Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodCenCusto.Focus()
                    Return False

                ElseIf DataResponsavel.DateValue <> "" AndAlso IsDate(DataResponsavel.DateValue) = False Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F0881"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataResponsavel.Focus()
                    Return False
                ElseIf HoraResponsavel.Text.Trim <> "" AndAlso IsDate(DataResponsavel.DateValue & " " & HoraResponsavel.Text) = False Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F0881"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    HoraResponsavel.Focus()
                    Return False
                ElseIf DataCompra.DateValue = "" Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F0882"), MsgBoxStyle.Information, LoadString("F0020"))
                    DataCompra.Focus()
                    Return False
                ElseIf IsDate(DataCompra.DateValue) = False Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F0883"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataCompra.Focus()
                    Return False
                ElseIf CDate(DataCompra.DateValue) > Now.Date Then
                    SeleccionarTabulador("Identificacao")
                    MsgBox(LoadString("F2632"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataCompra.Focus()
                    Return False
                Else
                    'Ver Consistencia a Data de Compra
                    If Tag.ToString.StartsWith("Abrir") Then
                        ' Reset before the Cadap lookup, because B decides whether the error below
                        ' is shown.
                        B = False
                        ' TOP 1 combined with ORDER BY ascending gives the earliest DatAptReg
                        ' recorded for the object. If that record is earlier than the purchase
                        ' date now entered, the purchase date is rejected.
                        CmdStr = "SELECT TOP 1 DatAptReg FROM Cadap WHERE CodObjeto = '" & FixString(Objecto) & "' ORDER BY DatAptReg"

                        'verificar se o objecto já foi aceite
                        Using DSAux As DataSet = BDSelect(CmdStr)

                            If DSAux.Tables.Count = 0 OrElse DSAux.Tables(0).Rows.Count = 0 Then

                            Else
                                Try
                                    ' A null DatAptReg leaves B False. A value that fails CDate
                                    ' raises an exception that the Catch ignores, which also
                                    ' leaves B False.
                                    If Not DSAux.Tables(0).Rows(0).IsNull("DatAptReg") AndAlso CDate(DSAux.Tables(0).Rows(0)("DatAptReg")) < CDate(DataCompra.DateValue) Then
                                        B = True
                                    End If
                                Catch ex As Exception

                                End Try
                            End If

                            DSAux.Clear()
                        End Using

                        If B = True Then
                            SeleccionarTabulador("Identificacao")
                            MsgBox(LoadString("F0883") & Environment.NewLine & LoadString("F2213"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                            DataCompra.Focus()
                            Return False
                        End If
                    End If

                    ' These numeric fields are optional; each is checked only when it is not
                    ' blank.
                    If RegCompra.Text.Trim <> "" AndAlso IsNumeric(RegCompra.Text) = False Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F0885"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RegCompra.Focus()
                        Return False
                    ElseIf AnosVida.Text.Trim <> "" AndAlso IsNumeric(AnosVida.Text) = False Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F4436"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        AnosVida.Focus()
                        Return False
                    ElseIf ValorCompra.Text.Trim <> "" AndAlso IsNumeric(ValorCompra.Text) = False Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F0886"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        ValorCompra.Focus()
                        Return False
                    ElseIf Figura.Text.Length > 255 Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Figura.Focus()
                        Return False
                    ElseIf Figura.Text.Contains("'") Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Figura.Focus()
                        Return False
                    ElseIf Ficheiro.Text.Length > 255 Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Ficheiro.Focus()
                        Return False
                    ElseIf Ficheiro.Text.Contains("'") Then
                        SeleccionarTabulador("Identificacao")
                        MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Ficheiro.Focus()
                        Return False
                    ElseIf FMD.Enabled AndAlso IsNumeric(FMD.Text) = False Then
                        SeleccionarTabulador("DadosOperacionais")
                        MsgBox(LoadString("F0887"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        FMD.Focus()
                        Return False

                        'validar a parte operacional
                    ElseIf CBUnidade.Text.Trim = "" Then
                        ' The unit of registration is required before any of the unit consistency
                        ' queries run.
                        SeleccionarTabulador("DadosOperacionais")
                        MsgBox(LoadString("F0888"), MsgBoxStyle.Information, LoadString("F0020"))
                        CBUnidade.Focus()
                        Return False
                    Else
                        'ver se o objecto já foi calibrado
                        If Tag.ToString.StartsWith("Abrir") Then
                            ' In "Abrir" mode, finds objects whose CodConObj points at this object
                            ' and whose ObjRegUnd differs from the newly chosen unit. Any such
                            ' object blocks the unit change.
                            CmdStr = "SELECT CodObjeto, DscObjeto, ObjRegUnd FROM Objectos WHERE CodConObj = '" & FixString(Objecto) & "' AND ObjRegUnd <> '" & FixString(CBUnidade.Text) & "'"

                            'Ver se Existe algum que seja SubMultiplo do objecto em Consideração ex: mV>V e  O mV já esta calibrado não pode Alterar A unidade de Registo
                            Using DS As DataSet = BDSelect(CmdStr)
                                If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                                Else
                                    Try
                                        Dim DRow As DataRow = DS.Tables(0).Rows(0)
                                        ' Only the first conflicting row is reported. The message
                                        ' reads F3903 followed by "(UNIT).", a blank line, then "
                                        ' - code - description", and each part is added only when
                                        ' it is not null or empty.
                                        Msg = LoadString("F3903") & If(Not DRow.IsNull("ObjRegUnd") AndAlso DRow("ObjRegUnd") <> "", " (" & DRow("ObjRegUnd").ToString.ToUpper & ").", "")
                                        If Not DRow.IsNull("CodObjeto") AndAlso DRow("CodObjeto") <> "" Then
                                            Msg &= Environment.NewLine & Environment.NewLine & " - " & DRow("CodObjeto")
                                            If Not DRow.IsNull("DscObjeto") AndAlso DRow("DscObjeto") <> "" Then
                                                Msg &= " - " & DRow("DscObjeto")
                                            End If
                                        End If
                                        SeleccionarTabulador("DadosOperacionais")
                                        MsgBox(Msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        CBUnidade.Focus()
                                        DS.Clear()
                                        Return False
                                    Catch ex As Exception

                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        End If

                        'para Objectos Filhos
                        If String.IsNullOrEmpty(CStr(CodObjContador.Tag)) = False Then
                            'ver se é Pai da estrutura
                            CmdStr = "SELECT Objectos.CodEstObj, Objectos.ObjRegUnd, Obj1.CodEstObj As CodContador FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodConObj = Obj1.CodObjeto) " &
                                     " WHERE Objectos.CodObjeto = '" & FixString(CStr(CodObjContador.Tag)) & "'"
                            ' CodObjContador.Tag holds the selected counter object. The query
                            ' returns its structure code, its unit, and the structure code of that
                            ' counter's own counter.
                            Using DS As DataSet = BDSelect(CmdStr)
                                If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                                Else
                                    Try
                                        Dim DRow As DataRow = DS.Tables(0).Rows(0)
                                        ' The selected counter cannot be this object itself.
                                        If Not DRow.IsNull("CodEstObj") AndAlso DRow("CodEstObj").ToString = CodObjecto01.Text Then
                                            SeleccionarTabulador("DadosOperacionais")
                                            MsgBox(LoadString("F3041"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            CodObjContador.Focus()
                                            DS.Clear()
                                            Return False
                                        ElseIf Not DRow.IsNull("ObjRegUnd") AndAlso DRow("ObjRegUnd").ToString.ToUpper <> CBUnidade.Text Then
                                            SeleccionarTabulador("DadosOperacionais")
                                            MsgBox(LoadString("F3901") & " (" & CBUnidade.Text & ") " & LoadString("F3914") & " (" & DRow("ObjRegUnd").ToString.ToUpper & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            CBUnidade.Focus()
                                            DS.Clear()
                                            Return False
                                        Else
                                            ' Seeds the counter walk with the counter's own
                                            ' counter code. When the counter's own counter is this
                                            ' object, the two would count each other, so message
                                            ' F3042 is shown.
                                            CodContador = If(Not DRow.IsNull("CodContador"), DRow("CodContador"), "")

                                            If Not DRow.IsNull("CodContador") AndAlso DRow("CodContador").ToString = CodObjecto01.Text Then
                                                SeleccionarTabulador("DadosOperacionais")
                                                MsgBox(LoadString("F3042"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                CodObjContador.Focus()
                                                DS.Clear()
                                                Return False
                                            End If

                                        End If
                                    Catch ex As Exception

                                    End Try

                                End If
                                DS.Clear()
                            End Using

                            'VERSÃO RECURSIVA

                            'Adicionar Codigo LST
                            While String.IsNullOrEmpty(CodContador) = False

                                ' Follows the same pattern as the parent walk, but along CodConObj
                                ' with message F3042. The <> condition in the query stops at an
                                ' object that is its own counter, and LstCod catches a return to
                                ' any code already visited.
                                LstCod.Add(CodContador)

                                've se já está
                                CmdStr = "SELECT Obj1.CodEstObj As CodContador FROM (Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodConObj = Obj1.CodObjeto) " &
                                 " WHERE Objectos.CodObjeto = '" & FixString(CodContador) & "' AND Objectos.CodConObj <> '" & FixString(CodContador) & "'"
                                Using DS As DataSet = BDSelect(CmdStr)
                                    If DS.Tables.Count = 0 Then

                                    Else
                                        If DS.Tables(0).Rows.Count = 0 Then
                                            ' No row for the current code ends the counter walk.
                                            CodContador = ""
                                        Else
                                            Try
                                                Dim DRow As DataRow = DS.Tables(0).Rows(0)

                                                CodContador = If(Not DRow.IsNull("CodContador"), DRow("CodContador"), "")

                                                If Not DRow.IsNull("CodContador") AndAlso DRow("CodContador").ToString = CodObjecto01.Text Then
                                                    SeleccionarTabulador("DadosOperacionais")
                                                    MsgBox(LoadString("F3042"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                    CodObjContador.Focus()
                                                    DS.Clear()
                                                    Return False
                                                End If

                                                ' A code already in LstCod means the counter chain
                                                ' is circular.
                                                If String.IsNullOrEmpty(CodContador) = False And LstCod.IndexOf(CodContador) <> -1 Then
                                                    SeleccionarTabulador("DadosOperacionais")
                                                    MsgBox(LoadString("F3042"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                                    CodObjContador.Focus()
                                                    DS.Clear()
                                                    Return False
                                                End If

                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End If
                                    DS.Clear()
                                End Using
                            End While
                            ' Clears the visited list so it starts empty on any later use.
                            LstCod.Clear()
                        End If

                        ' Warranty fields are validated only when CBGarantia is checked. Both
                        ' fields are optional, but each must parse when filled in.
                        If CBGarantia.Checked = True Then
                            If DataGarantia.DateValue <> "" AndAlso IsDate(DataGarantia.DateValue) = False Then
                                SeleccionarTabulador("DadosOperacionais")
                                MsgBox(LoadString("F0890"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                DataGarantia.Focus()
                                Return False
                            ElseIf RegGarantia.Text <> "" AndAlso IsNumeric(RegGarantia.Text) = False Then
                                SeleccionarTabulador("DadosOperacionais")
                                MsgBox(LoadString("F0891"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                RegGarantia.Focus()
                                Return False
                            End If
                        End If

                        ' Contract dates are validated only when CBContrato is checked. Each date
                        ' is optional, but it must parse when filled in.
                        If CBContrato.Checked = True Then
                            If DataContrato.DateValue <> "" AndAlso IsDate(DataContrato.DateValue) = False Then
                                SeleccionarTabulador("DadosOperacionais")
                                MsgBox(LoadString("F0892"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                DataContrato.Focus()
                                Return False
                            ElseIf DataValidadeContrato.DateValue <> "" AndAlso IsDate(DataValidadeContrato.DateValue) = False Then
                                SeleccionarTabulador("DadosOperacionais")
                                MsgBox(LoadString("F0893"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                DataValidadeContrato.Focus()
                                Return False
                            End If
                        End If

                        ' When CBEstadoObjecto is checked, its date is required and must be a
                        ' valid date.
                        If CBEstadoObjecto.Checked = True Then
                            If DataEstadoObjecto.DateValue = "" Then
                                SeleccionarTabulador("InfoComplementares")
                                MsgBox(LoadString("F1259"), MsgBoxStyle.Information, LoadString("F0020"))
                                DataEstadoObjecto.Focus()
                                Return False

                            ElseIf IsDate(DataEstadoObjecto.DateValue) = False Then
                                SeleccionarTabulador("InfoComplementares")
                                MsgBox(LoadString("F0889"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                DataEstadoObjecto.Focus()
                                Return False
                            End If

                            If Tag.ToString.StartsWith("Abrir") Then
                                B = False

                                ' The history checks run only in "Abrir" mode and only when
                                ' CBEstadoObjecto.Tag compares equal to False.
                                If CBEstadoObjecto.Tag = False Then

                                    've se já existe uma calibração em curso
                                    Using DS As DataSet = BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.CodObjeto = '" & FixString(Objecto) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') ")

                                        ' The query starts from the base returned by
                                        ' Main.ApagarRegistoCalibra and appends an AND filter for
                                        ' this object, with calibration status 'PR' or 'EM'.
                                        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                                        Else
                                            ' The matching calibrations are passed to the
                                            ' ApagarRegisto dialog with message F3138. Validation
                                            ' fails after the dialog closes, whatever the user did
                                            ' in it.
                                            Dim FormRA As New ApagarRegisto
                                            FormRA.Tag = "Calibra"
                                            FormRA.LBErro.Text = LoadString("F3138")
                                            FormRA.DS = DS
                                            FormRA.ShowDialog()
                                            FormRA.Dispose()
                                            Application.DoEvents()
                                            DS.Clear()
                                            Return False
                                        End If

                                        DS.Clear()
                                    End Using

                                    ' CodContadorP is cleared so that a missing or null CodObjLng
                                    ' skips the dependent-object query below.
                                    CodContadorP = ""
                                    CmdStr = "SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & FixString(Objecto) & "'"

                                    Using DS As DataSet = BDSelect(CmdStr)

                                        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                                        Else
                                            Try
                                                CodContadorP = If(Not DS.Tables(0).Rows(0).IsNull("CodObjLng"), DS.Tables(0).Rows(0)("CodObjLng"), "")
                                            Catch ex As Exception

                                            End Try

                                        End If

                                        DS.Clear()
                                    End Using

                                    If CodContadorP <> "" Then
                                        ' Looks for calibrations with status 'PR' or 'EM' on
                                        ' objects whose CodObjLng matches a pattern. The pattern
                                        ' is this object's CodObjLng plus ".", passed through
                                        ' ValidarTextoPesquisa.
                                        CmdStr = Main.ApagarRegistoCalibra() & "AND Objectos.CodObjLng LIKE '" & FixString(ValidarTextoPesquisa(CodContadorP & ".")) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') "

                                        Using DS As DataSet = BDSelect(CmdStr)

                                            If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                                            Else
                                                Dim FormRA As New ApagarRegisto
                                                FormRA.Tag = "Calibra"
                                                FormRA.LBErro.Text = LoadString("F3138")
                                                FormRA.DS = DS
                                                FormRA.ShowDialog()
                                                FormRA.Dispose()
                                                Application.DoEvents()
                                                DS.Clear()
                                                Return False
                                            End If

                                            DS.Clear()
                                        End Using

                                    End If


                                    ' Work requests in PTs with status P, O, A or E do not block
                                    ' the save outright. They lead to a question instead.
                                    CmdStr = "SELECT NroPedTrb FROM PTs WHERE CodObjeto = '" & FixString(Objecto) & "' AND (StaPedTrb = 'P' OR StaPedTrb = 'O' OR StaPedTrb = 'A' OR StaPedTrb = 'E')"
                                    Using DS As DataSet = BDSelect(CmdStr)

                                        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then
                                        Else
                                            ' DefaultButton2 makes No the default answer. No
                                            ' aborts the save; Yes continues to the remaining
                                            ' checks.
                                            Select Case MsgBox(LoadString("F3695"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, LoadString("F0020"))
                                                Case MsgBoxResult.No
                                                    DS.Clear()
                                                    Return False
                                            End Select
                                        End If

                                        DS.Clear()

                                    End Using

                                End If


                            End If

                        End If

                        ' An object marked with CBDMM or CBFerramenta cannot keep
                        ' CBEstadoCalibracao at index 0. When both boxes are checked, the CBDMM
                        ' message is the one shown.
                        If (CBDMM.Checked = True Or CBFerramenta.Checked = True) AndAlso CBEstadoCalibracao.SelectedIndex = 0 Then
                            SeleccionarTabulador("InfoComplementares")
                            If CBDMM.Checked = True Then
                                MsgBox(LoadString("F4057"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                            ElseIf CBFerramenta.Checked = True Then
                                MsgBox(LoadString("F4213"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                            End If
                            CBEstadoCalibracao.Focus()
                            Return False
                        End If

                        ' Reached only after every check above has passed.
                        Return True
                    End If
                End If
            End If
        End If

    End Function

End Class
