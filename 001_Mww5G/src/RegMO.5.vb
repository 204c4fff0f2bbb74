Imports ObsaRen
Imports WindowsControl

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    Private Sub MovePrevious_Click(sender As System.Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim MovePrevious As Boolean = True

        ' Reg is a zero-based list index, so there is no previous record at 0.
        If Reg = 0 Then
            Beep()
            Return
        End If

        If Aplicar.Enabled Then
            ' vbOKCancel Or vbAbortRetryIgnore equals the Yes/No/Cancel button set, which is why
            ' the cases below test vbYes, vbNo and vbCancel.
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question Or vbOKCancel Or vbAbortRetryIgnore, Funções.LoadString("F0020"))
                Case vbCancel
                    MovePrevious = False
                ' No throws away the pending changes and moves anyway.
                Case vbNo
                    Aplicar.Enabled = False
                    MovePrevious = True
                Case vbYes
                    ' Yes moves only if saving succeeds, and only in the two list modes. In any
                    ' other mode the form stays on the current record.
                    MovePrevious = False
                    If Me.Tag = "AbrirRegisto" Then
                        If VerificarAcesso() Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                MovePrevious = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AbrirRegistoOT" Then
                        If VerificarAcesso() Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                MovePrevious = True
                            End If
                        End If
                    End If
            End Select
        End If

        ' The user needs read access to the previous item before leaving the current one. Reg is
        ' only decremented after this check.
        If MovePrevious Then
            If Me.Tag = "AbrirRegisto" Then
                'Verificar acesso de leitura ao item de custo anterior
                If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegMaoObra.ListView.Items(Reg - 1).Tag), True) Then MovePrevious = False
            End If

            If Me.Tag = "AbrirRegistoOT" Then
                'Verificar acesso de leitura ao item de custo anterior
                If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegOT.LV2.Items(Reg - 1).Tag), True) Then MovePrevious = False
            End If
        End If

        If MovePrevious Then
            Reg = Reg - 1

            If Me.Tag = "AbrirRegisto" Then
                With RegMaoObra.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = CInt(.Tag)
                End With
                LerRegisto()
            End If

            If Me.Tag = "AbrirRegistoOT" Then
                With RegOT.LV2.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = CInt(.Tag)
                End With
                LerRegistoOT()
            End If

            ' The counter is shown one-based.
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            ' Locked or archived records cannot be saved.
            OK.Enabled = If(RegBloqueado Or DocCustoArquivado, False, True)
        End If
    End Sub

    Private Sub Objecto_Click(sender As System.Object, e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        'Verificar se o foco está no ListView LVDocumentos.
        If LVDocumentos.Focused Then
            'Verificar se existe alguma linha seleccionada.
            If LVDocumentos.SelectedItems.Count = 0 Then Exit Sub
            'Abrir documento anexado ao item de custo.
            AbrirRegistoDocumento()
            Exit Sub
        End If

        ' Moving the focus here first makes LostFocus handlers such as RefDocumento_LostFocus run
        ' before the save.
        OK.Focus()
        ' Disabled while saving so a second click cannot save twice. It is re-enabled at the end
        ' when the form stays open.
        OK.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        If Me.Tag = "AbrirDocItemCusto" Then
            'Verificar acesso de leitura ao documento de custo.
            If VerificarAcesso() Then
                ' Aplicar is enabled only when there are unsaved changes. Without changes the form
                ' just closes with OK.
                If Aplicar.Enabled Then
                    If GravarDocItemCusto() Then DialogResult = Windows.Forms.DialogResult.OK
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirItemCusto" Then
            'Verificar acesso de leitura ao item de custo.
            If VerificarAcesso() Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = Windows.Forms.DialogResult.OK
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirRegisto" Then
            'Verificar acesso de leitura ao item de custo.
            If VerificarAcesso() Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = Windows.Forms.DialogResult.OK
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirRegistoOT" Then
            'Verificar acesso de leitura ao item de custo.
            If VerificarAcesso() Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = Windows.Forms.DialogResult.OK
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirDocItemCusto" Then
            'Verificar acesso de escrita ao documento de custo.
            If VerificarAcesso() Then
                If IncluirDocItemCusto() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirItemCusto" Then
            'Verificar acesso de escrita ao documento de custo.
            If VerificarAcesso() Then
                If IncluirRegisto() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirRegisto" Then
            'Verificar acesso de escrita ao documento de custo.
            If VerificarAcesso() Then
                If IncluirRegisto() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirRegistoOT" Then
            'Verificar acesso de escrita ao documento de custo.
            If VerificarAcesso() Then
                If IncluirRegisto() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        OK.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub OT_Click(sender As System.Object, e As System.EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    Private Sub RefDocumento_GotFocus(sender As System.Object, e As System.EventArgs) Handles CustoTotal.GotFocus, CustoHH.GotFocus, Observações.GotFocus, DscDocCusto.GotFocus, RefDocumento.GotFocus, MobHH.GotFocus, Ref02.GotFocus, Ref01.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub RefDocumento_LostFocus(sender As Object, e As System.EventArgs) Handles RefDocumento.LostFocus
        If Alterar Then VerificarDocumentoCusto()
    End Sub

    Private Sub Rubrica_Click(sender As System.Object, e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    Private Sub TB1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TB1.SelectedIndexChanged
        ' Tab 2 holds the attachments. Focusing its list makes OK open documents.
        If TB1.SelectedIndex = 2 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End If
    End Sub

    Public Sub AbrirDocItemCusto()
        ' The tag carries a one-character prefix before the numeric code. Substring(1) drops it.
        ' An item must be selected.
        CodReg = CInt(RegDocCusto.ListView.SelectedItems(0).Tag.ToString.Substring(1))
        LerItemCusto()
    End Sub

    Public Sub AbrirItemCusto()
        CodReg = CInt(Principal.ListView.SelectedItems(0).Tag.ToString.Substring(1))
        LerRegisto()
    End Sub

    Public Sub AbrirRegisto()
        With RegMaoObra.ListView
            ' The list position is kept so the form can step through the same list.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodReg = CInt(.SelectedItems(0).Tag)
        End With

        LerRegisto()
    End Sub

    Public Sub AbrirRegistoDocumento()
        With LVDocumentos
            If .SelectedItems.Count = 0 Then
                'Não existe nenhuma linha seleccionada.
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            Else
                'Verificar se o ficheiro existe.
                If IO.File.Exists(.SelectedItems(0).Text) Then
                    'O ficheiro existe.
                    Try
                        ' The item text is the file path, which opens with the program associated
                        ' with its type.
                        Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    End Try
                Else
                    'O ficheiro não existe.
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If

            ' Focus goes back to the list so another document can be opened with OK.
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub AbrirRegistoOT()
        With RegOT.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodReg = CInt(.SelectedItems(0).Tag)
        End With

        LerRegistoOT()
    End Sub

    Public Sub ActualizarDocumentoCusto()
        ' When the item was moved to another cost document, both the old and the new document need
        ' their totals recalculated.
        If CodIntDocCusto = CodIntDocCustoBD Then
            'O documento de custo não foi alterado.
            'Actualizar o valor do documento de custo.
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        Else
            'O documento de custo foi alterado.
            'Actualizar o valor do documento original.
            Main.ActualizarValorDocumentoCusto(CodIntDocCustoBD)
            'Actualizar o valor do documento de custo.
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        End If
    End Sub

    Public Sub CalcularCusto()
        ' The total is not recalculated while the user is typing in CustoTotal, so a manual value
        ' is not overwritten.
        If CustoTotal.Focused = False Then
            'O controlo CustoTotal não tem o foco.
            CustoTotal.Tag = If(IsNumeric(MobHH.Tag) And IsNumeric(Factor.Text) And IsNumeric(CustoHH.Tag), CDbl(MobHH.Tag) * CDbl(CustoHH.Tag) * (1 + CDbl(Factor.Text) / 100), 0)
            CustoTotal.Text = MyExtensions.ToDecimal(CDbl(CustoTotal.Tag))
        End If
    End Sub

    Public Sub CalcularMobilidade()
        Dim Mobilidade As Double = 0
        Dim TempoMobilidade As TimeSpan = TimeSpan.Zero

        If String.IsNullOrEmpty(HoraInicio.Text) = False AndAlso
           IsDate(Data.DateValue & " " & HoraInicio.Text) AndAlso
           String.IsNullOrEmpty(HoraFim.Text) = False AndAlso
           IsDate(Data.DateValue & " " & HoraFim.Text) Then

            Dim HINI As Date = CDate(Data.DateValue & " " & HoraInicio.Text)
            Dim HFIM As Date = CDate(Data.DateValue & " " & HoraFim.Text)
            ' An end time earlier than the start means the trip ends the next day, so 22:00 to
            ' 02:00 gives 4 hours.
            HFIM = If(HFIM.CompareTo(HINI) < 0, HFIM.AddDays(1), HFIM)

            'Verificar se o controlo Data corresponde a um Domingo, caso contrário é considerado um dia de trabalho (Segunda à Sábado). Além disso, parar a contagem irá depender do dia da semana.
            If CDate(Data.DateValue).DayOfWeek = DayOfWeek.Sunday AndAlso Me.RegFuncionario.ParagemDom Then
                'Parar a contagem do custo de mobilidade num período de Domingo.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemDomIni, Me.RegFuncionario.ParagemDomFim)
            ElseIf CDate(Data.DateValue).DayOfWeek = DayOfWeek.Monday AndAlso Me.RegFuncionario.ParagemSeg Then
                'Parar a contagem do custo de mobilidade num período de Segunda-feira.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemSegIni, Me.RegFuncionario.ParagemSegFim)
            ElseIf CDate(Data.DateValue).DayOfWeek = DayOfWeek.Tuesday AndAlso Me.RegFuncionario.ParagemTer Then
                'Parar a contagem do custo de mobilidade num período de Terça-feira.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemTerIni, Me.RegFuncionario.ParagemTerFim)
            ElseIf CDate(Data.DateValue).DayOfWeek = DayOfWeek.Wednesday AndAlso Me.RegFuncionario.ParagemQua Then
                'Parar a contagem do custo de mobilidade num período de Quarta-feira.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemQuaIni, Me.RegFuncionario.ParagemQuaFim)
            ElseIf CDate(Data.DateValue).DayOfWeek = DayOfWeek.Thursday AndAlso Me.RegFuncionario.ParagemQui Then
                'Parar a contagem do custo de mobilidade num período de Quinta-feira.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemQuiIni, Me.RegFuncionario.ParagemQuiFim)
            ElseIf CDate(Data.DateValue).DayOfWeek = DayOfWeek.Friday AndAlso Me.RegFuncionario.ParagemSex Then
                'Parar a contagem do custo de mobilidade num período de Sexta-feira.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemSexIni, Me.RegFuncionario.ParagemSexFim)
            ElseIf CDate(Data.DateValue).DayOfWeek = DayOfWeek.Saturday AndAlso Me.RegFuncionario.ParagemSab Then
                'Parar a contagem do custo de mobilidade num período de Sábado.
                Mobilidade = CalcularMobilidade(HINI, HFIM, Me.RegFuncionario.ParagemSabIni, Me.RegFuncionario.ParagemSabFim)
            Else
                'Não parar a contagem do custo de mobilidade.
                TempoMobilidade = HFIM - HINI
                Mobilidade = TempoMobilidade.TotalHours
            End If
        End If

        ' The raw hours go in Tag for CalcularCusto, and only the display text is rounded. Missing
        ' or invalid times give 0 hours and so a cost of 0.
        MobHH.Tag = Mobilidade
        MobHH.Text = MyExtensions.ToDecimal(Mobilidade)
        CalcularCusto()
    End Sub

    Public Function CalcularMobilidade(ByVal HINI As Date, ByVal HFIM As Date, ByVal HINIParagem As Date, ByVal HFIMParagem As Date) As Double
        Dim Hora As Date = HINI
        Dim TempoMobilidade As TimeSpan = HFIM - HINI 'Período de tempo de mobilidade.
        Dim TempoDecorrido As TimeSpan = TimeSpan.Zero
        Dim TempoParagem As TimeSpan = TimeSpan.Zero
        ' One bit per minute of travel; a set bit is a paid minute. A zero-length trip gives an
        ' empty array and 0 hours.
        Dim Mobilidades As New BitArray(CInt(TempoMobilidade.TotalMinutes), False) 'Array com o mesmo número de elementos que de minutos de deslocação.
        Dim Count As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer

        ' Only the hour and minute of the stop times are used. They are placed on the start date
        ' so they can be compared with HINI and HFIM.
        HINIParagem = HINI.Date.AddHours(HINIParagem.Hour).AddMinutes(HINIParagem.Minute)
        HFIMParagem = HINI.Date.AddHours(HFIMParagem.Hour).AddMinutes(HFIMParagem.Minute)

        'Verificar se o HINI e o HFIM encontram em dias diferentes e se o HINI é igual ou posterior ao HFIMParagem.
        If HFIM.Date <> HINI.Date And HINI >= HFIMParagem Then
            HINIParagem = HINIParagem.AddDays(1)
            HFIMParagem = HFIMParagem.AddDays(1)
        End If

        ' Each pass moves Hora forward to HFIM or to a stop boundary, so the loop ends once Hora
        ' reaches HFIM.
        While Hora <> HFIM
            ' Before the stop, count the minutes up to the stop start, or up to HFIM if the trip
            ' ends first. Then jump past the stop.
            If Hora < HINIParagem Then
                TempoDecorrido = Hora - HINI
                TempoParagem = If(HFIM > HINIParagem, HINIParagem, HFIM) - HINI

                StartIndex = CInt(TempoDecorrido.TotalMinutes)
                EndIndex = CInt(TempoParagem.TotalMinutes - 1)

                'Descontar o total de horas da mobilidade.
                For Count = StartIndex To EndIndex
                    Mobilidades(Count) = True
                Next

                Hora = If(HFIM <= HFIMParagem, HFIM, HFIMParagem)
            ElseIf Hora >= HINIParagem And Hora < HFIMParagem Then
                Hora = If(HFIM <= HFIMParagem, HFIM, HFIMParagem)
            Else
                TempoDecorrido = Hora - HINI
                TempoParagem = HFIM - HINI

                StartIndex = CInt(TempoDecorrido.TotalMinutes)
                EndIndex = CInt(TempoParagem.TotalMinutes - 1)

                'Descontar o total de horas da mobilidade.
                For Count = StartIndex To EndIndex
                    Mobilidades(Count) = True
                Next

                Hora = HFIM
            End If
        End While

        ' Example: 08:00 to 14:00 with a 12:00 to 13:00 stop sets 240 + 60 = 300 bits, so 300 / 60
        ' = 5 hours.
        Return Mobilidades.Cast(Of Boolean)().Where(Function(X) X).Count / 60 'Total de horas de mobilidade.
    End Function

    ''' <summary>
    ''' Returns how long the stop window overlaps the travel. The travel length is read from
    ''' MobHH.Text, so CalcularMobilidade must have filled it first.
    ''' </summary>
    Public Function CalcularTempoParagem(ByVal HINI As Date, ByVal HINIParagem As Date, ByVal HFIMParagem As Date) As TimeSpan
        Dim TempoParagem As TimeSpan = TimeSpan.Zero

        HINIParagem = HINI.Date.AddHours(HINIParagem.Hour).AddMinutes(HINIParagem.Minute)
        HFIMParagem = HINI.Date.AddHours(HFIMParagem.Hour).AddMinutes(HFIMParagem.Minute)

        'Verificar se o HINIParagem é inferior à hora de início, caso seja alterar o valor do dia para o dia a seguir.
        If HINI > HINIParagem Then
            HINIParagem = HINIParagem.AddDays(1)
            HFIMParagem = HFIMParagem.AddDays(1)
        End If

        'Verificar a situação em que HINI é anterior HINIParagem e a mobilidade abrange todo o período de paragem.
        If HINI <= HINIParagem And HINI.AddHours(CDbl(MobHH.Text)) >= HFIMParagem Then
            TempoParagem = HFIMParagem - HINIParagem
        End If

        'Verificar a segunda situação em que HINI é anterior HINIParagem e o HFIMParagem é superior ao HINI + TempoMobilidade
        If HINI < HINIParagem And HINI.AddHours(CDbl(MobHH.Text)) > HINIParagem And HINI.AddHours(CDbl(MobHH.Text)) < HFIMParagem Then
            TempoParagem = HFIMParagem - HINIParagem
        End If

        'Verificar a terceira situação em que HINI é posterior ao HINIParagem e anterior ao HFIMParagem
        If HINI > HINIParagem And HINI < HFIMParagem Then
            TempoParagem = HFIMParagem - HINI
        End If

        Return TempoParagem
    End Function

    Public Sub CarregarCentroCusto()
        Dim Carregar As Boolean = False

        With RegCentroCusto
            'Verificar os dados
            If String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCenCusto Then
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag

                ' Loading is scoped to the login entity when there is one, and otherwise to the
                ' user.
                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If

                Carregar = True
            End If

            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)

            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper

            ' The centre's own currency is shown only when a local currency is set and differs
            ' from the global one. Otherwise the form currency is shown.
            LBMoedaHH.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)
            LBMoedaTotal.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)

            ' The exchange rate is taken only on a reload, so an unchanged centre keeps the
            ' current RegMoeda.
            If Carregar Then
                Me.RegMoeda.CodMoeda = .CodMoeda
                Me.RegMoeda.Valor = .VlrMoeda
            End If
        End With
    End Sub

    Public Sub CarregarCliente()
        Dim Carregar As Boolean = False

        With RegCliente
            'Verificar os dados
            If String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCliente Then
                RegCliente.CodCliente = CodCenCusto.Tag

                If Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Principal.Utilizador)
                End If

                Carregar = True
            End If

            ' Clients have no inactive flag here, so the grey colour of an inactive centre is
            ' reset.
            CodCenCusto.ForeColor = SystemColors.WindowText

            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper

            LBMoedaHH.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)
            LBMoedaTotal.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)

            If Carregar Then
                Me.RegMoeda.CodMoeda = .CodMoeda
                Me.RegMoeda.Valor = .VlrMoeda
            End If
        End With
    End Sub

    Public Sub CarregarDocumentoCusto()
        Dim SQL As String = String.Empty
        Dim DocumentoEncontrado As Boolean = False

        'Obter o documento em BD.
        SQL = "SELECT CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_ FROM Gastos " & _
            "WHERE CodGastos = '" & Funções.FixString(Me.CodIntDocCusto) & "'"

        Using DtSet As DataSet = Funções.BDSelect(SQL)
            If DtSet.Tables.Count <> 0 AndAlso DtSet.Tables(0).Rows.Count <> 0 Then
                Try
                    With DtSet.Tables(0).Rows(0)
                        ' Null columns become empty strings. The Tag must be set before
                        ' CarregarTipoDocumento and CarregarFornecedor read it.
                        CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")
                        DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                        ' An existing document supplies its own description, so the field is
                        ' locked.
                        DscDocCusto.Enabled = False
                        CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                        CarregarFornecedor()
                        Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                        Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                    End With

                    ' Only set if every field loaded. After an exception the fields are reset
                    ' below.
                    DocumentoEncontrado = True
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try
            End If

            DtSet.Clear()
        End Using

        ' When no document exists or it failed to load, all fields are cleared and the description
        ' can be typed again.
        If DocumentoEncontrado = False Then
            CodDocCusto.Tag = ""
            CarregarTipoDocumento()
            RefDocumento.Text = ""
            DscDocCusto.Text = ""
            DscDocCusto.Enabled = True
            CodFornecedor.Tag = ""
            CarregarFornecedor()
            Ref01.Text = ""
            Ref02.Text = ""
        End If
    End Sub

    Public Sub CarregarFornecedor()
        With Me.RegFornecedor

            ' The supplier code is kept in the Tag and the display text in Text.
            .CodFornecedor = CodFornecedor.Tag

            Funções.CarregarFornecedor(Me.RegFornecedor)

            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With

        ' While editing, a changed supplier can change which cost document matches, so it is
        ' checked again.
        If Alterar Then VerificarDocumentoCusto()
    End Sub

End Class
