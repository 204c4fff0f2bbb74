' Loads one vehicle record, chosen by the current value of Objecto, into the form's controls, and
' then fills the last-reading fields from a second query. LerViatura first clears Alterar and
' reads the first matching row of Objectos. It copies each column into a control, putting codes
' into a control's Tag and calling the matching Carregar or Verificar helper only after the value
' it works from has been set. Selected original values are also recorded in ObjOrigem. It then
' reads one row of Cadap to show the last reading, and finishes by setting RegIniciarContador to
' False and Alterar back to True. An exception while copying either row is caught and its message
' is shown in an ObsaRen.Erro dialog, so it does not propagate.
Imports System.IO
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports System.Drawing
Imports System.IO.File
Imports System.Drawing.Color
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RegViatura

#Region "Ler Objecto"
    ''' <summary>
    ''' Runs two independent queries against the shared DS field, one on Objectos for the record
    ''' itself and one on Cadap for its last reading. DS is emptied after each query. When Objectos
    ''' returns no rows, every control keeps the value it already had, because nothing is assigned
    ''' in that case; the Cadap part still runs.
    ''' </summary>
    Public Sub LerViatura()

        Dim cmd As String = String.Empty
        ' Reused for two different columns: first NroCodSel, clamped to 1..5, then CodCriade,
        ' clamped to 0..3. The initial -1 is always overwritten before it is read.
        Dim VerificarCriticidade As Integer = -1
        ' Becomes True only when the Cadap query returns a row and its values are copied without
        ' an exception. When it stays False, the last-reading fields are blanked at the end.
        Dim UtilizadoRegObjecto As Boolean = False
        ' Holds the image path so that the same string is shown in Figura and tested for existence
        ' before it is loaded into Imagem.
        Dim FicheiroImagem As String = String.Empty

        ' Alterar is False while every control below is assigned. It is set back to True only as
        ' the last statement of the method.
        Alterar = False

        'Declarar a variavel cmd com a instrução sql
        cmd = "SELECT " &
              "CodTipObj, " &
              "NroSeqObj, " &
              "CodObjeto, " &
              "DscObjeto, " &
              "CodPaiObj, " &
              "CodSistem, " &
              "FlgTipEnt, " &
              "CodCenCst, " &
              "CodCliNte, " &
              "CodFunCnr, " &
              "DatFunCnr, " &
              "CodForNcd, " &
              "DatObjeto, " &
              "RegObjeto, " &
              "AnoVdaObj, " &
              "InvMtoObj, " &
              "NomDeseno, " &
              "NomDocmto, " &
              "CarObj01_, " &
              "CarObj02_, " &
              "CarObj03_, " &
              "CarObj04_, " &
              "CarObj05_, " &
              "CarObj06_, " &
              "CarObj07_, " &
              "CarObj08_, " &
              "CarObj09_, " &
              "CarObj10_, " &
              "CarObj11_, " &
              "CarObj12_, " &
              "CarObj13_, " &
              "CarObj14_, " &
              "CarObj15_, " &
              "CarObj16_, " &
              "CarObj17_, " &
              "CarObj18_, " &
              "CarObj19_, " &
              "CarObj20_, " &
              "CarObj21_, " &
              "CarObj22_, " &
              "CarObj23_, " &
              "CarObj24_, " &
              "CarObj25_, " &
              "CarObj26_, " &
              "CarObj27_, " &
              "CarObj28_, " &
              "CarObj29_, " &
              "CarObj30_, " &
              "CarObj31_, " &
              "CarObj32_, " &
              "CarObj33_, " &
              "CarObj34_, " &
              "CarObj35_, " &
              "CarObj36_, " &
              "CarObj37_, " &
              "CarObj38_, " &
              "CarObj39_, " &
              "CarObj40_, " &
              "FlgIndTrq, " &
              "FlgIndTfc, " &
              "ObjFunDia, " &
              "ObjRegUnd, " &
              "ObjRegPar, " &
              "FlgCalcul, " &
              "FlgActivo, " &
            "DatActivo, " &
              "FlgMovObj, " &
              "IndObjeto, " &
              "CodConObj, " &
              "FlgGartia, " &
              "DatGartia, " &
              "RegGartia, " &
              "CodGartia, " &
              "ObsGartia, " &
              "FlgContto, " &
              "DatIniCon, " &
              "DatContto, " &
              "CodContto, " &
              "ObsContto, " &
              "CodEstObj, " &
              "MatricObj, " &
              "CodUsr01_, " &
              "CodUsr02_, " &
              "NroCodSel, " &
              "CodFmlObj, " &
              "CodCriade, " &
              "CodCombus, " &
              "CodCrtFro, " &
              "CodViaVrd, " &
              "ObsObjeto " &
              "FROM " &
              "Objectos " &
              "WHERE CodObjeto = '" & Funções.FixString(Objecto) & "' "

        'Preencher o Método com os dados da tabela
        DS = Funções.BDSelect(cmd)

        'Verificar se a tabela contem linhas
        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

            'Carregar os dados para o objecto
            Try
                ' Only row 0 is read. If several Objectos rows share this CodObjeto, the others
                ' are ignored.
                With DS.Tables(0).Rows(0)

                    'Campo / Objecto : TipoObjecto
                    CodTipoObjecto.Tag = IIf(.IsNull("CodTipObj") = False, .Item("CodTipObj"), "")
                    ' TObjecto is taken from the Tag just set, and it is assigned before
                    ' CarregarTipoObjecto runs.
                    TObjecto = CStr(CodTipoObjecto.Tag)
                    'Descrição TipoObjecto
                    CarregarTipoObjecto()

                    'Campo / Objecto : Código Sequencial
                    CodEstrutura.Text = IIf(.IsNull("NroSeqObj") = False, .Item("NroSeqObj"), "")
                    ' NSequencial keeps the sequence number as the text shown in CodEstrutura, not
                    ' as a number.
                    NSequencial = CodEstrutura.Text

                    'Campo / Objecto : Objecto
                    CodObjecto.Text = IIf(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")

                    'Campo / Objecto : Descrição
                    DscObjecto.Text = IIf(.IsNull("DscObjeto") = False, .Item("DscObjeto"), "")

                    'Objecto Indisponível / Disponível
                    If CType(IIf(.IsNull("IndObjeto") = False, .Item("IndObjeto"), False), Boolean) = True Then
                        ' A null IndObjeto is treated as False, so a record without the flag shows
                        ' the green, available state.
                        LBIndisponibilidade.BackColor = Brown
                        ' The label text comes from a resource key and is upper-cased for display.
                        LBIndisponibilidade.Text = Funções.LoadString("F1256").ToUpper

                    Else
                        ' Default branch, used both for a False flag and for a null one.
                        LBIndisponibilidade.BackColor = SeaGreen
                        LBIndisponibilidade.Text = Funções.LoadString("F1293").ToUpper

                    End If

                    'Campo / Objecto : Código de Objecto Superior
                    CodPai.Tag = IIf(.IsNull("CodPaiObj") = False, .Item("CodPaiObj"), "")
                    ' CarregarObjectoPai runs with CodPai.Tag already set. ObjectoPai and
                    ' ObjOrigem.CodPaiObj receive the same code, converted to String.
                    CarregarObjectoPai()
                    ObjectoPai = CStr(CodPai.Tag)
                    ' Manobra Para o registo anterior para o Undo Det e nas Horas Extraordinárias
                    ObjOrigem.CodPaiObj = CStr(CodPai.Tag)

                    'Campo / Objecto : Código do Sistema
                    CodSistema.Tag = IIf(.IsNull("CodSistem") = False, .Item("CodSistem"), "")
                    ' ObjOrigem.CodSistem is recorded after the helper has run, and it is taken
                    ' from the Tag, not from the row.
                    CarregarSistema()

                    ' Manobra Para o registo anterior para o Undo Det
                    ObjOrigem.CodSistem = CStr(CodSistema.Tag)

                    'Campo / Objecto : Instalação / Cliente
                    Dim InstClient As String = IIf(.IsNull("FlgTipEnt") = False, .Item("FlgTipEnt"), "")
                    ' The comparison ignores case, so "e" and "E" both select Cliente. Any other
                    ' value, including a null column read as "", falls back to CenCusto, and
                    ' ObjOrigem.FlgTipEnt is normalised to "I" in that case.
                    If InstClient.ToUpper = "I" Then
                        ' The Tag on CenCusto records which origin applies. VerificarOrigem and
                        ' the If below both branch on this string.
                        CType(CenCusto, Control).Tag = "CenCusto"
                        ObjOrigem.FlgTipEnt = "I"

                    ElseIf InstClient.ToUpper = "E" Then
                        CType(CenCusto, Control).Tag = "Cliente"
                        ObjOrigem.FlgTipEnt = "E"

                    Else
                        CType(CenCusto, Control).Tag = "CenCusto"
                        ObjOrigem.FlgTipEnt = "I"

                    End If

                    'Campo / Objecto : Verificar Origem do Objecto (Centro de Custo / Cliente)
                    VerificarOrigem()

                    'Carregar Centro de Custo
                    If CType(CenCusto, Control).Tag = "CenCusto" Then

                        'Campo / Objecto : Centro de Custo
                        RegCentroCusto.CodCenCusto = IIf(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                        ' Only the code that matches the origin is loaded. The other one is
                        ' blanked in ObjOrigem, so ObjOrigem never holds both a cost centre and a
                        ' client code.
                        CarregarCentroCusto()
                        ObjOrigem.CodCenCst = RegCentroCusto.CodCenCusto
                        ObjOrigem.CodCliNte = ""

                    ElseIf CType(CenCusto, Control).Tag = "Cliente" Then

                        'Campo / Objecto : Código de Cliente
                        RegCliente.CodCliente = IIf(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                        ' Mirror of the cost-centre branch: the client code is loaded and
                        ' ObjOrigem.CodCenCst is cleared.
                        CarregarCliente()
                        ObjOrigem.CodCenCst = ""
                        ObjOrigem.CodCliNte = RegCliente.CodCliente

                    End If

                    'Campo / Objecto : Funcionário Responsável
                    CodResponsável.Tag = IIf(.IsNull("CodFunCnr") = False, .Item("CodFunCnr"), "")
                    ' ObjOrigem.CodFunCnr is taken from the Tag after the helper runs, as is done
                    ' for the system code above.
                    CarregarResponsável()

                    ' Manobra Para o registo anterior para o Undo Det
                    ObjOrigem.CodFunCnr = CStr(CodResponsável.Tag)

                    'Campo / Objecto : Data em que o Objecto ficou sob a responsabilidade do Funcionário Responsável
                    If .IsNull("DatFunCnr") = False Then
                        ' The single DatFunCnr timestamp is split over two controls. The date uses
                        ' Propriedades.DateFormat and the time uses 24-hour "HH:mm", so 14:05
                        ' shows as "14:05", not "2:05".
                        DataResponsável.DateValue = CType(.Item("DatFunCnr"), Date).ToString(Propriedades.DateFormat)
                        HoraResponsável.Text = CDate(.Item("DatFunCnr")).ToString("HH:mm")
                    Else
                        ' A null date clears both the date and the time, so they are never left
                        ' half filled.
                        DataResponsável.DateValue = ""
                        HoraResponsável.Text = ""
                    End If

                    'Campo / Objecto : Fornecedor
                    CodFornecedor.Tag = IIf(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "")
                    ' CarregarFornecedor works from the code just placed in CodFornecedor.Tag.
                    CarregarFornecedor()

                    'Campo / Objecto : Data de Compra
                    If .IsNull("DatObjeto") = False Then
                        ' ObjOrigem.DatObjeto keeps the raw column value rather than the formatted
                        ' text, and Nothing when the column is null.
                        DataCompra.DateValue = CType(.Item("DatObjeto"), Date).ToString(Propriedades.DateFormat)

                        ' Manobra Para o registo anterior para o Undo Det
                        ObjOrigem.DatObjeto = .Item("DatObjeto")
                    Else
                        DataCompra.DateValue = ""

                        ' Manobra Para o registo anterior para o Undo Det
                        ObjOrigem.DatObjeto = Nothing

                    End If

                    'Campo / Objecto : Registo na Compra
                    If .IsNull("RegObjeto") = False Then
                        ' CInt rounds to the nearest integer, with halves going to the even
                        ' number, so 12.5 becomes 12 and 13.5 becomes 14. The same rounded value
                        ' goes to both the control and ObjOrigem.
                        RegCompra.Text = CInt(.Item("RegObjeto"))
                        ' Manobra Para o registo anterior para o Undo Det
                        ObjOrigem.RegObjeto = CInt(.Item("RegObjeto"))
                    Else
                        ' A null register leaves the textbox empty and sets ObjOrigem.RegObjeto to
                        ' Nothing.
                        RegCompra.Text = ""
                        ' Manobra Para o registo anterior para o Undo Det
                        ObjOrigem.RegObjeto = Nothing
                    End If

                    'Campo / Objecto : Tempo de Vida em Anos
                    If .IsNull("AnoVdaObj") = False Then
                        ' Unlike the other numeric fields, a null lifetime shows "0" instead of an
                        ' empty box.
                        AnosVida.Text = Funções.FormatarNumero(CInt(.Item("AnoVdaObj")))
                    Else
                        AnosVida.Text = CStr(0)
                    End If

                    'Campo / Objecto : Valor de Compra
                    If .IsNull("InvMtoObj") = False Then
                        ' Shows two decimals with group separators taken from the current culture;
                        ' with comma grouping and dot decimals, 12345.6 becomes "12,345.60". A
                        ' null value leaves the box empty before CalcularValorActual runs.
                        ValorCompra.Text = CDbl(.Item("InvMtoObj")).ToString("#,##0.00")
                    Else
                        ValorCompra.Text = ""
                    End If

                    'Calcular Valor Actual
                    CalcularValorActual()

                    'Campo / Objecto : Arquivo de Imagem
                    FicheiroImagem = IIf(.IsNull("NomDeseno") = False, .Item("NomDeseno"), "")
                    ' Figura shows the stored path even when the file is missing. The picture box
                    ' is only pointed at the path when File.Exists returns True; otherwise it is
                    ' cleared.
                    Figura.Text = FicheiroImagem
                    If System.IO.File.Exists(FicheiroImagem) Then
                        Imagem.ImageLocation = FicheiroImagem
                    Else
                        Imagem.ImageLocation = ""
                    End If

                    'Campo / Objecto : Arquivo
                    Ficheiro.Text = IIf(.IsNull("NomDocmto") = False, .Item("NomDocmto"), "")

                    'Campo / Objecto : Características
                    Car01.Text = IIf(.IsNull("CarObj01_") = False, .Item("CarObj01_"), "")
                    ' Each of the forty CarObjNN_ columns, from 01 to 40, maps one to one to the
                    ' control CarNN, and a null column becomes an empty string.
                    Car02.Text = IIf(.IsNull("CarObj02_") = False, .Item("CarObj02_"), "")
                    Car03.Text = IIf(.IsNull("CarObj03_") = False, .Item("CarObj03_"), "")
                    Car04.Text = IIf(.IsNull("CarObj04_") = False, .Item("CarObj04_"), "")
                    Car05.Text = IIf(.IsNull("CarObj05_") = False, .Item("CarObj05_"), "")
                    Car06.Text = IIf(.IsNull("CarObj06_") = False, .Item("CarObj06_"), "")
                    Car07.Text = IIf(.IsNull("CarObj07_") = False, .Item("CarObj07_"), "")
                    Car08.Text = IIf(.IsNull("CarObj08_") = False, .Item("CarObj08_"), "")
                    Car09.Text = IIf(.IsNull("CarObj09_") = False, .Item("CarObj09_"), "")
                    Car10.Text = IIf(.IsNull("CarObj10_") = False, .Item("CarObj10_"), "")
                    Car11.Text = IIf(.IsNull("CarObj11_") = False, .Item("CarObj11_"), "")
                    Car12.Text = IIf(.IsNull("CarObj12_") = False, .Item("CarObj12_"), "")
                    Car13.Text = IIf(.IsNull("CarObj13_") = False, .Item("CarObj13_"), "")
                    Car14.Text = IIf(.IsNull("CarObj14_") = False, .Item("CarObj14_"), "")
                    Car15.Text = IIf(.IsNull("CarObj15_") = False, .Item("CarObj15_"), "")
                    Car16.Text = IIf(.IsNull("CarObj16_") = False, .Item("CarObj16_"), "")
                    Car17.Text = IIf(.IsNull("CarObj17_") = False, .Item("CarObj17_"), "")
                    Car18.Text = IIf(.IsNull("CarObj18_") = False, .Item("CarObj18_"), "")
                    Car19.Text = IIf(.IsNull("CarObj19_") = False, .Item("CarObj19_"), "")
                    Car20.Text = IIf(.IsNull("CarObj20_") = False, .Item("CarObj20_"), "")
                    Car21.Text = IIf(.IsNull("CarObj21_") = False, .Item("CarObj21_"), "")
                    Car22.Text = IIf(.IsNull("CarObj22_") = False, .Item("CarObj22_"), "")
                    Car23.Text = IIf(.IsNull("CarObj23_") = False, .Item("CarObj23_"), "")
                    Car24.Text = IIf(.IsNull("CarObj24_") = False, .Item("CarObj24_"), "")
                    Car25.Text = IIf(.IsNull("CarObj25_") = False, .Item("CarObj25_"), "")
                    Car26.Text = IIf(.IsNull("CarObj26_") = False, .Item("CarObj26_"), "")
                    Car27.Text = IIf(.IsNull("CarObj27_") = False, .Item("CarObj27_"), "")
                    Car28.Text = IIf(.IsNull("CarObj28_") = False, .Item("CarObj28_"), "")
                    Car29.Text = IIf(.IsNull("CarObj29_") = False, .Item("CarObj29_"), "")
                    Car30.Text = IIf(.IsNull("CarObj30_") = False, .Item("CarObj30_"), "")
                    Car31.Text = IIf(.IsNull("CarObj31_") = False, .Item("CarObj31_"), "")
                    Car32.Text = IIf(.IsNull("CarObj32_") = False, .Item("CarObj32_"), "")
                    Car33.Text = IIf(.IsNull("CarObj33_") = False, .Item("CarObj33_"), "")
                    Car34.Text = IIf(.IsNull("CarObj34_") = False, .Item("CarObj34_"), "")
                    Car35.Text = IIf(.IsNull("CarObj35_") = False, .Item("CarObj35_"), "")
                    Car36.Text = IIf(.IsNull("CarObj36_") = False, .Item("CarObj36_"), "")
                    Car37.Text = IIf(.IsNull("CarObj37_") = False, .Item("CarObj37_"), "")
                    Car38.Text = IIf(.IsNull("CarObj38_") = False, .Item("CarObj38_"), "")
                    Car39.Text = IIf(.IsNull("CarObj39_") = False, .Item("CarObj39_"), "")
                    Car40.Text = IIf(.IsNull("CarObj40_") = False, .Item("CarObj40_"), "")

                    'Campo / Objecto : TRQ
                    CBTRQ.Checked = CBool(IIf(.IsNull("FlgIndTrq") = False, .Item("FlgIndTrq"), False))

                    'Campo / Objecto : TF
                    CBTF.Checked = CBool(IIf(.IsNull("FlgIndTfc") = False, .Item("FlgIndTfc"), False))

                    'Campo / Objecto : FMD (Numero de Desgaste)
                    If .IsNull("ObjFunDia") = False Then
                        ' FMDBD keeps the unformatted number, and FMD.Tag keeps the formatted text
                        ' as loaded. The Else branch does not touch FMD.Tag, so it keeps whatever
                        ' value it had before this call.
                        FMDBD = CDbl(.Item("ObjFunDia"))
                        FMD.Text = CDbl(.Item("ObjFunDia")).ToString("#,##0.00")
                        FMD.Tag = FMD.Text
                    Else
                        ' A null wear value is held as 0 in FMDBD but shown as an empty box.
                        FMDBD = 0
                        FMD.Text = ""
                    End If

                    'Campo / Objecto : Unidade (Minutos ou Horas)
                    If .IsNull("ObjRegUnd") = False Then
                        ' ComboBox.FindStringExact matches the whole item text without regard to
                        ' case. It returns -1 when nothing matches, which leaves the list with no
                        ' selection, the same as a null column.
                        Unidade.SelectedIndex = Unidade.FindStringExact(.Item("ObjRegUnd"))
                    Else
                        Unidade.SelectedIndex = -1
                    End If

                    'Campo / Objecto : Registo Parcial
                    If .IsNull("ObjRegPar") = False Then
                        ' A null partial register is left empty here, and is filled from the last
                        ' reading further down when the Cadap query finds a row.
                        RegParcial.Text = Funções.FormatarNumero(CDbl(.Item("ObjRegPar")))
                    Else
                        RegParcial.Text = ""
                    End If

                    'Campo / Objecto : Calcular Registos
                    If .IsNull("FlgCalcul") = False Then
                        ' CalcRegBD keeps the stored flag apart from the checkbox, so the checkbox
                        ' can change without losing the loaded value.
                        CalcRegBD = CBool(.Item("FlgCalcul"))
                        CBCalcRegistos.Checked = CBool(.Item("FlgCalcul"))
                    Else
                        CalcRegBD = False
                        CBCalcRegistos.Checked = False
                    End If

                    'Campo / Objecto : Objecto Contador
                    CodObjContador.Tag = IIf(.IsNull("CodConObj") = False, .Item("CodConObj"), "")
                    ' CarregarObjectoContador works from the counter object code placed in the Tag
                    ' just before.
                    CarregarObjectoContador()

                    'Objecto em Garantia
                    CBGarantia.Checked = CBool(IIf(.IsNull("FlgGartia") = False, .Item("FlgGartia"), False))
                    ' VerificarGarantia runs right after the checkbox is set, before the warranty
                    ' date and register are loaded.
                    VerificarGarantia()

                    'Campo / Objecto : Data Limite da Garantia
                    If .IsNull("DatGartia") = False Then
                        DataGarantia.DateValue = CType(.Item("DatGartia"), Date).ToString(Propriedades.DateFormat)
                    Else
                        DataGarantia.DateValue = ""
                    End If

                    'Campo / Objecto : Registo da Garantia
                    RegGarantia.Text = IIf(.IsNull("RegGartia") = False, .Item("RegGartia"), "")
                    ' VerificarDataGarantia runs only after both the warranty date and the
                    ' warranty register have been assigned.
                    VerificarDataGarantia()

                    'Campo / Objecto : Fornecedor de Garantia
                    CodFornecedorGarantia.Tag = IIf(.IsNull("CodGartia") = False, .Item("CodGartia"), "")
                    ' Loaded from the Tag just set, in the same way as the purchase supplier.
                    CarregarFornecedorGarantia()

                    'Campo / Objecto : Observações de Garantia
                    ObsGarantia.Text = IIf(.IsNull("ObsGartia") = False, .Item("ObsGartia"), "")

                    'Campo / Objecto : Contrato de Manutenção
                    CBContrato.Checked = CBool(IIf(.IsNull("FlgContto") = False, .Item("FlgContto"), False))
                    ' VerificarManutenção runs right after the checkbox, before the contract dates
                    ' are filled in.
                    VerificarManutenção()

                    'Campo / Objecto : Data Inicial de Contrato
                    If .IsNull("DatIniCon") = False Then
                        DataContrato.DateValue = CType(.Item("DatIniCon"), Date).ToString(Propriedades.DateFormat)
                    Else
                        DataContrato.DateValue = ""
                    End If

                    'Campo / Objecto : Data Limite de contrato
                    If .IsNull("DatContto") = False Then
                        DataValidadeContrato.DateValue = CType(.Item("DatContto"), Date).ToString(Propriedades.DateFormat)
                    Else
                        DataValidadeContrato.DateValue = ""
                    End If
                    ' VerificarDataManutenção runs after both contract dates are set, so it sees
                    ' the start and the end together.
                    VerificarDataManutenção()

                    'Campo / Objecto : Fornecedor de Manutenção
                    CodFornecedorManutenção.Tag = IIf(.IsNull("CodContto") = False, .Item("CodContto"), "")
                    ' Loaded from the Tag just set, in the same way as the other suppliers.
                    CarregarFornecedorManutenção()

                    'Campo / Objecto : Observações de Manutenção
                    ObsManutenção.Text = IIf(.IsNull("ObsContto") = False, .Item("ObsContto"), "")

                    'Campo / Objecto : Código do Objecto
                    If .IsNull("CodEstObj") = False Then
                        ' The stored CodEstObj wins. Otherwise the code is built from the type Tag
                        ' and the sequence; for example, Tag "VT" and sequence "17" give "VT-17".
                        ' When both the column and the Tag are empty, CodObjecto01 keeps its
                        ' previous text.
                        CodObjecto01.Text = CStr(.Item("CodEstObj"))
                    ElseIf CodTipoObjecto.Tag <> "" Then
                        CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text
                    End If

                    'Campo / Objecto : Matricula do Objecto
                    CodObjecto02.Text = IIf(.IsNull("MatricObj") = False, .Item("MatricObj"), "")

                    'Campo / Objecto : Código Utilizador 01_
                    CodObjecto04.Text = IIf(.IsNull("CodUsr01_") = False, .Item("CodUsr01_"), "")

                    'Campo / Objecto : Código Utilizador 02_
                    CodObjecto05.Text = IIf(.IsNull("CodUsr02_") = False, .Item("CodUsr02_"), "")

                    'Campo / Objecto : Nº de Código Selector
                    VerificarCriticidade = IIf(.IsNull("NroCodSel") = False, .Item("NroCodSel"), 1)
                    ' Null defaults to 1, and any value outside 1..5 is forced to 1; for example,
                    ' 0 or 7 become 1.
                    If VerificarCriticidade < 1 Or VerificarCriticidade > 5 Then VerificarCriticidade = 1

                    ' Values 2 and 3 both check Cod02, so a stored 3 is shown the same way as a 2.
                    Select Case VerificarCriticidade
                        Case 1
                            Cod01.Checked = True
                        Case 2, 3
                            Cod02.Checked = True
                        Case 4
                            Cod04.Checked = True
                        Case 5
                            Cod05.Checked = True
                    End Select

                    'Campo / Objecto : Estado do Objecto Activo / Inactivo
                    CBEstadoObjecto.Checked = If(.IsNull("FlgActivo") = False, Not CBool(.Item("FlgActivo")), False)
                    ' The Tag keeps the checked state as loaded, as a Boolean, so it can be
                    ' compared with the checkbox later.
                    CBEstadoObjecto.Tag = CBEstadoObjecto.Checked
                    ' Manobra Para o registo anterior para o Undo Det
                    ObjOrigem.FlgActivo = If(.IsNull("FlgActivo") = False, CBool(.Item("FlgActivo")), True)
                    'Activar os Objectos Desactivação e Activação Conforme o estado do Objecto
                    VerificarEstadoViatura()

                    'Campo / Objecto : Data de Desactivação
                    If .IsNull("DatActivo") = False Then
                        ' ObjOrigem.DatActivo keeps the raw value, or Nothing when the column is
                        ' null, as with the purchase date.
                        DataEstadoObjecto.DateValue = CType(.Item("DatActivo"), Date).ToString(Propriedades.DateFormat)
                        ' Manobra Para o registo anterior para o Undo Det
                        ObjOrigem.DatActivo = .Item("DatActivo")
                    Else
                        DataEstadoObjecto.DateValue = ""
                        ' Manobra Para o registo anterior para o Undo Det
                        ObjOrigem.DatActivo = Nothing
                    End If

                    'Campo / Objecto : Criticidade
                    VerificarCriticidade = IIf(.IsNull("CodCriade") = False, .Item("CodCriade"), 2)
                    ' Null defaults to 2, and values outside 0..3 are forced to 2. The result is
                    ' used directly as a zero-based SelectedIndex, so 5 becomes 2, the third
                    ' entry.
                    If VerificarCriticidade < 0 Or VerificarCriticidade > 3 Then VerificarCriticidade = 2
                    CBCriticidade.SelectedIndex = VerificarCriticidade

                    'Campo / Objecto : Utilizar o Historial de Utilização
                    If .IsNull("FlgMovObj") = False Then
                        ' Unlike the other flags, a null history flag defaults to checked.
                        CBHistUtilizacao.Checked = CType(.Item("FlgMovObj"), Boolean)
                    Else
                        CBHistUtilizacao.Checked = True
                    End If

                    'Campo / Objecto : Família do Objecto
                    CodFamilia.Tag = IIf(.IsNull("CodFmlObj") = False, .Item("CodFmlObj"), "")
                    ' ObjOrigem.CodFmlObj is recorded from the Tag after CarregarFamilia runs.
                    CarregarFamilia()
                    ' Manobra Para o registo anterior para o Undo Det
                    ObjOrigem.CodFmlObj = CStr(CodFamilia.Tag)

                    'Campo / Objecto : Código do Combustivel
                    CodCombustivel.Tag = IIf(.IsNull("CodCombus") = False, .Item("CodCombus"), "")
                    ' CarregarCombustivel reads the fuel code just placed in the Tag.
                    CarregarCombustivel()

                    'Campo / Objecto : Cartão de Frota
                    CartãoFrota.Text = IIf(.IsNull("CodCrtFro") = False, .Item("CodCrtFro"), "")

                    'Campo / Objecto : Via Verde
                    ViaVerde.Text = IIf(.IsNull("CodViaVrd") = False, .Item("CodViaVrd"), "")

                    'Campo / Objecto : Observações
                    Observações.Text = IIf(.IsNull("ObsObjeto") = False, .Item("ObsObjeto"), "")

                End With
            Catch ex As Exception
                ' The exception message is shown in a modal error dialog. Fields assigned before
                ' the failure keep their new values, and every field after it is not loaded.
                Dim _Erro As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                _Erro.CodErro.Text = ex.Message
                CType(_Erro, Form).ShowDialog()
            End Try

        End If

        ' DS is emptied before the next query, which then replaces it with a new result.
        DS.Clear()

        'Campo / Objecto : Data Ultimo Registo
        cmd = "SELECT " &
              "TOP 1 " &
              "DatAptReg, " &
              "ObjRegAtu " &
              "FROM " &
              "Cadap " &
              "WHERE CodObjeto = '" & (Funções.FixString(Objecto)) & "'" &
              "AND (CodTipReg = 'A' " &
              "OR CodTipReg = 'a' " &
              "OR CodTipReg = 'F' " &
              "OR CodTipReg = 'f') " &
              "ORDER BY ObjRegAtu DESC"

        'Preencher o Método com os dados da tabela
        DS = Funções.BDSelect(cmd)

        'Verificar se a tabela contem linhas
        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            ' The Cadap query returns one row: the one with the highest ObjRegAtu among records
            ' whose CodTipReg is A or F in either case. It picks the largest reading value, not
            ' the most recent date.
            Try
                With DS.Tables(0).Rows(0)

                    'Campo / Objecto : Data do Ultimo registo
                    If .IsNull("DatAptReg") = False Then
                        ' The Tag keeps the reading date as a Date value, and Date.MinValue when
                        ' the column is null, while the control shows formatted text.
                        CType(DataUltRegisto, Control).Tag = CType(.Item("DatAptReg"), Date)
                        DataUltRegisto.DateValue = CType(.Item("DatAptReg"), Date).ToString(Propriedades.DateFormat)
                    Else
                        CType(DataUltRegisto, Control).Tag = Date.MinValue
                        DataUltRegisto.DateValue = ""
                    End If

                    'Campo / Objecto : Ultimo Registo
                    If .IsNull("ObjRegAtu") = False Then
                        ' A null reading leaves UltRegisto empty, which also leaves RegParcial
                        ' empty if it was still blank.
                        UltRegisto.Text = Funções.FormatarNumero(CDbl(.Item("ObjRegAtu")))
                    Else
                        UltRegisto.Text = ""
                    End If
                    ' The partial register falls back to the last reading only when the Objectos
                    ' row gave no value for it.
                    If RegParcial.Text = String.Empty Then RegParcial.Text = UltRegisto.Text
                    ' Set only after both fields are copied, so an exception above leaves it False
                    ' and the fields are cleared below.
                    UtilizadoRegObjecto = True

                End With
            Catch ex As Exception
                ' Same error handling as the first query: the message is shown modally and loading
                ' carries on.
                Dim _Erro As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                _Erro.CodErro.Text = ex.Message
                CType(_Erro, Form).ShowDialog()
            End Try
        End If

        ' Leaves DS empty after the method, the same as after the first query.
        DS.Clear()

        'Campo / Objecto : Data do Ultimo Registo
        If Not UtilizadoRegObjecto Then
            'Data do Registo
            DataUltRegisto.DateValue = ""
            'Registo Actual
            UltRegisto.Text = ""
        End If

        ' Done only after every field has been loaded.
        Me.RegIniciarContador = False 'Desliga as validações do timer FDM
        ' Restored as the last step, which closes the window opened at the start of the method.
        Alterar = True

    End Sub
#End Region

End Class
