' Loads one Objectos record, chosen by the code already in Reg.CodObjecto, into the Objecto passed
' by reference, and builds the root node of the staff-organisation tree. Both CarregarObjecto
' overloads follow the same steps. An empty code clears the record. Otherwise they build an
' optional WHERE filter, read the Objectos row, and only if that works, replace RegParcial and
' RegTotal with the newest A or F reading from Cadap. Any failure leaves EstadoCarregarOK False,
' and a final block resets the record to a "<-->" placeholder. The tree builder puts the
' Especialidade rows into the class-level DS before calling LerEspecialidades.
Option Strict Off
Option Explicit On

Partial Public Class Functions

#Region "Variaveis Locais"

#End Region

#Region "Classe Objecto"

    ''' <summary>
    ''' Fills Reg for the object whose code is in Reg.CodObjecto. The object is visible only if it
    ''' passes the Properties view mode and, when the user has entity or system restrictions
    ''' (non-zero NroEntidades or NroSistemas), the user-to-entity or user-to-system link tables. An
    ''' object that is filtered out, missing or unreadable ends as the "&lt;--&gt;" placeholder,
    ''' with CodObjecto cleared.
    ''' </summary>
    Public Sub CarregarObjecto(ByRef Reg As Objecto, ByVal Utilizador As Parametros.Funcionario)
        ' Props provides ModoVer and MotorBD for the filter. EstadoCarregarOK decides whether the
        ' reset block at the end runs.
        Dim SQL As String = "", Props As New Properties With {.Produto = Produto}, EstadoCarregarOK As Boolean

        EstadoCarregarOK = False

        ' An empty or Nothing code skips the database and clears every field. It differs from the
        ' not-found reset only in Texto "" and TipoEntidade "", instead of "<-->" and "I".
        If String.IsNullOrEmpty(Reg.CodObjecto) = True Then
            Reg.CalcRegistos = False
            Reg.CodCenCusto = ""
            Reg.CodCliente = ""
            Reg.CodCombustivel = ""
            Reg.CodFamilia = ""
            Reg.CodLocal = ""
            Reg.CodObjecto = ""
            Reg.CodObjectoContador = ""
            Reg.CodObjectoEstruturado = ""
            Reg.CodObjectoLongo = ""
            Reg.CodObjectoPai = ""
            Reg.CodOperador = ""
            Reg.CodSistema = ""
            Reg.CodTipoObjecto = ""
            Reg.Contrato = False
            Reg.DataContratoInicio = Date.MinValue
            Reg.DataContratoFim = Date.MinValue
            Reg.DataGarantia = Date.MinValue
            Reg.DataInactivo = Date.MinValue
            Reg.DatObjecto = Date.MaxValue
            Reg.DatRegInicial = Date.MinValue
            Reg.DscObjecto = ""
            Reg.EMM = False
            Reg.FMD = 0.0
            Reg.Garantia = False
            Reg.Activo = True
            Reg.RegContador = 0
            Reg.RegGarantia = 0
            Reg.RegInicial = 0.0
            Reg.RegParcial = 0.0
            Reg.RegTotal = 0
            Reg.Texto = ""
            Reg.TipoEntidade = ""
            Reg.UndFuncionamento = ""
            ' Setting the flag here stops both the queries and the closing reset from running, so
            ' the blank Texto and TipoEntidade survive.
            EstadoCarregarOK = True
        End If

        If EstadoCarregarOK = False Then
            ' ModoVer 0, or any value not listed, adds no view filter. Mode 1 keeps only rows with
            ' ObjFrota_ set, and mode 2 keeps only rows with ObjEime__ set.
            Select Case Props.ModoVer
                Case 0
                    SQL = ""
                Case 1
                    ' JET compares bit columns with True and the SQL engine with 1. A MotorBD that
                    ' is neither leaves SQL empty, so no view filter is applied.
                    If Props.MotorBD = "JET" Then
                        SQL = "WHERE Objectos.ObjFrota_ = True "
                    ElseIf Props.MotorBD = "SQL" Then
                        SQL = "WHERE Objectos.ObjFrota_ = 1 "
                    End If
                Case 2
                    If Props.MotorBD = "JET" Then
                        SQL = "WHERE Objectos.ObjEime__ = True "
                    ElseIf Props.MotorBD = "SQL" Then
                        SQL = "WHERE Objectos.ObjEime__ = 1 "
                    End If
            End Select

            ' Each restriction starts with WHERE when SQL is still empty and with AND otherwise,
            ' so the clauses can be added in any order. An unrecognised TipoEntidade adds nothing.
            If Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    SQL = SQL & If(SQL = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'I' AND CencustoFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    SQL = SQL & If(SQL = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'E' AND ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    ' Type "A" accepts the object when the user is linked either to its cost
                    ' centre or to its client, whatever FlgTipEnt holds.
                    SQL = SQL & If(SQL = "", "WHERE ", "AND ") & "(CencustoFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' OR ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
                End If
            End If

            If Utilizador.NroSistemas <> 0 Then
                ' The SistemasFunc restriction is added on top of any entity restriction, so both
                ' must match.
                SQL = SQL & If(SQL = "", "WHERE ", "AND ") & "SistemasFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
            End If

            ' The filter goes between the joins and the final code test. Example: ModoVer 1 on JET
            ' with no restrictions gives "... WHERE Objectos.ObjFrota_ = True AND
            ' Objectos.CodObjeto = 'X'". The LEFT JOINs keep objects that have no link rows, but
            ' any CodFunCnr condition then drops them.
            SQL = "SELECT DISTINCT Objectos.CodObjeto, Objectos.FlgCalcul, Objectos.CodCenCst, Objectos.CodCliNte, Objectos.CodCombus, " &
                  "Objectos.CodFunCnr, Objectos.CodFmlObj, Objectos.CodLocObj, Objectos.CodSistem, Objectos.CodTipObj, Objectos.DatObjeto, " &
                  "Objectos.DscObjeto, Objectos.CodObjLng, Objectos.CodPaiObj, Objectos.CodConObj, Objectos.CodEstobj, Objectos.FlgTipEnt, " &
                  " Objectos.ObjFunDia, Objectos.ObjRegUnd, Objectos.DatRegIni, Objectos.ObjRegIni, Objectos.ObjRegPar, Objectos.ObjRegCon, " &
                  "Objectos.ObjRegAtu, Objectos.ObjEime__, Objectos.FlgGartia, Objectos.DatGartia, Objectos.RegGartia, Objectos.FlgContto, " &
                  "Objectos.DatIniCon, Objectos.DatContto, Objectos.FlgActivo, Objectos.DatActivo " &
                  "FROM (((Objectos LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) " &
                  "LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) " &
                  "LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " & SQL & If(SQL = "", "WHERE ", "AND ") & "Objectos.CodObjeto = '" & FixString(Reg.CodObjecto) & "'"
            ' A result with no table or no row leaves EstadoCarregarOK False, which leads to the
            ' placeholder reset below.
            Using DS As DataSet = BDSelect(SQL)
                'Preencher
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' Only the first row is read. DISTINCT collapses the duplicate rows
                            ' that several matching link rows could produce for the same object.
                            With DS.Tables(0).Rows(0)
                                ' Each null column gets a default. With Option Strict Off, the
                                ' Object from .Item is converted to the field's type on
                                ' assignment. A value that cannot be converted throws into the
                                ' Catch below.
                                Reg.CalcRegistos = If(.IsNull("FlgCalcul") = False, .Item("FlgCalcul"), False)
                                Reg.CodCenCusto = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                                Reg.CodCliente = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                                Reg.CodCombustivel = If(.IsNull("CodCombus") = False, .Item("CodCombus"), "")
                                Reg.CodFamilia = If(.IsNull("CodFmlObj") = False, .Item("CodFmlObj"), "")
                                Reg.CodLocal = If(.IsNull("CodLocObj") = False, .Item("CodLocObj"), "")
                                Reg.CodOperador = If(.IsNull("CodFunCnr") = False, .Item("CodFunCnr"), "")
                                Reg.CodSistema = If(.IsNull("CodSistem") = False, .Item("CodSistem"), "")
                                Reg.CodTipoObjecto = If(.IsNull("CodTipObj") = False, .Item("CodTipObj"), "")
                                ' A null object date defaults to Date.MaxValue, while every other
                                ' missing date defaults to Date.MinValue.
                                Reg.DatObjecto = If(.IsNull("DatObjeto") = False, .Item("DatObjeto"), Date.MaxValue)
                                Reg.DscObjecto = If(.IsNull("DscObjeto") = False, .Item("DscObjeto"), "")
                                ' Texto uses the requested code rather than a database column.
                                ' Example: code "B12" with description "Pump" gives "B12 - Pump".
                                Reg.Texto = Reg.CodObjecto & " - " & Reg.DscObjecto
                                ' A null entity type defaults to "I", the same value the reset
                                ' block uses.
                                Reg.TipoEntidade = If(.IsNull("FlgTipEnt") = False, .Item("FlgTipEnt"), "I")
                                Reg.FMD = If(.IsNull("ObjFunDia") = False, .Item("ObjFunDia"), 0)
                                Reg.UndFuncionamento = If(.IsNull("ObjRegUnd") = False, .Item("ObjRegUnd"), "")
                                Reg.DatRegInicial = If(.IsNull("DatRegIni") = False, .Item("DatRegIni"), Date.MinValue)
                                Reg.RegInicial = If(.IsNull("ObjRegIni") = False, .Item("ObjRegIni"), 0)
                                Reg.RegParcial = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), 0)
                                Reg.RegContador = If(.IsNull("ObjRegCon") = False, .Item("ObjRegCon"), 0)
                                Reg.RegTotal = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                                Reg.EMM = If(.IsNull("ObjEime__") = False, .Item("ObjEime__"), False)
                                Reg.CodObjectoLongo = If(.IsNull("CodObjLng") = False, .Item("CodObjLng"), "")
                                Reg.CodObjectoPai = If(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")
                                Reg.CodObjectoContador = If(.IsNull("CodConObj") = False, .Item("CodConObj"), "")
                                Reg.CodObjectoEstruturado = If(.IsNull("CodEstObj") = False, .Item("CodEstObj"), "")
                                Reg.Garantia = If(.IsNull("FlgGartia") = False, .Item("FlgGartia"), False)
                                Reg.DataGarantia = If(.IsNull("DatGartia") = False, .Item("DatGartia"), Date.MinValue)
                                Reg.RegGarantia = If(.IsNull("RegGartia") = False, .Item("RegGartia"), 0)
                                Reg.Contrato = If(.IsNull("FlgContto") = False, .Item("FlgContto"), False)
                                Reg.DataContratoInicio = If(.IsNull("DatIniCon") = False, .Item("DatIniCon"), Date.MinValue)
                                Reg.DataContratoFim = If(.IsNull("DatContto") = False, .Item("DatContto"), Date.MinValue)
                                ' A null FlgActivo counts as active, so only an explicit False
                                ' marks the object inactive.
                                Reg.Activo = If(.IsNull("FlgActivo") = False, .Item("FlgActivo"), True)
                                Reg.DataInactivo = If(.IsNull("DatActivo") = False, .Item("DatActivo"), Date.MinValue)
                            End With
                            ' This line is reached only when every assignment above succeeded. Any
                            ' exception skips it, and the reset later overwrites the partly filled
                            ' fields.
                            EstadoCarregarOK = True
                        Catch ex As Exception
                            ' The error form shows the exception text modally, and loading then
                            ' continues with the flag still False.
                            Dim N As New Erro
                            N.Produto = Produto
                            N.CodErro.Text = ex.Message
                            N.ShowDialog()
                        End Try
                    End If
                End If
                ' The table rows are cleared before the Using block disposes the DataSet.
                DS.Clear()
            End Using

            ' The Cadap lookup needs a loaded object, so it runs only after the main read
            ' succeeded.
            If EstadoCarregarOK = True Then
                ' Takes the newest Cadap row of type A or F for this object, by date and then by
                ' UltAptReg, both descending. TOP 1 is accepted by both JET and SQL Server.
                SQL = "SELECT TOP 1 ObjRegAtu, ObjRegPar FROM Cadap WHERE CodObjeto = '" & FixString(Reg.CodObjecto) & "' AND (CodTipReg = 'A' OR CodTipReg = 'F') ORDER BY DatAptReg DESC, UltAptReg DESC"
                Using DS As DataSet = BDSelect(SQL)
                    'Preencher
                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then
                            Try
                                With DS.Tables(0).Rows(0)
                                    ' When such a row exists, its readings replace the ones from
                                    ' Objectos. When none exists, the Objectos values stay.
                                    Reg.RegParcial = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), 0)
                                    Reg.RegTotal = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                                End With
                            Catch ex As Exception
                                ' An exception here does not clear the record, because
                                ' EstadoCarregarOK is already True. RegParcial may already hold
                                ' the Cadap value while RegTotal still holds the Objectos one.
                                Dim N As New Erro
                                N.Produto = Produto
                                N.CodErro.Text = ex.Message
                                N.ShowDialog()
                            End Try
                        End If
                    End If
                    DS.Clear()
                End Using

            End If
        End If

        ' This reset runs when no row matched, because of the filters or a wrong code, or when the
        ' conversion failed. It also clears CodObjecto, so callers can tell the load failed.
        If EstadoCarregarOK = False Then
            Reg.CalcRegistos = False
            Reg.CodCenCusto = ""
            Reg.CodCliente = ""
            Reg.CodCombustivel = ""
            Reg.CodFamilia = ""
            Reg.CodLocal = ""
            Reg.CodObjecto = ""
            Reg.CodObjectoContador = ""
            Reg.CodObjectoEstruturado = ""
            Reg.CodObjectoLongo = ""
            Reg.CodObjectoPai = ""
            Reg.CodOperador = ""
            Reg.CodSistema = ""
            Reg.CodTipoObjecto = ""
            Reg.Contrato = False
            Reg.DataContratoInicio = Date.MinValue
            Reg.DataContratoFim = Date.MinValue
            Reg.DataGarantia = Date.MinValue
            Reg.DataInactivo = Date.MinValue
            Reg.DatObjecto = Date.MaxValue
            Reg.DatRegInicial = Date.MinValue
            Reg.DscObjecto = ""
            Reg.EMM = False
            Reg.FMD = 0.0
            Reg.Garantia = False
            Reg.Activo = True
            Reg.RegContador = 0
            Reg.RegGarantia = 0
            Reg.RegInicial = 0.0
            Reg.RegParcial = 0.0
            Reg.RegTotal = 0
            ' "<-->" is the display text for a failed load, unlike the empty Texto set for an
            ' empty code.
            Reg.Texto = "<-->"
            ' The entity type is reset to "I", the same default used for a null FlgTipEnt.
            Reg.TipoEntidade = "I"
            Reg.UndFuncionamento = ""
        End If

    End Sub

    'Overload
    Public Sub CarregarObjecto(ByRef Reg As Objecto, ByVal TipEntidade As String, ByVal CodEntidade As String)
        ' This overload filters by an explicit entity type and code instead of the user's link
        ' tables. It therefore reads Objectos alone, with unqualified columns, no joins and no
        ' DISTINCT. The empty-code, Cadap and reset steps match the first overload.
        Dim SQL As String = "", Props As New Properties With {.Produto = Produto}, EstadoCarregarOK As Boolean

        EstadoCarregarOK = False

        ' An empty code clears the record exactly as in the first overload, with Texto "" and
        ' TipoEntidade "".
        If String.IsNullOrEmpty(Reg.CodObjecto) = True Then
            Reg.CalcRegistos = False
            Reg.CodCenCusto = ""
            Reg.CodCliente = ""
            Reg.CodCombustivel = ""
            Reg.CodFamilia = ""
            Reg.CodLocal = ""
            Reg.CodObjecto = ""
            Reg.CodObjectoContador = ""
            Reg.CodObjectoEstruturado = ""
            Reg.CodObjectoLongo = ""
            Reg.CodObjectoPai = ""
            Reg.CodOperador = ""
            Reg.CodSistema = ""
            Reg.CodTipoObjecto = ""
            Reg.Contrato = False
            Reg.DataContratoInicio = Date.MinValue
            Reg.DataContratoFim = Date.MinValue
            Reg.DataGarantia = Date.MinValue
            Reg.DataInactivo = Date.MinValue
            Reg.DatObjecto = Date.MaxValue
            Reg.DatRegInicial = Date.MinValue
            Reg.DscObjecto = ""
            Reg.EMM = False
            Reg.FMD = 0.0
            Reg.Garantia = False
            Reg.Activo = True
            Reg.RegContador = 0
            Reg.RegGarantia = 0
            Reg.RegInicial = 0.0
            Reg.RegParcial = 0.0
            Reg.RegTotal = 0
            Reg.Texto = ""
            Reg.TipoEntidade = ""
            Reg.UndFuncionamento = ""
            EstadoCarregarOK = True
        End If

        If EstadoCarregarOK = False Then

            ' The view-mode filter is the same as in the first overload. The column names carry no
            ' table prefix because only Objectos is queried.
            Select Case Props.ModoVer
                Case 0
                    SQL = ""
                Case 1
                    If Props.MotorBD = "JET" Then
                        SQL = "WHERE ObjFrota_ = True "
                    ElseIf Props.MotorBD = "SQL" Then
                        SQL = "WHERE ObjFrota_ = 1 "
                    End If
                Case 2
                    If Props.MotorBD = "JET" Then
                        SQL = "WHERE ObjEime__ = True "
                    ElseIf Props.MotorBD = "SQL" Then
                        SQL = "WHERE ObjEime__ = 1 "
                    End If
            End Select

            ' An entity filter is added only when CodEntidade is non-empty and TipEntidade is "I"
            ' or "E". Any other combination searches all entities.
            If TipEntidade = "I" And CodEntidade <> "" Then
                ' For "I", the cost centre must equal CodEntidade or match a LIKE pattern. The
                ' pattern is built from CodEntidade followed by a dot and passed through
                ' ValidarTextoPesquisa. Example: "01" tests CodCenCst = '01' or CodCenCst LIKE the
                ' pattern built from "01.".
                SQL = SQL & If(SQL = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND (CodCenCst = '" & FixString(CodEntidade) & "' OR CodCenCst LIKE '" & FixString(ValidarTextoPesquisa(CodEntidade & ".")) & "') "
            ElseIf TipEntidade = "E" And CodEntidade <> "" Then
                ' For "E", only an exact client code is accepted, with no pattern match.
                SQL = SQL & If(SQL = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND CodCliNte = '" & FixString(CodEntidade) & "' "
            End If

            ' The query has the same shape as in the first overload, with the filter and then AND
            ' or WHERE before the code test on CodObjeto.
            SQL = "SELECT CodCenCst, CodCliNte, CodCombus, CodFmlObj, CodLocObj, CodFunCnr, CodSistem, " &
                  "CodTipObj, DatObjeto, DscObjeto, FlgCalcul, FlgTipEnt, ObjFunDia, ObjRegUnd, DatRegIni, ObjRegIni, ObjRegPar, ObjRegCon, ObjRegAtu, ObjEime__, " &
                  "CodObjLng, CodPaiObj, CodConObj, CodEstObj, FlgGartia, DatGartia, RegGartia, FlgContto, DatIniCon, DatContto, FlgActivo, " &
                  "DatActivo FROM Objectos " & SQL & If(SQL = "", "WHERE ", "AND ") & "CodObjeto = '" & FixString(Reg.CodObjecto) & "'"
            Using DS As DataSet = BDSelect(SQL)
                'Preencher
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                Reg.CalcRegistos = If(.IsNull("FlgCalcul") = False, .Item("FlgCalcul"), False)
                                Reg.CodCenCusto = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                                Reg.CodCliente = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                                Reg.CodCombustivel = If(.IsNull("CodCombus") = False, .Item("CodCombus"), "")
                                Reg.CodFamilia = If(.IsNull("CodFmlObj") = False, .Item("CodFmlObj"), "")
                                Reg.CodLocal = If(.IsNull("CodLocObj") = False, .Item("CodLocObj"), "")
                                Reg.CodOperador = If(.IsNull("CodFunCnr") = False, .Item("CodFunCnr"), "")
                                Reg.CodSistema = If(.IsNull("CodSistem") = False, .Item("CodSistem"), "")
                                Reg.CodTipoObjecto = If(.IsNull("CodTipObj") = False, .Item("CodTipObj"), "")
                                Reg.DatObjecto = If(.IsNull("DatObjeto") = False, .Item("DatObjeto"), Date.MaxValue)
                                Reg.DscObjecto = If(.IsNull("DscObjeto") = False, .Item("DscObjeto"), "")
                                ' Texto again combines the requested code and the description read
                                ' from the row.
                                Reg.Texto = Reg.CodObjecto & " - " & Reg.DscObjecto
                                Reg.TipoEntidade = If(.IsNull("FlgTipEnt") = False, .Item("FlgTipEnt"), "I")
                                Reg.FMD = If(.IsNull("ObjFunDia") = False, .Item("ObjFunDia"), 0)
                                Reg.DatRegInicial = If(.IsNull("DatRegIni") = False, .Item("DatRegIni"), Date.MinValue)
                                Reg.RegInicial = If(.IsNull("ObjRegIni") = False, .Item("ObjRegIni"), 0)
                                Reg.RegParcial = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), 0)
                                Reg.RegContador = If(.IsNull("ObjRegCon") = False, .Item("ObjRegCon"), 0)
                                Reg.RegTotal = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                                Reg.UndFuncionamento = If(.IsNull("ObjRegUnd") = False, .Item("ObjRegUnd"), "")
                                Reg.EMM = If(.IsNull("ObjEime__") = False, .Item("ObjEime__"), False)
                                Reg.CodObjectoLongo = If(.IsNull("CodObjLng") = False, .Item("CodObjLng"), "")
                                Reg.CodObjectoPai = If(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")
                                Reg.CodObjectoContador = If(.IsNull("CodConObj") = False, .Item("CodConObj"), "")
                                Reg.CodObjectoEstruturado = If(.IsNull("CodEstObj") = False, .Item("CodEstObj"), "")
                                Reg.Garantia = If(.IsNull("FlgGartia") = False, .Item("FlgGartia"), False)
                                Reg.DataGarantia = If(.IsNull("DatGartia") = False, .Item("DatGartia"), Date.MinValue)
                                Reg.RegGarantia = If(.IsNull("RegGartia") = False, .Item("RegGartia"), 0)
                                Reg.Contrato = If(.IsNull("FlgContto") = False, .Item("FlgContto"), False)
                                Reg.DataContratoInicio = If(.IsNull("DatIniCon") = False, .Item("DatIniCon"), Date.MinValue)
                                Reg.DataContratoFim = If(.IsNull("DatContto") = False, .Item("DatContto"), Date.MinValue)
                                Reg.Activo = If(.IsNull("FlgActivo") = False, .Item("FlgActivo"), True)
                                Reg.DataInactivo = If(.IsNull("DatActivo") = False, .Item("DatActivo"), Date.MinValue)
                            End With
                            ' The flag is set only after every field is assigned. A failed
                            ' conversion leaves it False, and the record gets the placeholder
                            ' reset.
                            EstadoCarregarOK = True
                        Catch ex As Exception
                            Dim N As New Erro
                            N.Produto = Produto
                            N.CodErro.Text = ex.Message
                            N.ShowDialog()
                        End Try
                    End If
                End If
                DS.Clear()
            End Using

            ' As in the first overload, the newest A or F reading in Cadap replaces RegParcial and
            ' RegTotal only after a successful read.
            If EstadoCarregarOK = True Then
                SQL = "SELECT TOP 1 ObjRegAtu, ObjRegPar FROM Cadap WHERE CodObjeto = '" & FixString(Reg.CodObjecto) & "' AND (CodTipReg = 'A' OR CodTipReg = 'F') ORDER BY DatAptReg DESC, UltAptReg DESC"
                Using DS As DataSet = BDSelect(SQL)
                    'Preencher
                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then
                            Try
                                With DS.Tables(0).Rows(0)
                                    Reg.RegParcial = If(.IsNull("ObjRegPar") = False, .Item("ObjRegPar"), 0)
                                    Reg.RegTotal = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                                End With
                            Catch ex As Exception
                                Dim N As New Erro
                                N.Produto = Produto
                                N.CodErro.Text = ex.Message
                                N.ShowDialog()
                            End Try
                        End If
                    End If
                    DS.Clear()
                End Using
            End If
        End If

        ' The placeholder reset is the same as in the first overload, including clearing
        ' CodObjecto and setting Texto to "<-->".
        If EstadoCarregarOK = False Then
            Reg.CalcRegistos = False
            Reg.CodCenCusto = ""
            Reg.CodCliente = ""
            Reg.CodCombustivel = ""
            Reg.CodFamilia = ""
            Reg.CodLocal = ""
            Reg.CodObjecto = ""
            Reg.CodObjectoContador = ""
            Reg.CodObjectoEstruturado = ""
            Reg.CodObjectoLongo = ""
            Reg.CodObjectoPai = ""
            Reg.CodOperador = ""
            Reg.CodSistema = ""
            Reg.CodTipoObjecto = ""
            Reg.Contrato = False
            Reg.DataContratoInicio = Date.MinValue
            Reg.DataContratoFim = Date.MinValue
            Reg.DataGarantia = Date.MinValue
            Reg.DataInactivo = Date.MinValue
            Reg.DatObjecto = Date.MaxValue
            Reg.DatRegInicial = Date.MinValue
            Reg.DscObjecto = ""
            Reg.EMM = False
            Reg.FMD = 0.0
            Reg.Garantia = False
            Reg.Activo = True
            Reg.RegContador = 0
            Reg.RegGarantia = 0
            Reg.RegInicial = 0.0
            Reg.RegParcial = 0.0
            Reg.RegTotal = 0
            Reg.Texto = "<-->"
            Reg.TipoEntidade = "I"
            Reg.UndFuncionamento = ""
        End If
    End Sub

#End Region

#Region "Organização Pessoal"

    ''' <summary>
    ''' Returns a root TreeNode for the staff organisation. LerEspecialidades adds the child nodes
    ''' only when the Especialidade table returned at least one row. Otherwise the root is returned
    ''' with no children.
    ''' </summary>
    Public Overloads Function CarregarOrganizaçãoPessoal() As TreeNode
        Dim Raiz As TreeNode, SQL As String

        Raiz = New TreeNode
        ' The caption comes from LoadString with key F0237. The same image index is used for the
        ' normal and selected states, so the icon stays the same when the node is selected.
        Raiz.Text = LoadString("F0237")
        Raiz.ImageIndex = 25
        Raiz.SelectedImageIndex = 25

        SQL = "SELECT CodDepto_, CodEspCld, DscEspCld FROM Especialidade ORDER BY CodDepto_, CodEspCld"
        ' DS is not declared in this method, so the result goes into a member shared by the class,
        ' where LerEspecialidades is called while it still holds these rows. The rows are ordered
        ' by department and then by specialty code.
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                LerEspecialidades(Raiz)
            End If
        End If
        ' The shared DataSet is emptied after the tree is built but is not disposed here.
        DS.Clear()

        ' The root is returned by assigning to the function name.
        CarregarOrganizaçãoPessoal = Raiz

    End Function

#End Region

End Class
