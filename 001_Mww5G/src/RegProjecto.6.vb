' Works out a project's execution dates and costs from its time and cost records, and deletes a
' project together with its work orders, showing the results in the form's controls. Each method
' builds a SQL string keyed on Me.CodIntProjecto or a work-order code and reads the results
' through Funções.BDSelect. Dates go to DataInicio/HoraInicio and DataFim/HoraFim, and totals go
' to the cost text boxes. ApagarProjecto confirms with the user, calls ApagarOT when LVOT has
' items, and then deletes the Projectos row. ApagarOT walks OTS, either removing each work order's
' dependent rows or detaching it, then renumbers the project's remaining work orders and refreshes
' LVOT.
Imports ObsaRen
Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

#Region "Variáveis"
#End Region

#Region "Acessos"
    ''' <summary>
    ''' Rebuilds the access list for this section. Every code is added with ResAcesso False, and
    ''' resolving the codes is left to Funções.VerificarAcessos, which receives the current user,
    ''' the list and PostoActivo.
    ''' </summary>
    Public Sub CarregarAcessos()
        'Limpar colecção de acessos
        Me.Acessos.Clear()
        ' Reset before the check so that a result from an earlier call does not carry over.
        Me.PostoActivo = False

        'Criar colecção de acessos para a secção actual
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN001", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN006", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN007", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN011", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN015", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN024", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN017", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN027", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN028", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN029", .ResAcesso = False})
        Me.Acessos.Add(New Functions.Acesso With {.CodAcesso = "MAN030", .ResAcesso = False})
        Funções.VerificarAcessos(Principal.Utilizador, Me.Acessos, Me.PostoActivo)
    End Sub
#End Region

#Region "Projecto"

    ''' <summary>
    ''' Runs only when EstadoProjecto.Tag is "EM" or "TM". The start is the earliest start time
    ''' among the project's 'H' records. For "TM" only, the end is the latest computed end time, or
    ''' the start plus TDMPrevisto hours when no record yields an end.
    ''' </summary>
    Public Sub CalcularDatasExecucao()

        'Declarar Variáveis
        Dim InstrucaoSQL As String = String.Empty

        ' Sentinels: MaxValue means no start found yet, so any real start is smaller. MinValue
        ' marks a row that produced no usable date.
        Dim DatIniCalculo As DateTime = DateTime.MaxValue
        Dim DatFimCalculo As DateTime = DateTime.MinValue

        Dim DatAptReg As DateTime

        'Calcular data de inicio mais remota
        If EstadoProjecto.Tag = "EM" Or EstadoProjecto.Tag = "TM" Then
            ' Selects every 'H' record of the work orders whose Calibra row points to this
            ' project, with its date, start and end hour/minute, and TotMaobra hours.
            InstrucaoSQL = "SELECT Cadap.DatAptReg, Cadap.HorIniMab, Cadap.MinIniMab, Cadap.HorFimMab, Cadap.MinFimMab, Cadap.TotMaobra FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdclb = Calibra.CodOrdClb) WHERE Calibra.UltPrjeto = " & Me.CodIntProjecto & " AND Cadap.CodTipReg = 'H'"
            Using Dados As DataSet = Funções.BDSelect(InstrucaoSQL)
                ' With no rows the start controls are left exactly as they were.
                If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                    ' The empty Catch means a conversion error ends the scan quietly, keeping the
                    ' earliest start found up to that row.
                    Try
                        For Each RdReg As DataRow In Dados.Tables(0).Rows

                            'Reinicializar variáveis
                            DatFimCalculo = DateTime.MinValue

                            ' A row without DatAptReg keeps DatFimCalculo at MinValue and is
                            ' ignored by the comparison below.
                            If Not RdReg.IsNull("DatAptReg") Then
                                DatAptReg = CDate(RdReg("DatAptReg"))

                                'Inicializar data de fim de cálculo com a data do aprontamento
                                DatFimCalculo = DatAptReg.Date

                                If Not RdReg.IsNull("HorIniMab") Then
                                    If Not RdReg.IsNull("MinIniMab") Then
                                        ' The time is added by building the text "date hh:mm" and
                                        ' parsing it with CDate. For example, HorIniMab 8 and
                                        ' MinIniMab 5 give the record's day at 08:05.
                                        DatFimCalculo = CDate(DatFimCalculo & " " & CInt(RdReg("HorIniMab")).ToString("00") & ":" & CInt(RdReg("MinIniMab")).ToString("00"))
                                    Else
                                        ' A missing minute becomes :00. A missing hour leaves the
                                        ' time at midnight of the record's day.
                                        DatFimCalculo = CDate(DatFimCalculo & " " & CInt(RdReg("HorIniMab")).ToString("00") & ":00")
                                    End If
                                End If
                            End If

                            If DatFimCalculo <> DateTime.MinValue Then
                                ' Keeps the earliest start over all rows.
                                If DatIniCalculo > DatFimCalculo Then
                                    DatIniCalculo = DatFimCalculo
                                End If
                            End If

                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Writes the start only if at least one row produced a date.
                If DatIniCalculo <> DateTime.MaxValue Then
                    DataInicio.DateValue = DatIniCalculo.ToString(Propriedades.DateFormat)
                    HoraInicio.Text = DatIniCalculo.ToString("HH:mm")
                End If

                'Calcular data de fim mais tardia
                If EstadoProjecto.Tag = "TM" Then

                    ' The same variable now tracks the latest end, so it restarts from MinValue.
                    DatIniCalculo = DateTime.MinValue

                    'Repetir pesquisar data fim por actualizament de aprontamentos
                    If Dados.Tables.Count <> 0 Then
                        Try
                            For Each RdReg As DataRow In Dados.Tables(0).Rows

                                'Reinicializar variáveis
                                DatFimCalculo = DateTime.MinValue

                                If Not RdReg.IsNull("DatAptReg") Then
                                    DatAptReg = CDate(RdReg("DatAptReg"))

                                    'Inicializar data de fim de cálculo com a data do aprontamento
                                    DatFimCalculo = DatAptReg.Date

                                    If Not RdReg.IsNull("HorIniMab") Then
                                        If Not RdReg.IsNull("MinIniMab") Then
                                            DatFimCalculo = CDate(DatFimCalculo & " " & CInt(RdReg("HorIniMab")).ToString("00") & ":" & CInt(RdReg("MinIniMab")).ToString("00"))
                                        Else
                                            DatFimCalculo = CDate(DatFimCalculo & " " & CInt(RdReg("HorIniMab")).ToString("00") & ":00")
                                        End If
                                    End If

                                    ' This branch applies only when adding TotMaobra crosses
                                    ' midnight. For example, a 22:00 start plus 4 hours lands at
                                    ' 02:00 on the next day.
                                    If Not RdReg.IsNull("TotMaobra") AndAlso IsNumeric(RdReg("TotMaobra")) AndAlso Not DatFimCalculo.Date = DatFimCalculo.AddHours(CDbl(RdReg("TotMaobra"))).Date Then

                                        DatFimCalculo = DatFimCalculo.AddHours(CDbl(RdReg("TotMaobra")))
                                        ' Drops seconds and fractions, keeping only the date, hour
                                        ' and minute.
                                        DatFimCalculo = DatFimCalculo.Date.AddHours(DatFimCalculo.Hour).AddMinutes(DatFimCalculo.Minute)

                                        ' When an end hour and minute are recorded and differ from
                                        ' the computed time, they replace it on the later day. In
                                        ' the example above, HorFimMab 1 and MinFimMab 30 give
                                        ' 01:30 on the next day.
                                        If Not RdReg.IsNull("HorFimMab") AndAlso Not RdReg.IsNull("MinFimMab") AndAlso Not (DatFimCalculo.Hour = CDbl(RdReg("HorFimMab")) AndAlso DatFimCalculo.Minute = CDbl(RdReg("MinFimMab"))) Then
                                            DatFimCalculo = DatFimCalculo.Date.AddHours(CDbl(RdReg("HorFimMab"))).AddMinutes(CDbl(RdReg("MinFimMab")))
                                        End If
                                    ElseIf Not RdReg.IsNull("HorFimMab") AndAlso IsNumeric(RdReg("HorFimMab")) Then
                                        If Not RdReg.IsNull("MinFimMab") AndAlso IsNumeric(RdReg("MinFimMab")) Then
                                            DatFimCalculo = CDate(DatFimCalculo.Date & " " & CInt(RdReg("HorFimMab")).ToString("00") & ":" & CInt(RdReg("MinFimMab")).ToString("00"))
                                        Else
                                            DatFimCalculo = CDate(DatFimCalculo.Date & " " & CInt(RdReg("HorFimMab")).ToString("00") & ":00")
                                        End If
                                    ElseIf Not RdReg.IsNull("TotMaobra") AndAlso IsNumeric(RdReg("TotMaobra")) Then
                                        DatFimCalculo = DatFimCalculo.AddHours(CDbl(RdReg("TotMaobra")))
                                    End If
                                End If

                                If DatFimCalculo <> DateTime.MinValue Then
                                    ' Keeps the latest end over all rows.
                                    If DatIniCalculo < DatFimCalculo Then
                                        DatIniCalculo = DatFimCalculo
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    ' If no row yielded an end, the end falls back to the start fields plus
                    ' TDMPrevisto hours. It is written only if both values parse; for example,
                    ' 08:00 with TDMPrevisto 10 gives 18:00 on the same day.
                    If DatIniCalculo <> DateTime.MinValue Then
                        DataFim.DateValue = DatIniCalculo.ToString(Propriedades.DateFormat)
                        HoraFim.Text = DatIniCalculo.ToString("HH:mm")
                    Else
                        'Atribuir TDM previsto
                        If IsDate(DataInicio.DateValue & " " & HoraInicio.Text) And IsNumeric(TDMPrevisto.Text) Then
                            DataFim.DateValue = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(CDbl(TDMPrevisto.Text)).ToString(Propriedades.DateFormat)
                            HoraFim.Text = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(CDbl(TDMPrevisto.Text)).ToString("HH:mm")
                        End If
                    End If
                End If
                ' Emptied before the Using block disposes the DataSet.
                Dados.Clear()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Sums the project's records by CodTipReg. 'H' goes to labour, 'M' to materials, and 'O' and
    ''' 'U' both go to other costs. For example, H 100, M 50, O 20 and U 5 show 100, 50, 25 and a
    ''' total of 175.
    ''' </summary>
    Public Sub CalcularCustoTotal()

        'Declarar Variáveis
        Dim InstrucaoSQL As String = String.Empty

        ' Starting at zero means any type with no records shows 0.
        Dim TotMaterial As Double = 0
        Dim TotMaoObra As Double = 0
        Dim TotOutros As Double = 0

        'Instrução SQL
        InstrucaoSQL = "SELECT Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U') AND Calibra.UltPrjeto = " & Me.CodIntProjecto & " GROUP BY Cadap.CodTipReg"
        Using Dados As DataSet = Funções.BDSelect(InstrucaoSQL)
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each RdReg As DataRow In Dados.Tables(0).Rows
                        ' ToUpper makes the type match case-insensitive. Rows with a null type are
                        ' skipped.
                        If Not RdReg.IsNull("CodTipReg") AndAlso RdReg("CodTipReg").ToString.ToUpper = "H" Then
                            ' The local-currency sum (TotalLoc) is used only when a local currency
                            ' is set and differs from the global one; otherwise the Total column
                            ' is used. Null sums add 0.
                            If Not Principal.MoedaLocal = "" AndAlso Not Principal.MoedaLocal = Principal.MoedaGlobal Then
                                TotMaoObra += If(Not RdReg.IsNull("TotalLoc"), CDbl(RdReg("TotalLoc")), 0)
                            Else
                                TotMaoObra += If(Not RdReg.IsNull("Total"), CDbl(RdReg("Total")), 0)
                            End If
                        ElseIf Not RdReg.IsNull("CodTipReg") AndAlso RdReg("CodTipReg").ToString.ToUpper = "M" Then
                            If Not Principal.MoedaLocal = "" AndAlso Not Principal.MoedaLocal = Principal.MoedaGlobal Then
                                TotMaterial += If(Not RdReg.IsNull("TotalLoc"), CDbl(RdReg("TotalLoc")), 0)
                            Else
                                TotMaterial += If(Not RdReg.IsNull("Total"), CDbl(RdReg("Total")), 0)
                            End If
                        ElseIf Not RdReg.IsNull("CodTipReg") AndAlso RdReg("CodTipReg").ToString.ToUpper = "O" Then
                            If Not Principal.MoedaLocal = "" AndAlso Not Principal.MoedaLocal = Principal.MoedaGlobal Then
                                TotOutros += If(Not RdReg.IsNull("TotalLoc"), CDbl(RdReg("TotalLoc")), 0)
                            Else
                                TotOutros += If(Not RdReg.IsNull("Total"), CDbl(RdReg("Total")), 0)
                            End If
                        ElseIf Not RdReg.IsNull("CodTipReg") AndAlso RdReg("CodTipReg").ToString.ToUpper = "U" Then
                            If Not Principal.MoedaLocal = "" AndAlso Not Principal.MoedaLocal = Principal.MoedaGlobal Then
                                TotOutros += If(Not RdReg.IsNull("TotalLoc"), CDbl(RdReg("TotalLoc")), 0)
                            Else
                                TotOutros += If(Not RdReg.IsNull("Total"), CDbl(RdReg("Total")), 0)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The error message is shown in the Erro dialog. Totals accumulated before the
                    ' failure are still written below.
                    Dim FDialog As New Erro With {.Produto = Principal.Produto}
                    FDialog.CodErro.Text = ex.Message
                    FDialog.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using

        ' Written on every call, so an empty result shows zeros.
        CustoMaoObra.Text = TotMaoObra.ToDecimal
        CustoMateriais.Text = TotMaterial.ToDecimal
        CustoOutros.Text = TotOutros.ToDecimal
        CustoTotal.Text = (TotMaoObra + TotMaterial + TotOutros).ToDecimal
    End Sub
    ''' <summary>
    ''' Returns False only when the user declines the question. Whenever Aplicar is disabled, no
    ''' question is asked, no work orders are removed, and the Projectos row is deleted.
    ''' </summary>
    Public Function ApagarProjecto() As Boolean

        ' The confirmation defaults to the second button (No), so pressing Enter does not delete.
        If Aplicar.Enabled Then
            'Perguntar se pretende apagar as ordens de trabalho associadas ao projecto
            If MsgBox(Funções.LoadString("F1299"), CType(vbYesNo + vbDefaultButton2 + vbQuestion, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                'Apagar todas as Ordens de Trabalho associados ao Projecto
                If LVOT.Items.Count <> 0 Then ApagarOT()
            Else
                ' Declining cancels the whole deletion, including the project row.
                Return False
            End If
        End If

        'Apagar Projecto
        Funções.BDDelete("DELETE FROM Projectos WHERE UltPrjeto = " & Me.CodIntProjecto)

        ' Returns True without checking the result of BDDelete.
        Return True

    End Function
    ''' <summary>
    ''' For each code in OTS, a project of type CriarOT has every dependent row of that work order
    ''' deleted; any other type only has the work order detached from the project. Afterwards the
    ''' work orders still linked to the project are renumbered from 1. For CriarOT, LVOT is also
    ''' updated and the project state is rechecked.
    ''' </summary>
    Public Sub ApagarOT()

        ' Set when a work order's stored NroOrdClb has to be rewritten.
        Dim PrimeiraPassagem As Boolean = False

        ' vlaParm holds one parameter and vlaParam holds two.
        Dim vlaParm(0) As Functions.Param
        Dim vlaParam(1) As Functions.Param

        Dim ArtigosActualizar As New List(Of SaidasOT)

        Dim ColecIndicadores As List(Of InputIndicador)

        Dim InstrucaoSQL As String = String.Empty

        Dim LCustosActulizar As New List(Of String)

        'Declarar Variáveis para igualização de custos
        Dim NumGastosAtribuir As Integer = 1

        ColecIndicadores = New List(Of InputIndicador)

        For Each OrdemTrab As String In OTS
            'Apagar as Ordens de Trabalho associadas ao Projecto
            If Me.RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then

                Funções.BDDelete("DELETE FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")

                'Apagar a previsão da manutenção associada ao projecto
                Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")

                'Obter os movimentos a actualizar
                InstrucaoSQL = "SELECT Cadap.CodGastos, Cadap.DatAptReg, Movimentos.UltMovMto, Movimentos.CodArmaze, Movimentos.CodArtigo, Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte FROM (Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) WHERE Cadap.CodOrdClb = '" & Funções.FixString(OrdemTrab) & "' ORDER BY Cadap.CodGastos"
                Using Dados As DataSet = Funções.BDSelect(InstrucaoSQL)
                    If Dados.Tables.Count <> 0 Then
                        Try
                            For Each rdmov As DataRow In Dados.Tables(0).Rows
                                'Adicionar à colecção de artigos para actualizar o saldo
                                If Not rdmov.IsNull("UltMovMto") AndAlso Not rdmov.IsNull("CodArmaze") AndAlso Not rdmov.IsNull("CodArtigo") Then ArtigosActualizar.Add(New SaidasOT With {.CodIntMovimento = CInt(rdmov("UltMovMto")), .CodArmazem = CStr(rdmov("CodArmaze")), .CodArtigo = CStr(rdmov("CodArtigo"))})

                                'Verificar se o gasto já está contemplado
                                If Not rdmov.IsNull("CodGastos") AndAlso rdmov("CodGastos") <> "" AndAlso LCustosActulizar.IndexOf(CStr(rdmov("CodGastos"))) = -1 Then LCustosActulizar.Add(CStr(rdmov("CodGastos")))


                                ' The indicator key uses the record's year, or the current year
                                ' when the date is null.
                                Dim Campos As New InputIndicador With {
                                    .Ano = If(rdmov.IsNull("DatAptReg"), Now.Year, CDate(rdmov("DatAptReg")).Year),
                                   .CodObjeto = If(Not rdmov.IsNull("CodObjeto"), rdmov("CodObjeto"), ""),
                                   .CodSistema = If(Not rdmov.IsNull("CodSistem"), rdmov("CodSistem"), ""),
                                   .FlgTipEntidade = If(Not rdmov.IsNull("FlgTipEnt"), rdmov("FlgTipEnt"), "")}

                                ' "I" takes the entity from CodCenCst and "E" from CodCliNte. Any
                                ' other flag is normalised to "I" with an empty entity.
                                If Campos.FlgTipEntidade = "I" Then
                                    Campos.CodEntidade = If(Not rdmov.IsNull("CodCenCst"), rdmov("CodCenCst"), "")
                                ElseIf Campos.FlgTipEntidade = "E" Then
                                    Campos.CodEntidade = If(Not rdmov.IsNull("CodCliNte"), rdmov("CodCliNte"), "")
                                Else
                                    Campos.FlgTipEntidade = "I"
                                    Campos.CodEntidade = ""
                                End If

                                ' Adds the key only if no entry already matches on all five
                                ' fields.
                                If ColecIndicadores.FirstOrDefault(Function(x) x.Ano = Campos.Ano AndAlso x.FlgTipEntidade = Campos.FlgTipEntidade AndAlso x.CodEntidade = Campos.CodEntidade AndAlso x.CodObjeto = Campos.CodObjeto AndAlso x.CodSistema = Campos.CodSistema) Is Nothing Then
                                    ColecIndicadores.Add(Campos)
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    Dados.Clear()
                End Using

                ' Cost recalculation, cost-item removal and the indicator refresh happen only when
                ' the delete reports success.
                If Funções.BDDelete("DELETE FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'") Then

                    'Igualização de custo
                    For Each CodCusto As String In LCustosActulizar
                        ' Recomputes each affected cost document after its records are gone.
                        Main.ActualizarValorDocumentoCusto(CodCusto)
                    Next
                    Main.ExcluirItemCusto("OT", OrdemTrab)

                    If ColecIndicadores.Count <> 0 Then
                        ' Adds the keys to the shared input list. When the worker is already busy,
                        ' the keys are only appended and no second run is started.
                        Principal.FAguardarIndicadores.InputIndCustos.AddRange(ColecIndicadores)
                        If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If
                End If

                'Apagar Registos Associados à OT
                Funções.BDDelete("DELETE FROM WebOt WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM CalibraFunc WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM CalibraRot WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM AuxRepro WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")

                Funções.BDDelete("DELETE FROM PTs WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM CalibraPTs WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM Indisponibilidades WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM TempMO WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM FerrOT WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                Funções.BDDelete("DELETE FROM LinksOts WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")
                ' Readings with neither a date nor a value are deleted. The rest are kept and
                ' unlinked from the work order by setting CodOrdClb to an empty string.
                InstrucaoSQL = "DELETE FROM Leituras WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL"
                Funções.BDDelete(InstrucaoSQL)

                vlaParm(0).Campo = "CodOrdClb"
                vlaParm(0).Tipo = DbType.String
                vlaParm(0).Valor = ""
                Funções.BDActualizar("Leituras", vlaParm, "CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'")

                ' Each movement is deleted before its article is consolidated and its balance
                ' updated, so the recalculation no longer includes it. An article is recalculated
                ' only if its delete succeeds.
                For Each sitem In ArtigosActualizar
                    If Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & sitem.CodIntMovimento) Then
                        'Actualizar consolidado
                        Funções.ConsolidarArtigo(sitem.CodArmazem, sitem.CodArtigo)
                        'Actualizar saldos dos artigos associados ao movimento
                        Main.ActualizarSaldoArtigo(sitem.CodArmazem, sitem.CodArtigo)
                    End If
                Next

                'Apagar registos de ligação
                Funções.BDDelete("DELETE FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'", Principal.Utilizador)
            Else

                'Colocar o Projecto e o Número de Ordem a Null
                vlaParam(0).Campo = "UltPrjeto"
                ' The Calibra row itself is kept; only these two fields are changed.
                vlaParam(0).Tipo = DbType.Double
                vlaParam(0).Valor = ""

                vlaParam(1).Campo = "NroOrdClb"
                vlaParam(1).Tipo = DbType.Double
                vlaParam(1).Valor = ""

                Funções.BDActualizar("Calibra", vlaParam, "CodOrdClb = '" & Funções.FixString(OrdemTrab) & "'", Principal.Utilizador)
            End If
        Next


        'Actualizar Number de ordem SQL
        InstrucaoSQL = "SELECT CodOrdClb, NroOrdClb FROM Calibra WHERE UltPrjeto = " & Me.CodIntProjecto & " ORDER BY NroOrdClb"
        Using Dados As DataSet = Funções.BDSelect(InstrucaoSQL)
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each rdOT As DataRow In Dados.Tables(0).Rows

                        'Reinicializar variável
                        PrimeiraPassagem = False

                        'Se existe Ordem de Trabalho
                        If Not rdOT.IsNull("CodOrdClb") AndAlso rdOT("CodOrdClb") <> "" Then

                            'Verificar se já existe número de ordem
                            If rdOT.IsNull("NroOrdClb") Then
                                ' A missing number always gets a write.
                                PrimeiraPassagem = True
                            ElseIf CInt(rdOT("NroOrdClb")) <> NumGastosAtribuir Then
                                PrimeiraPassagem = True
                            End If

                            'Atribuir Número da ordem
                            If PrimeiraPassagem Then
                                ' Overwrites the parameter used earlier for Leituras, so every
                                ' field is set again here.
                                vlaParm(0).Campo = "NroOrdClb"
                                vlaParm(0).Tipo = DbType.Double
                                vlaParm(0).Valor = NumGastosAtribuir
                                Funções.BDActualizar("Calibra", vlaParm, "CodOrdClb = '" & Funções.FixString(CStr(rdOT("CodOrdClb"))) & "'", Principal.Utilizador)
                            End If

                            ' Rows with an empty or null CodOrdClb are skipped and do not take a
                            ' number.
                            NumGastosAtribuir += 1

                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Dados.Clear()
        End Using

        ' Only work orders that were deleted leave the list. Detached ones are not removed from
        ' LVOT here.
        If Me.RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
            'Actualizar ListView
            For Each OrdemTrab As String In OTS
                ' Matches on the text of the first subitem, which is compared with the work-order
                ' code.
                Dim Item = LVOT.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.SubItems(0).Text = OrdemTrab)
                If Not Item Is Nothing Then LVOT.Items.Remove(Item)
            Next
            ' Runs after the list has been updated.
            VerificarEstadoProjectoOT()
        End If
    End Sub
#End Region

End Class
