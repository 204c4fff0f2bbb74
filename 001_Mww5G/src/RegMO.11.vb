' Loads one cost registration into the form and provides the pickers that change its fields.
' LerRegistoOT reads the row whose UltAptReg matches CodReg, writes each code into a control's Tag
' and calls the matching Carregar routine to fill in its display. It also fills the times, hours,
' factor and money fields. The Seleccionar routines open a shared dialog from Principal, write the
' chosen code into the same Tag and call the same Carregar routine, so loading and picking use one
' path. The two currency pickers instead use a ConversorMoeda dialog seeded with the record's
' currency code and rate from RegMoeda.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports WindowsControl

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"

#End Region 'Variáveis Globais

#Region "Controlos"

#End Region 'Controlos

#Region "Registos Ordem de Trabalho"

    ''' <summary>
    ''' Alterar is False for the whole load and becomes True only at the end, after LerDocumentos.
    ''' This happens even when no row is found or reading fails. CodReg is added to the SQL text
    ''' without quotes.
    ''' </summary>
    Public Sub LerRegistoOT()

        Dim SQL As String = String.Empty

        Alterar = False

        SQL = "SELECT Cadap.CodGastos, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.CodDocCst, Cadap.CodFunCnr, " _
            & "Cadap.DatAptReg, Cadap.HorIniMab, Cadap.MinIniMab, Cadap.HorFimMab, Cadap.MinFimMab, Cadap.TotMaobra, Cadap.CodFactor, " _
            & "Cadap.CstMaobra, Cadap.CstMaobraLoc, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.CodConta_, Cadap.ObsAptReg, " _
            & "Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ " _
            & "FROM (Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " _
            & "WHERE Cadap.UltAptReg = " & CodReg

        Using DS As DataSet = Funções.BDSelect(SQL)

            ' With no table or no row, the controls keep their current values, but LerDocumentos
            ' still runs.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                Try

                    With DS.Tables(0).Rows(0)

                        ' CodIntDocCustoBD keeps the stored document code. CodIntDocCusto starts
                        ' equal to it and can later be replaced by SeleccionarDocumentoCusto,
                        ' which compares against it before reloading.
                        CodIntDocCustoBD = If(.IsNull("CodGastos"), "", .Item("CodGastos"))
                        CodIntDocCusto = CodIntDocCustoBD
                        ' Each Tag is set before its Carregar call. VerificarDocumentoCusto runs
                        ' after both document type and supplier are loaded, but before
                        ' CodDocumentoCusto is assigned.
                        CodDocCusto.Tag = If(.IsNull("CodTipMov"), "", .Item("CodTipMov"))
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(.IsNull("CodRefere"), "", .Item("CodRefere"))
                        CodFornecedor.Tag = If(.IsNull("CodForNcd"), "", .Item("CodForNcd"))
                        CarregarFornecedor()
                        VerificarDocumentoCusto()
                        CodDocumentoCusto = If(.IsNull("CodDocCst"), "", .Item("CodDocCst"))
                        CodFuncionario.Tag = If(.IsNull("CodFunCnr"), "", .Item("CodFunCnr"))
                        CarregarFuncionario()
                        ' A null date puts an empty string into DateValue. Otherwise the date is
                        ' formatted with Propriedades.DateFormat.
                        Data.DateValue = If(.IsNull("DatAptReg"), "", CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat))
                        HoraInicio.Text = ""
                        If Not .IsNull("HorIniMab") Then
                            If Not .IsNull("MinIniMab") Then
                                ' Today's date is joined with the stored hour and minute so CDate
                                ' can parse a time, and only the time is kept. For example, hour 8
                                ' and minute 5 give "08:05". A null minute is treated as ":00", so
                                ' hour 14 alone gives "14:00".
                                HoraInicio.Text = CDate(CStr(Now.Date) & " " & .Item("HorIniMab") & ":" & .Item("MinIniMab")).ToString("HH:mm")
                            Else
                                HoraInicio.Text = CDate(CStr(Now.Date) & " " & .Item("HorIniMab") & ":00").ToString("HH:mm")
                            End If
                        End If
                        HoraFim.Text = ""
                        If Not .IsNull("HorFimMab") Then
                            If Not .IsNull("MinFimMab") Then
                                HoraFim.Text = CDate(CStr(Now.Date) & " " & .Item("HorFimMab") & ":" & .Item("MinFimMab")).ToString("HH:mm")
                            Else
                                HoraFim.Text = CDate(CStr(Now.Date) & " " & .Item("HorFimMab") & ":00").ToString("HH:mm")
                            End If
                        End If
                        ' A stored total of hours is used as is. Otherwise CalcularMobilidade is
                        ' called, which runs after both time boxes have been filled just above.
                        If Not .IsNull("TotMaobra") Then
                            MobHH.Tag = .Item("TotMaobra")
                            MobHH.Text = ToDecimal(MobHH.Tag)
                        Else
                            CalcularMobilidade()
                        End If
                        ' The stored factor code is matched exactly against the list items. A null
                        ' code or a code not in the list selects index 0.
                        Factor.SelectedIndex = If(Not .IsNull("CodFactor") AndAlso Factor.FindStringExact(.Item("CodFactor")) <> -1, Factor.FindStringExact(.Item("CodFactor")), 0)
                        ' When a local currency is set and differs from the global one, the ...Loc
                        ' columns are shown. Otherwise the base columns are shown. In both cases a
                        ' null amount shows as 0.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoHH.Tag = If(Not .IsNull("CstMaobraLoc"), .Item("CstMaobraLoc"), 0)
                            CustoHH.Text = ToDecimal(CustoHH.Tag)
                        Else
                            CustoHH.Tag = If(Not .IsNull("CstMaobra"), .Item("CstMaobra"), 0)
                            CustoHH.Text = ToDecimal(CustoHH.Tag)
                        End If
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoTotal.Tag = If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)
                            CustoTotal.Text = ToDecimal(CustoTotal.Tag)
                        Else
                            CustoTotal.Tag = If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)
                            CustoTotal.Text = ToDecimal(CustoTotal.Tag)
                        End If
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observações.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")
                        ' The archived flag is the inverse of Gastos.FlgActivo. A null flag,
                        ' including a cost row with no matching Gastos row through the LEFT JOIN,
                        ' counts as not archived.
                        DocCustoArquivado = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)

                        ' With no stored currency, the code is empty and the rate defaults to 1.
                        RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                        RegMoeda.Valor = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 1)

                    End With 'DS.Tables(0).Rows(0)

                Catch E As Exception

                    ' The error message is shown in an Erro dialog. Fields already assigned before
                    ' the failure keep their new values.
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = E.Message
                        .ShowDialog()
                    End With 'New Erro

                End Try

            End If

            DS.Clear()

        End Using 'DS As DataSet = Funções.BDSelect(SQL)

        ' Runs whether or not a row was found.
        LerDocumentos()

        Alterar = True

    End Sub

#End Region 'Registos Ordem de Trabalho

#Region "Selecção de Item"

    ''' <summary>
    ''' The current cost-centre code, if any, becomes the dialog's starting level. On OK, the Tag of
    ''' the selected tree node replaces it and CarregarCentroCusto refreshes the display.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With Principal.SelCentrosCusto

            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then
                .Nível1 = CStr(CodCenCusto.Tag)
            End If
            If .ShowDialog = DialogResult.OK Then
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If

        End With 'Principal.SelCentrosCusto

    End Sub

    ''' <summary>
    ''' The current CodCenCusto.Tag preselects the list item. On OK, the text of the first selected
    ''' item is written back to that Tag before CarregarCliente runs.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente

            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then
                .Item = CStr(CodCenCusto.Tag)
            End If
            If .ShowDialog = DialogResult.OK Then
                CodCenCusto.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If

        End With 'Principal.SelCliente

    End Sub

    ''' <summary>
    ''' The dialog can return either a document type from its tree or a specific document from its
    ''' list. Which one is decided by ObjPrincipal. A list choice is reloaded only when its Tag
    ''' differs from CodIntDocCusto, so picking the current document again does nothing.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()

        With Principal.SelDocumentosCusto

            .NaoFornecedor = False
            .VaiParaInactivo = False
            If .ShowDialog = DialogResult.OK Then
                If .ObjPrincipal = .TVParam.Name Then
                    CodDocCusto.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoDocumento()
                Else
                    If CodIntDocCusto <> .LVParam.SelectedItems(0).Tag Then
                        CodIntDocCusto = .LVParam.SelectedItems(0).Tag
                        CarregarDocumentoCusto()
                    End If
                End If
            End If

        End With 'Principal.SelDocumentosCusto

    End Sub

    ''' <summary>
    ''' The current supplier preselects the list item. The reload is skipped when the chosen code
    ''' equals RegFornecedor.CodFornecedor.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedor.Tag <> "" Then
                .Item = CStr(CodFornecedor.Tag)
            End If
            If .ShowDialog = DialogResult.OK AndAlso RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If

        End With 'Principal.SelFornecedor

    End Sub

    Public Sub SeleccionarFuncionario()

        With Principal.SelFuncionarios

            .MultiFuncionarios = False
            If .ShowDialog = DialogResult.OK Then
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                CarregarFuncionario()
            End If

        End With 'Principal.SelFuncionarios

    End Sub

    ''' <summary>
    ''' Opens the converter just below CustoHH, seeded with the record's currency, rate and the
    ''' displayed value. The result is accepted only on OK with a numeric ValorFinal. CalcularCusto
    ''' then recomputes the total from the new rate. Aplicar is enabled unless the record is locked
    ''' or its cost document is archived.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoHH()

        Using FormConversor As New ConversorMoeda

        With FormConversor

            ' The dialog is moved left by a quarter of its own width and 20 pixels down from the
            ' box's top-left corner. For example, a width of 400 shifts it 100 pixels left.
            .Location = New Point(CustoHH.PointToScreen(Point.Empty).X - FormConversor.Width / 4, CustoHH.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoHH.Text
            .RegBloqueado = False
            If .ShowDialog() = DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                CustoHH.Tag = .ValorFinal.Text
                CustoHH.Text = .ValorFinal.Text
                CalcularCusto()
                If Not RegBloqueado And Not DocCustoArquivado Then
                    Aplicar.Enabled = True
                End If
            End If

        End With 'FormConversor

        End Using 'FormConversor As New ConversorMoeda

        CustoHH.Focus()

    End Sub

    ''' <summary>
    ''' Mirrors SeleccionarMoedaCustoHH, but the total is edited and the hourly rate is recomputed
    ''' from it.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()

        Using FormConversor As New ConversorMoeda

        With FormConversor

            .Location = New Point(CustoTotal.PointToScreen(Point.Empty).X - FormConversor.Width / 4, CustoTotal.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoTotal.Text
            .RegBloqueado = False
            If .ShowDialog() = DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                CustoTotal.Tag = .ValorFinal.Text
                CustoTotal.Text = .ValorFinal.Text
                ' Derives the hourly rate back from the entered total as total / (hours × (1 +
                ' factor / 100)). For example, a total of 150 over 5 hours at factor 50 gives 150
                ' / (5 × 1.5) = 20. The rate becomes 0 unless both the hours tag and the factor
                ' text are numeric and the divisor is not zero.
                CustoHH.Tag = If(IsNumeric(MobHH.Tag) And IsNumeric(Factor.Text) AndAlso CDbl(MobHH.Tag) * (1 + Factor.Text / 100) <> 0, CDbl(CustoTotal.Tag) / (CDbl(MobHH.Tag) * (1 + Factor.Text / 100)), 0)
                CustoHH.Text = ToDecimal(CustoHH.Tag)
                If Not RegBloqueado And Not DocCustoArquivado Then
                    Aplicar.Enabled = True
                End If
            End If

        End With 'FormConversor

        End Using 'FormConversor As New ConversorMoeda

        CustoTotal.Focus()

    End Sub

    ''' <summary>
    ''' On OK, the text of the first selected list item becomes CodObjecto.Tag and CarregarObjecto
    ''' refreshes the display.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        With Principal.SelObjectos

            .MultiObjectos = False
            If .ShowDialog = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If

        End With 'Principal.SelObjectos

    End Sub

    ''' <summary>
    ''' Same pattern as the object picker, writing to CodOT.Tag and calling CarregarOT.
    ''' </summary>
    Public Sub SeleccionarOT()

        With Principal.SelTiposTrabalho

            .MultiOTS = False
            If .ShowDialog = DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If

        End With 'Principal.SelTiposTrabalho

    End Sub

    ''' <summary>
    ''' RubApontamento is set so the dialog works in its RubApontamento mode. The current code, if
    ''' any, becomes the starting level, and on OK the Tag of the selected tree node is loaded
    ''' through CarregarRubrica.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        With Principal.SelRubricas

            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then
                .Nível1 = CStr(CodRubrica.Tag)
            End If
            If .ShowDialog = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If

        End With 'Principal.SelRubricas

    End Sub

#End Region 'Selecção de Item

End Class
