' Fills in employee, work-schedule, delivery-location, object-location and currency records passed
' ByRef. Each loader looks up the record's code through Functions.BDSelect and copies the first
' returned row into the record's properties. They share one path: an empty code is handled without
' a query, a found row fills the fields and sets Texto to 'code - description', and a missing row
' or a read error leaves a default record with Texto '<-->'. The two public employee loaders only
' build an extra SQL filter and hand it to one private overload that runs the query. Errors while
' reading a row are shown in an Erro dialog rather than rethrown.
Partial Public Class Parametros

#Region "Carregar Entidades Base"

    ''' <summary>
    ''' Restricts the lookup to employees the given user may see, based on the user's TipoEntidade
    ''' and the cost centres (CencustoFunc) or clients (ClienteFunc) linked to that user's code. The
    ''' resulting AND clause is appended to the WHERE of the private overload, so a Reg outside that
    ''' scope returns no row and ends with Texto '&lt;--&gt;'.
    ''' </summary>
    Public Sub CarregarFuncionario(ByRef Reg As Funcionario, Utilizador As Funcionario)
        Dim Condição As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim Ppt As New Properties With {.Produto = Produto}

        ' With no code there is nothing to look up, so a new Funcionario's Clone is called with
        ' Reg and the method returns before any query.
        If String.IsNullOrEmpty(Reg.CodFuncionario) Then
            Dim Tmp As New Funcionario
            Tmp.Clone(Reg)
            Exit Sub
        End If

        ' A user with NroEntidades = 0 gets no filter, so any employee with the requested code is
        ' loaded.
        If Utilizador.NroEntidades = 0 Then
            'não possuí assistentes configurados...
        Else
            If Utilizador.TipoEntidade = "I" Then
                'interno partilha clientes/empresas com outros funcionários
                Condição = "AND ((Funcionario.FlgTipEnt = 'I' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Fnc.FixString(Utilizador.CodFuncionario) & "'))) "
                ' The boolean literal depends on the engine named in Properties.MotorBD: True for
                ' JET, 1 for SQL.
                If Ppt.MotorBD = "JET" Then
                    Condição &= "OR Funcionario.FlgCenCst = True) "
                ElseIf Ppt.MotorBD = "SQL" Then
                    Condição &= "OR Funcionario.FlgCenCst = 1) "
                End If
            ElseIf Utilizador.TipoEntidade = "E" Then
                'externos partilham clientes
                Condição = "AND (Funcionario.FlgTipEnt = 'E' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Fnc.FixString(Utilizador.CodFuncionario) & "'))) "
            ElseIf Utilizador.TipoEntidade = "A" Then
                'misto de os dois tipos
                Condição = "AND (((Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Fnc.FixString(Utilizador.CodFuncionario) & "'))) " &
                    "OR (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Fnc.FixString(Utilizador.CodFuncionario) & "')))) "
                ' Type A accepts employees that share either a cost centre or a client with the
                ' user, or that have FlgCenCst set, and the employee's own FlgTipEnt is not
                ' tested. The E branch above has no FlgCenCst alternative and is complete as
                ' written.
                If Ppt.MotorBD = "JET" Then
                    Condição &= "OR Funcionario.FlgCenCst = True) "
                ElseIf Ppt.MotorBD = "SQL" Then
                    Condição &= "OR Funcionario.FlgCenCst = 1) "
                End If
            End If
        End If

        ' The condition stays empty when the user has no entities or a type other than I, E or A,
        ' which means no restriction.
        CarregarFuncionario(Reg, Condição)
    End Sub

    Public Sub CarregarFuncionario(ByRef Reg As Funcionario, TipoEntidade As String, CodEntidade As String)
        Dim Condição As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim Ppt As New Properties With {.Produto = Produto}

        If String.IsNullOrEmpty(Reg.CodFuncionario) Then
            Dim Tmp As New Funcionario
            Tmp.Clone(Reg)
            Exit Sub
        End If

        If TipoEntidade = "I" And Not String.IsNullOrEmpty(CodEntidade) Then
            'interno partilha clientes/empresas com outros funcionários
            Condição = "AND (Funcionario.FlgTipEnt = 'I' OR Funcionario.FlgTipEnt = 'A') AND ((Funcionario.CodCenCst = '" & Fnc.FixString(CodEntidade) & "' OR Funcionario.CodCenCst LIKE '" & Fnc.FixString(Fnc.ValidarTextoPesquisa(CodEntidade & ".")) & "') OR Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE (CodCenCst = '" & Fnc.FixString(CodEntidade) & "' OR CodCenCst LIKE '" & Fnc.FixString(Fnc.ValidarTextoPesquisa(CodEntidade & ".")) & "')) "
            ' Uses the same engine-dependent FlgCenCst literal as the user-based overload and
            ' closes the group opened in the condition.
            If Ppt.MotorBD = "JET" Then
                Condição &= "OR Funcionario.FlgCenCst = True) "
            ElseIf Ppt.MotorBD = "SQL" Then
                Condição &= "OR Funcionario.FlgCenCst = 1) "
            End If
        ElseIf TipoEntidade = "E" And Not String.IsNullOrEmpty(CodEntidade) Then
            'externos partilham clientes
            Condição = "AND (Funcionario.FlgTipEnt = 'E' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodCliNte = '" & Fnc.FixString(CodEntidade) & "' OR Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd = '" & Fnc.FixString(CodEntidade) & "')) "
        Else
            'entidade não indicada. Apresenta qualquer funcionário
        End If

        ' For E, the employee must be of type E or A and have CodCliNte equal to CodEntidade or a
        ' ClienteFunc link to it, with no FlgCenCst alternative.
        CarregarFuncionario(Reg, Condição)
    End Sub

    ''' <summary>
    ''' Runs the one query that loads an employee: Funcionario joined to HorarioTrab by CodHorTrb,
    ''' matched on Reg.CodFuncionario plus the caller's Condicao. Condicao must be empty or begin
    ''' with AND, because it is appended straight after the code test. Only the first row is read.
    ''' </summary>
    Private Sub CarregarFuncionario(ByRef Reg As Funcionario, Condicao As String)
        Dim Query As String = String.Empty
        Dim DtT As DateTime = Nothing
        Dim Cfg_HorárioTrabalho As Functions.PeriodoTrabalho
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim Ppt As New Properties With {.Produto = Produto}
        Dim TrataInformação As Boolean = False

        ' The LEFT JOIN keeps employees without a work schedule. Their HorarioTrab columns come
        ' back null, and the per-day fields below take their defaults.
        Query = "SELECT Funcionario.CodEspCld, Funcionario.CodGastos, Funcionario.NomFunCnr, Funcionario.FotFunCnr, Funcionario.FlgTipEnt, Funcionario.CodCenCst, Funcionario.CodCliNte, Funcionario.NroEntAss, Funcionario.NroArqAss, Funcionario.NroSisAss, Funcionario.CstEspCld, Funcionario.PrcEspCld, Funcionario.CodConta_, Funcionario.DatAdmiss, Funcionario.HorEntAlm, Funcionario.MinEntAlm, Funcionario.HorFimAlm, Funcionario.MinFimAlm, Funcionario.HorEntFun, Funcionario.MinEntFun, Funcionario.HorFimFun, Funcionario.MinFimFun, " &
            "Funcionario.Op2SnhUsr, Funcionario.Op4SnhUsr, Funcionario.FlgRegHH_, Funcionario.FlgIsnHor, Funcionario.TmpFunCnr, Funcionario.NumHorAct, Funcionario.NumHorPrv, " &
            "HorarioTrab.SegHorTrb, HorarioTrab.SegAlmFlg, HorarioTrab.SegIniAlm, HorarioTrab.SegFimAlm, HorarioTrab.TerHorTrb, HorarioTrab.TerAlmFlg, HorarioTrab.TerIniAlm, HorarioTrab.TerFimAlm, HorarioTrab.QuaHorTrb, HorarioTrab.QuaAlmFlg, HorarioTrab.QuaIniAlm, HorarioTrab.QuaFimAlm, " &
            "HorarioTrab.QuiHorTrb, HorarioTrab.QuiAlmFlg, HorarioTrab.QuiIniAlm, HorarioTrab.QuiFimAlm, HorarioTrab.SexHorTrb, HorarioTrab.SexAlmFlg, HorarioTrab.SexIniAlm, HorarioTrab.SexFimAlm, " &
            "HorarioTrab.SabHorTrb, HorarioTrab.SabAlmFlg, HorarioTrab.SabIniAlm, HorarioTrab.SabFimAlm, HorarioTrab.DomHorTrb, HorarioTrab.DomAlmFlg, HorarioTrab.DomIniAlm, HorarioTrab.DomFimAlm " &
            "FROM (Funcionario LEFT JOIN HorarioTrab ON Funcionario.CodHorTrb = HorarioTrab.CodHorTrb) " &
            "WHERE Funcionario.CodFunCnr = '" & Fnc.FixString(Reg.CodFuncionario) & "' " & Condicao

        ' The DataSet is cleared and then disposed when the block ends. TrataInformação records
        ' whether a row was fully read.
        Using Rst As DataSet = Fnc.BDSelect(Query)
            If Rst.Tables.Count <> 0 Then
                If Rst.Tables(0).Rows.Count <> 0 Then
                    'Info Base
                    Cfg_HorárioTrabalho = Ppt.HorárioTrabalho

                    ' A failed conversion on any column shows the message in an Erro dialog.
                    ' TrataInformação then stays False, so the fallback at the end of the method
                    ' runs.
                    Try
                        With Rst.Tables(0).Rows(0)
                            Reg.NomFuncionario = If(Not .IsNull("NomFunCnr"), .Item("NomFunCnr"), "")
                            Reg.Texto = Reg.CodFuncionario & " - " & Reg.NomFuncionario
                            Reg.ImagemFuncionario = If(Not .IsNull("FotFunCnr"), .Item("FotFunCnr"), "")
                            Reg.CodDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                            Reg.CodEspecialidade = If(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")
                            Reg.CodRubrica = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                            Reg.CustoHH = If(Not .IsNull("CstEspCld"), .Item("CstEspCld"), 0)
                            Reg.PrecoHH = If(Not .IsNull("PrcEspCld"), .Item("PrcEspCld"), 0)
                            ' Null numeric columns become 0, and a null admission date becomes
                            ' Date.MaxValue.
                            Reg.DataAdmissao = If(Not .IsNull("DatAdmiss"), .Item("DatAdmiss"), Date.MaxValue)

                            'horário de trabalho
                            Reg.HIT = Now.Date
                            ' Times are built on today's date. Hours are added first, and minutes
                            ' only when the hour column was valid. HorEntFun 8 with MinEntFun 30
                            ' gives today at 08:30, while a null hour leaves midnight even if
                            ' minutes are stored.
                            If Not .IsNull("HorEntFun") AndAlso IsNumeric(.Item("HorEntFun")) Then
                                Reg.HIT = Reg.HIT.AddHours(CInt(.Item("HorEntFun")))
                                If Not .IsNull("MinEntFun") AndAlso IsNumeric(.Item("MinEntFun")) Then
                                    Reg.HIT = Reg.HIT.AddMinutes(CInt(.Item("MinEntFun")))
                                End If
                            End If
                            Reg.HFT = Now.Date
                            ' End of work, then start and end of lunch, are built the same way
                            ' from their own hour and minute columns.
                            If Not .IsNull("HorFimFun") AndAlso IsNumeric(.Item("HorFimFun")) Then
                                Reg.HFT = Reg.HFT.AddHours(CInt(.Item("HorFimFun")))
                                If Not .IsNull("MinFimFun") AndAlso IsNumeric(.Item("MinFimFun")) Then
                                    Reg.HFT = Reg.HFT.AddMinutes(CInt(.Item("MinFimFun")))
                                End If
                            End If
                            Reg.HIA = Now.Date
                            If Not .IsNull("HorEntAlm") AndAlso IsNumeric(.Item("HorEntAlm")) Then
                                Reg.HIA = Reg.HIA.AddHours(CInt(.Item("HorEntAlm")))
                                If Not .IsNull("MinEntAlm") AndAlso IsNumeric(.Item("MinEntAlm")) Then
                                    Reg.HIA = Reg.HIA.AddMinutes(CInt(.Item("MinEntAlm")))
                                End If
                            End If
                            Reg.HFA = Now.Date
                            If Not .IsNull("HorFimAlm") AndAlso IsNumeric(.Item("HorFimAlm")) Then
                                Reg.HFA = Reg.HFA.AddHours(CInt(.Item("HorFimAlm")))
                                If Not .IsNull("MinFimAlm") AndAlso IsNumeric(.Item("MinFimAlm")) Then
                                    Reg.HFA = Reg.HFA.AddMinutes(CInt(.Item("MinFimAlm")))
                                End If
                            End If

                            ' A day's break flag is True only when its HorTrb and AlmFlg columns
                            ' are both non-null and convert to True. Without a joined schedule,
                            ' every day is False.
                            Reg.ParagemSeg = (Not .IsNull("SegHorTrb") AndAlso CType(.Item("SegHorTrb"), Boolean) AndAlso Not .IsNull("SegAlmFlg") AndAlso CType(.Item("SegAlmFlg"), Boolean))
                            ' A null break time falls back to midnight today. A non-null one keeps
                            ' the date part stored in the column, because CType does not move it
                            ' onto today as HIT and HFT are.
                            Reg.ParagemSegIni = If(Not .IsNull("SegIniAlm"), CType(.Item("SegIniAlm"), Date), Now.Date)
                            Reg.ParagemSegFim = If(Not .IsNull("SegFimAlm"), CType(.Item("SegFimAlm"), Date), Now.Date)
                            Reg.ParagemTer = (Not .IsNull("TerHorTrb") AndAlso CType(.Item("TerHorTrb"), Boolean) AndAlso Not .IsNull("TerAlmFlg") AndAlso CType(.Item("TerAlmFlg"), Boolean))
                            Reg.ParagemTerIni = If(Not .IsNull("TerIniAlm"), CType(.Item("TerIniAlm"), Date), Now.Date)
                            Reg.ParagemTerFim = If(Not .IsNull("TerFimAlm"), CType(.Item("TerFimAlm"), Date), Now.Date)
                            Reg.ParagemQua = (Not .IsNull("QuaHorTrb") AndAlso CType(.Item("QuaHorTrb"), Boolean) AndAlso Not .IsNull("QuaAlmFlg") AndAlso CType(.Item("QuaAlmFlg"), Boolean))
                            Reg.ParagemQuaIni = If(Not .IsNull("QuaIniAlm"), CType(.Item("QuaIniAlm"), Date), Now.Date)
                            Reg.ParagemQuaFim = If(Not .IsNull("QuaFimAlm"), CType(.Item("QuaFimAlm"), Date), Now.Date)
                            Reg.ParagemQui = (Not .IsNull("QuiHorTrb") AndAlso CType(.Item("QuiHorTrb"), Boolean) AndAlso Not .IsNull("QuiAlmFlg") AndAlso CType(.Item("QuiAlmFlg"), Boolean))
                            Reg.ParagemQuiIni = If(Not .IsNull("QuiIniAlm"), CType(.Item("QuiIniAlm"), Date), Now.Date)
                            Reg.ParagemQuiFim = If(Not .IsNull("QuiFimAlm"), CType(.Item("QuiFimAlm"), Date), Now.Date)
                            Reg.ParagemSex = (Not .IsNull("SexHorTrb") AndAlso CType(.Item("SexHorTrb"), Boolean) AndAlso Not .IsNull("SexAlmFlg") AndAlso CType(.Item("SexAlmFlg"), Boolean))
                            Reg.ParagemSexIni = If(Not .IsNull("SexIniAlm"), CType(.Item("SexIniAlm"), Date), Now.Date)
                            Reg.ParagemSexFim = If(Not .IsNull("SexFimAlm"), CType(.Item("SexFimAlm"), Date), Now.Date)
                            Reg.ParagemSab = (Not .IsNull("SabHorTrb") AndAlso CType(.Item("SabHorTrb"), Boolean) AndAlso Not .IsNull("SabAlmFlg") AndAlso CType(.Item("SabAlmFlg"), Boolean))
                            Reg.ParagemSabIni = If(Not .IsNull("SabIniAlm"), CType(.Item("SabIniAlm"), Date), Now.Date)
                            Reg.ParagemSabFim = If(Not .IsNull("SabFimAlm"), CType(.Item("SabFimAlm"), Date), Now.Date)
                            Reg.ParagemDom = (Not .IsNull("DomHorTrb") AndAlso CType(.Item("DomHorTrb"), Boolean) AndAlso Not .IsNull("DomAlmFlg") AndAlso CType(.Item("DomAlmFlg"), Boolean))
                            Reg.ParagemDomIni = If(Not .IsNull("DomIniAlm"), CType(.Item("DomIniAlm"), Date), Now.Date)
                            Reg.ParagemDomFim = If(Not .IsNull("DomFimAlm"), CType(.Item("DomFimAlm"), Date), Now.Date)

                            Reg.FlgRegistosHH = If(Not .IsNull("FlgRegHH_"), .Item("FlgRegHH_"), False)
                            ' AlterarPalavraPasse defaults to True when Op2SnhUsr is null, while
                            ' the other flags here default to False.
                            Reg.AlterarPalavraPasse = If(Not .IsNull("Op2SnhUsr"), .Item("Op2SnhUsr"), True)
                            Reg.Inactivo = If(Not .IsNull("Op4SnhUsr"), .Item("Op4SnhUsr"), False)
                            ' FlgTipEnt is upper-cased, and any value other than I, E or A becomes
                            ' I. So 'e' gives E, while 'X' or null gives I.
                            Reg.TipoEntidade = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt").ToString.ToUpper(), "I")
                            If Reg.TipoEntidade <> "I" And Reg.TipoEntidade <> "E" And Reg.TipoEntidade <> "A" Then Reg.TipoEntidade = "I"

                            Reg.CodCentroCusto = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            Reg.CodCliente = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                            Reg.NroEntidades = If(Not .IsNull("NroEntAss"), .Item("NroEntAss"), 0)
                            Reg.NroNormaMateriais = If(Not .IsNull("NroArqAss"), .Item("NroArqAss"), 0)
                            Reg.NroSistemas = If(Not .IsNull("NroSisAss"), .Item("NroSisAss"), 0)

                            Reg.IsencaoHorario = If(Not .IsNull("FlgIsnHor"), .Item("FlgIsnHor"), False)

                            ' Nothing for a DateTime is Date.MinValue, so the test below treats a
                            ' null TmpFunCnr as absent.
                            DtT = If(Not .IsNull("TmpFunCnr"), .Item("TmpFunCnr"), Nothing)
                            If DtT <> Nothing Then
                                ' Only the time of day counts: a TmpFunCnr of 01:45 gives 1 +
                                ' 45/60 = 1.75 hours.
                                Reg.TempoSuplementar = DtT.Hour + (DtT.Minute / 60)
                            Else
                                ' Without a stored value, the default comes from the
                                ' Ppt.HorárioTrabalho settings read for this row. TempoComIHT is
                                ' used when IsencaoHorario is set, otherwise TempoSemIHT.
                                If Reg.IsencaoHorario = True Then
                                    Reg.TempoSuplementar = Cfg_HorárioTrabalho.TempoComIHT
                                Else
                                    Reg.TempoSuplementar = Cfg_HorárioTrabalho.TempoSemIHT
                                End If
                            End If

                            Reg.SaldoActual = If(Not .IsNull("NumHorAct"), .Item("NumHorAct"), 0)
                            Reg.SaldoPrevisto = If(Not .IsNull("NumHorPrv"), .Item("NumHorPrv"), 0)
                        End With

                        TrataInformação = True

                    Catch ex As Exception
                        Dim Err As New Erro With {.Produto = Produto}
                        Err.CodErro.Text = ex.Message
                        Err.ShowDialog()
                    End Try
                End If
            End If
            Rst.Clear()
        End Using

        ' Reached when no row matched, when the filter excluded the employee, or when reading
        ' failed. After Clone is called with Reg, Texto is set to '<-->' to mark the code as
        ' unresolved.
        If Not TrataInformação Then
            Dim Tmp As New Funcionario
            Tmp.Clone(Reg)
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' An empty CodHorTrab counts as handled after TmpReg.Clone(Reg), so no '&lt;--&gt;' is
    ''' written. A code with no row, or a read error, reuses TmpReg.Clone(Reg) and then sets Texto
    ''' to '&lt;--&gt;'.
    ''' </summary>
    Public Sub CarregarHorarioTrabalho(ByRef Reg As HorTrab)
        Dim Query As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim TrataInformação As Boolean = False
        Dim TmpReg As New HorTrab

        'se não existir... cria um com os dados por defeito
        If String.IsNullOrEmpty(Reg.CodHorTrab) Then
            TmpReg.Clone(Reg)
            TrataInformação = True
        Else
            ' Only the description is read, and Texto becomes 'code - description'.
            Query = "SELECT DscHorTrb FROM HorarioTrab WHERE CodHorTrb = '" & Fnc.FixString(Reg.CodHorTrab) & "'"

            Using Rst As DataSet = Fnc.BDSelect(Query)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        'Info Base
                        Try
                            With Rst.Tables(0).Rows(0)
                                Reg.DscHorTrab = If(Not .IsNull("DscHorTrb"), .Item("DscHorTrb"), "")
                                Reg.Texto = Reg.CodHorTrab & " - " & Reg.DscHorTrab
                            End With

                            TrataInformação = True

                        Catch ex As Exception
                            Dim Err As New Erro With {.Produto = Produto}
                            Err.CodErro.Text = ex.Message
                            Err.ShowDialog()
                        End Try
                    End If
                End If
                Rst.Clear()
            End Using
        End If


        If Not TrataInformação Then
            TmpReg.Clone(Reg)
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' An empty code is accepted as a blank location with Texto ''. An unknown code is blanked too,
    ''' including CodLocalEntrega itself, but gets Texto '&lt;--&gt;' so the two cases can be told
    ''' apart.
    ''' </summary>
    Public Sub CarregarLocalEntrega(ByRef Reg As LocalEntrega)
        Dim Query As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim TrataInformação As Boolean = False

        'aceita registos vazios...
        If String.IsNullOrEmpty(Reg.CodLocalEntrega) Then
            Reg.CodLocalEntrega = ""
            Reg.DscLocalEntrega = ""
            Reg.Morada = ""
            Reg.Texto = ""
            TrataInformação = True
        End If

        If Not TrataInformação Then
            Query = "SELECT DscLclEnt FROM LocaisEnt WHERE CodLclEnt = '" & Fnc.FixString(Reg.CodLocalEntrega) & "'"

            Using Rst As DataSet = Fnc.BDSelect(Query)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        'Info Base
                        Try
                            With Rst.Tables(0).Rows(0)
                                Reg.DscLocalEntrega = If(Not .IsNull("DscLclEnt"), .Item("DscLclEnt"), "")
                                ' Only the first line of DscLclEnt becomes the description, while
                                ' Morada below keeps the full text. A value 'Store' + newline +
                                ' 'Street 1' gives DscLocalEntrega 'Store' and Morada both lines.
                                If Reg.DscLocalEntrega.Contains(Environment.NewLine) Then Reg.DscLocalEntrega = Reg.DscLocalEntrega.Substring(0, Reg.DscLocalEntrega.IndexOf(Environment.NewLine))

                                Reg.Texto = Reg.CodLocalEntrega & " - " & Reg.DscLocalEntrega
                                Reg.Morada = If(Not .IsNull("DscLclEnt"), .Item("DscLclEnt"), "")
                            End With

                            TrataInformação = True

                        Catch ex As Exception
                            Dim Err As New Erro With {.Produto = Produto}
                            Err.CodErro.Text = ex.Message
                            Err.ShowDialog()
                        End Try
                    End If
                End If
                Rst.Clear()
            End Using
        End If

        If Not TrataInformação Then
            Reg.CodLocalEntrega = ""
            Reg.DscLocalEntrega = ""
            Reg.Morada = ""
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as CarregarLocalEntrega and also reads the parent code CodPaiLoc.
    ''' The parent code is stored, but its own record is not loaded.
    ''' </summary>
    Public Sub CarregarLocalObjecto(ByRef Reg As LocalObjecto)
        Dim Query As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim TrataInformação As Boolean = False

        'aceita registos vazios...
        If String.IsNullOrEmpty(Reg.CodLocalizacao) Then
            Reg.CodLocalizacao = ""
            Reg.CodLocalizacaoPai = ""
            Reg.DscLocalizacao = ""
            Reg.Texto = ""
            TrataInformação = True
        End If

        If Not TrataInformação Then
            Query = "SELECT CodPaiLoc, DscLocObj FROM LocaisObj WHERE CodLocObj = '" & Fnc.FixString(Reg.CodLocalizacao) & "'"

            Using Rst As DataSet = Fnc.BDSelect(Query)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        'Info Base
                        Try
                            With Rst.Tables(0).Rows(0)
                                Reg.CodLocalizacaoPai = If(Not .IsNull("CodPaiLoc"), .Item("CodPaiLoc"), "")
                                Reg.DscLocalizacao = If(Not .IsNull("DscLocObj"), .Item("DscLocObj"), "")

                                Reg.Texto = Reg.CodLocalizacao & " - " & Reg.DscLocalizacao
                            End With

                            TrataInformação = True

                        Catch ex As Exception
                            Dim Err As New Erro With {.Produto = Produto}
                            Err.CodErro.Text = ex.Message
                            Err.ShowDialog()
                        End Try
                    End If
                End If
                Rst.Clear()
            End Using
        End If

        If Not TrataInformação Then
            Reg.CodLocalizacao = ""
            Reg.CodLocalizacaoPai = ""
            Reg.DscLocalizacao = ""
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' Empty and unknown codes both leave a neutral currency with Valor 1 and MoedaGlobal False.
    ''' They differ only in Texto: '' for empty, '&lt;--&gt;' for unknown.
    ''' </summary>
    Public Sub CarregarMoeda(ByRef Reg As Moeda)
        Dim Query As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim TrataInformação As Boolean = False

        'aceita registos vazios...
        If String.IsNullOrEmpty(Reg.CodMoeda) Then
            Reg.CodMoeda = ""
            Reg.DscMoeda = ""
            Reg.MoedaGlobal = False
            Reg.Valor = 1
            Reg.Texto = ""
            TrataInformação = True
        End If

        If Not TrataInformação Then
            Query = "SELECT DscMoeda_, VlrMoeda_, FlgMoeda_ FROM Moedas WHERE CodMoeda_ = '" & Fnc.FixString(Reg.CodMoeda) & "'"

            Using Rst As DataSet = Fnc.BDSelect(Query)
                If Rst.Tables.Count <> 0 Then
                    If Rst.Tables(0).Rows.Count <> 0 Then
                        'Info Base
                        Try
                            With Rst.Tables(0).Rows(0)
                                Reg.DscMoeda = If(Not .IsNull("DscMoeda_"), .Item("DscMoeda_"), "")
                                Reg.Texto = Reg.CodMoeda & " - " & Reg.DscMoeda
                                Reg.MoedaGlobal = If(Not .IsNull("FlgMoeda_"), .Item("FlgMoeda_"), False)
                                ' A found currency with a null VlrMoeda_ gets Valor 0, not the 1
                                ' used for empty or unknown codes.
                                Reg.Valor = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 0)
                            End With

                            TrataInformação = True

                        Catch ex As Exception
                            Dim Err As New Erro With {.Produto = Produto}
                            Err.CodErro.Text = ex.Message
                            Err.ShowDialog()
                        End Try
                    End If
                End If
                Rst.Clear()
            End Using
        End If

        If Not TrataInformação Then
            Reg.CodMoeda = ""
            Reg.DscMoeda = ""
            Reg.MoedaGlobal = False
            Reg.Valor = 1
            Reg.Texto = "<-->"
        End If
    End Sub

#End Region

End Class
