' Saves the edited object record to the "Objectos" table and then brings the rest of the
' application in line with the saved values. After ValidarDados passes, it fills a parameter array
' with column name, database type and value from the form controls, and copies the same values
' into LogObjDestino. It sends the array to Funções.BDActualizar, matching the row by the code the
' form was opened with (Objecto). Only when that update succeeds does it run the follow-up steps:
' the audit comparison against LogObjOrigem, notes, recoding, the parent check, the initial record
' and usage history. It then refreshes the selection list, the main list or tree, and the
' indicator recalculation.
Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when validation passes and the database update reports success. On either
    ''' failure it returns False, and none of the follow-up calls or screen refreshes run, so the
    ''' lists and tree keep their old values.
    ''' </summary>
    Public Function GravarObjecto() As Boolean
        ' Param(96) declares 97 slots, indices 0 through 96, and each slot gets a Campo and a Tipo
        ' below. A new column therefore needs a higher bound and the next free index after 96, or
        ' assigning to it fails with an index out of range.
        Dim Param(96) As ObsaRen.Functions.Param

        ' When ValidarDados fails, nothing is built or written and control goes to the outer Else,
        ' which returns False.
        If ValidarDados() Then
            'Carregar Variáveis
            Param(0).Campo = "CodTipObj"
            Param(0).Tipo = DbType.String
            ' Codes chosen through lookup controls are read from the control's Tag, while free
            ' text such as the code and description is read from Text. Swapping Tag for Text here
            ' would store the displayed text instead of the code.
            Param(0).Valor = CodTipoObjecto.Tag
            ' Each column value is also copied into LogObjDestino, and after a successful update
            ' that object is compared with LogObjOrigem to record what changed. A column added to
            ' Param without a matching LogObjDestino line is written to the database but never
            ' shows up in that comparison.
            LogObjDestino.CodTipObj = CodTipoObjecto.Tag

            Param(1).Campo = "NroSeqObj"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodEstrutura.Text
            LogObjDestino.NroSeqObj = CodEstrutura.Text

            Param(2).Campo = "CodObjeto"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodObjecto.Text
            LogObjDestino.CodObjeto = CodObjecto.Text

            Param(3).Campo = "DscObjeto"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscObjecto.Text
            LogObjDestino.DscObjeto = DscObjecto.Text

            Param(4).Campo = "CodPaiObj"
            Param(4).Tipo = DbType.String
            Param(4).Valor = CodPai.Tag
            LogObjDestino.CodPaiObj = CodPai.Tag

            Param(5).Campo = "CodSistem"
            Param(5).Tipo = DbType.String
            Param(5).Valor = CodSistema.Tag
            LogObjDestino.CodSistem = CodSistema.Tag

            Param(6).Campo = "FlgTipEnt" 'Flag do tipo de entidade utilizadora C.C. ou Cliente
            Param(6).Tipo = DbType.String
            ' The CenCusto tag selects the kind of user entity: "CenCusto" gives "I" and "Cliente"
            ' gives "E". Any other tag value leaves Param(6).Valor and LogObjDestino.FlgTipEnt
            ' unassigned by this method.
            If CenCusto.Tag = "CenCusto" Then
                Param(6).Valor = "I"
                LogObjDestino.FlgTipEnt = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(6).Valor = "E"
                LogObjDestino.FlgTipEnt = "E"
            End If

            Param(7).Campo = "CodCenCst"
            Param(7).Tipo = DbType.String
            ' Only one of CodCenCst and CodCliNte receives a code, chosen by the same tag, and the
            ' other is stored as an empty string. IIf evaluates both branches, so
            ' RegCentroCusto.CodCenCusto and RegCliente.CodCliente are both read whatever the tag
            ' is.
            Param(7).Valor = IIf(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            LogObjDestino.CodCenCst = IIf(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")

            Param(8).Campo = "CodCliNte"
            Param(8).Tipo = DbType.String
            Param(8).Valor = IIf(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            LogObjDestino.CodCliNte = IIf(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            Param(9).Campo = "CodLocObj"
            Param(9).Tipo = DbType.String
            Param(9).Valor = CodLocal.Tag
            LogObjDestino.CodLocObj = CodLocal.Tag

            Param(10).Campo = "CodFunCnr"
            Param(10).Tipo = DbType.String
            Param(10).Valor = CodResponsável.Tag
            LogObjDestino.CodFunCnr = CodResponsável.Tag

            Param(11).Campo = "DatFunCnr"
            Param(11).Tipo = DbType.DateTime
            ' Starts as an empty string, so with no responsible date the DateTime column is sent
            ' "" rather than a date.
            Param(11).Valor = ""
            If DataResponsável.DateValue <> "" Then
                Param(11).Valor = DataResponsável.DateValue
                If HoraResponsável.Text <> "" Then
                    ' The time is appended after a single space, so date text D and time text T
                    ' become "D T". A time typed without a date is ignored because this step is
                    ' nested inside the date check.
                    Param(11).Valor = Param(11).Valor & " " & HoraResponsável.Text
                End If
            End If
            ' CObj makes both branches of If Object, so text that does not parse leaves the log
            ' field as Nothing. Without CObj, If would take the Date type and Nothing would turn
            ' into the default Date value.
            LogObjDestino.DatFunCnr = If(IsDate(Param(11).Valor), CObj(CDate(Param(11).Valor)), Nothing)

            Param(12).Campo = "CodForNcd"
            Param(12).Tipo = DbType.String
            Param(12).Valor = CodFornecedor.Tag
            LogObjDestino.CodForNcd = CodFornecedor.Tag

            Param(13).Campo = "DatObjeto"
            Param(13).Tipo = DbType.DateTime
            ' The raw DateValue text goes to the database unchanged, while the log receives a
            ' parsed Date or Nothing. An empty or unparseable value therefore reaches BDActualizar
            ' as text.
            Param(13).Valor = DataCompra.DateValue
            LogObjDestino.DatObjeto = If(IsDate(DataCompra.DateValue), CObj(CDate(DataCompra.DateValue)), Nothing)

            Param(14).Campo = "RegObjeto"
            Param(14).Tipo = DbType.Double
            Param(14).Valor = RegCompra.Text
            ' Numeric columns are sent as the raw text box content, but the log uses 0 for any
            ' text IsNumeric rejects. For example, "abc" reaches Param(14).Valor unchanged while
            ' LogObjDestino.RegObjeto holds 0.
            LogObjDestino.RegObjeto = (If(IsNumeric(RegCompra.Text), CDbl(RegCompra.Text), 0))

            Param(15).Campo = "AnoVdaObj"
            Param(15).Tipo = DbType.Double
            Param(15).Valor = AnosVida.Text
            LogObjDestino.AnoVdaObj = (If(IsNumeric(AnosVida.Text), CDbl(AnosVida.Text), 0))

            Param(16).Campo = "InvMtoObj"
            Param(16).Tipo = DbType.Double
            Param(16).Valor = ValorCompra.Text
            LogObjDestino.InvmtoObj = (If(IsNumeric(ValorCompra.Text), CDbl(ValorCompra.Text), 0))

            Param(17).Campo = "NomDeseno"
            Param(17).Tipo = DbType.String
            Param(17).Valor = Figura.Text
            LogObjDestino.NomDeseno = Figura.Text

            Param(18).Campo = "NomDocMto"
            Param(18).Tipo = DbType.String
            Param(18).Valor = Ficheiro.Text
            LogObjDestino.NomDocmto = Ficheiro.Text

            Param(19).Campo = "CarObj01_"
            Param(19).Tipo = DbType.String
            ' The forty characteristic boxes map one to one onto the columns, with Param index
            ' equal to the box number plus 18. Car01 lands in Param(19) and Car40 in Param(58),
            ' and inserting a box between them would shift every later index.
            Param(19).Valor = Car01.Text
            LogObjDestino.CarObj01_ = Car01.Text

            Param(20).Campo = "CarObj02_"
            Param(20).Tipo = DbType.String
            Param(20).Valor = Car02.Text
            LogObjDestino.CarObj02_ = Car02.Text

            Param(21).Campo = "CarObj03_"
            Param(21).Tipo = DbType.String
            Param(21).Valor = Car03.Text
            LogObjDestino.CarObj03_ = Car03.Text

            Param(22).Campo = "CarObj04_"
            Param(22).Tipo = DbType.String
            Param(22).Valor = Car04.Text
            LogObjDestino.CarObj04_ = Car04.Text

            Param(23).Campo = "CarObj05_"
            Param(23).Tipo = DbType.String
            Param(23).Valor = Car05.Text
            LogObjDestino.CarObj05_ = Car05.Text

            Param(24).Campo = "CarObj06_"
            Param(24).Tipo = DbType.String
            Param(24).Valor = Car06.Text
            LogObjDestino.CarObj06_ = Car06.Text

            Param(25).Campo = "CarObj07_"
            Param(25).Tipo = DbType.String
            Param(25).Valor = Car07.Text
            LogObjDestino.CarObj07_ = Car07.Text

            Param(26).Campo = "CarObj08_"
            Param(26).Tipo = DbType.String
            Param(26).Valor = Car08.Text
            LogObjDestino.CarObj08_ = Car08.Text

            Param(27).Campo = "CarObj09_"
            Param(27).Tipo = DbType.String
            Param(27).Valor = Car09.Text
            LogObjDestino.CarObj09_ = Car09.Text

            Param(28).Campo = "CarObj10_"
            Param(28).Tipo = DbType.String
            Param(28).Valor = Car10.Text
            LogObjDestino.CarObj10_ = Car10.Text

            Param(29).Campo = "CarObj11_"
            Param(29).Tipo = DbType.String
            Param(29).Valor = Car11.Text
            LogObjDestino.CarObj11_ = Car11.Text

            Param(30).Campo = "CarObj12_"
            Param(30).Tipo = DbType.String
            Param(30).Valor = Car12.Text
            LogObjDestino.CarObj12_ = Car12.Text

            Param(31).Campo = "CarObj13_"
            Param(31).Tipo = DbType.String
            Param(31).Valor = Car13.Text
            LogObjDestino.CarObj13_ = Car13.Text

            Param(32).Campo = "CarObj14_"
            Param(32).Tipo = DbType.String
            Param(32).Valor = Car14.Text
            LogObjDestino.CarObj14_ = Car14.Text

            Param(33).Campo = "CarObj15_"
            Param(33).Tipo = DbType.String
            Param(33).Valor = Car15.Text
            LogObjDestino.CarObj15_ = Car15.Text

            Param(34).Campo = "CarObj16_"
            Param(34).Tipo = DbType.String
            Param(34).Valor = Car16.Text
            LogObjDestino.CarObj16_ = Car16.Text

            Param(35).Campo = "CarObj17_"
            Param(35).Tipo = DbType.String
            Param(35).Valor = Car17.Text
            LogObjDestino.CarObj17_ = Car17.Text

            Param(36).Campo = "CarObj18_"
            Param(36).Tipo = DbType.String
            Param(36).Valor = Car18.Text
            LogObjDestino.CarObj18_ = Car18.Text

            Param(37).Campo = "CarObj19_"
            Param(37).Tipo = DbType.String
            Param(37).Valor = Car19.Text
            LogObjDestino.CarObj19_ = Car19.Text

            Param(38).Campo = "CarObj20_"
            Param(38).Tipo = DbType.String
            Param(38).Valor = Car20.Text
            LogObjDestino.CarObj20_ = Car20.Text

            Param(39).Campo = "CarObj21_"
            Param(39).Tipo = DbType.String
            Param(39).Valor = Car21.Text
            LogObjDestino.CarObj21_ = Car21.Text

            Param(40).Campo = "CarObj22_"
            Param(40).Tipo = DbType.String
            Param(40).Valor = Car22.Text
            LogObjDestino.CarObj22_ = Car22.Text

            Param(41).Campo = "CarObj23_"
            Param(41).Tipo = DbType.String
            Param(41).Valor = Car23.Text
            LogObjDestino.CarObj23_ = Car23.Text

            Param(42).Campo = "CarObj24_"
            Param(42).Tipo = DbType.String
            Param(42).Valor = Car24.Text
            LogObjDestino.CarObj24_ = Car24.Text

            Param(43).Campo = "CarObj25_"
            Param(43).Tipo = DbType.String
            Param(43).Valor = Car25.Text
            LogObjDestino.CarObj25_ = Car25.Text


            Param(44).Campo = "CarObj26_"
            Param(44).Tipo = DbType.String
            Param(44).Valor = Car26.Text
            LogObjDestino.CarObj26_ = Car26.Text

            Param(45).Campo = "CarObj27_"
            Param(45).Tipo = DbType.String
            Param(45).Valor = Car27.Text
            LogObjDestino.CarObj27_ = Car27.Text

            Param(46).Campo = "CarObj28_"
            Param(46).Tipo = DbType.String
            Param(46).Valor = Car28.Text
            LogObjDestino.CarObj28_ = Car28.Text

            Param(47).Campo = "CarObj29_"
            Param(47).Tipo = DbType.String
            Param(47).Valor = Car29.Text
            LogObjDestino.CarObj29_ = Car29.Text

            Param(48).Campo = "CarObj30_"
            Param(48).Tipo = DbType.String
            Param(48).Valor = Car30.Text
            LogObjDestino.CarObj30_ = Car30.Text


            Param(49).Campo = "CarObj31_"
            Param(49).Tipo = DbType.String
            Param(49).Valor = Car31.Text
            LogObjDestino.CarObj31_ = Car31.Text

            Param(50).Campo = "CarObj32_"
            Param(50).Tipo = DbType.String
            Param(50).Valor = Car32.Text
            LogObjDestino.CarObj32_ = Car32.Text

            Param(51).Campo = "CarObj33_"
            Param(51).Tipo = DbType.String
            Param(51).Valor = Car33.Text
            LogObjDestino.CarObj33_ = Car33.Text

            Param(52).Campo = "CarObj34_"
            Param(52).Tipo = DbType.String
            Param(52).Valor = Car34.Text
            LogObjDestino.CarObj34_ = Car34.Text

            Param(53).Campo = "CarObj35_"
            Param(53).Tipo = DbType.String
            Param(53).Valor = Car35.Text
            LogObjDestino.CarObj35_ = Car35.Text

            Param(54).Campo = "CarObj36_"
            Param(54).Tipo = DbType.String
            Param(54).Valor = Car36.Text
            LogObjDestino.CarObj36_ = Car36.Text

            Param(55).Campo = "CarObj37_"
            Param(55).Tipo = DbType.String
            Param(55).Valor = Car37.Text
            LogObjDestino.CarObj37_ = Car37.Text

            Param(56).Campo = "CarObj38_"
            Param(56).Tipo = DbType.String
            Param(56).Valor = Car38.Text
            LogObjDestino.CarObj38_ = Car38.Text

            Param(57).Campo = "CarObj39_"
            Param(57).Tipo = DbType.String
            Param(57).Valor = Car39.Text
            LogObjDestino.CarObj39_ = Car39.Text

            Param(58).Campo = "CarObj40_"
            Param(58).Tipo = DbType.String
            Param(58).Valor = Car40.Text
            LogObjDestino.CarObj40_ = Car40.Text

            Param(59).Campo = "FlgIndTrq"
            Param(59).Tipo = DbType.Boolean
            ' Boolean columns take the checkbox state directly, and the log stores the same value.
            Param(59).Valor = CBTRQ.Checked
            LogObjDestino.FlgIndTrq = CBTRQ.Checked

            Param(60).Campo = "FlgIndTfc"
            Param(60).Tipo = DbType.Boolean
            Param(60).Valor = CBTF.Checked
            LogObjDestino.FlgIndTfc = CBTF.Checked

            Param(61).Campo = "ObjFunDia"
            Param(61).Tipo = DbType.Double
            Param(61).Valor = FMD.Text
            LogObjDestino.ObjFunDia = If(IsNumeric(FMD.Text), CDbl(FMD.Text), 0)

            Param(62).Campo = "ObjRegUnd"
            Param(62).Tipo = DbType.String
            Param(62).Valor = Unidade.Text
            LogObjDestino.ObjRegUnd = Unidade.Text

            Param(63).Campo = "FlgCalcul"
            Param(63).Tipo = DbType.Boolean
            Param(63).Valor = CBCalcRegistos.Checked
            LogObjDestino.FlgCalcul = CBCalcRegistos.Checked

            Param(64).Campo = "FlgActivo"
            Param(64).Tipo = DbType.Boolean
            ' The stored flag is the inverse of the checkbox: comparing Checked with 0 is True
            ' only when the box is unchecked. A checked CBEstadoObjecto therefore saves FlgActivo
            ' as False, which matches the gray, deactivated display used further down.
            Param(64).Valor = (CBEstadoObjecto.Checked = 0)
            LogObjDestino.FlgActivo = (CBEstadoObjecto.Checked = 0)

            Param(65).Campo = "DatActivo"
            Param(65).Tipo = DbType.DateTime
            Param(65).Valor = DataEstadoObjecto.DateValue
            ' The status date follows the same rule as the other dates: raw text to the database,
            ' and a parsed Date or Nothing to the log.
            LogObjDestino.DatActivo = If(IsDate(DataEstadoObjecto.DateValue), CObj(CDate(DataEstadoObjecto.DateValue)), Nothing)

            Param(66).Campo = "CodConObj"
            Param(66).Tipo = DbType.String
            Param(66).Valor = CodObjContador.Tag
            LogObjDestino.CodConObj = CodObjContador.Tag

            Param(67).Campo = "FlgGartia"
            Param(67).Tipo = DbType.Boolean
            Param(67).Valor = CBGarantia.Checked
            LogObjDestino.FlgGartia = CBGarantia.Checked

            Param(68).Campo = "DatGartia"
            Param(68).Tipo = DbType.DateTime
            Param(68).Valor = DataGarantia.DateValue
            LogObjDestino.DatGartia = If(IsDate(DataGarantia.DateValue), CObj(CDate(DataGarantia.DateValue)), Nothing)

            Param(69).Campo = "RegGartia"
            Param(69).Tipo = DbType.Double
            Param(69).Valor = RegGarantia.Text
            LogObjDestino.RegGartia = If(IsNumeric(RegGarantia.Text), CDbl(RegGarantia.Text), 0)

            Param(70).Campo = "CodGartia"
            Param(70).Tipo = DbType.String
            Param(70).Valor = CodFornecedorGarantia.Tag
            LogObjDestino.CodGartia = CodFornecedorGarantia.Tag

            Param(71).Campo = "ObsGartia"
            Param(71).Tipo = DbType.String
            Param(71).Valor = ObsGarantia.Text
            LogObjDestino.ObsGartia = ObsGarantia.Text

            Param(72).Campo = "FlgContto"
            Param(72).Tipo = DbType.Boolean
            Param(72).Valor = CBContrato.Checked
            LogObjDestino.FlgContto = CBContrato.Checked

            Param(73).Campo = "DatIniCon"
            Param(73).Tipo = DbType.DateTime
            Param(73).Valor = DataContrato.DateValue
            LogObjDestino.DatIniCon = If(IsDate(DataContrato.DateValue), CObj(CDate(DataContrato.DateValue)), Nothing)

            Param(74).Campo = "DatContto"
            Param(74).Tipo = DbType.DateTime
            Param(74).Valor = DataValidadeContrato.DateValue
            LogObjDestino.DatContto = If(IsDate(DataValidadeContrato.DateValue), CObj(CDate(DataValidadeContrato.DateValue)), Nothing)

            Param(75).Campo = "CodContto"
            Param(75).Tipo = DbType.String
            Param(75).Valor = CodFornecedorManutenção.Tag
            LogObjDestino.CodContto = CodFornecedorManutenção.Tag

            Param(76).Campo = "ObsContto"
            Param(76).Tipo = DbType.String
            Param(76).Valor = ObsManutenção.Text
            LogObjDestino.ObsContto = ObsManutenção.Text

            Param(77).Campo = "CodQualde"
            Param(77).Tipo = DbType.String
            ' The position of the selected entry is stored, not its text, even though the column
            ' is declared as a string. Reordering the entries of EstadoCalibração would change the
            ' meaning of values that are already saved.
            Param(77).Valor = EstadoCalibração.SelectedIndex
            LogObjDestino.CodQualde = EstadoCalibração.SelectedIndex

            Param(78).Campo = "ObjFrota_"
            Param(78).Tipo = DbType.Boolean
            Param(78).Valor = CBViatura.Checked
            LogObjDestino.ObjFrota_ = CBViatura.Checked

            Param(79).Campo = "ObjEime__"
            Param(79).Tipo = DbType.Boolean
            Param(79).Valor = CBDMM.Checked
            LogObjDestino.ObjEime__ = CBDMM.Checked

            Param(80).Campo = "ObjFermta"
            Param(80).Tipo = DbType.Boolean
            Param(80).Valor = CBFerramenta.Checked
            LogObjDestino.ObjFermta = CBFerramenta.Checked

            Param(81).Campo = "CodEstObj"
            Param(81).Tipo = DbType.String
            Param(81).Valor = CodObjecto01.Text
            LogObjDestino.CodEstObj = CodObjecto01.Text

            Param(82).Campo = "MatricObj"
            Param(82).Tipo = DbType.String
            Param(82).Valor = CodObjecto02.Text
            LogObjDestino.MatricObj = CodObjecto02.Text

            Param(83).Campo = "CodEime__"
            Param(83).Tipo = DbType.String
            Param(83).Valor = CodObjecto03.Text
            LogObjDestino.CodEime__ = CodObjecto03.Text

            Param(84).Campo = "CodUsr01_"
            Param(84).Tipo = DbType.String
            Param(84).Valor = CodObjecto04.Text
            LogObjDestino.CodUsr01_ = CodObjecto04.Text

            Param(85).Campo = "CodUsr02_"
            Param(85).Tipo = DbType.String
            Param(85).Valor = CodObjecto05.Text
            LogObjDestino.CodUsr02_ = CodObjecto05.Text

            Param(86).Campo = "NroCodSel"
            Param(86).Tipo = DbType.Double
            ' The first checked option from Cod01 to Cod05 decides the value, giving 1 to 5. When
            ' none is checked, Param(86).Valor is left unassigned.
            If Cod01.Checked = True Then
                Param(86).Valor = 1
            ElseIf Cod02.Checked = True Then
                Param(86).Valor = 2
            ElseIf Cod03.Checked = True Then
                Param(86).Valor = 3
            ElseIf Cod04.Checked = True Then
                Param(86).Valor = 4
            ElseIf Cod05.Checked = True Then
                Param(86).Valor = 5
            End If
            ' CDbl of an unassigned Object value gives 0 in Visual Basic, so when no option is
            ' checked the log records 0.
            LogObjDestino.NroCodSel = CDbl(Param(86).Valor)

            Param(87).Campo = "CodCriade"
            Param(87).Tipo = DbType.Double
            ' The criticality is also saved as its list position, converted to a Double column.
            Param(87).Valor = CBCriticidade.SelectedIndex
            LogObjDestino.CodCriade = CBCriticidade.SelectedIndex

            Param(88).Campo = "FlgMovObj"
            Param(88).Tipo = DbType.Boolean
            Param(88).Valor = CBHistUtilizacao.Checked
            LogObjDestino.FlgMovObj = CBHistUtilizacao.Checked

            Param(89).Campo = "CodFmlObj"
            Param(89).Tipo = DbType.String
            Param(89).Valor = CodFamilia.Tag
            LogObjDestino.CodFmlObj = CodFamilia.Tag

            Param(90).Campo = "CodCombus"
            Param(90).Tipo = DbType.String
            Param(90).Valor = CodCombustivel.Tag
            LogObjDestino.CodCombus = CodCombustivel.Tag

            Param(91).Campo = "CodCrtFro"
            Param(91).Tipo = DbType.String
            Param(91).Valor = CartãoFrota.Text
            LogObjDestino.CodCrtFro = CartãoFrota.Text

            Param(92).Campo = "CodViaVrd"
            Param(92).Tipo = DbType.String
            Param(92).Valor = ViaVerde.Text
            LogObjDestino.CodViaVrd = ViaVerde.Text

            Param(93).Campo = "ObsObjeto"
            Param(93).Tipo = DbType.String
            ' ObsObjeto is always written as an empty string on this save, replacing whatever the
            ' column held, and the log is set to match.
            Param(93).Valor = ""

            LogObjDestino.ObsObjeto = ""

            Param(94).Campo = "DatRegObj"
            Param(94).Tipo = DbType.DateTime
            ' DatRegObj is also sent as an empty string and has no LogObjDestino counterpart, so
            ' the change comparison never covers it.
            Param(94).Valor = ""

            Param(95).Campo = "CodUpdFun"
            Param(95).Tipo = DbType.String
            ' For the account code CYBEREN, the updating user is stored empty. Every other user is
            ' stored by CodFuncionario.
            Param(95).Valor = IIf(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
            ' The update timestamp is taken from the local clock when the array is built, just
            ' before the update call.
            Param(96).Campo = "DatUpdFun"
            Param(96).Tipo = DbType.DateTime
            Param(96).Valor = Now

            'Envia o array com os parâmetros para a função 
            If Funções.BDActualizar("Objectos", Param, "CodObjeto = '" & Funções.FixString(Objecto) & "'", Principal.Utilizador) Then
                ' The update above matches the row by Objecto, the code loaded when the form was
                ' opened, with FixString applied before it is placed in the filter text. Because
                ' CodObjecto.Text may already hold a new code, the row is found by the old code
                ' here and renamed later by RecodificarObjecto. The audit comparison runs only
                ' when the RegAlteracoes setting is on.
                If RegAlteracoes.RegAlteracoes Then
                    ' ** Guardar o Log das alterações efectuadas ao registo
                    LogAudit.CompararObjectos(LogObjOrigem, LogObjDestino)
                End If

                ' This runs after every successful save, whichever fields changed.
                Call ActualizarRegFuncionamento()

                If RegAlterado Then
                    ' Notes are written only when RegAlterado is set; otherwise pending note edits
                    ' are not saved by this method.
                    Call GravarNotas()
                End If

                If Objecto <> CodObjecto.Text Then
                    ' Recoding runs only when the code text differs from the loaded code. It comes
                    ' before the parent check and the refresh below, which already search by the
                    ' new code.
                    Call RecodificarObjecto()
                End If


                ' Verificar o Pai do Objecto
                If ObjectoPai <> CodPai.Tag Or CodTipoObjecto.Tag <> TObjecto Then
                    ' A new parent tag, or a type tag different from TObjecto, triggers the parent
                    ' check using the current, possibly recoded, code.
                    Call Parque.VerificarPaiObjecto(CodObjecto.Text)
                End If


                ' Actualizar Distribuição nas estruturas Pai
                If If(IsDate(DataCompra.DateValue), CDate(DataCompra.DateValue), Nothing) <> LogObjOrigem.DatObjeto _
                    Or (IsNumeric(RegCompra.Text) AndAlso CDbl(RegCompra.Text) <> LogObjOrigem.RegObjeto) Then
                    ' The initial record is recalculated when the purchase date or the purchase
                    ' reading differs from the values loaded into LogObjOrigem. Here there is no
                    ' CObj, so an unparseable date becomes the default Date value before the
                    ' comparison. A non-numeric RegCompra never triggers through the second test,
                    ' because AndAlso stops before CDbl.
                    Call ActualizarRegistoInicialObjecto()
                End If

                'Actualizar o histórico de utilização
                Call VerificarHistoricoUtilizacao()

                ' Actualiza a Lista de Selecção num Objecto,
                ' localiza o mesmo pelo código e actualiza a descrição.
                Dim Item As New ListViewItem
                ' The selection list still shows the old code, so the item is looked up by Objecto
                ' and then given the new code. FirstOrDefault returns Nothing when no item
                ' matches, and the refresh is skipped.
                Item = Principal.SelObjectos.LVParam.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Text = Objecto)
                If Not Item Is Nothing Then
                    Item.Text = CodObjecto.Text.Trim
                    ' Columns 1 to 3 receive the description, the responsible person's text (only
                    ' when a responsible code is set), and either the cost centre or the client
                    ' text, chosen by the CenCusto tag.
                    Item.SubItems(1).Text = DscObjecto.Text.Trim
                    Item.SubItems(2).Text = IIf(CodResponsável.Tag <> "", RegResponsável.Texto, "")
                    Item.SubItems(3).Text = IIf(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                    ' A checked status box means the object is deactivated: gray text and image
                    ' 11. Otherwise ObjectoInd and ObjectoManut choose the image. For example,
                    ' ObjectoInd True with ObjectoManut False gives image 10, and ObjectoInd False
                    ' with ObjectoManut True gives 45.
                    If CBEstadoObjecto.Checked Then
                        Item.ForeColor = Color.Gray
                        Item.ImageIndex = 11
                    ElseIf ObjectoInd = False Then
                        Item.ForeColor = SystemColors.WindowText
                        If ObjectoManut = True Then
                            Item.ImageIndex = 45
                        Else
                            Item.ImageIndex = 9
                        End If
                    Else
                        Item.ForeColor = SystemColors.WindowText
                        If ObjectoManut = True Then
                            Item.ImageIndex = 46
                        Else
                            Item.ImageIndex = 10
                        End If
                    End If
                End If

                ' Actualizar objecto seleccionado
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    Dim Item4 As ListViewItem

                    ' The main list row is taken by position Reg, so Reg must still point at this
                    ' object's row. A Reg outside the item range makes Items.Item raise an error.
                    Item4 = Principal.ListView.Items.Item(Reg)

                    Item4.Text = CodObjecto.Text.Trim
                    Item4.SubItems(1).Text = DscObjecto.Text.Trim
                    Item4.SubItems(2).Text = IIf(CodResponsável.Tag <> "", RegResponsável.Texto, "")
                    Item4.SubItems(3).Text = IIf(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                    ' Same choice as in the selection list, but in the main list the maintenance
                    ' cases use images 44 and 45 instead of 45 and 46.
                    If CBEstadoObjecto.Checked Then
                        Item4.ForeColor = Color.Gray
                        Item4.ImageIndex = 11
                    ElseIf ObjectoInd = False Then
                        Item4.ForeColor = SystemColors.WindowText
                        If ObjectoManut = True Then
                            Item4.ImageIndex = 44
                        Else
                            Item4.ImageIndex = 9
                        End If
                    Else
                        Item4.ForeColor = SystemColors.WindowText
                        If ObjectoManut = True Then
                            Item4.ImageIndex = 45
                        Else
                            Item4.ImageIndex = 10
                        End If
                    End If
                    ' The edited row is selected, focused and scrolled into view so the user sees
                    ' the saved object.
                    Item4.Selected = True
                    Item4.Focused = True
                    Item4.EnsureVisible()

                    ' Only the local reference is cleared; the row stays in the list.
                    Item4 = Nothing
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    ' ------------------------------------------------------------
                    ' Situacao1
                    ' Objecto Anteriormente nao tinha Pai e agora passa a ter
                    ' isto significa que sera removido do primeiro nivel e passado
                    ' para o nivel da arvore onde e catalogado
                    ' ------------------------------------------------------------

                    ' ------------------------------------------------------------
                    ' Situacao2
                    ' Objecto Anteriormente ja tinha Pai e agora nao tem
                    ' Objecto passara ao primeiro nivel da arvore
                    ' ------------------------------------------------------------

                    ' ------------------------------------------------------------
                    ' Situacao3
                    ' Objecto Anteriomente ja tinha Pai e mudou para outro Pai
                    ' Antiga estrutura Pai perdera este objecto e sera
                    ' Refrescado a Antiga e a Nova estrutura para contemplar
                    ' mudancas de registos iniciais e outros
                    ' ------------------------------------------------------------

                    If ObjectoPai = CodPai.Tag Then
                        ' When the parent is unchanged, the node held in Node is updated in place
                        ' with the new code, text and icon, and its position in the tree is not
                        ' touched.
                        With Node
                            .Tag = CodObjecto.Text.Trim
                            .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim

                            ' Icon da Lista de Controlo Manutenção
                            If CBEstadoObjecto.Checked Then
                                ' Desactivo
                                .ForeColor = Color.Gray
                                ' The tree uses the same image for normal and selected state, so
                                ' selecting the node does not swap the icon.
                                .ImageIndex = 11
                                .SelectedImageIndex = 11
                            Else
                                ' Activo
                                If ObjectoInd = False Then
                                    ' Não Monotorizado
                                    .ForeColor = SystemColors.WindowText
                                    If ObjectoManut = True Then
                                        .ImageIndex = 44
                                        .SelectedImageIndex = 44
                                    Else
                                        .ImageIndex = 9
                                        .SelectedImageIndex = 9
                                    End If
                                Else
                                    ' Monitorizado
                                    .ForeColor = SystemColors.WindowText
                                    If ObjectoManut = True Then
                                        .ImageIndex = 45
                                        .SelectedImageIndex = 45
                                    Else
                                        .ImageIndex = 10
                                        .SelectedImageIndex = 10
                                    End If
                                End If
                            End If
                        End With
                    Else
                        '-----------------------------------------------------------------
                        'Apaga uma variável que contém o nó e apaga o nó seleccionado
                        '-----------------------------------------------------------------

                        Dim nodePai As TreeNode

                        ' When the parent changed, the node is found again by searching from the
                        ' first root node with the current code. This depends on
                        ' RecodificarObjecto having already run.
                        Node = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes.Item(0), CodObjecto.Text.Trim)

                        'Se encontrou um Objecto com esse codigo...
                        If Not Node Is Nothing Then
                            Principal.TVObj.SelectedNode = Node
                            ' The node is taken out of its old parent before it is restyled and
                            ' re-added. A TreeNode can belong to only one collection, and
                            ' Nodes.Add raises an error for a node that is still in a tree.
                            Principal.TVObj.SelectedNode.Remove()
                            With Node
                                .Tag = CodObjecto.Text.Trim
                                .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                                ' Icon da Lista de Controlo Manutenção
                                If CBEstadoObjecto.Checked Then
                                    ' Desactivo
                                    .ForeColor = Color.Gray
                                    .ImageIndex = 11
                                    .SelectedImageIndex = 11
                                Else
                                    ' Activo
                                    If ObjectoInd = False Then
                                        ' Não Monotorizado
                                        .ForeColor = SystemColors.WindowText
                                        If ObjectoManut = True Then
                                            .ImageIndex = 44
                                            .SelectedImageIndex = 44
                                        Else
                                            .ImageIndex = 9
                                            .SelectedImageIndex = 9
                                        End If
                                    Else
                                        ' Monitorizado
                                        .ForeColor = SystemColors.WindowText
                                        If ObjectoManut = True Then
                                            .ImageIndex = 45
                                            .SelectedImageIndex = 45
                                        Else
                                            .ImageIndex = 10
                                            .SelectedImageIndex = 10
                                        End If
                                    End If
                                End If
                            End With

                            'Localiza o Pai do Objecto Abaixo
                            nodePai = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes.Item(0), CodPai.Tag)
                            'Se encontrou um Objecto com esse codigo...
                            If Not nodePai Is Nothing Then
                                ' The new parent is looked up by CodPai.Tag. The moved node is
                                ' re-added only when that parent is found; otherwise it stays out
                                ' of the tree after the removal above.
                                Principal.TVObj.SelectedNode = nodePai
                                Principal.TVObj.SelectedNode.Nodes.Add(Node)
                                ' After the move, the node itself is selected and expanded so the
                                ' user lands on the saved object in its new place.
                                Principal.TVObj.SelectedNode = Node
                                Principal.TVObj.SelectedNode.Expand()
                            End If
                        End If
                    End If
                End If

                ' ** Actualizar os Indicadores do Objecto
                If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy() Then
                    ' A BackgroundWorker raises an error when RunWorkerAsync is called while it is
                    ' running. This check therefore skips a new indicator recalculation if one is
                    ' already in progress, rather than queuing another.
                    Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                End If

                ' Assigning to the function name sets the return value; True is reached only after
                ' every follow-up and refresh step has run.
                GravarObjecto = True
            Else
                ' The database update reported failure, so no audit, recoding, or screen refresh
                ' is done.
                GravarObjecto = False
            End If

        Else

            ' Validation rejected the form data, so nothing was sent to the database.
            GravarObjecto = False

        End If

    End Function

End Class
