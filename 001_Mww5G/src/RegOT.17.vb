' Keeps a work order form's side effects in step after the form is saved. It updates the state
' counters in Principal.NroOTS, mirrors the web state into the WebOt row, queues yearly indicator
' inputs for background recalculation, writes the Calibra audit columns with their LogOT entries,
' and rebuilds the automatic title. Each method reads the form's current controls and tags
' together with values captured earlier (EstadoOrigem, LogOTOrigem, the DataFun dates), so it
' gives correct results only once those values have been set. ActualizarOTEstados moves one unit
' from the origin state's counter to the new state's counter. ActualizarRegUtilizador writes only
' the columns whose stage dates were filled in.
Imports ObsaRen

Partial Public Class RegOT
    Inherits Form

    ''' <summary>
    ''' Runs only when the state changed. A tag not listed on either side leaves that side's counter
    ''' untouched. For example, EstadoOrigem "PR" and EstadoOT.Tag "TM" give Programados -1 and
    ''' Terminados +1, while "PR" to "PR" changes nothing.
    ''' </summary>
    Public Sub ActualizarOTEstados()
        ' Actualizar Estados de OT
        If EstadoOrigem <> EstadoOT.Tag Then
            Select Case EstadoOrigem
                Case "PR"
                    With Principal.NroOTS
                        .Programados -= 1
                    End With
                Case "EM"
                    ' For "EM" the counter to lower depends on the OTParam flags. With neither
                    ' flag it is Curso; with only EstadoExecutar it is Executadas; with
                    ' EstadoAprovar, with or without EstadoExecutar, it is Aprovadas. The last two
                    ' counters are lowered only while above zero, so they cannot go negative here;
                    ' Curso has no such guard.
                    If Not OTParam.EstadoExecutar And Not OTParam.EstadoAprovar Then
                        With Principal.NroOTS
                            .Curso -= 1
                        End With
                    ElseIf OTParam.EstadoExecutar And Not OTParam.EstadoAprovar And Principal.NroOTS.Executadas > 0 Then
                        With Principal.NroOTS
                            .Executadas -= 1
                        End With
                    ElseIf Not OTParam.EstadoExecutar And OTParam.EstadoAprovar And Principal.NroOTS.Aprovadas > 0 Then
                        With Principal.NroOTS
                            .Aprovadas -= 1
                        End With
                    ElseIf OTParam.EstadoExecutar And OTParam.EstadoAprovar And Principal.NroOTS.Aprovadas > 0 Then
                        With Principal.NroOTS
                            .Aprovadas -= 1
                        End With
                    End If
                Case "TM"
                    With Principal.NroOTS
                        .Terminados -= 1
                    End With
                Case "NR"
                    With Principal.NroOTS
                        .NaoRealizado -= 1
                    End With
                Case "HI"
                    With Principal.NroOTS
                        .Encerrados -= 1
                    End With
            End Select
            Select Case EstadoOT.Tag
                Case "PR"
                    With Principal.NroOTS
                        .Programados += 1
                    End With
                ' Entering "EM" always adds to Curso, whatever the OTParam flags, unlike the
                ' decrement branch above.
                Case "EM"
                    With Principal.NroOTS
                        .Curso += 1
                    End With
                Case "TM"
                    With Principal.NroOTS
                        .Terminados += 1
                    End With
                Case "NR"
                    With Principal.NroOTS
                        .NaoRealizado += 1
                    End With
                Case "HI"
                    With Principal.NroOTS
                        .Encerrados += 1
                    End With
            End Select
        End If
        ' Actualizar Estados de OT
    End Sub
    ''' <summary>
    ''' Compares the new web state with the one logged when the order was loaded. A change to "R"
    ''' resets the WebOt row to "R" and clears its three approval columns, and a change to empty
    ''' removes the row. Any other combination, including an unchanged state, issues no statement.
    ''' </summary>
    Public Sub ActualizarOTEstadosWEB()
        If EstadoWEB = "R" And Not LogOTOrigem.StaOrClEx = "R" Then
            Funções.BDActualizar("UPDATE WebOt SET StaOrClEx = 'R', AprovaPor = NULL, AprovaDat = NULL, AprovaSig = NULL WHERE CodOrdClb = '" & Funções.FixString(FichaOT.CodOT) & "'")
        ElseIf EstadoWEB = "" And Not LogOTOrigem.StaOrClEx = "" Then
            Funções.BDDelete("DELETE FROM WebOt WHERE CodOrdClb = '" & Funções.FixString(FichaOT.CodOT) & "'")
        End If
    End Sub
    ''' <summary>
    ''' Collects one InputIndicador per distinct year among the non-null DatAptReg values recorded
    ''' in Cadap for this work order, then hands them to the background indicator worker.
    ''' </summary>
    Public Sub ActualizarParametrosAutomaticos()
        ' Actualizar os Parametros Automaticos sempre que houver um ponto de inspecção
        Dim commandSql As String = String.Empty
        Dim ListaInputIndicador As New List(Of InputIndicador)
        ' Ordering by DatAptReg makes the collected entries come out in ascending year order.
        commandSql = "SELECT DatAptReg FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'ORDER BY DatAptReg"
        Using dsParOT As DataSet = Funções.BDSelect(commandSql)
            If Not dsParOT.Tables.Count = 0 Then
                ' Any exception ends the loop silently, and entries already added are still queued
                ' below.
                Try
                    For Each ParOT As DataRow In dsParOT.Tables(0).Rows()
                        If Not ParOT.IsNull("DatAptReg") Then
                            Dim InputIndicadorOBJ As New InputIndicador With {.Ano = If(Not ParOT.IsNull("DatAptReg"), CDate(ParOT("DatAptReg")).Year, Now.Year),
                                                                              .CodObjeto = CodObjecto.Tag,
                                                                              .CodSistema = CodSistema.Tag}
                            ' The entity comes from the cost centre or client selection. Any other
                            ' tag value yields type "I" with an empty entity code.
                            If CenCusto.Tag = "CenCusto" Then
                                InputIndicadorOBJ.FlgTipEntidade = "I"
                                InputIndicadorOBJ.CodEntidade = RegCentroCusto.CodCenCusto
                            ElseIf CenCusto.Tag = "Cliente" Then
                                InputIndicadorOBJ.FlgTipEntidade = "E"
                                InputIndicadorOBJ.CodEntidade = RegCliente.CodCliente
                            Else
                                InputIndicadorOBJ.FlgTipEntidade = "I"
                                InputIndicadorOBJ.CodEntidade = ""
                            End If
                            ' The duplicate test compares every key field, but within one call
                            ' only Ano can differ. Object, system and entity come from the form,
                            ' and the two family codes are never set here. For example, dates in
                            ' years Y1, Y1 and Y2 give two entries.
                            If ListaInputIndicador.FirstOrDefault(Function(InputInd As InputIndicador) InputInd.FlgTipEntidade = InputIndicadorOBJ.FlgTipEntidade And InputInd.CodFamiliaIntervencao = InputIndicadorOBJ.CodFamiliaIntervencao And InputInd.CodSubFamiliaIntervencao = InputIndicadorOBJ.CodSubFamiliaIntervencao And InputInd.Ano = InputIndicadorOBJ.Ano And InputInd.CodEntidade = InputIndicadorOBJ.CodEntidade And InputInd.CodObjeto = InputIndicadorOBJ.CodObjeto And InputInd.CodSistema = InputIndicadorOBJ.CodSistema) Is Nothing Then ListaInputIndicador.Add(InputIndicadorOBJ)
                        End If
                    Next
                Catch ex As Exception : End Try
            End If
            ' Empties the DataSet's tables before the Using block disposes it.
            dsParOT.Clear()
        End Using
        ' Count is used as a Boolean, so any non-zero count proceeds.
        If ListaInputIndicador.Count Then
            ' The items are appended to a list owned by Principal.FAguardarIndicadores. The worker
            ' is started only when idle; if it is already running, it is not restarted here.
            Principal.FAguardarIndicadores.InputIndCustos.AddRange(ListaInputIndicador)
            If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
            End If
        End If
        ' Actualizar os Parametros Automaticos sempre que houver um ponto de inspecção
    End Sub
    ''' <summary>
    ''' Writes the audit columns of the Calibra row identified by CodOTFinal. Only if that update
    ''' succeeds does it add one LogOT entry for each stage whose date is set. A DataFun value equal
    ''' to Nothing, the default Date, marks a stage as not performed.
    ''' </summary>
    Public Sub ActualizarRegUtilizador(ByVal CodOTFinal As String)
        ' The count starts at 1 because the array bound is one less than its length, so it covers
        ' the two base fields plus each stage's field count. For example, with only DataFunInserir
        ' and DataFunTerminar set, IndexParam = 1 + 2 + 2 = 5, giving slots 0 to 5 for exactly six
        ' parameters. The increments here must match the fields filled below.
        Dim IndexParam As Integer = 1
        ' Contar os Parametros necessários para actualizar 
        If Not DataFunInserir = Nothing Then IndexParam += 2
        If Not DataFunEmitir = Nothing Then IndexParam += 3
        If Not DataFunReprogramar = Nothing Then IndexParam += 2
        If Not DataFunTerminar = Nothing Then IndexParam += 2
        If Not DataFunNaoRealizar = Nothing Then IndexParam += 3
        If Not DataFunEncerrar = Nothing Then IndexParam += 3
        If Not DataFunReverter = Nothing Then IndexParam += 2
        ' Contar os Parametros necessários para actualizar 
        Dim ParamUpdateRegFunc(IndexParam) As Functions.Param
        ' Reused as the write position. Each filled slot is followed by an increment, so the next
        ' block starts at the next free slot.
        IndexParam = 0
        ' Efectuar o actualizar do Funcionário
        ParamUpdateRegFunc(IndexParam).Campo = "CodUpdFun"
        ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
        ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
        IndexParam += 1
        ParamUpdateRegFunc(IndexParam).Campo = "DatUpdFun"
        ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
        ' When the order was just inserted, its insert date doubles as the update date, keeping
        ' both columns equal; otherwise the current time is used.
        ParamUpdateRegFunc(IndexParam).Valor = If(Not DataFunInserir = Nothing, DataFunInserir, Now)
        IndexParam += 1
        If Not DataFunInserir = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodProFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatProFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunInserir
            IndexParam += 1
        End If
        ' The emission stage fills three fields, matching the += 3 counted above, with the same
        ' date in both DatEmiFun and DatEmiClb.
        If Not DataFunEmitir = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodEmiFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatEmiFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunEmitir
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatEmiClb"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunEmitir
            IndexParam += 1
        End If
        If Not DataFunReprogramar = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodRepFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatRepFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunReprogramar
            IndexParam += 1
        End If
        If Not DataFunTerminar = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodFimFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatFimFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunTerminar
            IndexParam += 1
        End If
        If Not DataFunNaoRealizar = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodNaoFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatNaoFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunNaoRealizar
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatNaoRel"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunNaoRealizar
            IndexParam += 1
        End If
        If Not DataFunEncerrar = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodEncFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatEncFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ParamUpdateRegFunc(IndexParam).Valor = DataFunEncerrar
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatEncClb"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ' The closing column is built by joining the date control's value and the time text
            ' with a space, so how it is read depends on how those two render as text.
            ParamUpdateRegFunc(IndexParam).Valor = DataEncerramento.DateValue & " " & HoraEncerramento.Text
            IndexParam += 1
        End If
        If Not DataFunReverter = Nothing Then
            ParamUpdateRegFunc(IndexParam).Campo = "CodRevFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.String
            ParamUpdateRegFunc(IndexParam).Valor = Principal.Utilizador.CodFuncionario
            IndexParam += 1
            ParamUpdateRegFunc(IndexParam).Campo = "DatRevFun"
            ParamUpdateRegFunc(IndexParam).Tipo = DbType.DateTime
            ' This is the last block, so the position is not advanced.
            ParamUpdateRegFunc(IndexParam).Valor = DataFunReverter
        End If
        If Funções.BDActualizar("Calibra", ParamUpdateRegFunc, "CodOrdClb = '" & Funções.FixString(CodOTFinal) & "'") Then
            ' The first entry is "I" when an insert date exists and "U" otherwise. The other
            ' entries use the same stage codes as the counters in ActualizarOTEstados, plus "RP"
            ' for the reprogram stage and "RV" for the revert stage.
            Trabalhos.LogOT(CodOTFinal, If(Not DataFunInserir = Nothing, DataFunInserir, Now), If(Not DataFunInserir = Nothing, "I", "U"), Principal.Utilizador.CodFuncionario)
            If Not DataFunEmitir = Nothing Then Trabalhos.LogOT(CodOTFinal, DataFunEmitir, "EM", Principal.Utilizador.CodFuncionario)
            If Not DataFunReprogramar = Nothing Then Trabalhos.LogOT(CodOTFinal, DataFunReprogramar, "RP", Principal.Utilizador.CodFuncionario)
            If Not DataFunTerminar = Nothing Then Trabalhos.LogOT(CodOTFinal, DataFunTerminar, "TM", Principal.Utilizador.CodFuncionario)
            If Not DataFunNaoRealizar = Nothing Then Trabalhos.LogOT(CodOTFinal, DataFunNaoRealizar, "NR", Principal.Utilizador.CodFuncionario)
            If Not DataFunEncerrar = Nothing Then Trabalhos.LogOT(CodOTFinal, DataFunEncerrar, "HI", Principal.Utilizador.CodFuncionario)
            If Not DataFunReverter = Nothing Then Trabalhos.LogOT(CodOTFinal, DataFunReverter, "RV", Principal.Utilizador.CodFuncionario)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds DescricaoOT.Text from the TituloParams pieces, but only while editing, with no
    ''' CodFMP tag and with TituloAuto on. Otherwise the description is left as typed.
    ''' </summary>
    Public Sub ActualizarTitulo()
        Dim DescricaoAuto As String = String.Empty
        If Alterar And String.IsNullOrEmpty(CodFMP.Tag) And TituloAuto Then
            ' ****************************************************************
            ' Ir buscar o Titulo ao Ficheiro Parametrizado
            ' ****************************************************************
            For Each LinTitulo As PTsTitulo In TituloParams
                ' Texto pieces are copied literally. Parametro pieces append the value of the
                ' named field, or a bracketed placeholder when that field is empty. A parameter
                ' name not listed adds nothing. For example, pieces Texto "A - " and Parametro
                ' "DscObjeto" with an object selected yield "A - " followed by the object's
                ' description.
                Select Case LinTitulo.TipoTexto
                    Case PTsTitulo.TipTexto.Parametro
                        Select Case LinTitulo.Parametro
                            Case "DscTipTrb"
                                If Not String.IsNullOrEmpty(CodTipoTrabalho.Tag) Then
                                    DescricaoAuto &= RegTipoTrabalho.DscTipoTrabalho
                                Else
                                    DescricaoAuto &= "[" & Funções.LoadString("F0276") & "]"
                                End If
                            Case "CodObjeto"
                                If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                                    DescricaoAuto &= RegObjecto.CodObjecto
                                Else
                                    ' The placeholder resource key depends on Principal.Produto,
                                    ' with "AWW" and "AWWE" sharing one key.
                                    DescricaoAuto &= "[" & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1532", "F1346")) & "]"
                                End If
                            Case "DscObjeto"
                                If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                                    DescricaoAuto &= RegObjecto.DscObjecto
                                Else
                                    DescricaoAuto &= "[" & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1533", "F0596")) & "]"
                                End If
                            Case "OTUser01"
                                ' Whether the value comes from the combo box or the text box
                                ' follows CodOT01AgregarValores. The placeholder uses the
                                ' configured label when it is non-empty, and otherwise a loaded
                                ' string followed by " 01".
                                If Not String.IsNullOrEmpty(If(OTParam.CodOT01AgregarValores, CBCodOT1.Text, TBCodOT1.Text)) Then
                                    DescricaoAuto &= If(OTParam.CodOT01AgregarValores, CBCodOT1.Text, TBCodOT1.Text)
                                Else
                                    DescricaoAuto &= "[" & If(Not OTParam.CodOT01 = "", OTParam.CodOT01, Funções.LoadString("F1768") & " 01") & "]"
                                End If
                            Case "OTUser02"
                                ' Same rule as the first user field, driven by
                                ' CodOT02AgregarValores and ending the fallback label with " 02".
                                If Not String.IsNullOrEmpty(If(OTParam.CodOT02AgregarValores, CBCodOT2.Text, TBCodOT2.Text)) Then
                                    DescricaoAuto &= If(OTParam.CodOT02AgregarValores, CBCodOT2.Text, TBCodOT2.Text)
                                Else
                                    DescricaoAuto &= "[" & If(Not OTParam.CodOT02 = "", OTParam.CodOT02, Funções.LoadString("F1768") & " 02") & "]"
                                End If
                            Case "CodOrgao"
                                If Not String.IsNullOrEmpty(CodOrgao.Tag) Then
                                    DescricaoAuto &= RegOrgao.DscOrgao
                                Else
                                    DescricaoAuto &= "[" & Funções.LoadString("F1639") & "]"
                                End If
                            Case "DscCausa"
                                If Not String.IsNullOrEmpty(CodCausa.Tag) Then
                                    DescricaoAuto &= RegCausa.DscCausa
                                Else
                                    DescricaoAuto &= "[" & Funções.LoadString("F1624") & "]"
                                End If
                            Case "DscSintom"
                                If Not String.IsNullOrEmpty(CodSintoma.Tag) Then
                                    DescricaoAuto &= RegSintoma.DscSintoma
                                Else
                                    DescricaoAuto &= "[" & Funções.LoadString("F1632") & "]"
                                End If
                        End Select
                    Case PTsTitulo.TipTexto.Texto
                        DescricaoAuto &= LinTitulo.Texto
                End Select
            Next
            ' ****************************************************************
            ' Ir buscar o Titulo ao Ficheiro Parametrizado
            ' ****************************************************************
            DescricaoOT.Text = DescricaoAuto
        End If
    End Sub

End Class
