' Pushes the selected objects' shared edits down to their descendant objects, one descendant row
' at a time, and mirrors each change into the audit log, pending calibration orders, an optional
' movement record and the open list views. For each selected object, the descendants are read with
' one query. Each descendant is updated from the form's controls where a control is marked as
' applied, and otherwise keeps its stored value. After a successful update of the object row, the
' Calibra rows are updated, a MoviObj row may be inserted, and the matching items in both list
' views are refreshed. All of this runs on the UI thread and reads form controls directly, so the
' form's fields must be filled before the call.
Imports ObsaRen

Partial Public Class RegObjectoMulti
    Inherits Form

    ''' <summary>
    ''' Works through every entry in Objectos and, for each, every descendant row the query returns.
    ''' Selected objects themselves are skipped here, so their own save has to be done elsewhere.
    ''' Any exception while handling a selected object's rows is shown in an Erro dialog. That ends
    ''' the remaining rows of that object only, and the outer loop goes on with the next selected
    ''' object.
    ''' </summary>
    Public Sub GravarObjectosDescendentes()

        Dim SQL As String = String.Empty
        ' Holds the observation text built for the MoviObj insert. It is reset at the start of
        ' each movement block, so no text carries over between rows.
        Dim ObsMovMnt As String = String.Empty
        ' The initial instance is never used. The variable is reassigned from each list view
        ' lookup before it is read.
        Dim lvwitem As New ListViewItem

        Dim CodObjeto As String = String.Empty

        ' The parameter arrays are sized to their fixed slot counts (6, 4 and 26) and reused for
        ' every row. Each slot's Campo, Tipo and Valor are rewritten per row before the matching
        ' database call.
        Dim ParamListView() As Functions.Param = New Functions.Param(5) {}
        Dim ParamCalibra() As Functions.Param = New Functions.Param(3) {}
        ' Slots 0 to 25 map one to one onto the MoviObj columns written below. Adding a column
        ' means enlarging this bound.
        Dim ParamMoviObj() As Functions.Param = New Functions.Param(25) {}

        ' Tracks whether at least one change has already been appended to ObsMovMnt. It drives
        ' both the ", " separator and the decision to insert a MoviObj row.
        Dim ObsEmSapdos As Boolean = False
        For Each item As MultiObj In Objectos
            ' The LIKE pattern is built from the selected object's long code with a trailing dot.
            ' For a long code of 10.3, the text handed to ValidarTextoPesquisa is "10.3.", and its
            ' result is escaped by FixString. The client filter keeps rows with no client code, or
            ' whose client code joins to a Forneced row with CodTipEnt 'C'. The joins add the
            ' descriptions that are later copied into MoviObj.
            SQL = "SELECT Objectos.CodObjeto, Objectos.CodPaiObj, Obj1.DscObjeto AS DscPaiObj, Objectos.CodSistem, Sistemas.DscSistem, Objectos.FlgTipEnt, Objectos.CodCenCst, Cencusto.DscCenCst, Objectos.CodCliNte, Forneced.NomFtsFcd, Objectos.CodFunCnr, Funcionario.NomFunCnr, Objectos.CodLocObj, LocaisObj.DscLocObj, Objectos.CodFmlObj, Familia.DscFmlObj, Objectos.FlgActivo, Objectos.DatActivo, Objectos.IndObjeto, Objectos.FlgManute, Objectos.FlgMovObj, Objectos.ObjRegCon, Objectos.ObjRegIni, Objectos.ObjRegAtu FROM (((((((Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) LEFT JOIN Sistemas ON Objectos.CodSistem = Sistemas.CodSistem) LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForncd) LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Familia ON Objectos.CodFmlObj = Familia.CodFmlObj) LEFT JOIN LocaisObj ON Objectos.CodLocObj = LocaisObj.CodLocObj) WHERE Objectos.CodObjLng LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(item.CodObjetoLongo & ".")) & "' AND (Objectos.CodCliNte IS NULL OR Objectos.CodCliNte = '' OR (NOT Objectos.CodCliNte IS NULL AND Objectos.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"
            ' The Using disposes the DataSet after each selected object. Clear at the end of the
            ' block empties it first.
            Using Debd = Funções.BDSelect(SQL)
                ' The table count is converted to Boolean, so any non-zero count passes. With no
                ' table, the selected object is skipped silently.
                If Debd.Tables.Count Then
                    ' The Try wraps the whole row loop. A failure on one descendant therefore
                    ' skips that object's remaining descendants, not just the failing one.
                    Try
                        For Each ObjDebd As DataRow In Debd.Tables(0).Rows
                            ' Rows with a null or empty CodObjeto are ignored, because the code is
                            ' the key for every later update, insert and list lookup.
                            If Not ObjDebd.IsNull("CodObjeto") Then
                                If ObjDebd("CodObjeto") <> "" Then
                                    CodObjeto = ObjDebd("CodObjeto")

                                    ' A descendant that is itself one of the selected objects is
                                    ' left alone here. This keeps it from being written twice with
                                    ' the same values.
                                    If Objectos.Where(Function(lineObj) lineObj.CodObjeto = CodObjeto).Count = 0 Then
                                        ' RegAntes captures the stored values and RegAtual the
                                        ' values about to be written. LogAudit compares them only
                                        ' after the update succeeds.
                                        Dim RegAntes As New LogObjectos With {.CodObjeto = CodObjeto}
                                        Dim RegAtual As New LogObjectos With {.CodObjeto = CodObjeto}

                                        'CENARIO 3 (Logs sao sempre Regravados)
                                        '--------------------------------------------------------
                                        '--------------------------------------------------------
                                        '--------------------------------------------------------

                                        'Sistema
                                        RegAntes.CodSistem = If(Not ObjDebd.IsNull("CodSistem"), ObjDebd("CodSistem"), "")
                                        ' Each field below follows the same rule. A control whose
                                        ' BackColor equals SystemColors.Window is treated as
                                        ' applied, and its Tag is written. Otherwise the row's own
                                        ' value is kept, with a null turned into the default
                                        ' shown.
                                        ParamListView(0).Campo = "CodSistem"
                                        ParamListView(0).Tipo = DbType.String
                                        If CodSistema.BackColor = System.Drawing.SystemColors.Window Then
                                            ParamListView(0).Valor = CodSistema.Tag
                                            RegAtual.CodSistem = CodSistema.Tag
                                        Else
                                            ParamListView(0).Valor = If(Not ObjDebd.IsNull("CodSistem"), ObjDebd("CodSistem"), "")
                                            RegAtual.CodSistem = If(Not ObjDebd.IsNull("CodSistem"), ObjDebd("CodSistem"), "")
                                        End If

                                        'FlgTipEnt
                                        RegAntes.FlgTipEnt = If(Not ObjDebd.IsNull("FlgTipEnt"), ObjDebd("FlgTipEnt"), "I")
                                        ' FlgTipEnt, CodCenCst and CodCliNte are all driven by the
                                        ' CodCenCusto control together with CenCusto.Tag. A
                                        ' "CenCusto" tag yields I, the code as cost centre and an
                                        ' empty client. A "Cliente" tag yields E, an empty cost
                                        ' centre and the code as client.
                                        ParamListView(1).Campo = "FlgTipEnt"
                                        ParamListView(1).Tipo = DbType.String
                                        ' Only the tags "CenCusto" and "Cliente" assign a value in
                                        ' this block. When the control is applied, this slot and
                                        ' the log field are set only for those two tags.
                                        If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                            If CenCusto.Tag = "CenCusto" Then
                                                ParamListView(1).Valor = "I"
                                                RegAtual.FlgTipEnt = "I"
                                            ElseIf CenCusto.Tag = "Cliente" Then
                                                ParamListView(1).Valor = "E"
                                                RegAtual.FlgTipEnt = "E"
                                            End If
                                        Else
                                            ParamListView(1).Valor = If(Not ObjDebd.IsNull("FlgTipEnt"), ObjDebd("FlgTipEnt"), "I")
                                            RegAtual.FlgTipEnt = If(Not ObjDebd.IsNull("FlgTipEnt"), ObjDebd("FlgTipEnt"), "I")
                                        End If

                                        'CodCenCst
                                        RegAntes.CodCenCst = If(Not ObjDebd.IsNull("CodCenCst"), ObjDebd("CodCenCst"), "")
                                        ' With tag "CenCusto", CodCenCusto.Tag is stored as the
                                        ' cost centre. With tag "Cliente", the cost centre is
                                        ' cleared so that the row does not carry both entity
                                        ' kinds.
                                        ParamListView(2).Campo = "CodCenCst"
                                        ParamListView(2).Tipo = DbType.String
                                        If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                            If CenCusto.Tag = "CenCusto" Then
                                                ParamListView(2).Valor = CodCenCusto.Tag
                                                RegAtual.CodCenCst = CodCenCusto.Tag
                                            ElseIf CenCusto.Tag = "Cliente" Then
                                                ParamListView(2).Valor = ""
                                                RegAtual.CodCenCst = ""
                                            End If
                                        Else
                                            ParamListView(2).Valor = If(Not ObjDebd.IsNull("CodCenCst"), ObjDebd("CodCenCst"), "")
                                            RegAtual.CodCenCst = If(Not ObjDebd.IsNull("CodCenCst"), ObjDebd("CodCenCst"), "")
                                        End If

                                        'CodCliNte
                                        RegAntes.CodCliNte = If(Not ObjDebd.IsNull("CodCliNte"), ObjDebd("CodCliNte"), "")
                                        ' This mirrors the cost centre block. The client code is
                                        ' cleared for a cost centre and filled from
                                        ' CodCenCusto.Tag for a client.
                                        ParamListView(3).Campo = "CodCliNte"
                                        ParamListView(3).Tipo = DbType.String
                                        If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                            If CenCusto.Tag = "CenCusto" Then
                                                ParamListView(3).Valor = ""
                                                RegAtual.CodCliNte = ""
                                            ElseIf CenCusto.Tag = "Cliente" Then
                                                ParamListView(3).Valor = CodCenCusto.Tag
                                                RegAtual.CodCliNte = CodCenCusto.Tag
                                            End If
                                        Else
                                            ParamListView(3).Valor = If(Not ObjDebd.IsNull("CodCliNte"), ObjDebd("CodCliNte"), "")
                                            RegAtual.CodCliNte = If(Not ObjDebd.IsNull("CodCliNte"), ObjDebd("CodCliNte"), "")
                                        End If

                                        'FlgActivo
                                        RegAntes.FlgActivo = If(Not ObjDebd.IsNull("FlgActivo"), ObjDebd("FlgActivo"), True)
                                        ' CBEstadoObjecto is read as a three-state box. Checked
                                        ' writes inactive (False), Unchecked writes active (True),
                                        ' and Indeterminate keeps the stored flag, or True when it
                                        ' is null.
                                        ParamListView(4).Campo = "FlgActivo"
                                        ParamListView(4).Tipo = DbType.Boolean
                                        If CBEstadoObjecto.CheckState = CheckState.Checked Then
                                            ParamListView(4).Valor = False
                                            RegAtual.FlgActivo = False
                                        ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                                            ParamListView(4).Valor = True
                                            RegAtual.FlgActivo = True
                                        Else
                                            ParamListView(4).Valor = If(Not ObjDebd.IsNull("FlgActivo"), ObjDebd("FlgActivo"), True)
                                            RegAtual.FlgActivo = If(Not ObjDebd.IsNull("FlgActivo"), ObjDebd("FlgActivo"), True)
                                        End If

                                        'DatActivo
                                        RegAntes.DatActivo = If(Not ObjDebd.IsNull("DatActivo"), ObjDebd("DatActivo"), CDate("00:00:00"))
                                        ' For the date, Checked takes the DataEstadoObjecto value
                                        ' and Unchecked writes an empty string to the database.
                                        ' The log record gets CDate("00:00:00") in the Unchecked
                                        ' case and when the stored date is null, so the comparison
                                        ' always has a Date to work with.
                                        ParamListView(5).Campo = "DatActivo"
                                        ParamListView(5).Tipo = DbType.DateTime
                                        If CBEstadoObjecto.CheckState = CheckState.Checked Then
                                            ParamListView(5).Valor = DataEstadoObjecto.DateValue
                                            RegAtual.DatActivo = CDate(DataEstadoObjecto.DateValue)
                                        ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                                            ' The database receives an empty string while RegAtual
                                            ' receives the zero time. The log and the table
                                            ' therefore hold different representations of "no
                                            ' date".
                                            ParamListView(5).Valor = ""
                                            RegAtual.DatActivo = CDate("00:00:00")
                                        Else
                                            ParamListView(5).Valor = If(Not ObjDebd.IsNull("DatActivo"), ObjDebd("DatActivo"), "")
                                            RegAtual.DatActivo = If(Not ObjDebd.IsNull("DatActivo"), ObjDebd("DatActivo"), CDate("00:00:00"))
                                        End If

                                        ' The update is keyed on the escaped object code.
                                        ' Everything that follows, including the log, Calibra,
                                        ' MoviObj and list views, runs only when BDActualizar
                                        ' reports success.
                                        If Funções.BDActualizar("Objectos", ParamListView, "CodObjeto = '" & Funções.FixString(CodObjeto) & "'", Principal.Utilizador) Then
                                            ' Auditing is optional and governed by the form's
                                            ' RegAlteracoes setting. It runs after the write, so a
                                            ' failed update leaves no log entry.
                                            If Me.RegAlteracoes.RegAlteracoes Then LogAudit.CompararObjectos(RegAntes, RegAtual)

                                            ' The Calibra parameters repeat the system and entity
                                            ' rules used for Objectos. They leave out the active
                                            ' flag and date, so calibration rows only receive the
                                            ' system and entity columns.
                                            ParamCalibra(0).Campo = "CodSistem"
                                            ParamCalibra(0).Tipo = DbType.String
                                            If CodSistema.BackColor = System.Drawing.SystemColors.Window Then
                                                ParamCalibra(0).Valor = CodSistema.Tag
                                            Else
                                                ParamCalibra(0).Valor = If(Not ObjDebd.IsNull("CodSistem"), ObjDebd("CodSistem"), "")
                                            End If

                                            ParamCalibra(1).Campo = "FlgTipEnt"
                                            ParamCalibra(1).Tipo = DbType.String
                                            If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                                If CenCusto.Tag = "CenCusto" Then
                                                    ParamCalibra(1).Valor = "I"
                                                ElseIf CenCusto.Tag = "Cliente" Then
                                                    ParamCalibra(1).Valor = "E"
                                                End If
                                            Else
                                                ParamCalibra(1).Valor = If(Not ObjDebd.IsNull("FlgTipEnt"), ObjDebd("FlgTipEnt"), "I")
                                            End If

                                            ParamCalibra(2).Campo = "CodCenCst"
                                            ParamCalibra(2).Tipo = DbType.String
                                            If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                                If CenCusto.Tag = "CenCusto" Then
                                                    ParamCalibra(2).Valor = CodCenCusto.Tag
                                                ElseIf CenCusto.Tag = "Cliente" Then
                                                    ParamCalibra(2).Valor = ""
                                                End If
                                            Else
                                                ParamCalibra(2).Valor = If(Not ObjDebd.IsNull("CodCenCst"), ObjDebd("CodCenCst"), "")
                                            End If

                                            ParamCalibra(3).Campo = "CodCliNte"
                                            ParamCalibra(3).Tipo = DbType.String
                                            If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                                If CenCusto.Tag = "CenCusto" Then
                                                    ParamCalibra(3).Valor = ""
                                                ElseIf CenCusto.Tag = "Cliente" Then
                                                    ParamCalibra(3).Valor = CodCenCusto.Tag
                                                End If
                                            Else
                                                ParamCalibra(3).Valor = If(Not ObjDebd.IsNull("CodCliNte"), ObjDebd("CodCliNte"), "")
                                            End If

                                            ' Only Calibra rows for this object with StaOrdClb =
                                            ' 'PR' are updated. The MoviObj and list view steps
                                            ' below proceed whatever this call returns.
                                            Funções.BDActualizar("Calibra", ParamCalibra, "CodObjeto = '" & Funções.FixString(CodObjeto) & "' AND StaOrdClb = 'PR'")

                                            ' A movement record is considered only for objects
                                            ' whose FlgMovObj is set. For other objects the
                                            ' Objectos and Calibra updates still stand.
                                            If Not ObjDebd.IsNull("FlgMovObj") AndAlso ObjDebd("FlgMovObj") Then

                                                ' The flag is reset per row so that the separator
                                                ' and the insert decision reflect only this
                                                ' descendant's changes.
                                                ObsEmSapdos = False
                                                ' The text starts with a localised prefix and ": ".
                                                ' Each detected change appends a localised label,
                                                ' preceded by ", " if something was already added,
                                                ' and a final "." closes it. For example, a changed
                                                ' system plus a changed entity gives prefix, ": ",
                                                ' system label, ", ", entity label, ".".
                                                ObsMovMnt = Funções.LoadString("F2282") & ": " 'Actualização de Dados do Objecto: (Os dados foram actualizados por gravação de registo de Made In)

                                                ' A system change is reported only when the control
                                                ' is applied, the stored system is not null and the
                                                ' Tag differs from it. A null stored system never
                                                ' counts as a change.
                                                If CodSistema.BackColor = System.Drawing.SystemColors.Window Then
                                                    If Not ObjDebd.IsNull("CodSistem") Then
                                                        If CodSistema.Tag <> ObjDebd("CodSistem") Then
                                                            ObsMovMnt &= Funções.LoadString("F0528") 'Sistema
                                                            ObsEmSapdos = True
                                                        End If
                                                    End If
                                                End If

                                                If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then
                                                    ' The entity check needs all three stored columns to
                                                    ' be non-null. If any is null, an entity change is
                                                    ' not reported, even though the update above may
                                                    ' have changed it.
                                                    If Not ObjDebd.IsNull("FlgTipEnt") AndAlso Not ObjDebd.IsNull("CodCenCst") AndAlso Not ObjDebd.IsNull("CodCliNte") Then
                                                        If (CenCusto.Tag = "CenCusto" And ObjDebd("FlgTipEnt").ToString.ToUpper <> "I") Or (CenCusto.Tag = "Cliente" And ObjDebd("FlgTipEnt").ToString.ToUpper <> "E") Or (CenCusto.Tag = "CenCusto" And CodCenCusto.Tag <> ObjDebd("CodCenCst")) Or (CenCusto.Tag = "Cliente" And CodCenCusto.Tag <> ObjDebd("CodCliNte")) Then
                                                            ObsMovMnt &= If(ObsEmSapdos, ", ", "") & Funções.LoadString("F0105") 'Entidade
                                                            ObsEmSapdos = True
                                                        End If
                                                    End If
                                                End If

                                                ' The active state is reported only when it actually
                                                ' flips. A Checked box on a stored active object, or
                                                ' an Unchecked box on a stored inactive one, appends
                                                ' the label. Both directions use the same
                                                ' product-dependent string key.
                                                If CBEstadoObjecto.CheckState = CheckState.Checked Then
                                                    If Not ObjDebd.IsNull("FlgActivo") Then
                                                        If ObjDebd("FlgActivo") Then
                                                            'Desactivo
                                                            ObsMovMnt &= If(ObsEmSapdos, ", ", "") & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4049", "F4048"))
                                                            ObsEmSapdos = True
                                                        End If
                                                    End If
                                                ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                                                    If Not ObjDebd.IsNull("FlgActivo") Then
                                                        If Not ObjDebd("FlgActivo") Then
                                                            'Activo
                                                            ObsMovMnt &= If(ObsEmSapdos, ", ", "") & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4049", "F4048"))
                                                            ObsEmSapdos = True
                                                        End If
                                                    End If
                                                End If

                                                ' A date change is reported only when the date
                                                ' control is applied, holds a valid date, the stored
                                                ' date is not null and the two dates differ.
                                                If DataEstadoObjecto.BackColor = System.Drawing.SystemColors.Window AndAlso IsDate(DataEstadoObjecto.DateValue) AndAlso Not ObjDebd.IsNull("DatActivo") Then
                                                    If CDate(DataEstadoObjecto.DateValue) <> CDate(ObjDebd("DatActivo")) Then
                                                        'Alteração do Estado
                                                        ObsMovMnt &= If(ObsEmSapdos, ", ", "") & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4051", "F4050"))
                                                        ObsEmSapdos = True
                                                    End If
                                                End If
                                                ' The closing dot is always appended, even when
                                                ' nothing changed. That text is simply discarded,
                                                ' because no insert happens without a change.
                                                ObsMovMnt &= "."

                                                ' A MoviObj row is written only when at least one
                                                ' change was appended. Applying the same values that
                                                ' are already stored creates no movement.
                                                If ObsEmSapdos Then
                                                    'Grava registo de MADE IN...
                                                    ParamMoviObj(0).Campo = "CodObjeto"
                                                    ' The movement row is a snapshot of the descendant
                                                    ' after the edit. Changed fields take the new
                                                    ' values, and all other fields are copied from the
                                                    ' query row with null turned into an empty string,
                                                    ' True or 0.
                                                    ParamMoviObj(0).Tipo = DbType.String
                                                    ParamMoviObj(0).Valor = CodObjeto

                                                    ParamMoviObj(1).Campo = "DatMovMto"
                                                    ParamMoviObj(1).Tipo = DbType.DateTime
                                                    ' The timestamp is taken at insert time for each
                                                    ' descendant, so rows saved in one call can carry
                                                    ' slightly different times.
                                                    ParamMoviObj(1).Valor = Now

                                                    ParamMoviObj(2).Campo = "ObsMovMto"
                                                    ParamMoviObj(2).Tipo = DbType.String
                                                    ParamMoviObj(2).Valor = ObsMovMnt

                                                    ParamMoviObj(3).Campo = "CodPaiObj"
                                                    ParamMoviObj(3).Tipo = DbType.String
                                                    ' The parent code and description come straight from
                                                    ' the self-join in the query. The parent is never
                                                    ' changed by this method.
                                                    ParamMoviObj(3).Valor = If(Not ObjDebd.IsNull("CodPaiObj"), ObjDebd("CodPaiObj"), "")

                                                    ParamMoviObj(4).Campo = "DscPaiObj"
                                                    ParamMoviObj(4).Tipo = DbType.String
                                                    ParamMoviObj(4).Valor = If(Not ObjDebd.IsNull("DscPaiObj"), ObjDebd("DscPaiObj"), "")

                                                    ParamMoviObj(5).Campo = "CodSistem"
                                                    ParamMoviObj(5).Tipo = DbType.String
                                                    ' The new system's code and description are taken
                                                    ' from RegSistema rather than from CodSistema.Tag.
                                                    ' They are used only under the same condition that
                                                    ' reported a system change, so both columns switch
                                                    ' together.
                                                    If CodSistema.BackColor = System.Drawing.SystemColors.Window AndAlso Not ObjDebd.IsNull("CodSistem") AndAlso CodSistema.Tag <> ObjDebd("CodSistem") Then
                                                        ParamMoviObj(5).Valor = RegSistema.CodSistema
                                                    Else
                                                        ParamMoviObj(5).Valor = If(Not ObjDebd.IsNull("CodSistem"), ObjDebd("CodSistem"), "")
                                                    End If

                                                    ParamMoviObj(6).Campo = "DscSistem"
                                                    ParamMoviObj(6).Tipo = DbType.String
                                                    If CodSistema.BackColor = System.Drawing.SystemColors.Window AndAlso Not ObjDebd.IsNull("CodSistem") AndAlso CodSistema.Tag <> ObjDebd("CodSistem") Then
                                                        ParamMoviObj(6).Valor = RegSistema.DscSistema
                                                    Else
                                                        ParamMoviObj(6).Valor = If(Not ObjDebd.IsNull("DscSistem"), ObjDebd("DscSistem"), "")
                                                    End If

                                                    ParamMoviObj(7).Campo = "FlgTipEnt"
                                                    ParamMoviObj(7).Tipo = DbType.String
                                                    If CodCenCusto.BackColor = System.Drawing.SystemColors.Window AndAlso ((CenCusto.Tag = "CenCusto" And Not ObjDebd.IsNull("FlgTipEnt") AndAlso ObjDebd("FlgTipEnt").ToString.ToUpper <> "I") OrElse (CenCusto.Tag = "Cliente" And Not ObjDebd.IsNull("FlgTipEnt") AndAlso ObjDebd("FlgTipEnt").ToString.ToUpper <> "E")) Then
                                                        If CenCusto.Tag = "CenCusto" Then
                                                            ParamMoviObj(7).Valor = "I"
                                                        ElseIf CenCusto.Tag = "Cliente" Then
                                                            ParamMoviObj(7).Valor = "E"
                                                        End If
                                                    Else
                                                        ParamMoviObj(7).Valor = If(Not ObjDebd.IsNull("FlgTipEnt"), ObjDebd("FlgTipEnt"), "I")
                                                    End If

                                                    ParamMoviObj(8).Campo = "CodCenCst"
                                                    ParamMoviObj(8).Tipo = DbType.String
                                                    ' The cost centre code and description switch to
                                                    ' RegCentroCusto only for a "CenCusto" tag whose
                                                    ' code differs from a non-null stored cost centre.
                                                    ' In every other case the stored values are copied.
                                                    If CodCenCusto.BackColor = System.Drawing.SystemColors.Window AndAlso CenCusto.Tag = "CenCusto" AndAlso Not ObjDebd.IsNull("CodCenCst") AndAlso CodCenCusto.Tag <> ObjDebd("CodCenCst") Then
                                                        ParamMoviObj(8).Valor = RegCentroCusto.CodCenCusto
                                                    Else
                                                        ParamMoviObj(8).Valor = If(Not ObjDebd.IsNull("CodCenCst"), ObjDebd("CodCenCst"), "")
                                                    End If

                                                    ParamMoviObj(9).Campo = "DscCenCst"
                                                    ParamMoviObj(9).Tipo = DbType.String
                                                    If CodCenCusto.BackColor = System.Drawing.SystemColors.Window AndAlso CenCusto.Tag = "CenCusto" AndAlso Not ObjDebd.IsNull("CodCenCst") AndAlso CodCenCusto.Tag <> ObjDebd("CodCenCst") Then
                                                        ParamMoviObj(9).Valor = RegCentroCusto.DscCenCusto
                                                    Else
                                                        ParamMoviObj(9).Valor = If(Not ObjDebd.IsNull("DscCenCst"), ObjDebd("DscCenCst"), "")
                                                    End If

                                                    ParamMoviObj(10).Campo = "CodCliNte"
                                                    ParamMoviObj(10).Tipo = DbType.String
                                                    ' The client code and name switch to RegCliente only
                                                    ' for a "Cliente" tag whose code differs from a
                                                    ' non-null stored client.
                                                    If CodCenCusto.BackColor = System.Drawing.SystemColors.Window AndAlso CenCusto.Tag = "Cliente" AndAlso Not ObjDebd.IsNull("CodCliNte") AndAlso CodCenCusto.Tag <> ObjDebd("CodCliNte") Then
                                                        ParamMoviObj(10).Valor = RegCliente.CodCliente
                                                    Else
                                                        ParamMoviObj(10).Valor = If(Not ObjDebd.IsNull("CodCliNte"), ObjDebd("CodCliNte"), "")
                                                    End If

                                                    ParamMoviObj(11).Campo = "NomFtsFcd"
                                                    ParamMoviObj(11).Tipo = DbType.String
                                                    If CodCenCusto.BackColor = System.Drawing.SystemColors.Window AndAlso CenCusto.Tag = "Cliente" AndAlso Not ObjDebd.IsNull("CodCliNte") AndAlso CodCenCusto.Tag <> ObjDebd("CodCliNte") Then
                                                        ParamMoviObj(11).Valor = RegCliente.DscCliente
                                                    Else
                                                        ParamMoviObj(11).Valor = If(Not ObjDebd.IsNull("NomFtsFcd"), ObjDebd("NomFtsFcd"), "")
                                                    End If

                                                    ParamMoviObj(12).Campo = "CodLocObj"
                                                    ParamMoviObj(12).Tipo = DbType.String
                                                    ' Location, employee and family columns are copied
                                                    ' from the query row unchanged, because this method
                                                    ' never edits them.
                                                    ParamMoviObj(12).Valor = If(Not ObjDebd.IsNull("CodLocObj"), ObjDebd("CodLocObj"), "")

                                                    ParamMoviObj(13).Campo = "DscLocObj"
                                                    ParamMoviObj(13).Tipo = DbType.String
                                                    ParamMoviObj(13).Valor = If(Not ObjDebd.IsNull("DscLocObj"), ObjDebd("DscLocObj"), "")

                                                    ParamMoviObj(14).Campo = "CodFunCnr"
                                                    ParamMoviObj(14).Tipo = DbType.String
                                                    ParamMoviObj(14).Valor = If(Not ObjDebd.IsNull("CodFunCnr"), ObjDebd("CodFunCnr"), "")

                                                    ParamMoviObj(15).Campo = "NomFunCnr"
                                                    ParamMoviObj(15).Tipo = DbType.String
                                                    ParamMoviObj(15).Valor = If(Not ObjDebd.IsNull("NomFunCnr"), ObjDebd("NomFunCnr"), "")

                                                    ParamMoviObj(16).Campo = "CodFmlOBj"
                                                    ParamMoviObj(16).Tipo = DbType.String
                                                    ParamMoviObj(16).Valor = If(Not ObjDebd.IsNull("CodFmlOBj"), ObjDebd("CodFmlOBj"), "")

                                                    ParamMoviObj(17).Campo = "DscFmlOBj"
                                                    ParamMoviObj(17).Tipo = DbType.String
                                                    ParamMoviObj(17).Valor = If(Not ObjDebd.IsNull("DscFmlOBj"), ObjDebd("DscFmlOBj"), "")

                                                    ParamMoviObj(18).Campo = "FlgActivo"
                                                    ParamMoviObj(18).Tipo = DbType.Boolean
                                                    ' The active flag follows the same three-state rule
                                                    ' as the Objectos update, so the movement row agrees
                                                    ' with the table.
                                                    If CBEstadoObjecto.CheckState = CheckState.Checked Then
                                                        ParamMoviObj(18).Valor = False
                                                    ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                                                        ParamMoviObj(18).Valor = True
                                                    Else
                                                        ParamMoviObj(18).Valor = If(Not ObjDebd.IsNull("FlgActivo"), ObjDebd("FlgActivo"), True)
                                                    End If

                                                    ParamMoviObj(19).Campo = "DatActivo"
                                                    ParamMoviObj(19).Tipo = DbType.DateTime
                                                    ' The date control's value is used whenever the
                                                    ' control is applied and holds a valid date, even if
                                                    ' it matches the stored date. Otherwise the stored
                                                    ' date is used, or an empty string when it is null.
                                                    If DataEstadoObjecto.BackColor = System.Drawing.SystemColors.Window AndAlso IsDate(DataEstadoObjecto.DateValue) Then
                                                        ParamMoviObj(19).Valor = DataEstadoObjecto.DateValue
                                                    Else
                                                        ParamMoviObj(19).Valor = If(Not ObjDebd.IsNull("DatActivo"), ObjDebd("DatActivo"), "")
                                                    End If

                                                    ParamMoviObj(20).Campo = "ObjRegCon"
                                                    ParamMoviObj(20).Tipo = DbType.Double
                                                    ' The three register readings are copied as Double
                                                    ' values, with 0 standing in for null.
                                                    ParamMoviObj(20).Valor = If(Not ObjDebd.IsNull("ObjRegCon"), ObjDebd("ObjRegCon"), 0)

                                                    ParamMoviObj(21).Campo = "ObjRegIni"
                                                    ParamMoviObj(21).Tipo = DbType.Double
                                                    ParamMoviObj(21).Valor = If(Not ObjDebd.IsNull("ObjRegIni"), ObjDebd("ObjRegIni"), 0)

                                                    ParamMoviObj(22).Campo = "ObjRegAtu"
                                                    ParamMoviObj(22).Tipo = DbType.Double
                                                    ParamMoviObj(22).Valor = If(Not ObjDebd.IsNull("ObjRegAtu"), ObjDebd("ObjRegAtu"), 0)

                                                    ParamMoviObj(23).Campo = "CodUser__"
                                                    ParamMoviObj(23).Tipo = DbType.String
                                                    ' The account coded CYBEREN is recorded with an
                                                    ' empty user code.
                                                    ParamMoviObj(23).Valor = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")

                                                    ParamMoviObj(24).Campo = "FlgUser__"
                                                    ParamMoviObj(24).Tipo = DbType.Boolean
                                                    ' The user flag is always False here, and the user
                                                    ' observation is the form's Observacoes text for
                                                    ' every descendant in the call.
                                                    ParamMoviObj(24).Valor = False

                                                    ParamMoviObj(25).Campo = "ObsUser__"
                                                    ParamMoviObj(25).Tipo = DbType.String
                                                    ParamMoviObj(25).Valor = Observacoes.Text

                                                    ' The insert's outcome is not checked. Processing
                                                    ' goes on to the list view refresh either way.
                                                    Funções.BDInserir("MoviObj", ParamMoviObj)
                                                End If
                                            End If

                                            'LVLista
                                            lvwitem = Principal.SelObjectos.LVParam.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.Tag = CodObjeto)
                                            ' The SelObjectos list is searched by item Tag. A
                                            ' descendant without an item there is skipped without
                                            ' error.
                                            If lvwitem IsNot Nothing Then
                                                ' Column 3 shows the entity text and is rewritten
                                                ' only when the entity control is applied. Any tag
                                                ' other than "CenCusto" shows the client text.
                                                If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then lvwitem.SubItems(3).Text = If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)

                                                ' The item's look follows the same three-state rule.
                                                ' Checked greys the item, Unchecked picks one of
                                                ' four images from IndObjeto and FlgManute, and
                                                ' Indeterminate greys it only if the stored flag is
                                                ' False, otherwise picking the same way.
                                                If CBEstadoObjecto.CheckState = CheckState.Checked Then    'Desactivado
                                                    lvwitem.ForeColor = Color.Gray
                                                    lvwitem.ImageIndex = 11
                                                ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then 'Activado
                                                    ' A null IndObjeto or FlgManute counts as False when
                                                    ' choosing the image.
                                                    If Not ObjDebd.IsNull("IndObjeto") AndAlso ObjDebd("IndObjeto") Then
                                                        If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                            lvwitem.ForeColor = SystemColors.WindowText
                                                            lvwitem.ImageIndex = 46
                                                        Else
                                                            lvwitem.ForeColor = SystemColors.WindowText
                                                            lvwitem.ImageIndex = 10
                                                        End If
                                                    Else
                                                        If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                            lvwitem.ForeColor = SystemColors.WindowText
                                                            lvwitem.ImageIndex = 45
                                                        Else
                                                            lvwitem.ForeColor = SystemColors.WindowText
                                                            lvwitem.ImageIndex = 9
                                                        End If
                                                    End If
                                                Else
                                                    ' With an indeterminate box, a null stored flag is
                                                    ' treated as active, matching the True default used
                                                    ' for the update.
                                                    If Not ObjDebd.IsNull("FlgActivo") AndAlso Not ObjDebd("FlgActivo") Then
                                                        lvwitem.ForeColor = Color.Gray
                                                        lvwitem.ImageIndex = 11
                                                    Else
                                                        If Not ObjDebd.IsNull("IndObjeto") AndAlso ObjDebd("IndObjeto") Then
                                                            If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 46
                                                            Else
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 10
                                                            End If
                                                        Else
                                                            If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 45
                                                            Else
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 9
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            'LV
                                            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                                                ' The main ListView is refreshed only in "Lista"
                                                ' mode. In any other mode only the SelObjectos list
                                                ' is updated.
                                                lvwitem = Principal.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.Tag = CodObjeto)
                                                If lvwitem IsNot Nothing Then
                                                    ' This uses the same column 3 rule as the
                                                    ' SelObjectos list, applied to the main view's item
                                                    ' with the matching Tag.
                                                    If CodCenCusto.BackColor = System.Drawing.SystemColors.Window Then lvwitem.SubItems(3).Text = If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)

                                                    ' The state and image choice repeats the SelObjectos
                                                    ' logic, using this view's own image indices for the
                                                    ' maintenance cases.
                                                    If CBEstadoObjecto.CheckState = CheckState.Checked Then 'Desactivado
                                                        lvwitem.ForeColor = Color.Gray
                                                        lvwitem.ImageIndex = 11
                                                    ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then 'Activado
                                                        If Not ObjDebd.IsNull("IndObjeto") AndAlso ObjDebd("IndObjeto") Then
                                                            If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 45
                                                            Else
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 10
                                                            End If
                                                        Else
                                                            If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 44
                                                            Else
                                                                lvwitem.ForeColor = SystemColors.WindowText
                                                                lvwitem.ImageIndex = 9
                                                            End If
                                                        End If
                                                    Else
                                                        ' A stored inactive object stays grey when the box
                                                        ' is indeterminate. Otherwise the image comes from
                                                        ' IndObjeto and FlgManute as above.
                                                        If Not ObjDebd.IsNull("FlgActivo") AndAlso Not ObjDebd("FlgActivo") Then
                                                            lvwitem.ForeColor = Color.Gray
                                                            lvwitem.ImageIndex = 11
                                                        Else
                                                            If Not ObjDebd.IsNull("IndObjeto") AndAlso ObjDebd("IndObjeto") Then
                                                                If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                                    lvwitem.ForeColor = SystemColors.WindowText
                                                                    lvwitem.ImageIndex = 45
                                                                Else
                                                                    lvwitem.ForeColor = SystemColors.WindowText
                                                                    lvwitem.ImageIndex = 10
                                                                End If
                                                            Else
                                                                If Not ObjDebd.IsNull("FlgManute") AndAlso ObjDebd("FlgManute") Then
                                                                    lvwitem.ForeColor = SystemColors.WindowText
                                                                    lvwitem.ImageIndex = 44
                                                                Else
                                                                    lvwitem.ForeColor = SystemColors.WindowText
                                                                    lvwitem.ImageIndex = 9
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            'CENARIO 3 (Logs sao sempre Regravados)
                                            '--------------------------------------------------------
                                            '--------------------------------------------------------
                                            '--------------------------------------------------------
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        ' Any failure in the row loop, including a database or conversion error,
                        ' is shown in an Erro dialog carrying the exception message and the
                        ' current product. The method then moves on without rethrowing.
                        Dim MensagemDeErro As New Erro With {.Produto = Principal.Produto}
                        MensagemDeErro.CodErro.Text = ex.Message
                        MensagemDeErro.ShowDialog()
                    End Try
                End If
                ' The DataSet is cleared before the Using block disposes it, whether or not the
                ' row loop failed.
                Debd.Clear()
            End Using
        Next
    End Sub

End Class
