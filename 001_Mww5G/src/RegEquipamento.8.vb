' Saves the equipment record being edited in this form and then updates the rest of the program to
' match. After ValidarDados passes, GravarObjecto reads every field from the form controls into 97
' named, typed parameters and copies the same values into LogObjDestino. It then updates the
' "Objectos" row whose CodObjeto equals the code loaded into Objecto before editing. Follow-up
' steps run only if that update succeeds: audit comparison against LogObjOrigem, running records,
' notes, recoding, the parent check, the initial reading and usage history. Finally it redraws the
' object in the selection list and in the main list or tree, and starts the background indicator
' calculation.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing

Partial Public Class RegEquipamento
    Inherits Form

#Region " Gravar "

#Region " Gravar Objecto "

    ''' <summary>
    ''' Returns True only when validation and the database update both succeed. Every later step
    ''' depends on the update result, so a failed update leaves the screens and logs untouched.
    ''' </summary>
    Public Function GravarObjecto() As Boolean
        ' A bound of 96 gives 97 slots, indices 0 to 96, and every one is filled below. Adding a
        ' column means raising this bound and using the next free index. Each slot is assigned
        ' field by field without New, so Param is used as a value type here.
        Dim Parameters(96) As Functions.Param

        ' If validation fails nothing is written, and control falls through to the final Return
        ' False.
        If ValidarDados() Then

            ' Each parameter pairs a column name (Campo), a DbType and a value. The same value
            ' goes into LogObjDestino so the audit comparison after the update sees exactly what
            ' was written. Codes picked through lookup controls come from the control's Tag, and
            ' free-typed fields come from Text.
            Parameters(0).Campo = "CodTipObj"
            Parameters(0).Tipo = DbType.String
            Parameters(0).Valor = CodTipoObjecto.Tag
            LogObjDestino.CodTipObj = CodTipoObjecto.Tag
            Parameters(1).Campo = "NroSeqObj"
            Parameters(1).Tipo = DbType.String
            Parameters(1).Valor = CodEstrutura.Text
            LogObjDestino.NroSeqObj = CodEstrutura.Text
            Parameters(2).Campo = "CodObjeto"
            Parameters(2).Tipo = DbType.String
            Parameters(2).Valor = CodObjecto.Text
            LogObjDestino.CodObjeto = CodObjecto.Text
            Parameters(3).Campo = "DscObjeto"
            Parameters(3).Tipo = DbType.String
            Parameters(3).Valor = DscObjecto.Text
            LogObjDestino.DscObjeto = DscObjecto.Text

            Parameters(4).Campo = "CodPaiObj"
            Parameters(4).Tipo = DbType.String
            Parameters(4).Valor = CodPai.Tag
            LogObjDestino.CodPaiObj = CodPai.Tag
            Parameters(5).Campo = "CodSistem"
            Parameters(5).Tipo = DbType.String
            Parameters(5).Valor = CodSistema.Tag
            LogObjDestino.CodSistem = CodSistema.Tag
            ' The CenCusto control's Tag selects the owner kind: "CenCusto" stores "I" and
            ' "Cliente" stores "E". If the Tag is neither, Valor and LogObjDestino.FlgTipEnt are
            ' not assigned here.
            Parameters(6).Campo = "FlgTipEnt"
            Parameters(6).Tipo = DbType.String
            If CType(CenCusto, Control).Tag = "CenCusto" Then
                Parameters(6).Valor = "I"
                LogObjDestino.FlgTipEnt = "I"
            ElseIf CType(CenCusto, Control).Tag = "Cliente" Then
                Parameters(6).Valor = "E"
                LogObjDestino.FlgTipEnt = "E"
            End If

            Parameters(7).Campo = "CodCenCst"
            Parameters(7).Tipo = DbType.String
            ' Only one of CodCenCst and CodCliNte receives a code, and the other is written as an
            ' empty string. Switching the owner from a cost centre to a client therefore clears
            ' the old cost centre code in the same update.
            Parameters(7).Valor = If(CType(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            LogObjDestino.CodCenCst = If(CType(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")

            Parameters(8).Campo = "CodCliNte"
            Parameters(8).Tipo = DbType.String
            Parameters(8).Valor = If(CType(CenCusto, Control).Tag = "Cliente", RegCliente.CodCliente, "")
            LogObjDestino.CodCliNte = If(CType(CenCusto, Control).Tag = "Cliente", RegCliente.CodCliente, "")

            Parameters(9).Campo = "CodLocObj"
            Parameters(9).Tipo = DbType.String
            Parameters(9).Valor = CodLocal.Tag
            LogObjDestino.CodLocObj = CodLocal.Tag

            Parameters(10).Campo = "CodFunCnr"
            Parameters(10).Tipo = DbType.String
            Parameters(10).Valor = CodResponsavel.Tag
            LogObjDestino.CodFunCnr = CodResponsavel.Tag

            ' The responsible-person date starts as an empty string and stays empty when no date
            ' is chosen. With a date and hour text "10:30", the value becomes the date text, a
            ' space, then "10:30".
            Parameters(11).Campo = "DatFunCnr"
            Parameters(11).Tipo = DbType.DateTime
            Parameters(11).Valor = ""
            If DataResponsavel.DateValue <> "" Then
                Parameters(11).Valor = DataResponsavel.DateValue
                If HoraResponsavel.Text <> "" Then Parameters(11).Valor = Parameters(11).Valor & " " & HoraResponsavel.Text
            End If
            ' The log copy needs a real Date. Text that IsDate rejects, including the empty
            ' string, becomes the #00:00:00# literal, which VB reads as the DateTime default
            ' value.
            LogObjDestino.DatFunCnr = If(IsDate(Parameters(11).Valor), CDate(Parameters(11).Valor), #00:00:00#)

            Parameters(12).Campo = "CodForNcd"
            Parameters(12).Tipo = DbType.String
            Parameters(12).Valor = CodFornecedor.Tag
            LogObjDestino.CodForNcd = CodFornecedor.Tag
            Parameters(13).Campo = "DatObjeto"
            Parameters(13).Tipo = DbType.DateTime
            Parameters(13).Valor = DataCompra.DateValue
            LogObjDestino.DatObjeto = If(IsDate(DataCompra.DateValue), CDate(DataCompra.DateValue), #00:00:00#)
            ' Numeric columns receive the raw text box contents. The log copy is converted with
            ' CDbl only when IsNumeric accepts the text, otherwise it is 0. For example, an empty
            ' RegCompra gives "" to the parameter and 0 to the log.
            Parameters(14).Campo = "RegObjeto"
            Parameters(14).Tipo = DbType.Double
            Parameters(14).Valor = RegCompra.Text
            LogObjDestino.RegObjeto = If(IsNumeric(RegCompra.Text), CDbl(RegCompra.Text), 0)
            Parameters(15).Campo = "AnoVdaObj"
            Parameters(15).Tipo = DbType.Double
            Parameters(15).Valor = AnosVida.Text
            LogObjDestino.AnoVdaObj = If(IsNumeric(AnosVida.Text), CDbl(AnosVida.Text), 0)
            Parameters(16).Campo = "InvMtoObj"
            Parameters(16).Tipo = DbType.Double
            Parameters(16).Valor = ValorCompra.Text
            LogObjDestino.InvmtoObj = If(IsNumeric(ValorCompra.Text), CDbl(ValorCompra.Text), 0)

            Parameters(17).Campo = "NomDeseno"
            Parameters(17).Tipo = DbType.String
            Parameters(17).Valor = Figura.Text
            LogObjDestino.NomDeseno = Figura.Text
            Parameters(18).Campo = "NomDocMto"
            Parameters(18).Tipo = DbType.String
            Parameters(18).Valor = Ficheiro.Text
            LogObjDestino.NomDocmto = Ficheiro.Text

            ' The forty free characteristic boxes Car01 to Car40 map in order to columns CarObj01_
            ' to CarObj40_ at indices 19 to 58. The index is always the characteristic number plus
            ' 18, so Car25 sits at 43.
            Parameters(19).Campo = "CarObj01_"
            Parameters(19).Tipo = DbType.String
            Parameters(19).Valor = Car01.Text
            LogObjDestino.CarObj01_ = Car01.Text
            Parameters(20).Campo = "CarObj02_"
            Parameters(20).Tipo = DbType.String
            Parameters(20).Valor = Car02.Text
            LogObjDestino.CarObj02_ = Car02.Text
            Parameters(21).Campo = "CarObj03_"
            Parameters(21).Tipo = DbType.String
            Parameters(21).Valor = Car03.Text
            LogObjDestino.CarObj03_ = Car03.Text
            Parameters(22).Campo = "CarObj04_"
            Parameters(22).Tipo = DbType.String
            Parameters(22).Valor = Car04.Text
            LogObjDestino.CarObj04_ = Car04.Text
            Parameters(23).Campo = "CarObj05_"
            Parameters(23).Tipo = DbType.String
            Parameters(23).Valor = Car05.Text
            LogObjDestino.CarObj05_ = Car05.Text
            Parameters(24).Campo = "CarObj06_"
            Parameters(24).Tipo = DbType.String
            Parameters(24).Valor = Car06.Text
            LogObjDestino.CarObj06_ = Car06.Text
            Parameters(25).Campo = "CarObj07_"
            Parameters(25).Tipo = DbType.String
            Parameters(25).Valor = Car07.Text
            LogObjDestino.CarObj07_ = Car07.Text
            Parameters(26).Campo = "CarObj08_"
            Parameters(26).Tipo = DbType.String
            Parameters(26).Valor = Car08.Text
            LogObjDestino.CarObj08_ = Car08.Text
            Parameters(27).Campo = "CarObj09_"
            Parameters(27).Tipo = DbType.String
            Parameters(27).Valor = Car09.Text
            LogObjDestino.CarObj09_ = Car09.Text
            Parameters(28).Campo = "CarObj10_"
            Parameters(28).Tipo = DbType.String
            Parameters(28).Valor = Car10.Text
            LogObjDestino.CarObj10_ = Car10.Text
            Parameters(29).Campo = "CarObj11_"
            Parameters(29).Tipo = DbType.String
            Parameters(29).Valor = Car11.Text
            LogObjDestino.CarObj11_ = Car11.Text
            Parameters(30).Campo = "CarObj12_"
            Parameters(30).Tipo = DbType.String
            Parameters(30).Valor = Car12.Text
            LogObjDestino.CarObj12_ = Car12.Text
            Parameters(31).Campo = "CarObj13_"
            Parameters(31).Tipo = DbType.String
            Parameters(31).Valor = Car13.Text
            LogObjDestino.CarObj13_ = Car13.Text
            Parameters(32).Campo = "CarObj14_"
            Parameters(32).Tipo = DbType.String
            Parameters(32).Valor = Car14.Text
            LogObjDestino.CarObj14_ = Car14.Text
            Parameters(33).Campo = "CarObj15_"
            Parameters(33).Tipo = DbType.String
            Parameters(33).Valor = Car15.Text
            LogObjDestino.CarObj15_ = Car15.Text
            Parameters(34).Campo = "CarObj16_"
            Parameters(34).Tipo = DbType.String
            Parameters(34).Valor = Car16.Text
            LogObjDestino.CarObj16_ = Car16.Text
            Parameters(35).Campo = "CarObj17_"
            Parameters(35).Tipo = DbType.String
            Parameters(35).Valor = Car17.Text
            LogObjDestino.CarObj17_ = Car17.Text
            Parameters(36).Campo = "CarObj18_"
            Parameters(36).Tipo = DbType.String
            Parameters(36).Valor = Car18.Text
            LogObjDestino.CarObj18_ = Car18.Text
            Parameters(37).Campo = "CarObj19_"
            Parameters(37).Tipo = DbType.String
            Parameters(37).Valor = Car19.Text
            LogObjDestino.CarObj19_ = Car19.Text
            Parameters(38).Campo = "CarObj20_"
            Parameters(38).Tipo = DbType.String
            Parameters(38).Valor = Car20.Text
            LogObjDestino.CarObj20_ = Car20.Text
            Parameters(39).Campo = "CarObj21_"
            Parameters(39).Tipo = DbType.String
            Parameters(39).Valor = Car21.Text
            LogObjDestino.CarObj21_ = Car21.Text
            Parameters(40).Campo = "CarObj22_"
            Parameters(40).Tipo = DbType.String
            Parameters(40).Valor = Car22.Text
            LogObjDestino.CarObj22_ = Car22.Text
            Parameters(41).Campo = "CarObj23_"
            Parameters(41).Tipo = DbType.String
            Parameters(41).Valor = Car23.Text
            LogObjDestino.CarObj23_ = Car23.Text
            Parameters(42).Campo = "CarObj24_"
            Parameters(42).Tipo = DbType.String
            Parameters(42).Valor = Car24.Text
            LogObjDestino.CarObj24_ = Car24.Text
            Parameters(43).Campo = "CarObj25_"
            Parameters(43).Tipo = DbType.String
            Parameters(43).Valor = Car25.Text
            LogObjDestino.CarObj25_ = Car25.Text
            Parameters(44).Campo = "CarObj26_"
            Parameters(44).Tipo = DbType.String
            Parameters(44).Valor = Car26.Text
            LogObjDestino.CarObj26_ = Car26.Text
            Parameters(45).Campo = "CarObj27_"
            Parameters(45).Tipo = DbType.String
            Parameters(45).Valor = Car27.Text
            LogObjDestino.CarObj27_ = Car27.Text
            Parameters(46).Campo = "CarObj28_"
            Parameters(46).Tipo = DbType.String
            Parameters(46).Valor = Car28.Text
            LogObjDestino.CarObj28_ = Car28.Text
            Parameters(47).Campo = "CarObj29_"
            Parameters(47).Tipo = DbType.String
            Parameters(47).Valor = Car29.Text
            LogObjDestino.CarObj29_ = Car29.Text
            Parameters(48).Campo = "CarObj30_"
            Parameters(48).Tipo = DbType.String
            Parameters(48).Valor = Car30.Text
            LogObjDestino.CarObj30_ = Car30.Text
            Parameters(49).Campo = "CarObj31_"
            Parameters(49).Tipo = DbType.String
            Parameters(49).Valor = Car31.Text
            LogObjDestino.CarObj31_ = Car31.Text
            Parameters(50).Campo = "CarObj32_"
            Parameters(50).Tipo = DbType.String
            Parameters(50).Valor = Car32.Text
            LogObjDestino.CarObj32_ = Car32.Text
            Parameters(51).Campo = "CarObj33_"
            Parameters(51).Tipo = DbType.String
            Parameters(51).Valor = Car33.Text
            LogObjDestino.CarObj33_ = Car33.Text
            Parameters(52).Campo = "CarObj34_"
            Parameters(52).Tipo = DbType.String
            Parameters(52).Valor = Car34.Text
            LogObjDestino.CarObj34_ = Car34.Text
            Parameters(53).Campo = "CarObj35_"
            Parameters(53).Tipo = DbType.String
            Parameters(53).Valor = Car35.Text
            LogObjDestino.CarObj35_ = Car35.Text
            Parameters(54).Campo = "CarObj36_"
            Parameters(54).Tipo = DbType.String
            Parameters(54).Valor = Car36.Text
            LogObjDestino.CarObj36_ = Car36.Text
            Parameters(55).Campo = "CarObj37_"
            Parameters(55).Tipo = DbType.String
            Parameters(55).Valor = Car37.Text
            LogObjDestino.CarObj37_ = Car37.Text
            Parameters(56).Campo = "CarObj38_"
            Parameters(56).Tipo = DbType.String
            Parameters(56).Valor = Car38.Text
            LogObjDestino.CarObj38_ = Car38.Text
            Parameters(57).Campo = "CarObj39_"
            Parameters(57).Tipo = DbType.String
            Parameters(57).Valor = Car39.Text
            LogObjDestino.CarObj39_ = Car39.Text
            Parameters(58).Campo = "CarObj40_"
            Parameters(58).Tipo = DbType.String
            Parameters(58).Valor = Car40.Text
            LogObjDestino.CarObj40_ = Car40.Text

            ' Boolean columns take the Checked state of their check boxes directly, with no
            ' conversion.
            Parameters(59).Campo = "FlgIndTrq"
            Parameters(59).Tipo = DbType.Boolean
            Parameters(59).Valor = CBTRQ.Checked
            LogObjDestino.FlgIndTrq = CBTRQ.Checked
            Parameters(60).Campo = "FlgIndTfc"
            Parameters(60).Tipo = DbType.Boolean
            Parameters(60).Valor = CBTF.Checked
            LogObjDestino.FlgIndTfc = CBTF.Checked
            ' ObjFunDia follows the same numeric pattern: raw text to the parameter, and CDbl or 0
            ' to the log.
            Parameters(61).Campo = "ObjFunDia"
            Parameters(61).Tipo = DbType.Double
            Parameters(61).Valor = FMD.Text
            LogObjDestino.ObjFunDia = If(IsNumeric(FMD.Text), CDbl(FMD.Text), 0)
            Parameters(62).Campo = "ObjRegUnd"
            Parameters(62).Tipo = DbType.String
            Parameters(62).Valor = CBUnidade.Text
            LogObjDestino.ObjRegUnd = CBUnidade.Text
            Parameters(63).Campo = "FlgCalcul"
            Parameters(63).Tipo = DbType.Boolean
            Parameters(63).Valor = CBCalcRegistos.Checked
            LogObjDestino.FlgCalcul = CBCalcRegistos.Checked
            ' FlgActivo is the inverse of CBEstadoObjecto, so a checked box stores False. That
            ' same checked box is what turns the list and tree entries gray further down.
            Parameters(64).Campo = "FlgActivo"
            Parameters(64).Tipo = DbType.Boolean
            Parameters(64).Valor = Not CBEstadoObjecto.Checked
            LogObjDestino.FlgActivo = Not CBEstadoObjecto.Checked
            Parameters(65).Campo = "DatActivo"
            Parameters(65).Tipo = DbType.DateTime
            Parameters(65).Valor = DataEstadoObjecto.DateValue
            LogObjDestino.DatActivo = If(IsDate(DataEstadoObjecto.DateValue), CDate(DataEstadoObjecto.DateValue), #00:00:00#)

            ' The counter object code comes from the Tag of CodObjContador, so it holds the code
            ' picked in the lookup, not the displayed text.
            Parameters(66).Campo = "CodConObj"
            Parameters(66).Tipo = DbType.String
            Parameters(66).Valor = CodObjContador.Tag
            LogObjDestino.CodConObj = CodObjContador.Tag

            Parameters(67).Campo = "FlgGartia"
            Parameters(67).Tipo = DbType.Boolean
            Parameters(67).Valor = CBGarantia.Checked
            LogObjDestino.FlgGartia = CBGarantia.Checked
            ' Warranty and contract dates use the same pattern as the purchase date: DateValue
            ' goes to the parameter, and the log gets CDate or the default Date.
            Parameters(68).Campo = "DatGartia"
            Parameters(68).Tipo = DbType.DateTime
            Parameters(68).Valor = DataGarantia.DateValue
            LogObjDestino.DatGartia = If(IsDate(DataGarantia.DateValue), CDate(DataGarantia.DateValue), #00:00:00#)

            Parameters(69).Campo = "RegGartia"
            Parameters(69).Tipo = DbType.Double
            Parameters(69).Valor = RegGarantia.Text
            LogObjDestino.RegGartia = If(IsNumeric(RegGarantia.Text), CDbl(RegGarantia.Text), 0)

            Parameters(70).Campo = "CodGartia"
            Parameters(70).Tipo = DbType.String
            Parameters(70).Valor = CodFornecedorGarantia.Tag
            LogObjDestino.CodGartia = CodFornecedorGarantia.Tag

            Parameters(71).Campo = "ObsGartia"
            Parameters(71).Tipo = DbType.String
            Parameters(71).Valor = ObsGarantia.Text
            LogObjDestino.ObsGartia = ObsGarantia.Text

            Parameters(72).Campo = "FlgContto"
            Parameters(72).Tipo = DbType.Boolean
            Parameters(72).Valor = CBContrato.Checked
            LogObjDestino.FlgContto = CBContrato.Checked
            Parameters(73).Campo = "DatIniCon"
            Parameters(73).Tipo = DbType.DateTime
            Parameters(73).Valor = DataContrato.DateValue
            LogObjDestino.DatIniCon = If(IsDate(DataContrato.DateValue), CDate(DataContrato.DateValue), #00:00:00#)
            Parameters(74).Campo = "DatContto"
            Parameters(74).Tipo = DbType.DateTime
            Parameters(74).Valor = DataValidadeContrato.DateValue
            LogObjDestino.DatContto = If(IsDate(DataValidadeContrato.DateValue), CDate(DataValidadeContrato.DateValue), #00:00:00#)
            Parameters(75).Campo = "CodContto"
            Parameters(75).Tipo = DbType.String
            Parameters(75).Valor = CodFornecedorManutencao.Tag
            LogObjDestino.CodContto = CodFornecedorManutencao.Tag
            Parameters(76).Campo = "ObsContto"
            Parameters(76).Tipo = DbType.String
            Parameters(76).Valor = ObsManutencao.Text
            LogObjDestino.ObsContto = ObsManutencao.Text

            ' CodQualde stores the combo's SelectedIndex, a number, in a String-typed column. When
            ' nothing is selected, WinForms reports -1, and that is what gets stored.
            Parameters(77).Campo = "CodQualde" : Parameters(77).Tipo = DbType.String : Parameters(77).Valor = CBEstadoCalibracao.SelectedIndex
            LogObjDestino.CodQualde = CBEstadoCalibracao.SelectedIndex

            ' The three category flags and the five alternative codes below are written
            ' independently; nothing here forces only one category to be set.
            Parameters(78).Campo = "ObjFrota_" : Parameters(78).Tipo = DbType.Boolean : Parameters(78).Valor = CBViatura.Checked
            LogObjDestino.ObjFrota_ = CBViatura.Checked
            Parameters(79).Campo = "ObjEime__" : Parameters(79).Tipo = DbType.Boolean : Parameters(79).Valor = CBDMM.Checked
            LogObjDestino.ObjEime__ = CBDMM.Checked
            Parameters(80).Campo = "ObjFermta" : Parameters(80).Tipo = DbType.Boolean : Parameters(80).Valor = CBFerramenta.Checked
            LogObjDestino.ObjFermta = CBFerramenta.Checked
            Parameters(81).Campo = "CodEstObj" : Parameters(81).Tipo = DbType.String : Parameters(81).Valor = CodObjecto01.Text
            LogObjDestino.CodEstObj = CodObjecto01.Text
            Parameters(82).Campo = "MatricObj" : Parameters(82).Tipo = DbType.String : Parameters(82).Valor = CodObjecto02.Text
            LogObjDestino.MatricObj = CodObjecto02.Text
            Parameters(83).Campo = "CodEime__" : Parameters(83).Tipo = DbType.String : Parameters(83).Valor = CodObjecto03.Text
            LogObjDestino.CodEime__ = CodObjecto03.Text
            Parameters(84).Campo = "CodUsr01_" : Parameters(84).Tipo = DbType.String : Parameters(84).Valor = CodObjecto04.Text
            LogObjDestino.CodUsr01_ = CodObjecto04.Text
            Parameters(85).Campo = "CodUsr02_" : Parameters(85).Tipo = DbType.String : Parameters(85).Valor = CodObjecto05.Text
            LogObjDestino.CodUsr02_ = CodObjecto05.Text

            ' NroCodSel records which of the five alternative codes is chosen, 1 to 5, following
            ' the RBCod radio buttons in order. If none is checked, Valor is left unassigned, and
            ' the next line copies whatever it holds into the log.
            Parameters(86).Campo = "NroCodSel" : Parameters(86).Tipo = DbType.Double
            If RBCod01.Checked Then
                Parameters(86).Valor = 1
            ElseIf RBCod02.Checked Then
                Parameters(86).Valor = 2
            ElseIf RBCod03.Checked Then
                Parameters(86).Valor = 3
            ElseIf RBCod04.Checked Then
                Parameters(86).Valor = 4
            ElseIf RBCod05.Checked Then
                Parameters(86).Valor = 5
            End If
            LogObjDestino.NroCodSel = Parameters(86).Valor

            ' Criticality is stored as the combo's SelectedIndex with type Double, so no selection
            ' stores -1.
            Parameters(87).Campo = "CodCriade" : Parameters(87).Tipo = DbType.Double : Parameters(87).Valor = CBCriticidade.SelectedIndex
            LogObjDestino.CodCriade = CBCriticidade.SelectedIndex

            Parameters(88).Campo = "FlgMovObj" : Parameters(88).Tipo = DbType.Boolean : Parameters(88).Valor = CBHistUtilizacao.Checked
            LogObjDestino.FlgMovObj = CBHistUtilizacao.Checked

            Parameters(89).Campo = "CodFmlObj"
            Parameters(89).Tipo = DbType.String
            Parameters(89).Valor = CodFamilia.Tag
            LogObjDestino.CodFmlObj = CodFamilia.Tag

            Parameters(90).Campo = "CodCombus"
            Parameters(90).Tipo = DbType.String
            Parameters(90).Valor = CodCombustivel.Tag
            LogObjDestino.CodCombus = CodCombustivel.Tag

            Parameters(91).Campo = "CodCrtFro" : Parameters(91).Tipo = DbType.String : Parameters(91).Valor = CartaoFrota.Text
            LogObjDestino.CodCrtFro = CartaoFrota.Text
            Parameters(92).Campo = "CodViaVrd" : Parameters(92).Tipo = DbType.String : Parameters(92).Valor = ViaVerde.Text
            LogObjDestino.CodViaVrd = ViaVerde.Text

            ' Observations are always written as an empty string in both the parameter and the log
            ' copy. The registration date parameter is likewise always sent empty.
            Parameters(93).Campo = "ObsObjeto" : Parameters(93).Tipo = DbType.String : Parameters(93).Valor = ""
            LogObjDestino.ObsObjeto = ""

            Parameters(94).Campo = "DatRegObj" : Parameters(94).Tipo = DbType.DateTime : Parameters(94).Valor = ""

            ' For user "CYBEREN" the update user is stored as empty. Any other user's code is
            ' stored as is.
            Parameters(95).Campo = "CodUpdFun" : Parameters(95).Tipo = DbType.String : Parameters(95).Valor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)
            ' The update timestamp is the local clock at save time, taken with Now.
            Parameters(96).Campo = "DatUpdFun" : Parameters(96).Tipo = DbType.DateTime : Parameters(96).Valor = Now

            ' The row is found by Objecto, the code as loaded, not by the possibly edited
            ' CodObjecto.Text. That lets a renamed object still match its row. FixString is
            ' applied before the code is placed inside the quoted filter text.
            If Funcoes.BDActualizar("Objectos", Parameters, "CodObjeto = '" & Funcoes.FixString(Objecto) & "'", Principal.Utilizador) Then
                ' The comparison sees the pre-edit snapshot LogObjOrigem and the values just
                ' written. It runs only when RegAlteracoes.RegAlteracoes is enabled.
                If RegAlteracoes.RegAlteracoes Then LogAudit.CompararObjectos(LogObjOrigem, LogObjDestino)

                ActualizarRegFuncionamento()

                ' Notes are saved only when RegAlterado is set.
                If RegAlterado Then GravarNotas()

                ' The row update has already written the new CodObjeto, so RecodificarObjecto runs
                ' only when the code actually changed.
                If Objecto <> CodObjecto.Text Then RecodificarObjecto()


                ' The parent check runs when the parent code or the object type differs from the
                ' values held when the form loaded. It is passed the current code.
                If ObjectoPai <> CodPai.Tag Or CodTipoObjecto.Tag <> TObjecto Then Parque.VerificarPaiObjecto(CodObjecto.Text)

                ' CInt rounds the purchase reading before comparing it with the stored Double, so
                ' a reading of 12.4 against a stored 12 does not trigger an update. Non-numeric
                ' text skips the reading test, leaving only the date comparison.
                If DataCompra.DateValue <> LogObjOrigem.DatObjeto Or (IsNumeric(RegCompra.Text) AndAlso CInt(RegCompra.Text) <> LogObjOrigem.RegObjeto) Then ActualizarRegistoInicialObjecto()

                VerificarHistoricoUtilizacao()

                'Actualiza Listagem Objectos
                Dim NewListitem = CType(Principal.SelObjectos.LVParam, ListView).FindItemWithText(Objecto)
                ' The selection list is searched for the old code Objecto, because the list item
                ' still shows it. If no item is found, that list is left as is.
                If NewListitem IsNot Nothing Then
                    NewListitem.Text = CodObjecto.Text.Trim
                    NewListitem.SubItems(1).Text = DscObjecto.Text.Trim
                    ' The responsible column is blanked when no responsible code is chosen. The
                    ' owner column shows the cost centre or client text, following the same Tag
                    ' test used for FlgTipEnt.
                    NewListitem.SubItems(2).Text = If(CodResponsavel.Tag <> "", RegResponsavel.Texto, "")
                    NewListitem.SubItems(3).Text = If(CType(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                    ' Icon rules, repeated for the main list and both tree branches: an inactive
                    ' object is gray with image 11. Otherwise ObjectoInd and ObjectoManut choose 9
                    ' or 44 when ObjectoInd is False, and 10 or 45 when it is True. The higher
                    ' number of each pair is used when ObjectoManut is set.
                    If CBEstadoObjecto.Checked Then
                        NewListitem.ForeColor = Color.Gray
                        NewListitem.ImageIndex = 11
                    ElseIf Not ObjectoInd Then
                        NewListitem.ForeColor = SystemColors.WindowText
                        If ObjectoManut Then
                            NewListitem.ImageIndex = 44
                        Else
                            NewListitem.ImageIndex = 9
                        End If

                    Else
                        NewListitem.ForeColor = SystemColors.WindowText
                        If ObjectoManut Then
                            NewListitem.ImageIndex = 45
                        Else
                            NewListitem.ImageIndex = 10
                        End If
                    End If
                End If

                ' In list mode, the row at index Reg in the main ListView is rewritten in place.
                ' It is then selected, focused and scrolled into view, so Reg must still point at
                ' this object's row.
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    With Principal.ListView.Items.Item(Reg)
                        .Text = CodObjecto.Text.Trim
                        .SubItems(1).Text = DscObjecto.Text.Trim
                        .SubItems(2).Text = If(CodResponsavel.Tag <> "", RegResponsavel.Texto, "")
                        .SubItems(3).Text = If(CType(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                        If CBEstadoObjecto.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 11
                        ElseIf Not ObjectoInd Then
                            .ForeColor = SystemColors.WindowText
                            If ObjectoManut Then
                                .ImageIndex = 44
                            Else
                                .ImageIndex = 9
                            End If
                        Else
                            .ForeColor = SystemColors.WindowText
                            If ObjectoManut Then
                                .ImageIndex = 45
                            Else
                                .ImageIndex = 10
                            End If
                        End If
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    ' In tree mode with the parent unchanged, the existing Node is relabelled as
                    ' "code - description" in place. Its Tag is updated to the new code.
                    If ObjectoPai = CodPai.Tag Then
                        With Node
                            .Tag = CodObjecto.Text.Trim
                            .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                            If CBEstadoObjecto.Checked Then
                                .ForeColor = Color.Gray
                                .ImageIndex = 11 : .SelectedImageIndex = 11
                            ElseIf Not ObjectoInd Then
                                .ForeColor = SystemColors.WindowText
                                If ObjectoManut Then
                                    .ImageIndex = 44 : .SelectedImageIndex = 44
                                Else
                                    .ImageIndex = 9 : .SelectedImageIndex = 9
                                End If
                            Else
                                .ForeColor = SystemColors.WindowText
                                If ObjectoManut Then
                                    .ImageIndex = 45 : .SelectedImageIndex = 45
                                Else
                                    .ImageIndex = 10 : .SelectedImageIndex = 10
                                End If
                            End If
                        End With
                    Else
                        ' When the parent changed, the node is located again, starting from the
                        ' root, using the current code. It is detached, restyled, and then
                        ' re-added under the node found for the new parent code.
                        Node = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes.Item(0), CodObjecto.Text.Trim)
                        If Node IsNot Nothing Then
                            Principal.TVObj.SelectedNode = Node
                            ' The node is removed before it is re-added because a TreeNode already
                            ' in a tree cannot be added to another node's collection.
                            Principal.TVObj.SelectedNode.Remove()
                            Dim NodePai As TreeNode
                            With Node
                                .Tag = CodObjecto.Text.Trim
                                .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                                If CBEstadoObjecto.Checked Then
                                    .ForeColor = Color.Gray
                                    .ImageIndex = 11 : .SelectedImageIndex = 11
                                ElseIf Not ObjectoInd Then
                                    .ForeColor = SystemColors.WindowText
                                    If ObjectoManut Then
                                        .ImageIndex = 44 : .SelectedImageIndex = 44
                                    Else
                                        .ImageIndex = 9 : .SelectedImageIndex = 9
                                    End If
                                Else
                                    .ForeColor = SystemColors.WindowText
                                    If ObjectoManut Then
                                        .ImageIndex = 45 : .SelectedImageIndex = 45
                                    Else
                                        .ImageIndex = 10 : .SelectedImageIndex = 10
                                    End If
                                End If
                            End With
                            ' If no node matches the new parent code, the detached node is not
                            ' added back, so it stays out of the tree.
                            NodePai = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes.Item(0), CodPai.Tag)
                            If NodePai IsNot Nothing Then
                                Principal.TVObj.SelectedNode = NodePai
                                ' After the move, the moved node becomes the selection and is
                                ' expanded so it stays visible under its new parent.
                                Principal.TVObj.SelectedNode.Nodes.Add(Node)
                                Principal.TVObj.SelectedNode = Node
                                Principal.TVObj.SelectedNode.Expand()
                            End If
                        End If
                    End If
                End If

                ' RunWorkerAsync throws if the BackgroundWorker is already running, so the
                ' recalculation starts only when it is idle.
                If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                    Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                End If
                Return True
            End If
        End If

        ' This is reached when validation fails or the database update returns False.
        Return False
    End Function

#End Region

#End Region

End Class
