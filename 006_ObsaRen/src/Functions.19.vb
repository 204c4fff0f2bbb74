' Loads one employee (Funcionario) from the database into a Parametros.Funcionario object and
' derives display fields from the stored name and schedule. It also recounts the employee's
' cost-centre, client, system and material-classification links and writes any changed totals back
' to the Funcionario row. The list functions return the codes behind those links, and all but the
' warehouse one do nothing unless the matching count on the record is non-zero, so
' CarregarUtilizador must run first. Every query goes through BDSelect with the employee code
' passed through FixString, and most errors inside the result loops are silently absorbed.
Partial Public Class Functions

    ''' <summary>
    ''' Fills Reg in place, and may replace it when the code is empty. A valid code gives a loaded
    ''' record whose association totals match the link tables, and those totals are persisted if
    ''' they differ. If no Funcionario row matches the code, Reg keeps whatever values it already
    ''' had and nothing is counted or written.
    ''' </summary>
    Public Sub CarregarUtilizador(ByRef Reg As ObsaRen.Parametros.Funcionario)
        ' Three entries, indices 0 to 2, for the three count columns (NroEntAss, NroSisAss,
        ' NroArqAss). They are filled only when a write-back is needed.
        Dim Campos(2) As Param
        Dim Prop As New ObsaRen.Properties With {.Produto = Produto}
        Dim CmdSql As String = String.Empty
        Dim Actualizar As Boolean = False
        ' An empty code gives the caller a fresh default record. Setting Actualizar to True here
        ' is what makes the following "If Not Actualizar" skip every query.
        If String.IsNullOrEmpty(Reg.CodFuncionario) Then
            Reg = New Parametros.Funcionario
            Actualizar = True
        End If
        If Not Actualizar Then

            '-------------------------------------------------------------------------
            'CARREGAR DADOS DO FUNCIONARIO
            '-------------------------------------------------------------------------
            CmdSql = "SELECT CodEspCld, NomFunCnr, FotFunCnr, FlgTipEnt, CodCenCst, CodCliNte, NroEntAss, NroArqAss, NroSisAss, " &
                     "CstEspCld, PrcEspCld, CodConta_, DatAdmiss, HorEntAlm, MinEntAlm, HorFimAlm, MinFimAlm, " &
                     "HorEntFun, MinEntFun, HorFimFun, MinFimFun, Op2SnhUsr, FlgRegHH_, " &
                     "DshGrf01, DshGrf02, DshGrf03, " &
                     "DshGrf04, DshGrf05, DshGrf06, " &
                     "DshTbl01, DshTbl02, DshTbl03 " &
                     "FROM Funcionario " &
                     "WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "'"
            ' Only the first returned row is read. An empty result leaves Actualizar False, so the
            ' recount section below is skipped.
            Using myDs As DataSet = BDSelect(CmdSql)
                If myDs.Tables.Count <> 0 Then
                    If myDs.Tables(0).Rows.Count <> 0 Then
                        ' If any conversion inside this block throws, the fields assigned before
                        ' it stay set. The error is shown and Actualizar stays False, so the
                        ' counts are not refreshed.
                        Try
                            With myDs.Tables(0).Rows(0)
                                Reg.NomFuncionario = If(Not .IsNull("NomFunCnr"), .Item("NomFunCnr"), "")
                                Reg.Texto = Reg.CodFuncionario & " - " & Reg.NomFuncionario
                                ' The first name is the text before the first space. For "Ana
                                ' Maria Silva" it is "Ana". A name with no space is used whole. A
                                ' name starting with a space gives an empty first name, so no
                                ' initials are built.
                                Reg.NomPrimeiro = If(Reg.NomFuncionario.IndexOf(" ") <> -1, Reg.NomFuncionario.Substring(0, Reg.NomFuncionario.IndexOf(" ")), Reg.NomFuncionario)
                                Reg.NomUltimo = Reg.NomFuncionario
                                ' Drops everything up to each space until the trimmed remainder
                                ' has none left. "Ana Maria Silva" becomes "Maria Silva" and then
                                ' "Silva".
                                While Reg.NomUltimo.Trim.IndexOf(" ") <> -1
                                    Reg.NomUltimo = Reg.NomUltimo.Substring(Reg.NomUltimo.IndexOf(" ")).Trim
                                End While
                                ' The initials take the first letter of the first and last names,
                                ' so "Ana Maria Silva" gives "AS". A single-word name such as
                                ' "Ana" is both first and last name and gives "AA".
                                If Not String.IsNullOrEmpty(Reg.NomPrimeiro) Then
                                    Reg.Sigla = Reg.NomPrimeiro.Substring(0, 1).ToUpper
                                    If Not String.IsNullOrEmpty(Reg.NomUltimo) Then
                                        Reg.Sigla = Reg.Sigla.Trim & Reg.NomUltimo.Substring(0, 1).ToUpper
                                    End If
                                End If
                                ' Nullable text columns default to an empty string, and numeric
                                ' ones such as the hourly cost and price default to 0.
                                Reg.ImagemFuncionario = If(Not .IsNull("FotFunCnr"), .Item("FotFunCnr"), "")
                                Reg.CodEspecialidade = If(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")
                                Reg.CodRubrica = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                                Reg.CustoHH = If(Not .IsNull("CstEspCld"), .Item("CstEspCld"), 0)
                                Reg.PrecoHH = If(Not .IsNull("PrcEspCld"), .Item("PrcEspCld"), 0)
                                ' A missing admission date becomes Date.MaxValue rather than
                                ' Nothing. Code comparing dates sees it as "never admitted yet".
                                Reg.DataAdmissao = If(Not .IsNull("DatAdmiss"), .Item("DatAdmiss"), Date.MaxValue)
                                ' Each schedule time is today's date at midnight plus the stored
                                ' hour and minute. HorEntFun 8 with MinEntFun 30 gives today at
                                ' 08:30. Without a numeric hour the time stays at midnight.
                                Reg.HIT = Now.Date
                                If Not .IsNull("HorEntFun") AndAlso IsNumeric(.Item("HorEntFun")) Then
                                    Reg.HIT = Reg.HIT.AddHours(CInt(.Item("HorEntFun")))
                                    ' Minutes are added only after a valid hour. A stored minute
                                    ' with a null hour is ignored.
                                    If Not .IsNull("MinEntFun") AndAlso IsNumeric(.Item("MinEntFun")) Then
                                        Reg.HIT = Reg.HIT.AddMinutes(CInt(.Item("MinEntFun")))
                                    End If
                                End If
                                Reg.HFT = Now.Date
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
                                ' Missing flags default to False for the hours-registration option
                                ' and to True for requiring a password change.
                                Reg.FlgRegistosHH = If(Not .IsNull("FlgRegHH_"), .Item("FlgRegHH_"), False)
                                Reg.AlterarPalavraPasse = If(Not .IsNull("Op2SnhUsr"), .Item("Op2SnhUsr"), True)
                                ' The entity type is upper-cased and restricted to "I", "E" or
                                ' "A". Null or any other value, such as "x" or "Z", falls back to
                                ' "I".
                                Reg.TipoEntidade = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "I").ToString.ToUpper
                                If Reg.TipoEntidade <> "I" And Reg.TipoEntidade <> "E" And Reg.TipoEntidade <> "A" Then
                                    Reg.TipoEntidade = "I"
                                End If
                                Reg.CodCentroCusto = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                Reg.CodCliente = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                Reg.NroEntidades = If(Not .IsNull("NroEntAss"), .Item("NroEntAss"), 0)
                                Reg.NroNormaMateriais = If(Not .IsNull("NroArqAss"), .Item("NroArqAss"), 0)
                                Reg.NroSistemas = If(Not .IsNull("NroSisAss"), .Item("NroSisAss"), 0)
                                ' Every dashboard table and chart switch defaults to True when its
                                ' column is null, so new or incomplete rows show all widgets.
                                Reg.DashboardTabela01 = If(Not .IsNull("DshTbl01"), .Item("DshTbl01"), True)
                                Reg.DashboardTabela02 = If(Not .IsNull("DshTbl02"), .Item("DshTbl02"), True)
                                Reg.DashboardGrafico01 = If(Not .IsNull("DshGrf01"), .Item("DshGrf01"), True)
                                Reg.DashboardGrafico02 = If(Not .IsNull("DshGrf02"), .Item("DshGrf02"), True)
                                Reg.DashboardGrafico03 = If(Not .IsNull("DshGrf03"), .Item("DshGrf03"), True)
                                Reg.DashboardGrafico04 = If(Not .IsNull("DshGrf04"), .Item("DshGrf04"), True)
                                Reg.DashboardGrafico05 = If(Not .IsNull("DshGrf05"), .Item("DshGrf05"), True)
                                Reg.DashboardTabela03 = If(Not .IsNull("DshTbl03"), .Item("DshTbl03"), True)
                                Reg.DashboardGrafico06 = If(Not .IsNull("DshGrf06"), .Item("DshGrf06"), True)
                            End With
                            ' Reached only when every assignment succeeded. This is the condition
                            ' for recounting the links below.
                            Actualizar = True
                        Catch ex As Exception
                            ' Load failures are reported to the user through the Erro dialog,
                            ' carrying the exception message, rather than being raised to the
                            ' caller.
                            Dim F As New Erro With {.Produto = Produto}
                            F.CodErro.Text = ex.Message
                            F.ShowDialog()
                        End Try
                    End If
                End If
                myDs.Clear()
            End Using
            '-------------------------------------------------------------------------

            '-------------------------------------------------------------------------
            'ATUALIZAR PARAMETROS DO FUNCIONARIO
            '-------------------------------------------------------------------------
            If Actualizar Then
                ' Actualizar is reused from here on to mean "the systems count changed". It must
                ' start False so that only that change, or a mismatch in the sums, triggers the
                ' update.
                Actualizar = False
                ' CmdSql becomes a filter suffix for active links. The two engines differ only in
                ' how a true boolean is written.
                If Prop.MotorBD = "JET" Then
                    CmdSql = "AND FlgActivo = True"

                ElseIf Prop.MotorBD = "SQL" Then
                    CmdSql = "AND FlgActivo = 1"

                End If
                '-----------------------------------------------------------------------
                'CENTROS CUSTOS DO FUNCIONARIO
                '-----------------------------------------------------------------------
                Reg.NroCentrosCusto = 0
                ' NroCentrosCusto was reset to 0 first. An empty result or an error therefore
                ' leaves a count of 0. Only active cost-centre links are counted.
                Using myDs As DataSet = BDSelect("SELECT COUNT(CodCenCst) AS Total FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "' " & CmdSql)
                    If myDs.Tables.Count <> 0 Then
                        If myDs.Tables(0).Rows.Count <> 0 Then
                            Try
                                Reg.NroCentrosCusto = If(Not myDs.Tables(0).Rows(0).IsNull("Total"), myDs.Tables(0).Rows(0).Item("Total"), 0)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    myDs.Clear()
                End Using
                '-----------------------------------------------------------------------

                '-----------------------------------------------------------------------
                'CLIENTES DO FUNCIONARIO
                '-----------------------------------------------------------------------
                Reg.NroClientes = 0
                ' Client links are counted without the FlgActivo suffix, so inactive rows are
                ' included in this total.
                Using myDs As DataSet = BDSelect("SELECT COUNT(CodForNcd) AS Total FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "'")
                    If myDs.Tables.Count <> 0 Then
                        If myDs.Tables(0).Rows.Count <> 0 Then
                            Try
                                Reg.NroClientes = If(Not myDs.Tables(0).Rows(0).IsNull("Total"), myDs.Tables(0).Rows(0).Item("Total"), 0)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    myDs.Clear()
                End Using
                '-----------------------------------------------------------------------

                '-----------------------------------------------------------------------
                'SISTEMAS DO FUNCIONARIO
                '-----------------------------------------------------------------------
                Using myDs As DataSet = BDSelect("SELECT COUNT(CodSistem) AS Total FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "' " & CmdSql)
                    ' NroSistemas is not reset beforehand. On a null total or an error it keeps
                    ' the value read from the NroSisAss column.
                    If myDs.Tables.Count <> 0 Then
                        If myDs.Tables(0).Rows.Count <> 0 Then
                            Try
                                If Not myDs.Tables(0).Rows(0).IsNull("Total") Then
                                    ' When the live count differs from the stored column, the
                                    ' record is corrected and the change is flagged so the column
                                    ' is rewritten. The record holds the new value even if the
                                    ' later update fails.
                                    If CInt(myDs.Tables(0).Rows(0).Item("Total")) <> Reg.NroSistemas Then
                                        Reg.NroSistemas = myDs.Tables(0).Rows(0).Item("Total")
                                        Actualizar = True
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    myDs.Clear()
                End Using
                '-----------------------------------------------------------------------

                '-----------------------------------------------------------------------
                'NORMA MATERIAIS DO FUNCIONARIO
                '-----------------------------------------------------------------------
                Dim NroClasses As Integer = 0
                ' The material-classification total is the sum of active links at three levels:
                ' classes (ARQ01Func), families (ARQ02Func) and sub-families (ARQ03Func). Each
                ' level counts 0 on failure.
                Dim NroFamilias As Integer = 0
                Dim NroSubFamilias As Integer = 0
                Using myDs As DataSet = BDSelect("SELECT COUNT(CodClasse) AS Total FROM ARQ01Func WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "' " & CmdSql)
                    If myDs.Tables.Count <> 0 Then
                        If myDs.Tables(0).Rows.Count <> 0 Then
                            Try
                                NroClasses = If(Not myDs.Tables(0).Rows(0).IsNull("Total"), myDs.Tables(0).Rows(0).Item("Total"), 0)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    myDs.Clear()
                End Using
                Using myDs As DataSet = BDSelect("SELECT COUNT(CodFamLia) AS Total FROM ARQ02Func WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "' " & CmdSql)
                    If myDs.Tables.Count <> 0 Then
                        If myDs.Tables(0).Rows.Count <> 0 Then
                            Try
                                NroFamilias = If(Not myDs.Tables(0).Rows(0).IsNull("Total"), myDs.Tables(0).Rows(0).Item("Total"), 0)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    myDs.Clear()
                End Using
                Using myDs As DataSet = BDSelect("SELECT COUNT(CodSubFml) AS Total FROM ARQ03Func WHERE CodFunCnr = '" & FixString(Reg.CodFuncionario) & "' " & CmdSql)
                    If myDs.Tables.Count <> 0 Then
                        If myDs.Tables(0).Rows.Count <> 0 Then
                            Try
                                NroSubFamilias = If(Not myDs.Tables(0).Rows(0).IsNull("Total"), myDs.Tables(0).Rows(0).Item("Total"), 0)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    myDs.Clear()
                End Using
                '-----------------------------------------------------------------------

                If ((Reg.NroCentrosCusto + Reg.NroClientes) <> Reg.NroEntidades) Or _
                   ((NroClasses + NroFamilias + NroSubFamilias) <> Reg.NroNormaMateriais) Or _
                   (Actualizar) Then
                    ' Reached when a recomputed total differs from the stored one, or when the
                    ' systems count changed. For example, stored NroEntAss 3 with 2 cost centres
                    ' and 2 clients gives 4, which triggers a write. All three columns are
                    ' rewritten together as Double values.
                    Campos(0).Campo = "NroEntAss"
                    Campos(0).Tipo = DbType.Double
                    Campos(0).Valor = CDbl(Reg.NroCentrosCusto + Reg.NroClientes)
                    Campos(1).Campo = "NroSisAss"
                    Campos(1).Tipo = DbType.Double
                    Campos(1).Valor = Reg.NroSistemas
                    Campos(2).Campo = "NroArqAss"
                    Campos(2).Tipo = DbType.Double
                    Campos(2).Valor = (NroClasses + NroFamilias + NroSubFamilias)
                    ' The in-memory entity and material totals are updated only when the database
                    ' update reports success. Otherwise they keep the stored values, and the
                    ' mismatch is detected again on the next load.
                    If BDActualizar("Funcionario", Campos, "CodFunCnr = '" & FixString(Reg.CodFuncionario) & "'") Then
                        Reg.NroEntidades = Reg.NroCentrosCusto + Reg.NroClientes
                        Reg.NroNormaMateriais = NroClasses + NroFamilias + NroSubFamilias
                    End If
                End If

            End If
            '-------------------------------------------------------------------------
        End If
    End Sub

    ''' <summary>
    ''' Returns warehouse codes the user may access, sorted ascending. The user code "CYBEREN"
    ''' receives every warehouse in the Armazem table. Any other user receives only the entries
    ''' recorded for them in AcessosArz.
    ''' </summary>
    Public Function CarregarUtilizadorArmazens(ByVal RegUtilizador As ObsaRen.Parametros.Funcionario) As List(Of String)
        Dim ListaCentrosCustos As New List(Of String)
        If RegUtilizador.CodFuncionario <> "CYBEREN" Then
            Using myDs As DataSet = BDSelect("SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & FixString(RegUtilizador.CodFuncionario) & "'")
                If myDs.Tables.Count <> 0 Then
                    Try
                        For Each Rg As DataRow In myDs.Tables(0).Rows
                            ' Null or empty access entries are skipped. An exception anywhere in
                            ' the loop ends it, and the codes gathered so far are still returned.
                            If Not Rg.IsNull("CodRotAcs") AndAlso Rg.Item("CodRotAcs") <> "" Then
                                ' Access codes are stored encrypted and are passed through
                                ' Desencriptar before being added.
                                ListaCentrosCustos.Add(Desencriptar(Rg.Item("CodRotAcs")))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                myDs.Clear()
            End Using
        Else
            Using myDs As DataSet = BDSelect("SELECT CodArmaze FROM Armazem")
                If myDs.Tables.Count <> 0 Then
                    Try
                        For Each Rg As DataRow In myDs.Tables(0).Rows
                            If Not Rg.IsNull("CodArmaze") AndAlso Rg.Item("CodArmaze") <> "" Then
                                ListaCentrosCustos.Add(Rg.Item("CodArmaze"))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                myDs.Clear()
            End Using

        End If
        ' Sorting here keeps both branches in the same order, since neither query has an ORDER BY.
        ListaCentrosCustos.Sort()
        Return ListaCentrosCustos
    End Function

    Public Function CarregarUtilizadorCentrosCusto(ByVal RegUtilizador As ObsaRen.Parametros.Funcionario) As List(Of String)
        Dim ListaCentrosCustos As New List(Of String)
        ' Comparing an Integer with Nothing tests against 0. With no counted cost centres, or if
        ' CarregarUtilizador has not run, no query is made and an empty list is returned.
        If RegUtilizador.NroCentrosCusto <> Nothing Then
            ' Codes come back in database order thanks to ORDER BY. Null or empty codes are
            ' skipped, and an error part-way returns the partial list.
            Using myDs As DataSet = BDSelect("SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ORDER BY CodCenCst")
                If myDs.Tables.Count <> 0 Then
                    Try
                        For Each Rg As DataRow In myDs.Tables(0).Rows
                            If Not Rg.IsNull("CodCenCst") AndAlso Rg.Item("CodCenCst") <> "" Then
                                ListaCentrosCustos.Add(Rg.Item("CodCenCst"))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                myDs.Clear()
            End Using
        End If
        Return ListaCentrosCustos
    End Function

    Public Function CarregarUtilizadorClientes(ByVal RegUtilizador As ObsaRen.Parametros.Funcionario) As List(Of String)
        Dim ListaClientes As New List(Of String)
        ' As with cost centres, a zero NroClientes skips the query and returns an empty list.
        If RegUtilizador.NroClientes <> Nothing Then
            Using myDs As DataSet = BDSelect("SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ORDER BY CodForNcd")
                If myDs.Tables.Count <> 0 Then
                    Try
                        For Each Rg As DataRow In myDs.Tables(0).Rows
                            If Not Rg.IsNull("CodForNcd") AndAlso Rg.Item("CodForNcd") <> "" Then
                                ListaClientes.Add(Rg.Item("CodForNcd"))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                myDs.Clear()
            End Using
        End If
        Return ListaClientes
    End Function

    Public Function CarregarUtilizadorNormaMateriais(ByVal RegUtilizador As ObsaRen.Parametros.Funcionario) As List(Of MestreArtigos)
        Dim ListaMateriais As New List(Of MestreArtigos)
        ' Gated on the combined classification total from CarregarUtilizador. Only sub-family rows
        ' are read, because each ARQ03Func row already carries its class and family codes.
        If RegUtilizador.NroNormaMateriais <> Nothing Then
            Using myDs As DataSet = BDSelect("SELECT CodClasse, CodFamLia, CodSubFml FROM ARQ03Func WHERE CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ")
                If myDs.Tables.Count <> 0 Then
                    Try
                        For Each Rg As DataRow In myDs.Tables(0).Rows
                            ' A row is kept only when all three codes are present and non-empty.
                            ' Each kept row becomes a MestreArtigos carrying class, family and
                            ' sub-family. No ORDER BY is applied, so the order is whatever the
                            ' database returns.
                            If Not Rg.IsNull("CodClasse") AndAlso Rg.Item("CodClasse") <> "" AndAlso _
                               Not Rg.IsNull("CodFamLia") AndAlso Rg.Item("CodFamLia") <> "" AndAlso _
                               Not Rg.IsNull("CodSubFml") AndAlso Rg.Item("CodSubFml") <> "" Then
                                ListaMateriais.Add(New MestreArtigos With {.CodClasse = Rg.Item("CodClasse"), .CodFamilia = Rg.Item("CodFamLia"), .CodSubFamilia = Rg.Item("CodSubFml")})
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                myDs.Clear()
            End Using
        End If
        Return ListaMateriais
    End Function

    Public Function CarregarUtilizadorSistemas(ByVal RegUtilizador As ObsaRen.Parametros.Funcionario) As List(Of String)
        Dim ListaSistemas As New List(Of String)
        ' A zero NroSistemas skips the query. Otherwise the system codes are returned in ascending
        ' order, with null or empty codes left out.
        If RegUtilizador.NroSistemas <> Nothing Then
            Using myDs As DataSet = BDSelect("SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ORDER BY CodSistem")
                If myDs.Tables.Count <> 0 Then
                    Try
                        For Each Rg As DataRow In myDs.Tables(0).Rows
                            If Not Rg.IsNull("CodSistem") AndAlso Rg.Item("CodSistem") <> "" Then
                                ListaSistemas.Add(Rg.Item("CodSistem"))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                myDs.Clear()
            End Using
        End If
        Return ListaSistemas
    End Function

End Class
