''' <summary>
''' Writes a field-by-field audit trail by comparing a before copy and an after copy of several
''' kinds of business record, with one log row for each difference found. The single-object Comparar
''' methods walk the origin's public properties by reflection and pair each one by name on the
''' destination. They turn differing String, DateTime, Double and Boolean values into
''' culture-invariant text tagged with a type letter, and pass a Valores to InserirLog. The
''' list-based methods first match items by key, then log insertions, updates and deletions, each
''' tagged with a two-letter record code. The InserirLog overloads and InserirLogTipObjeto fill a
''' Functions.Param array and call BDInserir on a new Functions that receives this instance's
''' Produto, while CopiarOT copies one LogCalibra into another by property name.
''' </summary>
Public Class LogAudit
    ''' <summary>
    ''' Copied onto every Functions instance that the three insert helpers create, so the value held
    ''' when a Comparar method runs goes with every row that call writes.
    ''' </summary>
    Public Produto As String

    ''' <summary>
    ''' Compares two LogFichas and writes differences to LogAuditFichasDet through the two-argument
    ''' InserirLog, so each row holds only the field name, type letter and old and new text, with no
    ''' key column or record code.
    ''' </summary>
    Public Sub CompararFichas(ByVal FichaOrigem As LogFichas, ByVal FichaDestino As LogFichas)
        Dim FichaOrigemType As Type = FichaOrigem.GetType()
        ' The property list comes from the origin's runtime type, and each entry is then looked up
        ' by name on the destination's runtime type inside the loop.
        Dim properties As Reflection.PropertyInfo() = FichaOrigemType.GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = FichaDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            ' A property that is Nothing on either side is skipped, so a change to or from Nothing
            ' writes no row. Double, Boolean and DateTime values come back boxed and are never
            ' Nothing, so in practice this filter only affects reference-typed properties such as
            ' String.
            If prop.GetValue(FichaOrigem) IsNot Nothing AndAlso propDestino.GetValue(FichaDestino) IsNot Nothing Then
                ' Object.Equals on boxed values compares by value: a boxed Double of 2.5 equals
                ' another boxed 2.5, so no row is written. Strings compare ordinally and
                ' case-sensitively, so "abc" against "ABC" counts as a change.
                If Not prop.GetValue(FichaOrigem).Equals(FichaDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(FichaDestino)) Then
                    ' Campo receives the property name. CampoBD stays Nothing because the
                    ' two-argument InserirLog never writes it.
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    ' The branch is picked from the declared PropertyType. Any other type, such as
                    ' Integer, Decimal or Nullable(Of DateTime), matches no branch and still
                    ' reaches the insert below with Tipo and both values left as Nothing.
                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(FichaOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(FichaDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        ' Comparing a Date with Nothing compares it with the default
                        ' DateTime.MinValue, so an unset date is stored as "". Any other date is
                        ' written with the invariant pattern MM/dd/yyyy HH:mm:ss, whatever the
                        ' machine's culture.
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(FichaOrigem)) <> Nothing, CDate(prop.GetValue(FichaOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(FichaDestino)) <> Nothing, CDate(propDestino.GetValue(FichaDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        ' Invariant formatting always uses a dot as the decimal separator: 1234.5
                        ' is stored as "1234.5" even on a machine whose culture would print
                        ' "1234,5".
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(FichaOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(FichaDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        ' True is stored as "1" and False as "0". Because the two values already
                        ' differ, a Boolean row is always either "0" to "1" or "1" to "0".
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(FichaOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(FichaDestino))) = True, "1", "0")
                    End If

                    ' Each differing property triggers its own BDInserir call, in the order
                    ' GetProperties returned the properties.
                    InserirLog("LogAuditFichasDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs three passes over two lists: destination-only items are logged as "TI", matched items
    ''' with changed fields as "TU", and origin-only items as "TD". Items with CodTipPrp "B" are
    ''' keyed on CodPlnMan and "P" items on CodPlnPrp. Items with any other CodTipPrp produce no
    ''' rows in any pass.
    ''' </summary>
    Public Sub CompararFichasTarefas(ByVal PrepOrigem As List(Of LogTarefasFicha), ByVal PrepDestino As List(Of LogTarefasFicha))
        ' Leio todos os registos que existem no destino para verificar se foram inseridos
        For Each PrepItemDestino In PrepDestino
            ' An insertion is a destination item with no origin item of the same type and key. For
            ' example, origin {B/"M1"} and destination {B/"M1", B/"M2"} give one "TI" row with
            ' ValorAntigo "" and ValorNovo "M2".
            If PrepItemDestino.CodTipPrp = "B" AndAlso PrepOrigem.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemDestino.CodTipPrp And X.CodPlnMan = PrepItemDestino.CodPlnMan) Is Nothing Then
                ' CampoBD carries the item's key. The three-argument InserirLog writes it to the
                ' CodPlnMan column for this table, including for "P" items, whose key is a
                ' CodPlnPrp value.
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemDestino.CodPlnMan,
                    .Campo = "CodPlnMan",
                    .Tipo = "T",
                    .ValorAntigo = "",
                    .ValorNovo = PrepItemDestino.CodPlnMan
                }
                InserirLog("LogAuditFichasDet", _Valores, "TI")
            ElseIf PrepItemDestino.CodTipPrp = "P" AndAlso PrepOrigem.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemDestino.CodTipPrp And X.CodPlnPrp = PrepItemDestino.CodPlnPrp) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemDestino.CodPlnPrp,
                    .Campo = "CodPlnPrp",
                    .Tipo = "T",
                    .ValorAntigo = "",
                    .ValorNovo = PrepItemDestino.CodPlnPrp
                }
                InserirLog("LogAuditFichasDet", _Valores, "TI")
            End If
        Next

        ' Leio todos os registos que existem na origem para verificar se foram apagados
        '   ou se existiram alterações
        For Each PrepItemOrigem In PrepOrigem
            ' Item stays Nothing when CodTipPrp is neither "B" nor "P", and such items skip the
            ' field comparison entirely.
            Dim Item As LogTarefasFicha = Nothing

            If PrepItemOrigem.CodTipPrp = "B" Then
                Item = PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnMan = PrepItemOrigem.CodPlnMan)
            ElseIf PrepItemOrigem.CodTipPrp = "P" Then
                Item = PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnPrp = PrepItemOrigem.CodPlnPrp)
            End If

            ' Compara os registos
            If Item IsNot Nothing Then
                Dim prop As Reflection.PropertyInfo
                Dim itemProp As Reflection.PropertyInfo

                ' All public properties of the matched pair are compared, including CodTipPrp and
                ' the key. Those already matched equal, so they never produce an update row.
                For Each prop In PrepItemOrigem.GetType().GetProperties()
                    itemProp = Item.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)

                    If prop.GetValue(PrepItemOrigem) IsNot Nothing AndAlso itemProp.GetValue(Item) IsNot Nothing Then
                        ' The same value-equality rule applies: boxed numbers, dates and booleans
                        ' compare by value, and strings compare ordinally.
                        If Not prop.GetValue(PrepItemOrigem).Equals(Item.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(Item)) Then
                            ' The key written with each update row depends on the item's type:
                            ' CodPlnMan for "B" and CodPlnPrp otherwise. Only "B" or "P" items
                            ' reach this point.
                            Dim _Valores As New Valores With {
                                .CampoBD = If(PrepItemOrigem.CodTipPrp = "B", PrepItemOrigem.CodPlnMan, PrepItemOrigem.CodPlnPrp),
                                .Campo = prop.Name
                            }

                            If prop.PropertyType.Equals(GetType(String)) Then
                                _Valores.Tipo = "T"
                                _Valores.ValorAntigo = prop.GetValue(PrepItemOrigem)
                                _Valores.ValorNovo = itemProp.GetValue(Item)
                            ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                                _Valores.Tipo = "D"
                                ' Here the test is written as "= Nothing" with the branches
                                ' swapped, which gives the same result: DateTime.MinValue becomes
                                ' "" and any other date is formatted invariantly.
                                _Valores.ValorAntigo = If(CDate(prop.GetValue(PrepItemOrigem)) = Nothing, "", CDate(prop.GetValue(PrepItemOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture))
                                _Valores.ValorNovo = If(CDate(itemProp.GetValue(Item)) = Nothing, "", CDate(itemProp.GetValue(Item)).ToString(System.Globalization.CultureInfo.InvariantCulture))
                            ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                                _Valores.Tipo = "N"
                                _Valores.ValorAntigo = CDbl(prop.GetValue(PrepItemOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                                _Valores.ValorNovo = CDbl(itemProp.GetValue(Item)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                            ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                                _Valores.Tipo = "B"
                                _Valores.ValorAntigo = If(CBool(prop.GetValue(PrepItemOrigem)) = True, "1", "0")
                                _Valores.ValorNovo = If(CBool(itemProp.GetValue(Item)) = True, "1", "0")
                            End If

                            ' Differences in UltAptTrf, UltAptFic and NroPlnMan are detected and
                            ' formatted but not written, so only the remaining fields produce "TU"
                            ' rows for this table.
                            If _Valores.Campo <> "UltAptTrf" And _Valores.Campo <> "UltAptFic" And _Valores.Campo <> "NroPlnMan" Then
                                InserirLog("LogAuditFichasDet", _Valores, "TU")
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' Leio todos os registos que existem na origem para verificar se foram apagados
        For Each PrepItemOrigem In PrepOrigem
            ' The deletion pass runs after the update pass. The items it reports are the ones for
            ' which the update loop found no match, so none of their individual fields were logged
            ' there. Each gets one "TD" row with the old key and ValorNovo "".
            If PrepItemOrigem.CodTipPrp = "B" AndAlso PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnMan = PrepItemOrigem.CodPlnMan) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemOrigem.CodPlnMan,
                    .Campo = "CodPlnMan",
                    .Tipo = "T",
                    .ValorAntigo = PrepItemOrigem.CodPlnMan,
                    .ValorNovo = ""
                }
                ' "TD" goes to CodTipTbl, which separates deletions from the "TI" and "TU" rows in
                ' the same table.
                InserirLog("LogAuditFichasDet", _Valores, "TD")
            ElseIf PrepItemOrigem.CodTipPrp = "P" AndAlso PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnPrp = PrepItemOrigem.CodPlnPrp) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemOrigem.CodPlnPrp,
                    .Campo = "CodPlnPrp",
                    .Tipo = "T",
                    .ValorAntigo = PrepItemOrigem.CodPlnPrp,
                    .ValorNovo = ""
                }
                InserirLog("LogAuditFichasDet", _Valores, "TD")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same reflection comparison as CompararFichas, applied to LogFuncionario and written to
    ''' LogAuditFuncionarioDet without a key or record code.
    ''' </summary>
    Public Sub CompararFuncionarios(ByVal FuncOrigem As LogFuncionario, ByVal FuncDestino As LogFuncionario)
        Dim properties As Reflection.PropertyInfo() = FuncOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = FuncDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            ' The same Nothing-skip rule applies, so a property that is Nothing on either side is
            ' ignored.
            If prop.GetValue(FuncOrigem) IsNot Nothing AndAlso propDestino.GetValue(FuncDestino) IsNot Nothing Then
                If Not prop.GetValue(FuncOrigem).Equals(FuncDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(FuncDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(FuncOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(FuncDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(FuncOrigem)) <> Nothing, CDate(prop.GetValue(FuncOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(FuncDestino)) <> Nothing, CDate(propDestino.GetValue(FuncDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(FuncOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(FuncDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(FuncOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(FuncDestino))) = True, "1", "0")
                    End If

                    ' The two-argument insert maps this table to Functions.RegLogAuditFuncionario
                    ' for the UltAptLog column.
                    InserirLog("LogAuditFuncionarioDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Diffs two plain string lists, with no update pass because each string is its own key.
    ''' TipoParam picks both the logged column name and the code prefix: "I" gives CodCenCst with
    ''' II/ID, "E" gives CodCliNte with EI/ED, "S" gives CodSistem with SI/SD, and "A" gives
    ''' CodAcesso with AI/AD. Any other TipoParam writes nothing.
    ''' </summary>
    Public Sub CompararFuncionariosParam(ByVal ParamOrigem As List(Of String), ByVal ParamDestino As List(Of String), ByVal TipoParam As String)
        ' Leio todos os registos que existem no destino para verificar se foram inseridos
        For Each ParamItemDestino In ParamDestino
            ' List.Contains uses the default string equality, which is ordinal and case-sensitive.
            ' With origin {"A1","B2"}, destination {"B2","C3"} and TipoParam "I", this loop logs
            ' "C3" as "II" and the next loop logs "A1" as "ID". A value repeated in the list is
            ' logged once for each occurrence.
            If Not ParamOrigem.Contains(ParamItemDestino) Then
                If TipoParam = "I" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemDestino,
                        .Campo = "CodCenCst",
                        .Tipo = "T",
                        .ValorAntigo = "",
                        .ValorNovo = ParamItemDestino
                    }
                    ' For LogAuditFuncionarioDet the three-argument InserirLog writes CampoBD into
                    ' CodCampoUser rather than CodPlnMan.
                    InserirLog("LogAuditFuncionarioDet", _Valores, "II")
                ElseIf TipoParam = "E" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemDestino,
                        .Campo = "CodCliNte",
                        .Tipo = "T",
                        .ValorAntigo = "",
                        .ValorNovo = ParamItemDestino
                    }
                    InserirLog("LogAuditFuncionarioDet", _Valores, "EI")
                ElseIf TipoParam = "S" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemDestino,
                        .Campo = "CodSistem",
                        .Tipo = "T",
                        .ValorAntigo = "",
                        .ValorNovo = ParamItemDestino
                    }
                    InserirLog("LogAuditFuncionarioDet", _Valores, "SI")
                ElseIf TipoParam = "A" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemDestino,
                        .Campo = "CodAcesso",
                        .Tipo = "T",
                        .ValorAntigo = "",
                        .ValorNovo = ParamItemDestino
                    }
                    InserirLog("LogAuditFuncionarioDet", _Valores, "AI")
                End If
            End If
        Next

        ' Leio todos os registos que existem na origem para verificar se foram apagados
        '   ou se existiram alterações
        For Each ParamItemOrigem In ParamOrigem
            ' Removal pass: each origin string missing from the destination is logged with the old
            ' value in ValorAntigo and "" in ValorNovo.
            If Not ParamDestino.Contains(ParamItemOrigem) Then
                If TipoParam = "I" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemOrigem,
                        .Campo = "CodCenCst",
                        .Tipo = "T",
                        .ValorAntigo = ParamItemOrigem,
                        .ValorNovo = ""
                    }
                    ' The second letter "D" marks a removal, matching the "I" used for additions
                    ' in the first loop.
                    InserirLog("LogAuditFuncionarioDet", _Valores, "ID")
                ElseIf TipoParam = "E" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemOrigem,
                        .Campo = "CodCliNte",
                        .Tipo = "T",
                        .ValorAntigo = ParamItemOrigem,
                        .ValorNovo = ""
                    }
                    InserirLog("LogAuditFuncionarioDet", _Valores, "ED")
                ElseIf TipoParam = "S" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemOrigem,
                        .Campo = "CodSistem",
                        .Tipo = "T",
                        .ValorAntigo = ParamItemOrigem,
                        .ValorNovo = ""
                    }
                    InserirLog("LogAuditFuncionarioDet", _Valores, "SD")
                ElseIf TipoParam = "A" Then
                    Dim _Valores As New Valores With {
                        .CampoBD = ParamItemOrigem,
                        .Campo = "CodAcesso",
                        .Tipo = "T",
                        .ValorAntigo = ParamItemOrigem,
                        .ValorNovo = ""
                    }
                    InserirLog("LogAuditFuncionarioDet", _Valores, "AD")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same reflection comparison for LogObjectos, written to LogAuditObjectos. The insert helper
    ''' takes UltAptLog from Functions.RegLogAudit, the same source it uses for LogAuditCalibra.
    ''' </summary>
    Public Sub CompararObjectos(ByVal ObjOrigem As LogObjectos, ByVal ObjDestino As LogObjectos)
        Dim properties As Reflection.PropertyInfo() = ObjOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = ObjDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            If prop.GetValue(ObjOrigem) IsNot Nothing AndAlso propDestino.GetValue(ObjDestino) IsNot Nothing Then
                If Not prop.GetValue(ObjOrigem).Equals(ObjDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(ObjDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(ObjOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(ObjDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(ObjOrigem)) <> Nothing, CDate(prop.GetValue(ObjOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(ObjDestino)) <> Nothing, CDate(propDestino.GetValue(ObjDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(ObjOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(ObjDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(ObjOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(ObjDestino))) = True, "1", "0")
                    End If

                    ' The two-argument insert is used, so these rows carry no key column or record
                    ' code.
                    InserirLog("LogAuditObjectos", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares two LogCalibra objects into LogAuditCalibra. That table also receives the keyed
    ''' "TI"/"TU"/"TD" rows from CompararOTSTarefas, but these single-object rows go through the
    ''' two-argument insert without CodTipTbl.
    ''' </summary>
    Public Sub CompararOTS(ByVal OTOrigem As LogCalibra, ByVal OTDestino As LogCalibra)
        Dim OTOrigemType As Type = OTOrigem.GetType()
        Dim properties As Reflection.PropertyInfo() = OTOrigemType.GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = OTDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            If prop.GetValue(OTOrigem) IsNot Nothing AndAlso propDestino.GetValue(OTDestino) IsNot Nothing Then
                If Not prop.GetValue(OTOrigem).Equals(OTDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(OTDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(OTOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(OTDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(OTOrigem)) <> Nothing, CDate(prop.GetValue(OTOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(OTDestino)) <> Nothing, CDate(propDestino.GetValue(OTDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(OTOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(OTDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(OTOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(OTDestino))) = True, "1", "0")
                    End If

                    ' Each differing property becomes one row with the field name, type letter and
                    ' formatted old and new values.
                    InserirLog("LogAuditCalibra", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors CompararFichasTarefas for LogTarefasOTS lists: the same "B"/"P" keying, the same
    ''' three passes and the same TI/TU/TD codes, but every row goes to LogAuditCalibra.
    ''' </summary>
    Public Sub CompararOTSTarefas(ByVal PrepOrigem As List(Of LogTarefasOTS), ByVal PrepDestino As List(Of LogTarefasOTS))
        ' Leio todos os registos que existem no destino para verificar se foram inseridos
        For Each PrepItemDestino In PrepDestino
            If PrepItemDestino.CodTipPrp = "B" AndAlso PrepOrigem.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemDestino.CodTipPrp And X.CodPlnMan = PrepItemDestino.CodPlnMan) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemDestino.CodPlnMan,
                    .Campo = "CodPlnMan",
                    .Tipo = "T",
                    .ValorAntigo = "",
                    .ValorNovo = PrepItemDestino.CodPlnMan
                }
                ' The three-argument insert maps LogAuditCalibra to Functions.RegLogAudit and
                ' writes CampoBD to the CodPlnMan column.
                InserirLog("LogAuditCalibra", _Valores, "TI")
            ElseIf PrepItemDestino.CodTipPrp = "P" AndAlso PrepOrigem.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemDestino.CodTipPrp And X.CodPlnPrp = PrepItemDestino.CodPlnPrp) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemDestino.CodPlnPrp,
                    .Campo = "CodPlnPrp",
                    .Tipo = "T",
                    .ValorAntigo = "",
                    .ValorNovo = PrepItemDestino.CodPlnPrp
                }
                InserirLog("LogAuditCalibra", _Valores, "TI")
            End If
        Next

        ' Leio todos os registos que existem na origem para verificar se foram apagados
        '   ou se existiram alterações
        For Each PrepItemOrigem In PrepOrigem
            ' Stays Nothing for any CodTipPrp other than "B" or "P", so such origin items are
            ' neither compared nor reported.
            Dim Item As LogTarefasOTS = Nothing

            If PrepItemOrigem.CodTipPrp = "B" Then
                Item = PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnMan = PrepItemOrigem.CodPlnMan)
            ElseIf PrepItemOrigem.CodTipPrp = "P" Then
                Item = PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnPrp = PrepItemOrigem.CodPlnPrp)
            End If

            ' Compara os registos
            If Item IsNot Nothing Then
                Dim prop As Reflection.PropertyInfo
                Dim itemProp As Reflection.PropertyInfo

                For Each prop In PrepItemOrigem.GetType().GetProperties()
                    itemProp = Item.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)

                    If prop.GetValue(PrepItemOrigem) IsNot Nothing AndAlso itemProp.GetValue(Item) IsNot Nothing Then
                        If Not prop.GetValue(PrepItemOrigem).Equals(Item.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(Item)) Then
                            Dim _Valores As New Valores With {
                                .CampoBD = If(PrepItemOrigem.CodTipPrp = "B", PrepItemOrigem.CodPlnMan, PrepItemOrigem.CodPlnPrp),
                                .Campo = prop.Name
                            }

                            If prop.PropertyType.Equals(GetType(String)) Then
                                _Valores.Tipo = "T"
                                _Valores.ValorAntigo = prop.GetValue(PrepItemOrigem)
                                _Valores.ValorNovo = itemProp.GetValue(Item)
                            ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                                _Valores.Tipo = "D"
                                _Valores.ValorAntigo = If(CDate(prop.GetValue(PrepItemOrigem)) = Nothing, "", CDate(prop.GetValue(PrepItemOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture))
                                _Valores.ValorNovo = If(CDate(itemProp.GetValue(Item)) = Nothing, "", CDate(itemProp.GetValue(Item)).ToString(System.Globalization.CultureInfo.InvariantCulture))
                            ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                                _Valores.Tipo = "N"
                                _Valores.ValorAntigo = CDbl(prop.GetValue(PrepItemOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                                _Valores.ValorNovo = CDbl(itemProp.GetValue(Item)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                            ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                                _Valores.Tipo = "B"
                                _Valores.ValorAntigo = If(CBool(prop.GetValue(PrepItemOrigem)) = True, "1", "0")
                                _Valores.ValorNovo = If(CBool(itemProp.GetValue(Item)) = True, "1", "0")
                            End If

                            ' Only UltAptTrf and UltAptFic are left out here. Unlike the fichas
                            ' version, a change in NroPlnMan is written as a "TU" row.
                            If _Valores.Campo <> "UltAptTrf" And _Valores.Campo <> "UltAptFic" Then
                                InserirLog("LogAuditCalibra", _Valores, "TU")
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' Leio todos os registos que existem na origem para verificar se foram apagados
        For Each PrepItemOrigem In PrepOrigem
            ' Origin items with no destination counterpart of the same type and key are logged as
            ' deletions. Their fields were skipped by the update pass because no Item was found.
            If PrepItemOrigem.CodTipPrp = "B" AndAlso PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnMan = PrepItemOrigem.CodPlnMan) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemOrigem.CodPlnMan,
                    .Campo = "CodPlnMan",
                    .Tipo = "T",
                    .ValorAntigo = PrepItemOrigem.CodPlnMan,
                    .ValorNovo = ""
                }
                InserirLog("LogAuditCalibra", _Valores, "TD")
            ElseIf PrepItemOrigem.CodTipPrp = "P" AndAlso PrepDestino.FirstOrDefault(Function(X) X.CodTipPrp = PrepItemOrigem.CodTipPrp And X.CodPlnPrp = PrepItemOrigem.CodPlnPrp) Is Nothing Then
                Dim _Valores As New Valores With {
                    .CampoBD = PrepItemOrigem.CodPlnPrp,
                    .Campo = "CodPlnPrp",
                    .Tipo = "T",
                    .ValorAntigo = PrepItemOrigem.CodPlnPrp,
                    .ValorNovo = ""
                }
                InserirLog("LogAuditCalibra", _Valores, "TD")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reflection comparison for LogParamLeitura, written to LogAuditParamLeituraDet with UltAptLog
    ''' taken from Functions.RegLogAuditParamLeitura.
    ''' </summary>
    Public Sub CompararParamLeitura(ByVal ParamOrigem As LogParamLeitura, ByVal ParamDestino As LogParamLeitura)
        Dim properties As Reflection.PropertyInfo() = ParamOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = ParamDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            If prop.GetValue(ParamOrigem) IsNot Nothing AndAlso propDestino.GetValue(ParamDestino) IsNot Nothing Then
                If Not prop.GetValue(ParamOrigem).Equals(ParamDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(ParamDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(ParamOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(ParamDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(ParamOrigem)) <> Nothing, CDate(prop.GetValue(ParamOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(ParamDestino)) <> Nothing, CDate(propDestino.GetValue(ParamDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(ParamOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(ParamDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(ParamOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(ParamDestino))) = True, "1", "0")
                    End If

                    ' One two-argument insert for each differing property. Properties that are
                    ' Nothing on either side were already filtered out.
                    InserirLog("LogAuditParamLeituraDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reflection comparison for LogBiblioteca, written to LogAuditBibliotecaDet with UltAptLog
    ''' taken from Functions.RegLogAuditBiblioteca.
    ''' </summary>
    Public Sub CompararPreparacoes(ByVal PrepOrigem As LogBiblioteca, ByVal PrepDestino As LogBiblioteca)
        Dim properties As Reflection.PropertyInfo() = PrepOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = PrepDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            If prop.GetValue(PrepOrigem) IsNot Nothing AndAlso propDestino.GetValue(PrepDestino) IsNot Nothing Then
                If Not prop.GetValue(PrepOrigem).Equals(PrepDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(PrepDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(PrepOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(PrepDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(PrepOrigem)) <> Nothing, CDate(prop.GetValue(PrepOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(PrepDestino)) <> Nothing, CDate(propDestino.GetValue(PrepDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(PrepOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(PrepDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(PrepOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(PrepDestino))) = True, "1", "0")
                    End If

                    ' Each call writes one row, and unsupported property types still arrive with
                    ' Tipo and both values unset.
                    InserirLog("LogAuditBibliotecaDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reflection comparison for LogSistemas, written to LogAuditSistemasDet with UltAptLog taken
    ''' from Functions.RegLogAuditSistemas.
    ''' </summary>
    Public Sub CompararSistemas(ByVal SistemOrigem As LogSistemas, ByVal SistemDestino As LogSistemas)
        Dim properties As Reflection.PropertyInfo() = SistemOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = SistemDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            If prop.GetValue(SistemOrigem) IsNot Nothing AndAlso propDestino.GetValue(SistemDestino) IsNot Nothing Then
                If Not prop.GetValue(SistemOrigem).Equals(SistemDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(SistemDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(SistemOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(SistemDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(SistemOrigem)) <> Nothing, CDate(prop.GetValue(SistemOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(SistemDestino)) <> Nothing, CDate(propDestino.GetValue(SistemDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(SistemOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(SistemDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(SistemOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(SistemDestino))) = True, "1", "0")
                    End If

                    ' The differing property's name goes to CodCampo, and its formatted values go
                    ' to ValorAnt and ValorNovo.
                    InserirLog("LogAuditSistemasDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reflection comparison for LogTipObjeto, written to LogAuditTipObjetoDet through the general
    ''' two-argument insert rather than InserirLogTipObjeto.
    ''' </summary>
    Public Sub CompararTipObjeto(ByVal TipObjetoOrigem As LogTipObjeto, ByVal TipObjetoDestino As LogTipObjeto)
        Dim properties As Reflection.PropertyInfo() = TipObjetoOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = TipObjetoDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)

            ' The same Nothing-skip rule applies, so a field changing to or from Nothing is not
            ' logged.
            If prop.GetValue(TipObjetoOrigem) IsNot Nothing AndAlso propDestino.GetValue(TipObjetoDestino) IsNot Nothing Then
                If Not prop.GetValue(TipObjetoOrigem).Equals(TipObjetoDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(TipObjetoDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(TipObjetoOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(TipObjetoDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(TipObjetoOrigem)) <> Nothing, CDate(prop.GetValue(TipObjetoOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(TipObjetoDestino)) <> Nothing, CDate(propDestino.GetValue(TipObjetoDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        _Valores.ValorAntigo = CDbl(CDbl(prop.GetValue(TipObjetoOrigem))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(CDbl(propDestino.GetValue(TipObjetoDestino))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(CBool(prop.GetValue(TipObjetoOrigem))) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(CBool(propDestino.GetValue(TipObjetoDestino))) = True, "1", "0")
                    End If

                    ' Rows from here carry no DscCampo, unlike the characteristic rows that
                    ' InserirLogTipObjeto writes to the same table.
                    InserirLog("LogAuditTipObjetoDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares lists of LogTipObjetoCaract, matching items on the pair CodTipObj plus CodCarTip.
    ''' There is only an update pass, so a characteristic that exists on just one side writes
    ''' nothing.
    ''' </summary>
    Public Sub CompararTipObjetoCaract(ByVal CaractOrigem As List(Of LogTipObjetoCaract), ByVal CaractDestino As List(Of LogTipObjetoCaract))
        Dim ItemDestino As LogTipObjetoCaract

        ' Leio todos os registos que existem na origem para verificar se foram apagados
        '   ou se existiram alterações
        For Each PrepItemOrigem In CaractOrigem
            ' Both key parts must match. The first matching destination item is used if several
            ' share the same pair.
            ItemDestino = CaractDestino.FirstOrDefault(Function(X) X.CodTipObj = PrepItemOrigem.CodTipObj And X.CodCarTip = PrepItemOrigem.CodCarTip)

            If ItemDestino IsNot Nothing Then
                Dim prop As Reflection.PropertyInfo
                Dim itemProp As Reflection.PropertyInfo

                ' Every public property is compared whatever its type, with no per-type formatting
                ' and no excluded fields.
                For Each prop In PrepItemOrigem.GetType().GetProperties()
                    itemProp = ItemDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)

                    If prop.GetValue(PrepItemOrigem) IsNot Nothing AndAlso itemProp.GetValue(ItemDestino) IsNot Nothing Then
                        If Not prop.GetValue(PrepItemOrigem).Equals(ItemDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(ItemDestino)) Then
                            ' Campo and CampoBD are filled the other way round from the other
                            ' methods: Campo holds the item's CodCarTip value and CampoBD the
                            ' property name. InserirLogTipObjeto writes them to CodCampo and
                            ' DscCampo. Tipo is always "T", and the raw values are converted to
                            ' String implicitly.
                            InserirLogTipObjeto(New Valores With {
                                .Campo = PrepItemOrigem.CodCarTip,
                                .CampoBD = prop.Name,
                                .Tipo = "T",
                                .ValorAntigo = prop.GetValue(PrepItemOrigem),
                                .ValorNovo = itemProp.GetValue(ItemDestino)
                            })
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reflection comparison for LogTipTrabalho, written to LogAuditTipTrabalhoDet with UltAptLog
    ''' taken from Functions.RegLogAuditTipTrabalho.
    ''' </summary>
    Public Sub CompararTipTrab(ByVal TipTrabOrigem As LogTipTrabalho, ByVal TipTrabDestino As LogTipTrabalho)
        Dim properties As Reflection.PropertyInfo() = TipTrabOrigem.GetType().GetProperties()
        Dim propDestino As Reflection.PropertyInfo

        For Each prop As Reflection.PropertyInfo In properties
            propDestino = TipTrabDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name)
            If prop.GetValue(TipTrabOrigem) IsNot Nothing AndAlso propDestino.GetValue(TipTrabDestino) IsNot Nothing Then
                If Not prop.GetValue(TipTrabOrigem).Equals(TipTrabDestino.GetType().GetProperties().Cast(Of Reflection.PropertyInfo).FirstOrDefault(Function(X As Reflection.PropertyInfo) X.Name = prop.Name).GetValue(TipTrabDestino)) Then
                    Dim _Valores As New Valores With {
                    .Campo = prop.Name
                }

                    If prop.PropertyType.Equals(GetType(String)) Then
                        _Valores.Tipo = "T"
                        _Valores.ValorAntigo = prop.GetValue(TipTrabOrigem)
                        _Valores.ValorNovo = propDestino.GetValue(TipTrabDestino)
                    ElseIf prop.PropertyType.Equals(GetType(DateTime)) Then
                        _Valores.Tipo = "D"
                        _Valores.ValorAntigo = If(CDate(prop.GetValue(TipTrabOrigem)) <> Nothing, CDate(prop.GetValue(TipTrabOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                        _Valores.ValorNovo = If(CDate(propDestino.GetValue(TipTrabDestino)) <> Nothing, CDate(propDestino.GetValue(TipTrabDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture), "")
                    ElseIf prop.PropertyType.Equals(GetType(Double)) Then
                        _Valores.Tipo = "N"
                        ' A single CDbl gives the same invariant text as the double conversion
                        ' used elsewhere; for example, 0.25 is stored as "0.25".
                        _Valores.ValorAntigo = CDbl(prop.GetValue(TipTrabOrigem)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        _Valores.ValorNovo = CDbl(propDestino.GetValue(TipTrabDestino)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    ElseIf prop.PropertyType.Equals(GetType(Boolean)) Then
                        _Valores.Tipo = "B"
                        _Valores.ValorAntigo = If(CBool(prop.GetValue(TipTrabOrigem)) = True, "1", "0")
                        _Valores.ValorNovo = If(CBool(propDestino.GetValue(TipTrabDestino)) = True, "1", "0")
                    End If

                    ' One row is written for each differing property, through the two-argument
                    ' insert.
                    InserirLog("LogAuditTipTrabalhoDet", _Valores)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies every readable property of OTOrigem onto OTDestino by name. The destination object is
    ''' changed in place; ByRef is never used to replace it.
    ''' </summary>
    Public Sub CopiarOT(ByVal OTOrigem As LogCalibra, ByRef OTDestino As LogCalibra)
        Dim OTOrigemType As Type = OTOrigem.GetType()
        Dim properties As Reflection.PropertyInfo() = OTOrigemType.GetProperties()

        For Each prop As Reflection.PropertyInfo In properties
            If prop.CanRead Then
                ' The setter is looked up by name on the destination's runtime type, and the value
                ' read from the origin is passed to it as is.
                OTDestino.GetType().GetProperty(prop.Name).SetValue(OTDestino, prop.GetValue(OTOrigem))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a five-column change row to the named table. The UltAptLog source is picked from the
    ''' table name, and for a name not listed below element 0 keeps its default Valor.
    ''' </summary>
    Private Sub InserirLog(ByVal Tabela As String, ByVal Valor As Valores)
        ' A new Functions is created for every row, and it takes the current Produto so the insert
        ' runs against that setting.
        Dim f As New Functions With {
            .Produto = Produto
        }

        Dim ParamRPar As Functions.Param()

        ' ReDim with upper bound 4 gives five elements, indices 0 to 4. The fields are set
        ' directly after ReDim, with no New, which works because Functions.Param is a value type.
        ReDim ParamRPar(4)

        ' UltAptLog is sent as a Double. Its value comes from a shared Functions member chosen for
        ' the table, so every row of one table gets the same value.
        ParamRPar(0).Campo = "UltAptLog"
        ParamRPar(0).Tipo = DbType.Double
        If Tabela = "LogAuditBibliotecaDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditBiblioteca
        ElseIf Tabela = "LogAuditObjectos" Or Tabela = "LogAuditCalibra" Then
            ParamRPar(0).Valor = Functions.RegLogAudit
        ElseIf Tabela = "LogAuditFichasDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditFichas
        ElseIf Tabela = "LogAuditFuncionarioDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditFuncionario
        ElseIf Tabela = "LogAuditParamLeituraDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditParamLeitura
        ElseIf Tabela = "LogAuditSistemasDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditSistemas
        ElseIf Tabela = "LogAuditTipObjetoDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditTipObjecto
        ElseIf Tabela = "LogAuditTipTrabalhoDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditTipTrabalho
        End If
        ' The remaining four columns come straight from Valores. CampoBD is not part of this
        ' overload's row.
        ParamRPar(1).Campo = "CodCampo"
        ParamRPar(1).Tipo = DbType.String
        ParamRPar(1).Valor = Valor.Campo
        ParamRPar(2).Campo = "CodTipReg"
        ParamRPar(2).Tipo = DbType.String
        ParamRPar(2).Valor = Valor.Tipo
        ParamRPar(3).Campo = "ValorAnt"
        ParamRPar(3).Tipo = DbType.String
        ParamRPar(3).Valor = Valor.ValorAntigo
        ParamRPar(4).Campo = "ValorNovo"
        ParamRPar(4).Tipo = DbType.String
        ParamRPar(4).Valor = Valor.ValorNovo

        ' One BDInserir per call, with the five parameters in the order built above.
        f.BDInserir(Tabela, ParamRPar)
    End Sub

    ''' <summary>
    ''' Writes a seven-column keyed row: the two-letter record code goes to CodTipTbl and
    ''' Valores.CampoBD to a key column. Only LogAuditFichasDet, LogAuditCalibra and
    ''' LogAuditFuncionarioDet get an UltAptLog value, which are the tables the list-based methods
    ''' pass.
    ''' </summary>
    Private Sub InserirLog(ByVal Tabela As String, ByVal Valor As Valores, ByVal CodRegisto As String)
        Dim f As New Functions With {
            .Produto = Produto
        }
        Dim ParamRPar As Functions.Param()

        ' Upper bound 6 gives seven elements, indices 0 to 6.
        ReDim ParamRPar(6)
        ParamRPar(0).Campo = "UltAptLog"
        ParamRPar(0).Tipo = DbType.Double
        If Tabela = "LogAuditFichasDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditFichas
        ElseIf Tabela = "LogAuditCalibra" Then
            ParamRPar(0).Valor = Functions.RegLogAudit
        ElseIf Tabela = "LogAuditFuncionarioDet" Then
            ParamRPar(0).Valor = Functions.RegLogAuditFuncionario
        End If

        ' The record code passed by the caller, such as "TI", "TU", "TD", "II" or "AD", tells
        ' insertions, updates and deletions apart within a table.
        ParamRPar(1).Campo = "CodTipTbl"
        ParamRPar(1).Tipo = DbType.String
        ParamRPar(1).Valor = CodRegisto
        ' For LogAuditFuncionarioDet the key column is CodCampoUser. For every other table it is
        ' CodPlnMan, so both CodPlnMan and CodPlnPrp keys from the task methods are stored there.
        ParamRPar(2).Campo = If(Tabela = "LogAuditFuncionarioDet", "CodCampoUser", "CodPlnMan")
        ParamRPar(2).Tipo = DbType.String
        ParamRPar(2).Valor = Valor.CampoBD
        ParamRPar(3).Campo = "CodCampo"
        ParamRPar(3).Tipo = DbType.String
        ParamRPar(3).Valor = Valor.Campo
        ParamRPar(4).Campo = "CodTipReg"
        ParamRPar(4).Tipo = DbType.String
        ParamRPar(4).Valor = Valor.Tipo
        ParamRPar(5).Campo = "ValorAnt"
        ParamRPar(5).Tipo = DbType.String
        ParamRPar(5).Valor = Valor.ValorAntigo
        ParamRPar(6).Campo = "ValorNovo"
        ParamRPar(6).Tipo = DbType.String
        ParamRPar(6).Valor = Valor.ValorNovo

        ' The insert targets whichever table name the caller passed; only the UltAptLog value and
        ' the key column name depend on it.
        f.BDInserir(Tabela, ParamRPar)
    End Sub

    ''' <summary>
    ''' Writes a six-column row to LogAuditTipObjetoDet with UltAptLog taken from
    ''' Functions.RegLogAuditTipObjecto. It adds DscCampo, which neither InserirLog overload writes.
    ''' </summary>
    Private Sub InserirLogTipObjeto(ByVal Valor As Valores)
        Dim f As New Functions With {
            .Produto = Produto
        }

        Dim ParamRPar As Functions.Param()

        ' Upper bound 5 gives six elements, indices 0 to 5.
        ReDim ParamRPar(5)

        ParamRPar(0).Campo = "UltAptLog"
        ParamRPar(0).Tipo = DbType.Double
        ParamRPar(0).Valor = Functions.RegLogAuditTipObjecto
        ParamRPar(1).Campo = "CodCampo"
        ParamRPar(1).Tipo = DbType.String
        ParamRPar(1).Valor = Valor.Campo
        ' DscCampo receives CampoBD, which CompararTipObjetoCaract fills with the changed
        ' property's name.
        ParamRPar(2).Campo = "DscCampo"
        ParamRPar(2).Tipo = DbType.String
        ParamRPar(2).Valor = Valor.CampoBD
        ParamRPar(3).Campo = "CodTipReg"
        ParamRPar(3).Tipo = DbType.String
        ParamRPar(3).Valor = Valor.Tipo
        ParamRPar(4).Campo = "ValorAnt"
        ParamRPar(4).Tipo = DbType.String
        ParamRPar(4).Valor = Valor.ValorAntigo
        ParamRPar(5).Campo = "ValorNovo"
        ParamRPar(5).Tipo = DbType.String
        ParamRPar(5).Valor = Valor.ValorNovo

        ' The table name is fixed here, unlike the InserirLog overloads, which take it as an
        ' argument.
        f.BDInserir("LogAuditTipObjetoDet", ParamRPar)
    End Sub

    ''' <summary>
    ''' Holds one detected change as text, ready for an insert helper. The record code is passed to
    ''' the three-argument InserirLog as a separate argument.
    ''' </summary>
    Public Class Valores
        Public Property CodTipTbl As String
        Public Property Campo As String
        ''' <summary>
        ''' Holds the item key for the list-based methods, or the property name for characteristic
        ''' rows. The single-object methods leave it unset.
        ''' </summary>
        Public Property CampoBD As String
        ''' <summary>
        ''' Set to "T" for text, "D" for date, "N" for number or "B" for boolean by the Comparar
        ''' methods. It is left unset for other property types.
        ''' </summary>
        Public Property Tipo As String
        ''' <summary>
        ''' An empty string marks the side that does not exist: ValorAntigo is "" on an insertion,
        ''' and ValorNovo is "" on a deletion.
        ''' </summary>
        Public Property ValorAntigo As String
        Public Property ValorNovo As String
    End Class
End Class
