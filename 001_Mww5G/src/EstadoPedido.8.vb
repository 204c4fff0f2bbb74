' Code-behind for the EstadoPedido form that keeps the request identified by CodPedido in step
' with the database and with its own controls. Lookup fields keep a code in the control's Tag and
' the readable text in its Text; each Carregar method reloads its cached Reg record from that Tag
' and writes the result back. Other methods rebuild the title, total the budget lists, remove
' linked work orders and derive the completion date from them. Raw SQL is assembled through
' Funções.FixString and sent through Funções helpers. CalcularUltimoRegisto fills RegAntInicial
' and RegAntContador, which ActualizarRegFuncionamento later copies into the new reading.
Imports System.Data.SqlClient
Imports GalteTra.Database
Imports ObsaRen
Imports WinCtrl.WinPointer
Imports WinCtrl.WinSplit
Imports MPar = ObsaRen.Parque.Main
Imports Trab = ObsaRen.All

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

#Region "Métodos Públicos"

    ''' <summary>
    ''' Replaces the request's reading: every Cadap row tied to CodPedido is deleted first, and the
    ''' new RegFunc is created only when BDDelete reports success, so a failed delete leaves the old
    ''' rows and adds nothing.
    ''' </summary>
    Public Sub ActualizarRegFuncionamento()
        'actualizar o registo de funcionamento
        If Funções.BDDelete("DELETE FROM Cadap WHERE NroPedTrb = '" & Funções.FixString((CodPedido)) & "'") Then
            Dim RegFuncionamento As New Parque.RegFunc
            With RegFuncionamento
                ' When HoraPedido is blank the current time is appended as "HH:mm", so the stored
                ' moment is never a bare date.
                .DataReg = DataPedido.Text & " " & If(HoraPedido.Text <> "", HoraPedido.Text, Now.ToString("HH:mm"))
                .CodFuncionario = RegFuncionario.CodFuncionario
                .CodEspecialidade = RegFuncionario.CodEspecialidade
                ' RegTotal and RegParcial supply their Tag values, not their displayed text.
                .RegTotal = RegTotal.Tag
                .RegParcial = RegParcial.Tag
                .RegObjInicial = RegAntInicial
                .RegObjContador = RegAntContador
                .CodObjecto = CodObjecto.Tag
                .CodSistema = CodSistema.Tag
                ' A CenCusto Tag of "CenCusto" marks an internal entity ("I") that carries only
                ' the cost-centre code; anything else is "E" and carries only the client code, so
                ' one of the two codes is always empty.
                .TipoEntidade = If(CenCusto.Tag = "CenCusto", "I", "E")
                .CodCenCusto = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                .CodCliente = If(CenCusto.Tag = "CenCusto", "", RegCliente.CodCliente)
            End With
            Parque.CriarRegFunc(RegFuncionamento, CodPedido)
        End If
    End Sub


    ''' <summary>
    ''' Walks the TituloParams mask in order, appending literal text pieces as they are and
    ''' replacing parameter pieces with record values. A parameter whose code Tag is empty becomes a
    ''' bracketed localized placeholder, and unknown parameter names add nothing.
    ''' </summary>
    Public Sub ActualizarTitulo()
        'funçao para actualizar o titulo
        Dim Titulo As String = String.Empty
        For Each Mascara In TituloParams
            If Mascara.TipoTexto = PTsTitulo.TipTexto.Parametro Then
                Select Case Mascara.Parametro
                    Case "CodObjeto"
                        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                            Titulo &= RegObjecto.CodObjecto
                        Else
                            ' The placeholder resource key depends on whether Principal.Produto is
                            ' "AWW" or "AWWE".
                            Titulo &= "[" & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1532", "F1346")) & "]"
                        End If
                    Case "DscObjeto"
                        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                            Titulo &= RegObjecto.DscObjecto
                        Else
                            Titulo &= "[" & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1533", "F0596")) & "]"
                        End If
                    Case "CodOrgao"
                        If Not String.IsNullOrEmpty(CodOrgao.Tag) Then
                            ' This parameter appends the organ's description, although its name is
                            ' CodOrgao.
                            Titulo &= RegOrgao.DscOrgao
                        Else
                            Titulo &= "[" & Funções.LoadString("F1639") & "]"
                        End If
                    Case "DscCausa"
                        If Not String.IsNullOrEmpty(CodCausa.Tag) Then
                            Titulo &= RegCausa.DscCausa
                        Else
                            Titulo &= "[" & Funções.LoadString("F1624") & "]"
                        End If
                    Case "DscSintom"
                        If Not String.IsNullOrEmpty(CodSintoma.Tag) Then
                            Titulo &= RegSintoma.DscSintoma
                        Else
                            Titulo &= "[" & Funções.LoadString("F1632") & "]"
                        End If
                End Select
            ElseIf Mascara.TipoTexto = PTsTitulo.TipTexto.Texto Then
                Titulo &= Mascara.Texto
            End If
        Next
        TituloPedido.Text = Titulo
    End Sub

    ''' <summary>
    ''' Returns False only when the user declines the confirmation; it returns True both after
    ''' deleting and when Aplicar is disabled, in which case nothing is touched.
    ''' </summary>
    Function ApagarOrdensTrabalho() As Boolean
        If Aplicar.Enabled Then
            ' DefaultButton2 makes "No" the default answer.
            If MsgBox(Funções.LoadString("F1299"), vbYesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                If ListaOT.Count <> 0 Then
                    ' Orders in ListaOT are deleted through Main.ExcluirOTS and their list rows
                    ' are found by reference (Tag Is OT). ListaOT itself is not cleared here.
                    Main.ExcluirOTS(ListaOT, True)
                    For Each OT In ListaOT
                        Dim Item = LVOT.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Cast) Cast.Tag Is OT)
                        If Not Item Is Nothing Then LVOT.Items.Remove(Item)
                    Next
                End If
                If ListaOTSel.Count <> 0 Then
                    Dim Ordens As String = String.Empty
                    For Each OT In ListaOTSel
                        ' Builds a quoted IN list, e.g. codes X and Y give 'X', 'Y'.
                        Ordens &= If(Ordens = "", "'", ", '") & Funções.FixString(OT) & "'"
                    Next
                    Dim SQL As String = "DELETE FROM CalibraPTs WHERE NroPedTrb = '" & Funções.FixString((CodPedido)) & "' AND CodOrdClb IN (" & Ordens & ")"
                    ' For selected orders only the CalibraPTs link rows for this request are
                    ' deleted, not the orders.
                    Funções.BDDelete(SQL)
                    For Each OT In ListaOTSel
                        ' The match compares the upper-cased Tag with OT as stored, so ListaOTSel
                        ' entries must already be upper case for their rows to be removed.
                        Dim Item = LVOT.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Cast) Cast.Tag.ToString.ToUpper = OT)
                        If Not Item Is Nothing Then LVOT.Items.Remove(Item)
                    Next
                    ListaOTSel.Clear()
                End If
                ' With no orders left, a request in state T or E falls back to A.
                If LVOT.Items.Count = 0 And (Estado.Tag = "T" Or Estado.Tag = "E") Then Estado.Tag = "A"
                Dim Campos(0) As Functions.Param
                Campos(0).Campo = "StaPedTrb"
                Campos(0).Tipo = DbType.String
                ' A request that came in as "P" keeps "P" if its new state would be A or N; for
                ' example, origin P with state N stores P. The same value is logged below, but
                ' only when the update succeeds.
                Campos(0).Valor = If(EstadoOrigem = "P" And (Estado.Tag = "A" Or Estado.Tag = "N"), EstadoOrigem, Estado.Tag)
                If Funções.BDActualizar("PTs", Campos, "NroPedTrb = '" & Funções.FixString((CodPedido)) & "'") Then
                    Trabalhos.LogPT(CodPedido, Now, If(EstadoOrigem = "P" And (Estado.Tag = "A" Or Estado.Tag = "N"), EstadoOrigem, Estado.Tag), Principal.Utilizador.CodFuncionario)
                End If
            Else
                Return False
            End If
        End If
        Return True
    End Function


    ''' <summary>
    ''' Takes the latest closing date among this request's orders: DatFimClb for status TM or HI,
    ''' DatNaoRel for NR. Rows with a null or other status are skipped. For example, TM closed on
    ''' day 5 and NR on day 9 gives day 9.
    ''' </summary>
    Public Function CalcularDataConclusao() As Date
        'Variáveis
        Dim DtConclusao As Date = Nothing

        Dim SQL As String = "SELECT Calibra.StaOrdClb, Calibra.DatFimclb, Calibra.DatNaoRel " &
            "FROM (CalibraPTs LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb) " &
            "WHERE CalibraPTs.NroPedTrb = '" & Funções.FixString((CodPedido)) & "'"

        Using Registo As DataSet = Funções.BDSelect(SQL)
            'ler as ordens de trabalho associadas a este pedido
            If Registo.Tables.Count <> 0 Then
                Try
                    For Each Reader As DataRow In Registo.Tables(0).Rows
                        If Not Reader.IsNull("StaOrdClb") Then
                            If Reader.Item("StaOrdClb").ToString.ToUpper = "TM" Or Reader.Item("StaOrdClb").ToString.ToUpper = "HI" Then
                                'Actualizar a data de conclusão associada a este pedido
                                If Not Reader.IsNull("DatFimClb") Then
                                    If CDate(Reader.Item("DatFimClb")) > DtConclusao Then DtConclusao = CDate(Reader.Item("DatFimClb"))
                                End If
                            ElseIf Reader.Item("StaOrdClb").ToString.ToUpper = "NR" Then
                                If Not Reader.IsNull("DatNaoRel") Then
                                    If CDate(Reader.Item("DatNaoRel")) > DtConclusao Then DtConclusao = CDate(Reader.Item("DatNaoRel"))
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' On a conversion error the method also returns MinValue, the same value as
                    ' finding no dates.
                    Return Nothing
                End Try
            End If
            Registo.Clear()
        End Using
        Return DtConclusao
    End Function


    ''' <summary>
    ''' Sums cost and sale price per tab from fixed sub-item columns: labour 2/3, articles 4/5,
    ''' others 3/4. Text that IsNumeric rejects counts as 0, and numeric text is converted
    ''' implicitly to Double.
    ''' </summary>
    Public Sub CalcularOrcamento()
        Dim TotalArtigos As Double = 0
        Dim CustoMaoDobra As Double = 0
        Dim TotalOutros As Double = 0
        Dim PVPArtigos As Double = 0
        Dim PVPMaoDobra As Double = 0
        Dim PVPOutros As Double = 0

        For Each Item As ListViewItem In LVMaoObra.Items
            CustoMaoDobra += If(IsNumeric(Item.SubItems(2).Text), Item.SubItems(2).Text, 0)
            PVPMaoDobra += If(IsNumeric(Item.SubItems(3).Text), Item.SubItems(3).Text, 0)
        Next

        For Each Item As ListViewItem In LVArtigos.Items
            TotalArtigos += If(IsNumeric(Item.SubItems(4).Text), Item.SubItems(4).Text, 0)
            PVPArtigos += If(IsNumeric(Item.SubItems(5).Text), Item.SubItems(5).Text, 0)
        Next

        For Each Item As ListViewItem In LVOutros.Items
            TotalOutros += If(IsNumeric(Item.SubItems(3).Text), Item.SubItems(3).Text, 0)
            PVPOutros += If(IsNumeric(Item.SubItems(4).Text), Item.SubItems(4).Text, 0)
        Next

        Dim TotalCustos As Double = CustoMaoDobra + TotalArtigos + TotalOutros
        Dim TotalPVP As Double = PVPMaoDobra + PVPArtigos + PVPOutros

        CustoMaoObra.Text = CustoMaoDobra.ToDecimal
        ' Margin is the markup over cost in percent: cost 200 and price 250 give (250/200 - 1) *
        ' 100 = 25. A zero cost shows 0 instead of dividing by zero.
        MargemMaoObra.Text = If(CustoMaoDobra <> 0, (PVPMaoDobra / CustoMaoDobra - 1) * 100, 0).ToDecimal
        PrecoMaoObra.Text = PVPMaoDobra.ToDecimal
        CustoArtigos.Text = TotalArtigos.ToDecimal
        MargemArtigos.Text = If(TotalArtigos <> 0, (PVPArtigos / TotalArtigos - 1) * 100, 0).ToDecimal
        PrecoArtigos.Text = PVPArtigos.ToDecimal
        CustoOutros.Text = TotalOutros.ToDecimal
        MargemOutros.Text = If(TotalOutros <> 0, (PVPOutros / TotalOutros - 1) * 100, 0).ToDecimal
        PrecoOutros.Text = PVPOutros.ToDecimal
        ' The grand totals are written identically into the total fields of all three tabs.
        CustoTotalMaoObra.Text = TotalCustos.ToDecimal
        CustoTotalArtigos.Text = TotalCustos.ToDecimal
        CustoTotalOutros.Text = TotalCustos.ToDecimal
        MargemTotalMaoObra.Text = If(TotalCustos <> 0, (TotalPVP / TotalCustos - 1) * 100, 0).ToDecimal
        MargemTotalArtigos.Text = If(TotalCustos <> 0, (TotalPVP / TotalCustos - 1) * 100, 0).ToDecimal
        MargemTotalOutros.Text = If(TotalCustos <> 0, (TotalPVP / TotalCustos - 1) * 100, 0).ToDecimal
        PrecoTotalMaoObra.Text = TotalPVP.ToDecimal
        PrecoTotalArtigos.Text = TotalPVP.ToDecimal
        PrecoTotalOutros.Text = TotalPVP.ToDecimal

        ' The eight Reg* flags are cleared only after every field has been rewritten.
        RegMargemMaoObra = False
        RegPrecoMaoObra = False
        RegMargemArtigos = False
        RegPrecoArtigos = False
        RegMargemOutros = False
        RegPrecoOutros = False
        RegMargemTotal = False
        RegPrecoTotal = False
    End Sub


    ''' <summary>
    ''' Função que determina os registos de funcionamento anteriores ao registo do pedido
    ''' </summary>
    Public Sub CalcularUltimoRegisto()
        ' Stays empty unless the request date and time parse, in which case it limits the query to
        ' readings strictly before that moment.
        Dim OptAntDatReg As String = String.Empty
        Dim DatRegAntPed As New Date(1800, 1, 1)

        Dim OptAntRegInicial As Boolean = False

        ' The three values are reset first, so a missing row or a swallowed exception leaves
        ' zeros.
        RegAntContador = 0
        RegAntInicial = 0
        RegAntTotal = 0

        If IsDate(DataPedido.Text & " " & HoraPedido.Text) _
            AndAlso (CDate(DataPedido.Text & " " & HoraPedido.Text) >= DatRegAntPed _
            And CDate(DataPedido.Text & " " & HoraPedido.Text) <= Date.MaxValue) Then
            OptAntDatReg = "AND DatAptReg < " & Funções.FData(DataPedido.Text & " " & HoraPedido.Text) & " "
            ' If the request is on or after the object's initial reading date, the initial value
            ' and the counter come from RegObjecto and the query supplies only the total.
            If CDate(DataPedido.Text & " " & HoraPedido.Text) >= RegObjecto.DatRegInicial Then
                RegAntInicial = RegObjecto.RegInicial
                RegAntContador = RegObjecto.RegContador
                OptAntRegInicial = True
            End If
        End If

        ' TOP 1 with DatAptReg DESC picks the most recent reading of type A or F for the object;
        ' with no date filter this is the latest reading overall.
        Dim SQL As String = "SELECT TOP 1 ObjRegAtu, ObjRegIni, ObjRegCon " &
                            "FROM Cadap " &
                            "WHERE (CodTipReg = 'A' OR CodTipReg = 'F') " &
                            "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & OptAntDatReg &
                            "ORDER BY DatAptReg DESC"

        Using Registo As DataSet = Funções.BDSelect(SQL)
            If Registo.Tables.Count <> 0 AndAlso Registo.Tables(0).Rows.Count <> 0 Then
                Try
                    With Registo.Tables(0).Rows(0)
                        RegAntTotal = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                        If Not OptAntRegInicial Then
                            RegAntInicial = If(Not .IsNull("ObjRegIni"), .Item("ObjRegIni"), 0)
                            RegAntContador = If(Not .IsNull("ObjRegCon"), .Item("ObjRegCon"), 0)
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
            Registo.Clear()
        End Using

        ' Partial reading = total - initial + counter; for example 1500 - 1000 + 200 = 700.
        RegAntParcial = RegAntTotal - RegAntInicial + RegAntContador
    End Sub


    ''' <summary>
    ''' Reloads RegCausa only when its cached code is empty or differs from the Tag, then writes the
    ''' normalized code and upper-case text back into the field.
    ''' </summary>
    Public Sub CarregarCausa()
        'evento shown no campo do código da causa para carregar o registo associado ao código
        With RegCausa
            If String.IsNullOrEmpty(.CodCausa) OrElse .CodCausa <> CodCausa.Tag Then
                .CodCausa = CodCausa.Tag
                Parametros.CarregarCausa(RegCausa)
            End If
            'carregar os dados no campo do código
            CodCausa.Tag = .CodCausa
            CodCausa.Text = .Texto.ToUpper
        End With
        'actualizar o titulo
        If Alterar And Estado.Tag = "P" AndAlso ParamPedido.TituloPedido Then ActualizarTitulo()
    End Sub


    Public Sub CarregarCentroCusto()
        'evento shown no campo do código do centro de custo para carregar o registo associado ao código
        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse .CodCenCusto <> CodCenCusto.Tag Then
                .CodCenCusto = CodCenCusto.Tag
                ' The lookup is scoped to the login entity's code when there is one, otherwise to
                ' the current user.
                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If
            End If

            ' Inactive cost centres are shown in gray.
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Uses the same CodCenCusto control as CarregarCentroCusto, so that field holds a client code
    ''' or a cost-centre code depending on the entity type.
    ''' </summary>
    Public Sub CarregarCliente()
        'evento shown no campo do código do centro de custo para carregar o registo associado ao código
        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse .CodCliente <> CodCenCusto.Tag Then
                .CodCliente = CodCenCusto.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
            End If

            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Shares the CodEspecialidade field with CarregarFornecedor. The record is always loaded, but
    ''' the field is rewritten only while OPInterno is checked.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        'evento shown no campo do código da especialidade para carregar o registo associado ao código
        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funções.CarregarEspecialidade(RegEspecialidade)
            End If
            'carregar os dados no campo do código
            If OPInterno.Checked Then
                CodEspecialidade.Tag = .CodEspecialidade
                CodEspecialidade.Text = .Texto.ToUpper
            End If
        End With
    End Sub


    ''' <summary>
    ''' Unlike the other loaders this always reloads RegFMP. In edit mode it does nothing unless
    ''' VerificarAcesso allows "MAN005" at level 1.
    ''' </summary>
    Public Sub CarregarFMP()
        'evento shown no campo do código da FMP para carregar o registo associado ao código
        Dim ParamModificado As Boolean = False
        If Alterar Then
            If VerificarAcesso(Principal.Utilizador, "MAN005", 1) Then
                With RegFMP
                    ' Compared before the record is overwritten, so a change of FMP or of object
                    ' is detected.
                    ParamModificado = .CodFMP <> CodFMP.Tag Or .CodObjecto <> CodObjecto.Tag
                    .CodFMP = CodFMP.Tag
                    .CodObjecto = CodObjecto.Tag
                    Funções.CarregarFMP(RegFMP)
                    'carregar os dados no campo do código
                    CodFMP.Tag = .CodFMP
                    CodFMP.Text = .Texto.ToUpper
                    CodFMP.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

                    ' The user is asked to apply the FMP only when the code or object changed and
                    ' the code is not empty.
                    If Alterar And ParamModificado And .CodFMP <> "" Then
                        If MsgBox(Funções.LoadString("F2238") & " " & RegFMP.Texto & " ?", vbYesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                            ' A TDM of -1 is shown as 0. Tasks are copied, and the FMP forecasts
                            ' are then reloaded.
                            TDM.Text = If(.TDM <> -1, .TDM, 0)
                            Tarefas.Text = .Tarefas
                            CarregarPrevisoesFMP()
                        End If
                    End If
                End With
            End If
        Else
            ' Outside edit mode the FMP is loaded and shown with no access check and no prompt.
            With RegFMP
                .CodFMP = CodFMP.Tag
                .CodObjecto = CodObjecto.Tag
                Funções.CarregarFMP(RegFMP)
                'carregar os dados no campo do código
                CodFMP.Tag = .CodFMP
                CodFMP.Text = .Texto.ToUpper
                CodFMP.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            End With
        End If
    End Sub


    ''' <summary>
    ''' Loads the supplier from the shared CodEspecialidade Tag and writes it back only while
    ''' OPExterno is checked.
    ''' </summary>
    Public Sub CarregarFornecedor()
        'evento shown no campo do código da especialidade para carregar o registo associado ao código
        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodEspecialidade.Tag Then
                .CodFornecedor = CodEspecialidade.Tag
                Funções.CarregarFornecedor(RegFornecedor)
            End If
            'carregar os dados no campo do código
            If OPExterno.Checked Then
                CodEspecialidade.Tag = .CodFornecedor
                CodEspecialidade.Text = .Texto.ToUpper
            End If
        End With
    End Sub

#End Region

End Class
