' Loads one asset record, chosen by the asset code held in the member Objecto, into the edit form,
' and keeps a copy of the values as loaded in a new LogObjectos held in LogObjOrigem. LerObjecto
' reads the single row from Objectos and copies each column into its control. A null becomes empty
' text, False, 0 or a per-field default. Right after a control is set, the method calls the
' Carregar or Verificar helper that goes with it, then copies the value into LogObjOrigem. It then
' reads the highest counter reading from Cadap into the last-reading fields, calls CarregarNotas,
' and only at the very end sets Alterar back to True. An exception inside either read shows the
' Erro dialog and ends that read early, but the method still goes on to the next stage.
Imports ObsaRen
Imports ObsaRen.Comum
Imports ObsaRen.Validação
Imports ObsaRen.Définições
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class RegObjecto

    ''' <summary>
    ''' Takes no arguments: the asset code comes from the member Objecto, which must be set before
    ''' the call. Alterar stays False from the first statement until the last, so anything that
    ''' reads it during the fill sees False. Only exceptions raised inside the two Try blocks are
    ''' caught. One raised elsewhere leaves the method before Alterar is set back to True.
    ''' </summary>
    Sub LerObjecto()
        ' Var
        Dim _Mem As String = String.Empty
        ' iPrb is reused in turn for the quality code, the dominant-code choice and the
        ' criticality. Each use assigns it first, so the -1 start value is never read.
        Dim iPrb As Integer = -1
        ' StrPic is reused: first for the FlgTipEnt letter, then for the picture path.
        Dim StrPic As String = String.Empty

        ' Valores iniciais
        Alterar = False
        ' Notas is emptied before any read, so notes from an asset shown earlier do not carry
        ' over. The only entry added directly in this method is the one built from ObsObjeto, and
        ' CarregarNotas runs after that, at the end.
        Notas.Clear()

        ' A new LogObjectos is created on every call, so the log holds only values from this read.
        ' Any log field the fill does not reach before an error keeps the default LogObjectos
        ' gives it.
        LogObjOrigem = New LogObjectos()

        ' Objecto
        _Mem = "SELECT CodTipObj, NroSeqObj, CodObjeto, DscObjeto, IndObjeto, FlgManute, CodPaiObj, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodLocObj, CodFunCnr, DatFunCnr, CodForNcd, DatObjeto, RegObjeto, AnoVdaObj, InvMtoObj, NomDeseno, NomDocmto, " &
                "CarObj01_, CarObj02_, CarObj03_, CarObj04_, CarObj05_, CarObj06_, CarObj07_, CarObj08_, CarObj09_, CarObj10_, CarObj11_, CarObj12_, CarObj13_, CarObj14_, CarObj15_, " &
                "CarObj16_, CarObj17_, CarObj18_, CarObj19_, CarObj20_, CarObj21_, CarObj22_, CarObj23_, CarObj24_, CarObj25_, CarObj26_, CarObj27_, CarObj28_, CarObj29_, CarObj30_, " &
                "CarObj31_, CarObj32_, CarObj33_, CarObj34_, CarObj35_, CarObj36_, CarObj37_, CarObj38_, CarObj39_, CarObj40_, " &
                "FlgIndTrq, FlgIndTfc, ObjFunDia, ObjRegUnd, ObjRegPar, FlgCalcul, FlgActivo, DatActivo, FlgMovObj, CodConObj, FlgGartia, DatGartia, RegGartia, CodGartia, ObsGartia, FlgContto, DatIniCon, DatContto, CodContto, ObsContto, CodQualde, ObjFrota_, ObjEime__, ObjFermta, " &
                "CodEstObj, MatricObj, CodEime__, CodUsr01_, CodUsr02_, NroCodSel, CodCriade, CodFmlObj, CodCombus, CodCrtFro, CodViaVrd, ObsObjeto " &
                "FROM Objectos " &
                "WHERE CodObjeto = '" & Funções.FixString(Objecto) & "' "

        ' Inside this block the name Objecto means the DataSet, not the asset code, so the code
        ' must be read before the block opens. Every column read through DRow(...) below must be in
        ' the SELECT list above. A column missing from the list throws, and the Catch then stops
        ' the fill at that field.
        Using Objecto As DataSet = Funções.BDSelect(_Mem)
            ' Only the first row is used. When the query returns no table or no row, none of the
            ' controls or log fields below is touched. The form keeps whatever it showed before,
            ' and the method goes straight on to the counter-reading query.
            If Objecto.Tables.Count() <> 0 AndAlso Objecto.Tables(0).Rows.Count() <> 0 Then
                ' Every conversion below can throw on an unexpected value: CDate, CInt, CDbl,
                ' CBool and the implicit ones from Object. The Catch then ends the fill at that
                ' point and leaves every later control as it was.
                Try
                    Dim DRow As DataRow = Objecto.Tables(0).Rows(0)

                    ' -------------------------------------------------------------------------------
                    ' GERAL
                    ' -------------------------------------------------------------------------------
                    ' __________________________________________________________________
                    'Tipo
                    CodTipoObjecto.Tag = If(Not DRow.IsNull("CodTipObj"), DRow("CodTipObj"), "")
                    ' TObjecto takes the type code from the Tag before CarregarTipoObjecto runs,
                    ' so both hold the same code when that helper is called. A null column gives
                    ' an empty code.
                    TObjecto = CodTipoObjecto.Tag
                    CarregarTipoObjecto()
                    ' The log copies the Tag after the helper has run, so if the helper changed
                    ' the Tag the log gets the changed value. The same Tag, helper, log order is
                    ' used for the other lookup codes below.
                    LogObjOrigem.CodTipObj = CodTipoObjecto.Tag

                    ' __________________________________________________________________
                    'Estrutura
                    CodEstrutura.Text = If(Not DRow.IsNull("NroSeqObj"), DRow("NroSeqObj"), "")
                    ' NSequencial copies the text form of NroSeqObj, with an empty string for a
                    ' null. CodEstrutura.Text is combined with the type code further down to build
                    ' the automatic structure code.
                    NSequencial = CodEstrutura.Text
                    LogObjOrigem.NroSeqObj = CodEstrutura.Text

                    ' __________________________________________________________________
                    'Número
                    CodObjecto.Text = If(Not DRow.IsNull("CodObjeto"), DRow("CodObjeto"), "")
                    LogObjOrigem.CodObjeto = CodObjecto.Text

                    ' __________________________________________________________________
                    'Descrição
                    DscObjecto.Text = If(Not DRow.IsNull("DscObjeto"), DRow("DscObjeto"), "")
                    LogObjOrigem.DscObjeto = DscObjecto.Text

                    ' __________________________________________________________________
                    'Índica que é um sistema de objectos
                    ObjectoInd = If(Not DRow.IsNull("IndObjeto"), DRow("IndObjeto"), False)
                    ' IndObjeto here, and FlgManute below, default to False when null. The log
                    ' copies the member rather than reading the column again.
                    LogObjOrigem.IndObjeto = ObjectoInd

                    ' __________________________________________________________________
                    'Índica que é um sub-objecto
                    ObjectoManut = If(Not DRow.IsNull("FlgManute"), DRow("FlgManute"), False)
                    LogObjOrigem.FlgManute = ObjectoManut

                    ' __________________________________________________________________
                    'Objecto Pai
                    CodPai.Tag = If(Not DRow.IsNull("CodPaiObj"), DRow("CodPaiObj"), "")
                    ' CarregarObjectoPai runs before ObjectoPai is assigned, the reverse of the
                    ' type block, where TObjecto is set before its helper.
                    CarregarObjectoPai()
                    ' ObjectoPai and the log both read the Tag after the helper, so they see any
                    ' change the helper made to it.
                    ObjectoPai = CodPai.Tag
                    LogObjOrigem.CodPaiObj = CodPai.Tag

                    ' __________________________________________________________________
                    'Sistema
                    CodSistema.Tag = If(Not DRow.IsNull("CodSistem"), DRow("CodSistem"), "")
                    CarregarSistema()
                    LogObjOrigem.CodSistem = CodSistema.Tag

                    ' __________________________________________________________________
                    'I-Interno
                    'E-Cliente

                    StrPic = If(Not DRow.IsNull("FlgTipEnt"), DRow("FlgTipEnt"), "")
                    ' The letter is compared after ToUpper, so 'e' and 'E' both select the client
                    ' path. Any other value falls to the Else and is treated as internal,
                    ' including a null that became an empty string. The log then records 'I'
                    ' whatever the column held.
                    If StrPic.ToUpper = "I" Then
                        CenCusto.Tag = "CenCusto"
                        LogObjOrigem.FlgTipEnt = "I"
                    ElseIf StrPic.ToUpper = "E" Then
                        CenCusto.Tag = "Cliente"
                        LogObjOrigem.FlgTipEnt = "E"
                    Else
                        CenCusto.Tag = "CenCusto"
                        LogObjOrigem.FlgTipEnt = "I"
                    End If
                    ' VerificarOrigem runs once CenCusto.Tag holds 'CenCusto' or 'Cliente', and
                    ' before the matching code is loaded below.
                    VerificarOrigem()

                    ' __________________________________________________________________
                    'I-Interno
                    If CenCusto.Tag = "CenCusto" Then
                        ' Only the column that matches the origin is read, and the other code is
                        ' logged as empty whatever the row holds. For example, an internal asset
                        ' with a leftover CodCliNte still logs CodCliNte as ''. The code is placed
                        ' in RegCentroCusto before CarregarCentroCusto is called.
                        RegCentroCusto.CodCenCusto = If(Not DRow.IsNull("CodCenCst"), DRow("CodCenCst"), "")
                        CarregarCentroCusto()
                        LogObjOrigem.CodCenCst = RegCentroCusto.CodCenCusto
                        LogObjOrigem.CodCliNte = ""

                        'E-Cliente
                    ElseIf CenCusto.Tag = "Cliente" Then
                        ' Client path: RegCliente.CodCliente is set before CarregarCliente, and
                        ' CodCenCst is logged as empty.
                        RegCliente.CodCliente = If(Not DRow.IsNull("CodCliNte"), DRow("CodCliNte"), "")
                        CarregarCliente()
                        LogObjOrigem.CodCenCst = ""
                        LogObjOrigem.CodCliNte = RegCliente.CodCliente

                    End If

                    ' __________________________________________________________________
                    ' Localização
                    CodLocal.Tag = If(Not DRow.IsNull("CodLocObj"), DRow("CodLocObj"), "")
                    CarregarLocalizacao()
                    LogObjOrigem.CodLocObj = CodLocal.Tag

                    ' __________________________________________________________________
                    ' Responsável
                    CodResponsável.Tag = If(Not DRow.IsNull("CodFunCnr"), DRow("CodFunCnr"), "")
                    ' The note built from ObsObjeto near the end reads
                    ' RegResponsável.CodFuncionario, and it does so after this call has run.
                    CarregarResponsável()
                    LogObjOrigem.CodFunCnr = CodResponsável.Tag

                    ' __________________________________________________________________
                    ' Data Identificação
                    DataResponsável.DateValue = If(Not DRow.IsNull("DatFunCnr"), CDate(DRow("DatFunCnr")).ToString(Propriedades.DateFormat), "")
                    ' The one DatFunCnr column feeds two controls. The date part goes through
                    ' Propriedades.DateFormat and the time part is shown as 24-hour HH:mm, so a
                    ' value at five past two in the afternoon shows 14:05. The log keeps the whole
                    ' value.
                    HoraResponsável.Text = If(Not DRow.IsNull("DatFunCnr"), CDate(DRow("DatFunCnr")).ToString("HH:mm"), "")
                    LogObjOrigem.DatFunCnr = If(Not DRow.IsNull("DatFunCnr"), CDate(DRow("DatFunCnr")), Nothing)

                    ' __________________________________________________________________
                    ' Fornecedor
                    CodFornecedor.Tag = If(Not DRow.IsNull("CodForNcd"), DRow("CodForNcd"), "")
                    CarregarFornecedor()
                    LogObjOrigem.CodForNcd = CodFornecedor.Tag

                    ' __________________________________________________________________
                    ' Data de Compra
                    DataCompra.DateValue = If(Not DRow.IsNull("DatObjeto"), CDate(DRow("DatObjeto")).ToString(Propriedades.DateFormat), "")
                    ' The purchase date is shown as formatted text and logged as a value. The same
                    ' DatObjeto column also dates the note built from ObsObjeto.
                    LogObjOrigem.DatObjeto = If(Not DRow.IsNull("DatObjeto"), CDate(DRow("DatObjeto")), Nothing)

                    ' __________________________________________________________________
                    ' Conta-Registos da Compra
                    RegCompra.Text = If(Not DRow.IsNull("RegObjeto"), CInt(DRow("RegObjeto")), "")
                    ' The text box shows an empty string for a null count while the log stores 0.
                    ' A null and a stored 0 therefore log the same but display differently.
                    LogObjOrigem.RegObjeto = CInt(If(Not DRow.IsNull("RegObjeto"), CInt(DRow("RegObjeto")), 0))

                    ' __________________________________________________________________
                    ' "Anos Vida"
                    AnosVida.Text = If(Not DRow.IsNull("AnoVdaObj"), FormatarNumero(CInt(DRow("AnoVdaObj"))), 0)
                    ' Unlike the purchase count, a null life span shows 0 in AnosVida. A present
                    ' value goes through CInt before FormatarNumero.
                    LogObjOrigem.AnoVdaObj = CInt(If(Not DRow.IsNull("AnoVdaObj"), CInt(DRow("AnoVdaObj")), 0))


                    ' __________________________________________________________________
                    ' Valor Investimento
                    ValorCompra.Text = If(Not DRow.IsNull("InvMtoObj"), CDbl(DRow("InvMtoObj")).ToDecimal(), "")
                    ' CalcularValorActual is called once ValorCompra, the purchase date and the
                    ' life span above it all hold this asset's values.
                    CalcularValorActual()
                    ' A null investment is logged as 0 but displayed as empty.
                    LogObjOrigem.InvmtoObj = If(Not DRow.IsNull("InvMtoObj"), CDbl(DRow("InvMtoObj")), 0)

                    ' __________________________________________________________________
                    ' Figura
                    StrPic = If(Not DRow.IsNull("NomDeseno"), DRow("NomDeseno"), "")
                    ' Figura always shows the stored path, but the picture is loaded and the path
                    ' logged only when File.Exists finds the file. A path to a file that is gone
                    ' shows in Figura, leaves the picture blank and logs ''. An empty path also
                    ' fails File.Exists.
                    Figura.Text = StrPic
                    If File.Exists(StrPic) Then
                        Imagem.ImageLocation = StrPic
                        LogObjOrigem.NomDeseno = StrPic
                    Else
                        Imagem.ImageLocation = ""
                        LogObjOrigem.NomDeseno = ""
                    End If

                    ' __________________________________________________________________
                    ' Desenho
                    Ficheiro.Text = If(Not DRow.IsNull("NomDocmto"), DRow("NomDocmto"), "")
                    ' The document name is copied as stored, with no file check, unlike the
                    ' picture above.
                    LogObjOrigem.NomDocmto = If(Not DRow.IsNull("NomDocmto"), DRow("NomDocmto"), "")

                    ' -------------------------------------------------------------------------------
                    ' CARACTERISTICAS
                    ' -------------------------------------------------------------------------------


                    ' __________________________________________________________________
                    ' Caracteristica 01
                    Car01.Text = If(Not DRow.IsNull("CarObj01_"), DRow("CarObj01_"), "")
                    ' Each of the forty characteristics, CarObj01_ to CarObj40_, follows this
                    ' pair. The text box gets the column, or '' for a null, and the log reads the
                    ' column from the row again rather than from the text box.
                    LogObjOrigem.CarObj01_ = If(Not DRow.IsNull("CarObj01_"), DRow("CarObj01_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 02
                    Car02.Text = If(Not DRow.IsNull("CarObj02_"), DRow("CarObj02_"), "")
                    LogObjOrigem.CarObj02_ = If(Not DRow.IsNull("CarObj02_"), DRow("CarObj02_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 03
                    Car03.Text = If(Not DRow.IsNull("CarObj03_"), DRow("CarObj03_"), "")
                    LogObjOrigem.CarObj03_ = If(Not DRow.IsNull("CarObj03_"), DRow("CarObj03_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 04
                    Car04.Text = If(Not DRow.IsNull("CarObj04_"), DRow("CarObj04_"), "")
                    LogObjOrigem.CarObj04_ = If(Not DRow.IsNull("CarObj04_"), DRow("CarObj04_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 05
                    Car05.Text = If(Not DRow.IsNull("CarObj05_"), DRow("CarObj05_"), "")
                    LogObjOrigem.CarObj05_ = If(Not DRow.IsNull("CarObj05_"), DRow("CarObj05_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 06
                    Car06.Text = If(Not DRow.IsNull("CarObj06_"), DRow("CarObj06_"), "")
                    LogObjOrigem.CarObj06_ = If(Not DRow.IsNull("CarObj06_"), DRow("CarObj06_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 07
                    Car07.Text = If(Not DRow.IsNull("CarObj07_"), DRow("CarObj07_"), "")
                    LogObjOrigem.CarObj07_ = If(Not DRow.IsNull("CarObj07_"), DRow("CarObj07_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 08
                    Car08.Text = If(Not DRow.IsNull("CarObj08_"), DRow("CarObj08_"), "")
                    LogObjOrigem.CarObj08_ = If(Not DRow.IsNull("CarObj08_"), DRow("CarObj08_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 09
                    Car09.Text = If(Not DRow.IsNull("CarObj09_"), DRow("CarObj09_"), "")
                    LogObjOrigem.CarObj09_ = If(Not DRow.IsNull("CarObj09_"), DRow("CarObj09_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 10
                    Car10.Text = If(Not DRow.IsNull("CarObj10_"), DRow("CarObj10_"), "")
                    LogObjOrigem.CarObj10_ = If(Not DRow.IsNull("CarObj10_"), DRow("CarObj10_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 11
                    Car11.Text = If(Not DRow.IsNull("CarObj11_"), DRow("CarObj11_"), "")
                    LogObjOrigem.CarObj11_ = If(Not DRow.IsNull("CarObj11_"), DRow("CarObj11_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 12
                    Car12.Text = If(Not DRow.IsNull("CarObj12_"), DRow("CarObj12_"), "")
                    LogObjOrigem.CarObj12_ = If(Not DRow.IsNull("CarObj12_"), DRow("CarObj12_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 13
                    Car13.Text = If(Not DRow.IsNull("CarObj13_"), DRow("CarObj13_"), "")
                    LogObjOrigem.CarObj13_ = If(Not DRow.IsNull("CarObj13_"), DRow("CarObj13_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 14
                    Car14.Text = If(Not DRow.IsNull("CarObj14_"), DRow("CarObj14_"), "")
                    LogObjOrigem.CarObj14_ = If(Not DRow.IsNull("CarObj14_"), DRow("CarObj14_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 15
                    Car15.Text = If(Not DRow.IsNull("CarObj15_"), DRow("CarObj15_"), "")
                    LogObjOrigem.CarObj15_ = If(Not DRow.IsNull("CarObj15_"), DRow("CarObj15_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 16
                    Car16.Text = If(Not DRow.IsNull("CarObj16_"), DRow("CarObj16_"), "")
                    LogObjOrigem.CarObj16_ = If(Not DRow.IsNull("CarObj16_"), DRow("CarObj16_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 17
                    Car17.Text = If(Not DRow.IsNull("CarObj17_"), DRow("CarObj17_"), "")
                    LogObjOrigem.CarObj17_ = If(Not DRow.IsNull("CarObj17_"), DRow("CarObj17_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 18
                    Car18.Text = If(Not DRow.IsNull("CarObj18_"), DRow("CarObj18_"), "")
                    LogObjOrigem.CarObj18_ = If(Not DRow.IsNull("CarObj18_"), DRow("CarObj18_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 19
                    Car19.Text = If(Not DRow.IsNull("CarObj19_"), DRow("CarObj19_"), "")
                    LogObjOrigem.CarObj19_ = If(Not DRow.IsNull("CarObj19_"), DRow("CarObj19_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 20
                    Car20.Text = If(Not DRow.IsNull("CarObj20_"), DRow("CarObj20_"), "")
                    LogObjOrigem.CarObj20_ = If(Not DRow.IsNull("CarObj20_"), DRow("CarObj20_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 21
                    Car21.Text = If(Not DRow.IsNull("CarObj21_"), DRow("CarObj21_"), "")
                    LogObjOrigem.CarObj21_ = If(Not DRow.IsNull("CarObj21_"), DRow("CarObj21_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 22
                    Car22.Text = If(Not DRow.IsNull("CarObj22_"), DRow("CarObj22_"), "")
                    LogObjOrigem.CarObj22_ = If(Not DRow.IsNull("CarObj22_"), DRow("CarObj22_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 23
                    Car23.Text = If(Not DRow.IsNull("CarObj23_"), DRow("CarObj23_"), "")
                    LogObjOrigem.CarObj23_ = If(Not DRow.IsNull("CarObj23_"), DRow("CarObj23_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 24
                    Car24.Text = If(Not DRow.IsNull("CarObj24_"), DRow("CarObj24_"), "")
                    LogObjOrigem.CarObj24_ = If(Not DRow.IsNull("CarObj24_"), DRow("CarObj24_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 25
                    Car25.Text = If(Not DRow.IsNull("CarObj25_"), DRow("CarObj25_"), "")
                    LogObjOrigem.CarObj25_ = If(Not DRow.IsNull("CarObj25_"), DRow("CarObj25_"), "")
                    ' __________________________________________________________________
                    ' Caracteristica 26
                    Car26.Text = If(Not DRow.IsNull("CarObj26_"), DRow("CarObj26_"), "")
                    LogObjOrigem.CarObj26_ = If(Not DRow.IsNull("CarObj26_"), DRow("CarObj26_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 27
                    Car27.Text = If(Not DRow.IsNull("CarObj27_"), DRow("CarObj27_"), "")
                    LogObjOrigem.CarObj27_ = If(Not DRow.IsNull("CarObj27_"), DRow("CarObj27_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 28
                    Car28.Text = If(Not DRow.IsNull("CarObj28_"), DRow("CarObj28_"), "")
                    LogObjOrigem.CarObj28_ = If(Not DRow.IsNull("CarObj28_"), DRow("CarObj28_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 29
                    Car29.Text = If(Not DRow.IsNull("CarObj29_"), DRow("CarObj29_"), "")
                    LogObjOrigem.CarObj29_ = If(Not DRow.IsNull("CarObj29_"), DRow("CarObj29_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 30
                    Car30.Text = If(Not DRow.IsNull("CarObj30_"), DRow("CarObj30_"), "")
                    LogObjOrigem.CarObj30_ = If(Not DRow.IsNull("CarObj30_"), DRow("CarObj30_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 31
                    Car31.Text = If(Not DRow.IsNull("CarObj31_"), DRow("CarObj31_"), "")
                    LogObjOrigem.CarObj31_ = If(Not DRow.IsNull("CarObj31_"), DRow("CarObj31_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 32
                    Car32.Text = If(Not DRow.IsNull("CarObj32_"), DRow("CarObj32_"), "")
                    LogObjOrigem.CarObj32_ = If(Not DRow.IsNull("CarObj32_"), DRow("CarObj32_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 33
                    Car33.Text = If(Not DRow.IsNull("CarObj33_"), DRow("CarObj33_"), "")
                    LogObjOrigem.CarObj33_ = If(Not DRow.IsNull("CarObj33_"), DRow("CarObj33_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 34
                    Car34.Text = If(Not DRow.IsNull("CarObj34_"), DRow("CarObj34_"), "")
                    LogObjOrigem.CarObj34_ = If(Not DRow.IsNull("CarObj34_"), DRow("CarObj34_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 35
                    Car35.Text = If(Not DRow.IsNull("CarObj35_"), DRow("CarObj35_"), "")
                    LogObjOrigem.CarObj35_ = If(Not DRow.IsNull("CarObj35_"), DRow("CarObj35_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 36
                    Car36.Text = If(Not DRow.IsNull("CarObj36_"), DRow("CarObj36_"), "")
                    LogObjOrigem.CarObj36_ = If(Not DRow.IsNull("CarObj36_"), DRow("CarObj36_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 37
                    Car37.Text = If(Not DRow.IsNull("CarObj37_"), DRow("CarObj37_"), "")
                    LogObjOrigem.CarObj37_ = If(Not DRow.IsNull("CarObj37_"), DRow("CarObj37_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 38
                    Car38.Text = If(Not DRow.IsNull("CarObj38_"), DRow("CarObj38_"), "")
                    LogObjOrigem.CarObj38_ = If(Not DRow.IsNull("CarObj38_"), DRow("CarObj38_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 39
                    Car39.Text = If(Not DRow.IsNull("CarObj39_"), DRow("CarObj39_"), "")
                    LogObjOrigem.CarObj39_ = If(Not DRow.IsNull("CarObj39_"), DRow("CarObj39_"), "")

                    ' __________________________________________________________________
                    ' Caracteristica 40
                    Car40.Text = If(Not DRow.IsNull("CarObj40_"), DRow("CarObj40_"), "")
                    LogObjOrigem.CarObj40_ = If(Not DRow.IsNull("CarObj40_"), DRow("CarObj40_"), "")

                    ' -------------------------------------------------------------------------------
                    ' CONFIGURAÇÕES
                    ' -------------------------------------------------------------------------------

                    ' __________________________________________________________________
                    ' Tracking
                    CBTRQ.Checked = If(Not DRow.IsNull("FlgIndTrq"), DRow("FlgIndTrq"), False)
                    ' The tracking and Track-Fast flags default to False for a null, in both the
                    ' checkbox and the log.
                    LogObjOrigem.FlgIndTrq = If(Not DRow.IsNull("FlgIndTrq"), DRow("FlgIndTrq"), False)

                    ' __________________________________________________________________
                    ' Track-Fast
                    CBTF.Checked = If(Not DRow.IsNull("FlgIndTfc"), DRow("FlgIndTfc"), False)
                    LogObjOrigem.FlgIndTfc = If(Not DRow.IsNull("FlgIndTfc"), DRow("FlgIndTfc"), False)

                    ' __________________________________________________________________
                    ' Média de horas por dia
                    FMDBD = If(Not DRow.IsNull("ObjFunDia"), DRow("ObjFunDia"), 0)
                    ' ObjFunDia is kept three ways. FMDBD holds the raw column value, 0 for a
                    ' null. FMD.Text holds the value passed through CDbl and ToDecimal, empty for
                    ' a null. FMD.Tag holds a copy of that text as it was loaded.
                    FMD.Text = If(Not DRow.IsNull("ObjFunDia"), CDbl(DRow("ObjFunDia")).ToDecimal(), "")
                    FMD.Tag = FMD.Text
                    ' The log takes the raw column, 0 for a null, as FMDBD does.
                    LogObjOrigem.ObjFunDia = If(Not DRow.IsNull("ObjFunDia"), DRow("ObjFunDia"), 0)

                    ' __________________________________________________________________
                    ' Unidade
                    Unidade.SelectedIndex = If(Not DRow.IsNull("ObjRegUnd"), Unidade.FindStringExact(DRow("ObjRegUnd")), -1)
                    ' FindStringExact looks the stored unit up among Unidade's items without
                    ' regard to case and returns -1 when it is absent, which clears the selection.
                    ' The list must already be filled when this runs, and the log keeps the stored
                    ' text even when no item matched.
                    LogObjOrigem.ObjRegUnd = If(Not DRow.IsNull("ObjRegUnd"), DRow("ObjRegUnd"), "")

                    ' __________________________________________________________________
                    ' Registo Parcial
                    RegParcial.Text = If(Not DRow.IsNull("ObjRegPar"), FormatarNumero(DRow("ObjRegPar")), "")

                    ' __________________________________________________________________
                    ' Recalcular Registos
                    CalcRegBD = If(Not DRow.IsNull("FlgCalcul"), DRow("FlgCalcul"), False)
                    ' FlgCalcul is copied to CalcRegBD, to this checkbox and to the log, and all
                    ' three default to False for a null.
                    CBCalcRegistos.Checked = If(Not DRow.IsNull("FlgCalcul"), DRow("FlgCalcul"), False)
                    LogObjOrigem.FlgCalcul = If(Not DRow.IsNull("FlgCalcul"), DRow("FlgCalcul"), False)

                    ' __________________________________________________________________
                    ' Objecto Base do Contador
                    CodObjContador.Tag = If(Not DRow.IsNull("CodConObj"), DRow("CodConObj"), "")
                    CarregarObjectoContador()
                    LogObjOrigem.CodConObj = CodObjContador.Tag

                    ' __________________________________________________________________
                    ' Garantia
                    CBGarantia.Checked = If(Not DRow.IsNull("FlgGartia"), DRow("FlgGartia"), False)
                    ' VerificarGarantia runs as soon as the warranty checkbox is set, before the
                    ' warranty date, counter limit and provider are loaded below.
                    VerificarGarantia()
                    LogObjOrigem.FlgGartia = If(Not DRow.IsNull("FlgGartia"), DRow("FlgGartia"), False)
                    ' __________________________________________________________________
                    ' Data do Fim da Garantia
                    DataGarantia.DateValue = If(Not DRow.IsNull("DatGartia"), CDate(DRow("DatGartia")).ToString(Propriedades.DateFormat), "")
                    LogObjOrigem.DatGartia = If(Not DRow.IsNull("DatGartia"), CDate(DRow("DatGartia")), Nothing)

                    ' __________________________________________________________________
                    ' Conta-Registos até ao Fim da Garantia
                    RegGarantia.Text = If(Not DRow.IsNull("RegGartia"), DRow("RegGartia"), "")
                    ' VerificarDataGarantia runs only after both the end date and the counter
                    ' limit are in place. RegGarantia shows '' for a null while the log stores 0.
                    VerificarDataGarantia()
                    LogObjOrigem.RegGartia = If(Not DRow.IsNull("RegGartia"), DRow("RegGartia"), 0)


                    ' __________________________________________________________________
                    ' Prestador do Serviço de Garantia
                    CodFornecedorGarantia.Tag = If(Not DRow.IsNull("CodGartia"), DRow("CodGartia"), "")
                    CarregarFornecedorGarantia()
                    LogObjOrigem.CodGartia = CodFornecedorGarantia.Tag

                    ' __________________________________________________________________
                    ' Observações da Garantia
                    ObsGarantia.Text = If(Not DRow.IsNull("ObsGartia"), DRow("ObsGartia"), "")
                    ' The log copies the text box rather than the column; both are '' for a null.
                    LogObjOrigem.ObsGartia = ObsGarantia.Text

                    ' -------------------------------------------------------------------------------
                    ' CONTRATO DE MANUTENÇÃO
                    ' -------------------------------------------------------------------------------

                    ' __________________________________________________________________
                    ' Manutenção
                    CBContrato.Checked = If(Not DRow.IsNull("FlgContto"), DRow("FlgContto"), False)
                    ' VerificarManutenção runs right after the contract checkbox is set, before
                    ' the contract dates and provider are loaded.
                    VerificarManutenção()
                    LogObjOrigem.FlgContto = If(Not DRow.IsNull("FlgContto"), DRow("FlgContto"), False)

                    ' __________________________________________________________________
                    ' Data de Inicio do Contrato
                    DataContrato.DateValue = If(Not DRow.IsNull("DatIniCon"), CDate(DRow("DatIniCon")).ToString(Propriedades.DateFormat), "")
                    LogObjOrigem.DatIniCon = If(Not DRow.IsNull("DatIniCon"), CDate(DRow("DatIniCon")), Nothing)

                    ' __________________________________________________________________
                    ' Data Validade do Contrato
                    DataValidadeContrato.DateValue = If(Not DRow.IsNull("DatContto"), CDate(DRow("DatContto")).ToString(Propriedades.DateFormat), "")

                    ' __________________________________________________________________
                    ' Conta-Registos até ao Validade do Contrato
                    VerificarDataManutenção()
                    ' By this point VerificarDataManutenção has run with both contract dates in
                    ' place, and only then is the end date logged.
                    LogObjOrigem.DatContto = If(Not DRow.IsNull("DatContto"), CDate(DRow("DatContto")), Nothing)


                    ' __________________________________________________________________
                    ' Prestador do Serviço de Manutenção
                    CodFornecedorManutenção.Tag = If(Not DRow.IsNull("CodContto"), DRow("CodContto"), "")
                    CarregarFornecedorManutenção()
                    LogObjOrigem.CodContto = CodFornecedorManutenção.Tag

                    ' __________________________________________________________________
                    ' Observações do Contrato
                    ObsManutenção.Text = If(Not DRow.IsNull("ObsContto"), DRow("ObsContto"), "")
                    LogObjOrigem.ObsContto = ObsManutenção.Text

                    ' __________________________________________________________________
                    ' Verificar a qualidade do registo
                    iPrb = 0
                    ' CodQualde is accepted only when it is present, numeric and between 1 and 4;
                    ' anything else leaves 0. For example, 7 or a non-numeric text gives 0, while
                    ' '3' gives 3. EstadoCalibração must hold at least five items, for indices 0
                    ' to 4, or the assignment below throws into the Catch.
                    If Not DRow.IsNull("CodQualde") AndAlso IsNumeric(DRow("CodQualde")) AndAlso (CInt(DRow("CodQualde")) >= 1 And CInt(DRow("CodQualde")) <= 4) Then iPrb = CInt(DRow("CodQualde"))
                    EstadoCalibração.SelectedIndex = iPrb
                    LogObjOrigem.CodQualde = iPrb

                    ' -------------------------------------------------------------------------------
                    ' TIPO OBJECTO
                    ' -------------------------------------------------------------------------------

                    ' __________________________________________________________________
                    ' Viatura
                    CBViatura.Checked = If(Not DRow.IsNull("ObjFrota_"), DRow("ObjFrota_"), False)
                    ' The three type flags are logged from their checkboxes, so a null column logs
                    ' as False.
                    LogObjOrigem.ObjFrota_ = CBViatura.Checked

                    ' __________________________________________________________________
                    'Moldes
                    CBDMM.Checked = If(Not DRow.IsNull("ObjEime__"), DRow("ObjEime__"), False)
                    LogObjOrigem.ObjEime__ = CBDMM.Checked

                    ' __________________________________________________________________
                    'Ferramentas
                    CBFerramenta.Checked = If(Not DRow.IsNull("ObjFermta"), DRow("ObjFermta"), False)
                    ' All three type checkboxes are set before VerificarTipoObjecto runs next.
                    LogObjOrigem.ObjFermta = CBFerramenta.Checked

                    ' __________________________________________________________________
                    ' Verifica o tipo de objectos
                    VerificarTipoObjecto()

                    ' __________________________________________________________________
                    ' Caracteristica em Função do Tipo de Objecto
                    If Not DRow.IsNull("CodEstObj") Then
                        ' A stored CodEstObj always wins. Without one, a non-empty type code
                        ' builds the code as type, hyphen, sequence, so type 'TR' with sequence
                        ' '12' gives 'TR-12'. With neither, CodObjecto01 keeps whatever text it
                        ' had.
                        CodObjecto01.Text = DRow("CodEstObj")
                    ElseIf CodTipoObjecto.Tag <> "" Then

                        ' __________________________________________________________________
                        ' Estrutura Automática
                        CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text

                    End If
                    ' The log records only the stored CodEstObj, '' for a null, never the code
                    ' built above.
                    LogObjOrigem.CodEstObj = If(Not DRow.IsNull("CodEstObj"), DRow("CodEstObj"), "")

                    ' __________________________________________________________________
                    ' Tratoress
                    CodObjecto02.Text = If(Not DRow.IsNull("MatricObj"), DRow("MatricObj"), "")
                    ' MatricObj, CodEime__, CodUsr01_ and CodUsr02_ fill CodObjecto02 to
                    ' CodObjecto05, with '' for a null, and each is logged from its text box.
                    LogObjOrigem.MatricObj = CodObjecto02.Text

                    ' __________________________________________________________________
                    ' Ferramenta / Molde
                    CodObjecto03.Text = If(Not DRow.IsNull("CodEime__"), DRow("CodEime__"), "")
                    LogObjOrigem.CodEime__ = CodObjecto03.Text

                    ' __________________________________________________________________
                    ' Comprimento
                    CodObjecto04.Text = If(Not DRow.IsNull("CodUsr01_"), DRow("CodUsr01_"), "")
                    LogObjOrigem.CodUsr01_ = CodObjecto04.Text

                    ' __________________________________________________________________
                    ' Largura
                    CodObjecto05.Text = If(Not DRow.IsNull("CodUsr02_"), DRow("CodUsr02_"), "")
                    LogObjOrigem.CodUsr02_ = CodObjecto05.Text

                    ' __________________________________________________________________
                    ' Código Dominante
                    iPrb = If(Not DRow.IsNull("NroCodSel"), DRow("NroCodSel"), 1)

                    ' NroCodSel defaults to 1 for a null and is forced to 1 outside 1 to 5, so 0
                    ' or 6 both become 1. One of the five buttons below is therefore checked, and
                    ' the log gets the corrected value.
                    If iPrb < 1 Or iPrb > 5 Then iPrb = 1

                    If iPrb = 1 Then
                        Cod01.Checked = True
                    ElseIf iPrb = 2 Then
                        Cod02.Checked = True
                    ElseIf iPrb = 3 Then
                        Cod03.Checked = True
                    ElseIf iPrb = 4 Then
                        Cod04.Checked = True
                    ElseIf iPrb = 5 Then
                        Cod05.Checked = True
                    End If
                    LogObjOrigem.NroCodSel = iPrb

                    ' __________________________________________________________________
                    ' Estado
                    CBEstadoObjecto.Checked = If(Not DRow.IsNull("FlgActivo"), Not CBool(DRow("FlgActivo")), False)
                    ' The Tag keeps the checkbox state as loaded, that is, the negation of
                    ' FlgActivo. It is set before VerificarEstadoObjecto runs.
                    CBEstadoObjecto.Tag = CBEstadoObjecto.Checked

                    ' __________________________________________________________________
                    ' Verificar o estado do Objecto
                    VerificarEstadoObjecto()
                    ' The checkbox shows the negation of FlgActivo: an active asset leaves it
                    ' unchecked. For a null, the checkbox is left unchecked and the log records True.
                    LogObjOrigem.FlgActivo = If(Not DRow.IsNull("FlgActivo"), DRow("FlgActivo"), True)

                    ' __________________________________________________________________
                    ' Data do Estado
                    DataEstadoObjecto.DateValue = If(Not DRow.IsNull("DatActivo"), CDate(DRow("DatActivo")).ToString(Propriedades.DateFormat), "")
                    ' The date of the state is shown as formatted text and logged as a value.
                    LogObjOrigem.DatActivo = If(Not DRow.IsNull("DatActivo"), CDate(DRow("DatActivo")), Nothing)

                    ' __________________________________________________________________
                    ' Criticidade
                    iPrb = If(Not DRow.IsNull("CodCriade"), DRow("CodCriade"), 2)

                    ' CodCriade defaults to 2 for a null and is reset to 2 outside 0 to 3, so 5 or
                    ' -1 become 2. CBCriticidade therefore needs at least four items, and the log
                    ' gets the corrected index.
                    If iPrb < 0 Or iPrb > 3 Then iPrb = 2
                    CBCriticidade.SelectedIndex = iPrb
                    LogObjOrigem.CodCriade = iPrb

                    ' __________________________________________________________________
                    ' Histórico de Utlização
                    CBHistUtilizacao.Checked = If(Not DRow.IsNull("FlgMovObj"), DRow("FlgMovObj"), True)
                    ' A null FlgMovObj checks the box, a default of True unlike most flags here.
                    ' The log copies the checkbox.
                    LogObjOrigem.FlgMovObj = CBHistUtilizacao.Checked
                    ' __________________________________________________________________
                    ' Familia do Objecto
                    CodFamilia.Tag = If(Not DRow.IsNull("CodFmlObj"), DRow("CodFmlObj"), "")
                    ' Family and fuel use the same Tag, helper, log order as the lookups above.
                    CarregarFamilia()
                    LogObjOrigem.CodFmlObj = CodFamilia.Tag

                    ' __________________________________________________________________
                    ' Combustível
                    CodCombustivel.Tag = If(Not DRow.IsNull("CodCombus"), DRow("CodCombus"), "")
                    CarregarCombustivel()
                    LogObjOrigem.CodCombus = CodCombustivel.Tag
                    ' __________________________________________________________________
                    ' Cartão Frota
                    CartãoFrota.Text = If(Not DRow.IsNull("CodCrtFro"), DRow("CodCrtFro"), "")
                    ' The fleet card and toll tag codes are copied as text, '' for a null, and
                    ' logged from their text boxes.
                    LogObjOrigem.CodCrtFro = CartãoFrota.Text

                    ' __________________________________________________________________
                    ' Via verde
                    ViaVerde.Text = If(Not DRow.IsNull("CodViaVrd"), DRow("CodViaVrd"), "")
                    LogObjOrigem.CodViaVrd = ViaVerde.Text

                    ' -------------------------------------------------------------------------------
                    ' NOTAS
                    ' -------------------------------------------------------------------------------

                    ' __________________________________________________________________
                    ' Nota
                    If Not DRow.IsNull("ObsObjeto") AndAlso DRow("ObsObjeto") <> "" Then

                        ' __________________________________________________________________
                        ' Adiciona a Nota
                        Dim Nota1 As New Nota With {.CodIntNota = -1}

                        ' -----------------------------------------------------------
                        ' Data da Observação
                        If Not DRow.IsNull("DatObjeto") Then Nota1.DataNota = CDate(DRow("DatObjeto"))

                        ' -----------------------------------------------------------
                        ' Autor da Observação
                        ' Apenas fica com o código, para não ter as propriedades da linha seleccionada
                        Nota1.CodFuncionario = RegResponsável.CodFuncionario

                        ' -----------------------------------------------------------
                        ' Texto
                        Nota1.TxtNota = DRow("ObsObjeto")

                        ' -----------------------------------------------------------
                        ' Adiciona à coleção
                        Notas.Add(Nota1)

                        ' -----------------------------------------------------------
                        ' Alterado o Registo
                        RegAlterado = True

                    End If
                    ' ObsObjeto is logged as stored, whether or not the block above made a note
                    ' from it. That block runs only for a non-null, non-empty value. It builds a
                    ' Nota with CodIntNota -1, the purchase date from DatObjeto when present, the
                    ' author code from RegResponsável and the text. It then adds the note to Notas
                    ' and sets RegAlterado to True, so such a record is flagged as altered
                    ' straight after loading.
                    LogObjOrigem.ObsObjeto = If(Not DRow.IsNull("ObsObjeto"), DRow("ObsObjeto"), "")


                    ' __________________________________________________________________
                    'Finalizar objecto
                    DRow = Nothing


                Catch ex As System.Exception

                    ' __________________________________________________________________
                    'Abre modal de erro
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    ' The modal error dialog shows only ex.Message. When it closes, the method
                    ' goes on to clear the DataSet and read the counter readings.
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try
            End If

            'Limpa o objecto da SQL da memória
            Objecto.Clear()
        End Using


        ' __________________________________________________________________
        ' Valores por defeito
        DataUltRegisto.DateValue = ""
        ' The last-reading fields are emptied before the query, so they stay empty when Cadap has
        ' no matching row.
        UltRegisto.Text = ""

        ' __________________________________________________________________
        ' Registos
        _Mem = "SELECT TOP 1 DatAptReg, ObjRegAtu " &
                " FROM Cadap" &
                " WHERE CodObjeto = '" & Funções.FixString(Objecto) & "'" &
                "AND (CodTipReg = 'A' OR CodTipReg = 'F')" &
                " ORDER BY ObjRegAtu DESC"

        ' Here Objecto again means the asset code, because the earlier Using block has ended. The
        ' query keeps only rows of type 'A' or 'F' for this asset and sorts them by ObjRegAtu
        ' descending. TOP 1 therefore returns the highest counter reading, not the most recent one
        ' by date.
        Using Registos As DataSet = Funções.BDSelect(_Mem)
            If Registos.Tables.Count() <> 0 AndAlso Registos.Tables(0).Rows.Count() <> 0 Then

                ' A failed conversion of either column lands in the Catch and leaves the remaining
                ' fields as they were set above.
                Try
                    Dim DRow As DataRow = Registos.Tables(0).Rows(0)

                    ' The Tag keeps the date as a value, or Nothing for a null, while DateValue
                    ' gets the text in Propriedades.DateFormat.
                    DataUltRegisto.Tag = If(Not DRow.IsNull("DatAptReg"), CDate(DRow("DatAptReg")), Nothing)
                    DataUltRegisto.DateValue = If(Not DRow.IsNull("DatAptReg"), CDate(DRow("DatAptReg")).ToString(Propriedades.DateFormat), "")
                    UltRegisto.Text = If(Not DRow.IsNull("ObjRegAtu"), FormatarNumero(DRow("ObjRegAtu")), "")
                    ' RegParcial was filled from ObjRegPar in the first read. Only when that left
                    ' it empty, for example when ObjRegPar is null, does it take the highest
                    ' reading just shown in UltRegisto.
                    If RegParcial.Text = String.Empty Then
                        RegParcial.Text = UltRegisto.Text
                    End If
                    DRow = Nothing

                Catch ex As System.Exception

                    ' __________________________________________________________________
                    'Abre modal de erro
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    ' Same modal error dialog as in the first read; afterwards the method
                    ' continues to CarregarNotas.
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try
            End If

            ' Clearing the DataSet drops the rows of all its tables before Using disposes it.
            Registos.Clear()
        End Using


        ' CarregarNotas runs after Notas was emptied at the start and possibly given the note
        ' built from ObsObjeto.
        CarregarNotas()

        ' Set last, after every control and the notes are loaded, so Alterar is True again only
        ' once the whole load has run without an uncaught exception.
        Alterar = True

    End Sub

End Class
