' Loads one equipment record, selected by the code in Objecto, from the Objectos table into the
' form's controls, and copies each loaded value into a new LogObjectos (LogObjOrigem) as the
' record's original state. Related codes are first placed in a control's Tag, and then the
' matching Carregar helper runs; Verificar helpers run after the fields they depend on are filled.
' A second query reads the highest A or F counter reading from Cadap, and stored notes are loaded
' last. Alterar stays False while the controls are filled and becomes True only when the whole
' load ends.
Imports ObsaRen
Imports ObsaRen.MyExtensions

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Cryptography
Imports GalteTra.Database

Partial Public Class RegEquipamento

#Region "Funções"

#Region "Leitura"


    ''' <summary>
    ''' Reads the record in three stages: the Objectos row, then the top Cadap reading, then the
    ''' notes. A missing row or a conversion error in one stage does not stop the later stages.
    ''' </summary>
    Public Sub LerObjecto()

        ' Qry, Ind and Valor are each reused in several sections. Ind holds, in turn, the quality
        ' index, the selected code number and the criticality index.
        Dim Qry As String = String.Empty
        Dim Ind As Integer = -1
        Dim Valor As String = String.Empty
        ' Stays False until the last line of the method, so the flag reads False the whole time
        ' the controls are being filled.
        Alterar = False

        ' Notas is emptied before loading, so notes from a previously shown object do not carry
        ' over. The ObsObjeto note and CarregarNotas add to the list later in this method.
        Notas.Clear()
        ' A fresh log object is created on every load. Fields not reached (no row found, or an
        ' exception partway through) keep the defaults of a new LogObjectos.
        LogObjOrigem = New LogObjectos()

        ' Columns are read by name, not by position, so their order in this list does not matter.
        ' Objecto goes through Funcoes.FixString before it is placed inside the quoted literal.
        Qry = "SELECT CodTipObj, NroSeqObj, CodObjeto, DscObjeto, IndObjeto, FlgManute, " +
              "CodPaiObj, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodLocObj, " +
              "CodFunCnr, DatFunCnr, CodForNcd, DatObjeto, RegObjeto, AnoVdaObj, InvMtoObj, " +
              "NomDeseno, NomDocmto, " +
              "CarObj01_, CarObj02_, CarObj03_, CarObj04_, CarObj05_, CarObj06_, " +
              "CarObj07_, CarObj08_, CarObj09_, CarObj10_, CarObj11_, CarObj12_, " +
              "CarObj13_, CarObj14_, CarObj15_, CarObj16_, CarObj17_, CarObj18_, " +
              "CarObj19_, CarObj20_, CarObj21_, CarObj22_, CarObj23_, CarObj24_, " +
              "CarObj25_, CarObj26_, CarObj27_, CarObj28_, CarObj29_, CarObj30_, " +
              "CarObj31_, CarObj32_, CarObj33_, CarObj34_, CarObj35_, CarObj36_, " +
              "CarObj37_, CarObj38_, CarObj39_, CarObj40_, " +
              "FlgIndTrq, FlgIndTfc, " +
              "ObjFunDia, ObjRegUnd, ObjRegPar, FlgCalcul, " +
              "FlgActivo, DatActivo, FlgMovObj, " +
              "CodConObj, " +
              "FlgGartia, DatGartia, RegGartia, CodGartia, ObsGartia, " +
              "FlgContto, DatIniCon, DatContto, CodContto, ObsContto, " +
              "CodQualde, ObjFrota_, ObjEime__, ObjFermta, CodEstObj, MatricObj, CodEime__, CodUsr01_, CodUsr02_, NroCodSel, CodCriade, CodFmlObj, CodCombus, CodCrtFro, CodViaVrd, " +
              "ObsObjeto " +
              "FROM Objectos " +
              "WHERE CodObjeto = '" & Funcoes.FixString(Objecto) & "'"

        ' The Using block disposes the returned data set when the first stage ends, even if an
        ' exception is thrown.
        Using BD = Funcoes.BDSelect(Qry)


            ' When there is no table or no row, the whole field block is skipped. The controls
            ' then keep whatever they showed before, and the log stays at its new defaults.
            If BD.Tables.Count <> 0 Then
                If BD.Tables(0).Rows.Count <> 0 Then
                    Dim BDrow As DataRow
                    BDrow = BD.Tables(0).Rows(0)

                    ' Any conversion failure below stops the remaining assignments and shows the
                    ' Erro dialog. Fields already assigned keep their new values, and the method
                    ' goes on to the Cadap query.
                    Try

                        '' CODIGO
                        CodTipoObjecto.Tag = If(BDrow.IsNull("CodTipObj"), "", BDrow("CodTipObj"))
                        ' TObjecto is set from the Tag before CarregarTipoObjecto runs, and the
                        ' log takes the same Tag value after the call.
                        TObjecto = CodTipoObjecto.Tag

                        ' Carregar Tipo de Objecto
                        CarregarTipoObjecto()

                        ' Alimentar o LOG com o Valor Original
                        LogObjOrigem.CodTipObj = CodTipoObjecto.Tag

                        ' NroSeqObj is copied to NSequencial and the log through the control's
                        ' text, so null becomes an empty string in all three.
                        CodEstrutura.Text = If(BDrow.IsNull("NroSeqObj"), "", BDrow("NroSeqObj"))
                        ' Nro Sequencia 
                        NSequencial = CodEstrutura.Text
                        LogObjOrigem.NroSeqObj = CodEstrutura.Text

                        CodObjecto.Text = If(BDrow.IsNull("CodObjeto"), "", BDrow("CodObjeto"))
                        LogObjOrigem.CodObjeto = CodObjecto.Text

                        DscObjecto.Text = If(BDrow.IsNull("DscObjeto"), "", BDrow("DscObjeto"))
                        LogObjOrigem.DscObjeto = DscObjecto.Text

                        ' A null flag is read as False for both the field and the log.
                        ObjectoInd = If(BDrow.IsNull("IndObjeto"), False, BDrow("IndObjeto"))
                        LogObjOrigem.IndObjeto = ObjectoInd

                        ObjectoManut = If(BDrow.IsNull("FlgManute"), False, BDrow("FlgManute"))
                        LogObjOrigem.FlgManute = ObjectoManut

                        ' The parent code is stored in the Tag before CarregarObjectoPai is
                        ' called. ObjectoPai and the log then read the Tag after that call
                        ' returns.
                        CodPai.Tag = If(BDrow.IsNull("CodPaiObj"), "", BDrow("CodPaiObj"))
                        CarregarObjectoPai()
                        ObjectoPai = CodPai.Tag
                        LogObjOrigem.CodPaiObj = CodPai.Tag

                        CodSistema.Tag = If(BDrow.IsNull("CodSistem"), "", BDrow("CodSistem"))
                        CarregarSistema()
                        LogObjOrigem.CodSistem = CodSistema.Tag


                        ' The entity type is compared case-insensitively. "I" or "i" selects cost
                        ' centre, and "E" or "e" selects client. Null, empty or any other letter
                        ' falls back to cost centre, so the log always records either "I" or "E".
                        Valor = If(BDrow.IsNull("FlgTipEnt"), "", BDrow("FlgTipEnt"))

                        If Valor.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                            LogObjOrigem.FlgTipEnt = "I"
                        ElseIf Valor.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                            LogObjOrigem.FlgTipEnt = "E"
                        Else
                            ' Valor Defauld
                            CenCusto.Tag = "CenCusto"
                            LogObjOrigem.FlgTipEnt = "I"
                        End If

                        ' Escolher o Campo Apropriado CenCusto/Cliente
                        VerificarOrigem()

                        ' Only one of the two codes is loaded. For example, with FlgTipEnt "E",
                        ' CodCliNte goes to RegCliente and the log stores "" for CodCenCst, even
                        ' if the row holds a cost centre value.
                        If CenCusto.Tag = "CenCusto" Then

                            RegCentroCusto.CodCenCusto = If(BDrow.IsNull("CodCenCst"), "", BDrow("CodCenCst"))
                            CarregarCentroCusto()
                            LogObjOrigem.CodCenCst = RegCentroCusto.CodCenCusto
                            LogObjOrigem.CodCliNte = ""

                        ElseIf CenCusto.Tag = "Cliente" Then

                            RegCliente.CodCliente = If(BDrow.IsNull("CodCliNte"), "", BDrow("CodCliNte"))
                            CarregarCliente()
                            LogObjOrigem.CodCenCst = ""
                            LogObjOrigem.CodCliNte = RegCliente.CodCliente

                        End If

                        CodLocal.Tag = If(BDrow.IsNull("CodLocObj"), "", BDrow("CodLocObj"))
                        CarregarLocalizacao()
                        LogObjOrigem.CodLocObj = CodLocal.Tag

                        CodResponsavel.Tag = If(BDrow.IsNull("CodFunCnr"), "", BDrow("CodFunCnr"))
                        CarregarResponsavel()
                        LogObjOrigem.CodFunCnr = CodResponsavel.Tag

                        ' One column feeds two controls: the date part uses
                        ' Propriedades.DateFormat and the time part uses "HH:mm". On null both are
                        ' blank, while the log stores DateTime.MinValue instead.
                        DataResponsavel.DateValue = If(BDrow.IsNull("DatFunCnr"), "", CDate(BDrow("DatFunCnr")).ToString(Propriedades.DateFormat))
                        HoraResponsavel.Text = If(BDrow.IsNull("DatFunCnr"), "", CDate(BDrow("DatFunCnr")).ToString("HH:mm"))
                        LogObjOrigem.DatFunCnr = If(BDrow.IsNull("DatFunCnr"), DateTime.MinValue, CDate(BDrow("DatFunCnr")))

                        CodFornecedor.Tag = If(BDrow.IsNull("CodForNcd"), "", BDrow("CodForNcd"))
                        CarregarFornecedor()
                        LogObjOrigem.CodForNcd = CodFornecedor.Tag

                        DataCompra.DateValue = If(BDrow.IsNull("DatObjeto"), "", CDate(BDrow("DatObjeto")).ToString(Propriedades.DateFormat))
                        LogObjOrigem.DatObjeto = If(BDrow.IsNull("DatObjeto"), DateTime.MinValue, CDate(BDrow("DatObjeto")))

                        ' CInt rounds a fractional value to an integer. The text shows "" when the
                        ' column is null, but the log gets 0.
                        RegCompra.Text = If(BDrow.IsNull("RegObjeto"), "", CInt(BDrow("RegObjeto")))
                        LogObjOrigem.RegObjeto = CInt(If(BDrow.IsNull("RegObjeto"), 0, BDrow("RegObjeto")))

                        ' Unlike the other numeric fields, a null life span shows "0" rather than
                        ' an empty box, because the numeric 0 is assigned to Text.
                        AnosVida.Text = If(BDrow.IsNull("AnoVdaObj"), 0, FormatarNumero(CInt(BDrow("AnoVdaObj"))))
                        LogObjOrigem.AnoVdaObj = If(BDrow.IsNull("AnoVdaObj"), 0, CInt(BDrow("AnoVdaObj")))
                        ' CalcularValorActual is called only after both the purchase value and the
                        ' life span have been filled, and before the log value is set.
                        ValorCompra.Text = If(BDrow.IsNull("InvMtoObj"), "", ToDecimal(CDbl(BDrow("InvMtoObj"))))
                        CalcularValorActual()
                        LogObjOrigem.InvmtoObj = If(BDrow.IsNull("InvMtoObj"), CDbl(0), CDbl(BDrow("InvMtoObj")))

                        ' Figura keeps the stored path as text whether or not the file exists.
                        Valor = If(BDrow.IsNull("NomDeseno"), "", BDrow("NomDeseno"))
                        Figura.Text = Valor


                        ' The image is shown only when the path points to an existing file.
                        ' Otherwise the log records "", even though Figura.Text still shows the
                        ' stored path. For example, a path to a deleted file leaves NomDeseno in
                        ' the log empty.
                        If System.IO.File.Exists(Valor) Then
                            Imagem.ImageLocation = Valor
                            PBImagem.ImageLocation = Valor
                            LogObjOrigem.NomDeseno = Valor
                        Else
                            ' Reset Imagem
                            If Not Imagem.Image Is Nothing Then
                                ' The previous bitmap is disposed before its location is cleared,
                                ' so the image left over from an earlier object is released.
                                Imagem.Image.Dispose()
                            End If
                            Imagem.ImageLocation = ""
                            If Not PBImagem.Image Is Nothing Then
                                PBImagem.Image.Dispose()
                            End If
                            PBImagem.ImageLocation = ""
                            LogObjOrigem.NomDeseno = ""
                        End If

                        Ficheiro.Text = If(BDrow.IsNull("NomDocmto"), "", BDrow("NomDocmto"))
                        LogObjOrigem.NomDocmto = If(BDrow.IsNull("NomDocmto"), "", BDrow("NomDocmto"))

                        '' Caracteristicas
                        Car01.Text = If(BDrow.IsNull("CarObj01_"), "", BDrow("CarObj01_"))
                        ' Each of the 40 characteristic columns is handled the same way: the text
                        ' box and the log both receive the column value, or "" when it is null.
                        LogObjOrigem.CarObj01_ = If(BDrow.IsNull("CarObj01_"), "", BDrow("CarObj01_"))
                        Car02.Text = If(BDrow.IsNull("CarObj02_"), "", BDrow("CarObj02_"))
                        LogObjOrigem.CarObj02_ = If(BDrow.IsNull("CarObj02_"), "", BDrow("CarObj02_"))
                        Car03.Text = If(BDrow.IsNull("CarObj03_"), "", BDrow("CarObj03_"))
                        LogObjOrigem.CarObj03_ = If(BDrow.IsNull("CarObj03_"), "", BDrow("CarObj03_"))
                        Car04.Text = If(BDrow.IsNull("CarObj04_"), "", BDrow("CarObj04_"))
                        LogObjOrigem.CarObj04_ = If(BDrow.IsNull("CarObj04_"), "", BDrow("CarObj04_"))
                        Car05.Text = If(BDrow.IsNull("CarObj05_"), "", BDrow("CarObj05_"))
                        LogObjOrigem.CarObj05_ = If(BDrow.IsNull("CarObj05_"), "", BDrow("CarObj05_"))
                        Car06.Text = If(BDrow.IsNull("CarObj06_"), "", BDrow("CarObj06_"))
                        LogObjOrigem.CarObj06_ = If(BDrow.IsNull("CarObj06_"), "", BDrow("CarObj06_"))
                        Car07.Text = If(BDrow.IsNull("CarObj07_"), "", BDrow("CarObj07_"))
                        LogObjOrigem.CarObj07_ = If(BDrow.IsNull("CarObj07_"), "", BDrow("CarObj07_"))
                        Car08.Text = If(BDrow.IsNull("CarObj08_"), "", BDrow("CarObj08_"))
                        LogObjOrigem.CarObj08_ = If(BDrow.IsNull("CarObj08_"), "", BDrow("CarObj08_"))
                        Car09.Text = If(BDrow.IsNull("CarObj09_"), "", BDrow("CarObj09_"))
                        LogObjOrigem.CarObj09_ = If(BDrow.IsNull("CarObj09_"), "", BDrow("CarObj09_"))
                        Car10.Text = If(BDrow.IsNull("CarObj10_"), "", BDrow("CarObj10_"))
                        LogObjOrigem.CarObj10_ = If(BDrow.IsNull("CarObj10_"), "", BDrow("CarObj10_"))
                        Car11.Text = If(BDrow.IsNull("CarObj11_"), "", BDrow("CarObj11_"))
                        LogObjOrigem.CarObj11_ = If(BDrow.IsNull("CarObj11_"), "", BDrow("CarObj11_"))
                        Car12.Text = If(BDrow.IsNull("CarObj12_"), "", BDrow("CarObj12_"))
                        LogObjOrigem.CarObj12_ = If(BDrow.IsNull("CarObj12_"), "", BDrow("CarObj12_"))
                        Car13.Text = If(BDrow.IsNull("CarObj13_"), "", BDrow("CarObj13_"))
                        LogObjOrigem.CarObj13_ = If(BDrow.IsNull("CarObj13_"), "", BDrow("CarObj13_"))
                        Car14.Text = If(BDrow.IsNull("CarObj14_"), "", BDrow("CarObj14_"))
                        LogObjOrigem.CarObj14_ = If(BDrow.IsNull("CarObj14_"), "", BDrow("CarObj14_"))
                        Car15.Text = If(BDrow.IsNull("CarObj15_"), "", BDrow("CarObj15_"))
                        LogObjOrigem.CarObj15_ = If(BDrow.IsNull("CarObj15_"), "", BDrow("CarObj15_"))
                        Car16.Text = If(BDrow.IsNull("CarObj16_"), "", BDrow("CarObj16_"))
                        LogObjOrigem.CarObj16_ = If(BDrow.IsNull("CarObj16_"), "", BDrow("CarObj16_"))
                        Car17.Text = If(BDrow.IsNull("CarObj17_"), "", BDrow("CarObj17_"))
                        LogObjOrigem.CarObj17_ = If(BDrow.IsNull("CarObj17_"), "", BDrow("CarObj17_"))
                        Car18.Text = If(BDrow.IsNull("CarObj18_"), "", BDrow("CarObj18_"))
                        LogObjOrigem.CarObj18_ = If(BDrow.IsNull("CarObj18_"), "", BDrow("CarObj18_"))
                        Car19.Text = If(BDrow.IsNull("CarObj19_"), "", BDrow("CarObj19_"))
                        LogObjOrigem.CarObj19_ = If(BDrow.IsNull("CarObj19_"), "", BDrow("CarObj19_"))
                        Car20.Text = If(BDrow.IsNull("CarObj20_"), "", BDrow("CarObj20_"))
                        LogObjOrigem.CarObj20_ = If(BDrow.IsNull("CarObj20_"), "", BDrow("CarObj20_"))
                        Car21.Text = If(BDrow.IsNull("CarObj21_"), "", BDrow("CarObj21_"))
                        LogObjOrigem.CarObj21_ = If(BDrow.IsNull("CarObj21_"), "", BDrow("CarObj21_"))
                        Car22.Text = If(BDrow.IsNull("CarObj22_"), "", BDrow("CarObj22_"))
                        LogObjOrigem.CarObj22_ = If(BDrow.IsNull("CarObj22_"), "", BDrow("CarObj22_"))
                        Car23.Text = If(BDrow.IsNull("CarObj23_"), "", BDrow("CarObj23_"))
                        LogObjOrigem.CarObj23_ = If(BDrow.IsNull("CarObj23_"), "", BDrow("CarObj23_"))
                        Car24.Text = If(BDrow.IsNull("CarObj24_"), "", BDrow("CarObj24_"))
                        LogObjOrigem.CarObj24_ = If(BDrow.IsNull("CarObj24_"), "", BDrow("CarObj24_"))
                        Car25.Text = If(BDrow.IsNull("CarObj25_"), "", BDrow("CarObj25_"))
                        LogObjOrigem.CarObj25_ = If(BDrow.IsNull("CarObj25_"), "", BDrow("CarObj25_"))
                        Car26.Text = If(BDrow.IsNull("CarObj26_"), "", BDrow("CarObj26_"))
                        LogObjOrigem.CarObj26_ = If(BDrow.IsNull("CarObj26_"), "", BDrow("CarObj26_"))
                        Car27.Text = If(BDrow.IsNull("CarObj27_"), "", BDrow("CarObj27_"))
                        LogObjOrigem.CarObj27_ = If(BDrow.IsNull("CarObj27_"), "", BDrow("CarObj27_"))
                        Car28.Text = If(BDrow.IsNull("CarObj28_"), "", BDrow("CarObj28_"))
                        LogObjOrigem.CarObj28_ = If(BDrow.IsNull("CarObj28_"), "", BDrow("CarObj28_"))
                        Car29.Text = If(BDrow.IsNull("CarObj29_"), "", BDrow("CarObj29_"))
                        LogObjOrigem.CarObj29_ = If(BDrow.IsNull("CarObj29_"), "", BDrow("CarObj29_"))
                        Car30.Text = If(BDrow.IsNull("CarObj30_"), "", BDrow("CarObj30_"))
                        LogObjOrigem.CarObj30_ = If(BDrow.IsNull("CarObj30_"), "", BDrow("CarObj30_"))
                        Car31.Text = If(BDrow.IsNull("CarObj31_"), "", BDrow("CarObj31_"))
                        LogObjOrigem.CarObj31_ = If(BDrow.IsNull("CarObj31_"), "", BDrow("CarObj31_"))
                        Car32.Text = If(BDrow.IsNull("CarObj32_"), "", BDrow("CarObj32_"))
                        LogObjOrigem.CarObj32_ = If(BDrow.IsNull("CarObj32_"), "", BDrow("CarObj32_"))
                        Car33.Text = If(BDrow.IsNull("CarObj33_"), "", BDrow("CarObj33_"))
                        LogObjOrigem.CarObj33_ = If(BDrow.IsNull("CarObj33_"), "", BDrow("CarObj33_"))
                        Car34.Text = If(BDrow.IsNull("CarObj34_"), "", BDrow("CarObj34_"))
                        LogObjOrigem.CarObj34_ = If(BDrow.IsNull("CarObj34_"), "", BDrow("CarObj34_"))
                        Car35.Text = If(BDrow.IsNull("CarObj35_"), "", BDrow("CarObj35_"))
                        LogObjOrigem.CarObj35_ = If(BDrow.IsNull("CarObj35_"), "", BDrow("CarObj35_"))
                        Car36.Text = If(BDrow.IsNull("CarObj36_"), "", BDrow("CarObj36_"))
                        LogObjOrigem.CarObj36_ = If(BDrow.IsNull("CarObj36_"), "", BDrow("CarObj36_"))
                        Car37.Text = If(BDrow.IsNull("CarObj37_"), "", BDrow("CarObj37_"))
                        LogObjOrigem.CarObj37_ = If(BDrow.IsNull("CarObj37_"), "", BDrow("CarObj37_"))
                        Car38.Text = If(BDrow.IsNull("CarObj38_"), "", BDrow("CarObj38_"))
                        LogObjOrigem.CarObj38_ = If(BDrow.IsNull("CarObj38_"), "", BDrow("CarObj38_"))
                        Car39.Text = If(BDrow.IsNull("CarObj39_"), "", BDrow("CarObj39_"))
                        LogObjOrigem.CarObj39_ = If(BDrow.IsNull("CarObj39_"), "", BDrow("CarObj39_"))
                        Car40.Text = If(BDrow.IsNull("CarObj40_"), "", BDrow("CarObj40_"))
                        LogObjOrigem.CarObj40_ = If(BDrow.IsNull("CarObj40_"), "", BDrow("CarObj40_"))
                        ' A null flag leaves the checkbox unchecked and logs False.
                        CBTRQ.Checked = If(BDrow.IsNull("FlgIndTrq"), False, BDrow("FlgIndTrq"))
                        LogObjOrigem.FlgIndTrq = If(BDrow.IsNull("FlgIndTrq"), False, BDrow("FlgIndTrq"))
                        CBTF.Checked = If(BDrow.IsNull("FlgIndTfc"), False, BDrow("FlgIndTfc"))
                        LogObjOrigem.FlgIndTfc = If(BDrow.IsNull("FlgIndTfc"), False, BDrow("FlgIndTfc"))

                        ' FMDBD keeps the raw value (0 when null), FMD.Text shows it formatted
                        ' through ToDecimal, and FMD.Tag keeps a copy of the text exactly as
                        ' loaded.
                        FMDBD = If(BDrow.IsNull("ObjFunDia"), 0, BDrow("ObjFunDia"))
                        FMD.Text = If(BDrow.IsNull("ObjFunDia"), "", ToDecimal(CDbl(BDrow("ObjFunDia"))))
                        FMD.Tag = FMD.Text
                        LogObjOrigem.ObjFunDia = If(BDrow.IsNull("ObjFunDia"), 0, BDrow("ObjFunDia"))

                        ' FindStringExact returns -1 when the stored unit is not in the list, so
                        ' an unknown unit leaves nothing selected, while the log still keeps the
                        ' raw string.
                        CBUnidade.SelectedIndex = If(BDrow.IsNull("ObjRegUnd"), -1, CBUnidade.FindStringExact(CStr(BDrow("ObjRegUnd"))))
                        LogObjOrigem.ObjRegUnd = If(BDrow.IsNull("ObjRegUnd"), "", BDrow("ObjRegUnd"))

                        ' The partial reading is not written to the log. If it is empty here, it
                        ' is later filled from the last Cadap reading.
                        RegParcial.Text = If(BDrow.IsNull("ObjRegPar"), "", FormatarNumero(CDbl(BDrow("ObjRegPar"))))

                        ' CalcRegBD keeps the stored flag apart from the checkbox, so a later
                        ' change to the checkbox does not alter it.
                        CalcRegBD = If(BDrow.IsNull("FlgCalcul"), False, CBool(BDrow("FlgCalcul")))
                        CBCalcRegistos.Checked = If(BDrow.IsNull("FlgCalcul"), False, CBool(BDrow("FlgCalcul")))
                        LogObjOrigem.FlgCalcul = If(BDrow.IsNull("FlgCalcul"), False, CBool(BDrow("FlgCalcul")))

                        CodObjContador.Tag = If(BDrow.IsNull("CodConObj"), "", BDrow("CodConObj"))
                        CarregarObjectoContador()
                        LogObjOrigem.CodConObj = CodObjContador.Tag

                        ' VerificarGarantia runs once the checkbox is set and before the warranty
                        ' date and reading are loaded.
                        CBGarantia.Checked = If(BDrow.IsNull("FlgGartia"), False, BDrow("FlgGartia"))
                        VerificarGarantia()
                        LogObjOrigem.FlgGartia = If(BDrow.IsNull("FlgGartia"), False, BDrow("FlgGartia"))

                        DataGarantia.DateValue = If(BDrow.IsNull("DatGartia"), "", CDate(BDrow("DatGartia")).ToString(Propriedades.DateFormat))
                        LogObjOrigem.DatGartia = If(BDrow.IsNull("DatGartia"), DateTime.MinValue, CDate(BDrow("DatGartia")))

                        RegGarantia.Text = If(BDrow.IsNull("RegGartia"), "", BDrow("RegGartia"))
                        ' VerificarDataGarantia runs only after both the warranty date and the
                        ' warranty reading are in place. A null reading is logged as 0 but shown
                        ' as "".
                        VerificarDataGarantia()
                        LogObjOrigem.RegGartia = If(BDrow.IsNull("RegGartia"), 0, BDrow("RegGartia"))

                        CodFornecedorGarantia.Tag = If(BDrow.IsNull("CodGartia"), "", BDrow("CodGartia"))

                        CarregarFornecedorGarantia()
                        LogObjOrigem.CodGartia = CodFornecedorGarantia.Tag

                        ObsGarantia.Text = If(BDrow.IsNull("ObsGartia"), "", BDrow("ObsGartia"))
                        LogObjOrigem.ObsGartia = ObsGarantia.Text

                        CBContrato.Checked = If(BDrow.IsNull("FlgContto"), False, BDrow("FlgContto"))
                        ' VerificarManutencao follows the contract checkbox, in the same way as
                        ' the warranty section above.
                        VerificarManutencao()
                        LogObjOrigem.FlgContto = If(BDrow.IsNull("FlgContto"), False, BDrow("FlgContto"))

                        DataContrato.DateValue = If(BDrow.IsNull("DatIniCon"), "", CDate(BDrow("DatIniCon")).ToString(Propriedades.DateFormat))
                        LogObjOrigem.DatIniCon = If(BDrow.IsNull("DatIniCon"), DateTime.MinValue, CDate(BDrow("DatIniCon")))

                        DataValidadeContrato.DateValue = If(BDrow.IsNull("DatContto"), "", CDate(BDrow("DatContto")).ToString(Propriedades.DateFormat))
                        ' VerificarDataManutencao is called only after both the start date and the
                        ' expiry date have been filled.
                        VerificarDataManutencao()
                        LogObjOrigem.DatContto = If(BDrow.IsNull("DatContto"), DateTime.MinValue, CDate(BDrow("DatContto")))

                        CodFornecedorManutencao.Tag = If(BDrow.IsNull("CodContto"), "", BDrow("CodContto"))
                        CarregarFornecedorManutencao()
                        LogObjOrigem.CodContto = CodFornecedorManutencao.Tag

                        ObsManutencao.Text = If(BDrow.IsNull("ObsContto"), "", BDrow("ObsContto"))
                        LogObjOrigem.ObsContto = ObsManutencao.Text

                        ' Only a numeric value from 1 to 4 is kept as the quality index. Null,
                        ' text or an out-of-range value gives 0. For example, "3" selects index 3
                        ' and "7" selects index 0. The log stores the index as a string.
                        Ind = 0
                        If Not BDrow.IsNull("CodQualde") Then
                            If IsNumeric(BDrow("CodQualde")) Then
                                If (CInt(BDrow("CodQualde")) >= 1) And (CInt(BDrow("CodQualde")) <= 4) Then
                                    Ind = CInt(BDrow("CodQualde"))
                                End If
                            End If
                        End If

                        CBEstadoCalibracao.SelectedIndex = Ind
                        LogObjOrigem.CodQualde = CStr(Ind)

                        ' The fleet, equipment-kind and tool flags are logged from the checkbox
                        ' state, so null is logged as False.
                        CBViatura.Checked = If(BDrow.IsNull("ObjFrota_"), False, BDrow("ObjFrota_"))
                        LogObjOrigem.ObjFrota_ = CBViatura.Checked

                        CBDMM.Checked = If(BDrow.IsNull("ObjEime__"), False, BDrow("ObjEime__"))
                        LogObjOrigem.ObjEime__ = CBDMM.Checked

                        CBFerramenta.Checked = If(BDrow.IsNull("ObjFermta"), False, BDrow("ObjFermta"))
                        LogObjOrigem.ObjFermta = CBFerramenta.Checked

                        ' Alterar Label
                        VerificarTipoObjecto()

                        ' When CodEstObj is null and the type code is known, the displayed code is
                        ' built as type, a hyphen, then the sequence number. For example, type
                        ' "BOM" with sequence "12" gives "BOM-12". The log still stores "", and
                        ' with no type code the text box keeps its previous contents.
                        If Not BDrow.IsNull("CodEstObj") Then
                            CodObjecto01.Text = BDrow("CodEstObj")
                        Else
                            If CodTipoObjecto.Tag <> "" Then
                                CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text
                            End If
                        End If
                        LogObjOrigem.CodEstObj = If(BDrow.IsNull("CodEstObj"), "", BDrow("CodEstObj"))

                        CodObjecto02.Text = If(BDrow.IsNull("MatricObj"), "", BDrow("MatricObj"))
                        LogObjOrigem.MatricObj = CodObjecto02.Text

                        CodObjecto03.Text = If(BDrow.IsNull("CodEime__"), "", BDrow("CodEime__"))
                        LogObjOrigem.CodEime__ = CodObjecto03.Text

                        CodObjecto04.Text = If(BDrow.IsNull("CodUsr01_"), "", BDrow("CodUsr01_"))
                        LogObjOrigem.CodUsr01_ = CodObjecto04.Text

                        CodObjecto05.Text = If(BDrow.IsNull("CodUsr02_"), "", BDrow("CodUsr02_"))
                        LogObjOrigem.CodUsr02_ = CodObjecto05.Text

                        ' A null selector defaults to 1, and any value outside 1 to 5 is also
                        ' forced to 1. Exactly one radio button is therefore checked, and the
                        ' logged value is always between 1 and 5.
                        Ind = If(BDrow.IsNull("NroCodSel"), 1, BDrow("NroCodSel"))
                        If Ind < 1 Or Ind > 5 Then
                            Ind = 1
                        End If
                        ' Escolher o Radio
                        If Ind = 1 Then
                            RBCod01.Checked = True
                        ElseIf Ind = 2 Then
                            RBCod02.Checked = True
                        ElseIf Ind = 3 Then
                            RBCod03.Checked = True
                        ElseIf Ind = 4 Then
                            RBCod04.Checked = True
                        ElseIf Ind = 5 Then
                            RBCod05.Checked = True
                        End If
                        LogObjOrigem.NroCodSel = Ind


                        ' The checkbox is the inverse of FlgActivo: it is checked when the stored
                        ' flag is False. With a null flag the box is unchecked, and the log
                        ' assumes active (True). The Tag keeps the checkbox state as loaded.
                        CBEstadoObjecto.Checked = If(BDrow.IsNull("FlgActivo"), False, Not CBool(BDrow("FlgActivo")))
                        CBEstadoObjecto.Tag = CBEstadoObjecto.Checked
                        VerificarEstadoObjecto()
                        ' On null the log records True, which matches the unchecked box set two
                        ' lines above.
                        LogObjOrigem.FlgActivo = If(BDrow.IsNull("FlgActivo"), True, CBool(BDrow("FlgActivo")))

                        DataEstadoObjecto.DateValue = If(BDrow.IsNull("DatActivo"), "", CDate(BDrow("DatActivo")).ToString(Propriedades.DateFormat))
                        LogObjOrigem.DatActivo = If(BDrow.IsNull("DatActivo"), DateTime.MinValue, CDate(BDrow("DatActivo")))


                        ' A null criticality defaults to 2, and any value outside 0 to 3 is also
                        ' reset to 2. For example, a stored 5 selects index 2, which is also the
                        ' value logged.
                        Ind = If(BDrow.IsNull("CodCriade"), 2, BDrow("CodCriade"))
                        If Ind < 0 Or Ind > 3 Then
                            Ind = 2
                        End If
                        CBCriticidade.SelectedIndex = Ind
                        LogObjOrigem.CodCriade = Ind

                        ' Indicador de Historico de Utilização do Obreto obs.. 
                        CBHistUtilizacao.Checked = If(BDrow.IsNull("FlgMovObj"), True, CBool(BDrow("FlgMovObj")))
                        ' The log copies the checkbox, so a null column is logged as True,
                        ' matching the default used for the box.
                        LogObjOrigem.FlgMovObj = CBHistUtilizacao.Checked

                        ' As with the other related codes, the family and fuel codes go into the
                        ' Tag before their Carregar helper runs, and the log reads the Tag
                        ' afterwards.
                        CodFamilia.Tag = If(BDrow.IsNull("CodFmlObj"), "", BDrow("CodFmlObj"))
                        CarregarFamilia()
                        LogObjOrigem.CodFmlObj = CodFamilia.Tag

                        CodCombustivel.Tag = If(BDrow.IsNull("CodCombus"), "", BDrow("CodCombus"))
                        CarregarCombustivel()
                        LogObjOrigem.CodCombus = CodCombustivel.Tag

                        CartaoFrota.Text = If(BDrow.IsNull("CodCrtFro"), "", BDrow("CodCrtFro"))
                        LogObjOrigem.CodCrtFro = CartaoFrota.Text

                        ViaVerde.Text = If(BDrow.IsNull("CodViaVrd"), "", BDrow("CodViaVrd"))
                        LogObjOrigem.CodViaVrd = ViaVerde.Text


                        ' A non-empty ObsObjeto text becomes an in-memory note with internal code
                        ' -1. It is dated from DatObjeto when that column is present and is
                        ' attributed to RegResponsavel as it stands after CarregarResponsavel.
                        ' RegAlterado is set True whenever this note is added.
                        If Not BDrow.IsNull("ObsObjeto") Then
                            If BDrow("ObsObjeto") <> "" Then
                                Dim aux As New Nota
                                aux.CodIntNota = -1
                                If Not BDrow.IsNull("DatObjeto") Then
                                    aux.DataNota = CDate(BDrow("DatObjeto"))
                                End If
                                aux.CodFuncionario = RegResponsavel.CodFuncionario
                                aux.TxtNota = BDrow("ObsObjeto")
                                Notas.Add(aux)
                                RegAlterado = True
                            End If
                        End If
                        ' The log keeps the raw observation text, whether or not a note was
                        ' created from it.
                        LogObjOrigem.ObsObjeto = If(BDrow.IsNull("ObsObjeto"), "", BDrow("ObsObjeto"))

                        ' The row reference is released once every field has been copied.
                        BDrow = Nothing

                    Catch ex As Exception
                        ' The error dialog is modal and shows only the exception message. Loading
                        ' then continues after the Try block.
                        Dim ms As New Erro
                        ms.Produto = Principal.Produto
                        ms.CodErro.Text = ex.Message
                        ms.ShowDialog()
                    End Try
                End If
            End If
            ' The data set's contents are cleared before Using disposes it.
            BD.Clear()

        End Using

        ' Ultimo Registo
        DataUltRegisto.Text = ""
        ' Both last-reading fields are cleared first, so an object with no matching Cadap row
        ' shows blanks rather than the values of the previous object.
        UltRegisto.Text = ""

        ' TOP 1 with ORDER BY ObjRegAtu DESC picks the highest reading among the A and F entries
        ' for this object. This is not necessarily the most recent date.
        Qry = "SELECT TOP 1 DatAptReg, ObjRegAtu " & _
              "FROM Cadap " & _
              "WHERE CodObjeto = '" & Funcoes.FixString(Objecto) & "'" & _
              "AND (CodTipReg = 'A' OR CodTipReg = 'F') " & _
              "ORDER BY ObjRegAtu DESC"

        Using BD = Funcoes.BDSelect(Qry)

            If BD.Tables.Count <> 0 Then
                If BD.Tables(0).Rows.Count <> 0 Then
                    Dim BDrow As DataRow
                    BDrow = BD.Tables(0).Rows(0)

                    Try

                        ' The Tag holds the reading date as a DateTime, or DateTime.MinValue when
                        ' it is null, while the Text holds the formatted date.
                        DataUltRegisto.Tag = If(BDrow.IsNull("DatAptReg"), DateTime.MinValue, CDate(BDrow("DatAptReg")))
                        DataUltRegisto.Text = If(BDrow.IsNull("DatAptReg"), "", CDate(BDrow("DatAptReg")).ToString(Propriedades.DateFormat))
                        UltRegisto.Text = If(BDrow.IsNull("ObjRegAtu"), "", FormatarNumero(CDbl(BDrow("ObjRegAtu"))))

                        ' When the Objectos row gave no partial reading, it falls back to the
                        ' formatted last reading. For example, an empty RegParcial with a last
                        ' reading of 1500 takes the text of 1500 as formatted by FormatarNumero.
                        If RegParcial.Text = String.Empty Then
                            RegParcial.Text = UltRegisto.Text
                        End If
                        ' The row reference is released after the reading fields are set.
                        BDrow = Nothing

                    Catch ex As Exception
                        ' The reading query uses the same modal error dialog as the first stage.
                        Dim ms As New Erro
                        ms.Produto = Principal.Produto
                        ms.CodErro.Text = ex.Message
                        ms.ShowDialog()
                    End Try
                End If
            End If
            ' The data set's contents are cleared before Using disposes it.
            BD.Clear()

        End Using


        ' Dados a Ler de Outros Registos
        CarregarNotas()

        ' Set only after CarregarNotas has run, so every stage of the load, including a stage that
        ' failed and showed an error, ends with Alterar True.
        Alterar = True


    End Sub

#End Region


#End Region

End Class
