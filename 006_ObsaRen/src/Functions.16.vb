' Builds tree nodes and fills record structures from database queries: a specialty tree narrowed
' to one code, calibration work orders, projects, distinct user codes and title entries for manual
' requests, an account-item tree and the systems list. Each loader builds an SQL string with
' values escaped by FixString, runs it through BDSelect and reads the first table. Most loaders
' use the shared DS field and clear it afterwards; the request-list loaders use a local one. The
' ByRef loaders share one pattern driven by a Sair flag: an empty key blanks the record, a found
' row fills it, and any other outcome blanks it with Texto set to "<-->". Exceptions raised while
' reading rows are shown in an Erro dialog, except in the two user-code lists, which discard them.
Partial Public Class Functions

#Region "Funções"

#Region "Carregar Node Tree View"
    ''' <summary>
    ''' Returns a root node whose branches are the full ancestor chains of the given specialty and
    ''' of every specialty matched by the LIKE pattern. Each chain is built from the CodDepto_ links
    ''' in the full specialty list, reversed so it runs from the top down, and then merged into the
    ''' tree level by level. An empty code falls back to the parameterless overload, which builds
    ''' the tree without a filter.
    ''' </summary>
    Public Overloads Function CarregarOrganizaçãoPessoal(CodEspecialidade As String) As TreeNode
        Dim SQL As String = String.Empty

        ' Holds every specialty from CarregarEspecialidades; it is used both to climb the
        ' CodDepto_ links and to look up each level's description.
        Dim TeDSAux As DataSet = New DataSet
        ' N is a moving cursor: it descends while a chain is added and is walked back to the root
        ' before the next chain and before returning.
        Dim N As TreeNode = New TreeNode

        If String.IsNullOrEmpty(CodEspecialidade) Then
            N = CarregarOrganizaçãoPessoal()
        Else
            N.Text = LoadString("F0237")
            N.ImageIndex = 25
            N.SelectedImageIndex = 25

            ' Matches the code itself or any code matched by the pattern that ValidarTextoPesquisa
            ' builds from the code followed by a dot. The rows are ordered so that parents are
            ' processed in a stable order.
            SQL = "SELECT CodDepto_, CodEspCld " &
                  "FROM Especialidade WHERE (CodEspCld = '" & FixString(CodEspecialidade) & "' " &
                      "OR CodEspCld LIKE '" & FixString(ValidarTextoPesquisa(CodEspecialidade & ".")) & "') " &
                  "ORDER BY CodDepto_, CodEspCld"
            ' DS is the shared class field, not a local, so it is overwritten here and cleared
            ' below.
            DS = BDSelect(SQL)

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                Try
                    TeDSAux = CarregarEspecialidades()

                    For Each R As DataRow In DS.Tables(0).Rows

                        ' Rows without a code add nothing to the tree.
                        If R.IsNull("CodEspCld") Then Continue For
                        If R("CodEspCld") = "" Then Continue For

                        'Construção lista da cadeia de : Derivações
                        '-----------------------------------------------------
                        Dim Lista As New List(Of String) From {R("CodEspCld")}

                        ' A specialty with no CodDepto_ has a chain made only of itself, so the
                        ' ancestor climb and the reversal are skipped.
                        If R.IsNull("CodDepto_") = True Then GoTo Sistematicamente
                        If R("CodDepto_") = "" Then GoTo Sistematicamente

                        Lista.Add(R("CodDepto_"))
                        Dim DR As DataRow()
                        DR = TeDSAux.Tables(0).Select("CodEspCld = '" & FixString(R("CodDepto_")) & "'")

                        ' Climbs one ancestor per pass until a row is missing or has no CodDepto_.
                        ' Example: Z has parent Y, and Y has parent X with no parent. The list
                        ' starts as [Z, Y], the loop reads Y, adds X and stops at X, and the
                        ' reversal gives [X, Y, Z].
                        While DR.Length <> 0 AndAlso DR(0).IsNull("CodDepto_") = False AndAlso String.IsNullOrEmpty(DR(0)("CodDepto_")) = False
                            DR = TeDSAux.Tables(0).Select("CodEspCld = '" & FixString(DR(0)("CodDepto_")) & "'")

                            ' An ancestor code absent from TeDSAux leaves DR empty, which ends the
                            ' loop on the next check.
                            If DR.Length <> 0 AndAlso DR(0).IsNull("CodEspCld") = False AndAlso DR(0)("CodEspCld") <> "" Then Lista.Add(DR(0)("CodEspCld"))
                        End While

                        Lista.Reverse()
' Jump target for codes without a parent; from here the cursor returns to the root so each chain
' is merged from the top level.
Sistematicamente:
                        '----------------------------------------------------------

                        While N.Level <> 0
                            N = N.Parent
                        End While

                        For Each KT As String In Lista
                            Dim ra As DataRow()
                            ra = TeDSAux.Tables(0).Select("CodEspCld = '" & FixString(KT) & "'")

                            ' A code not in TeDSAux creates no level, so the next code in the
                            ' chain attaches to the previous node.
                            If ra.Length = 0 Then Continue For

                            ' Tag keeps the bare code, while Text gains " - description" when one
                            ' exists. Text is what the merge below compares.
                            Dim Nivel As New TreeNode With {.Tag = KT, .Text = KT}

                            If ra(0).IsNull("DscEspCld") = False Then
                                If ra(0)("DscEspCld") <> "" Then
                                    Nivel.Text = Nivel.Text & " - " & ra(0)("DscEspCld")

                                End If
                            End If

                            Nivel.ImageIndex = 5
                            Nivel.SelectedImageIndex = 5

                            ' The requested code is bold, codes that contain it as a substring use
                            ' normal text colour, and the remaining ancestors are grey.
                            If KT = CodEspecialidade Then
                                Nivel.ForeColor = SystemColors.WindowText
                                Nivel.NodeFont = New Font("Segoe UI", 9.75, FontStyle.Bold)
                            ElseIf KT.Contains(CodEspecialidade) Then
                                Nivel.ForeColor = SystemColors.WindowText
                                Nivel.NodeFont = New Font("Segoe UI", 9.75, FontStyle.Regular)
                            Else
                                Nivel.ForeColor = Color.Gray
                                Nivel.NodeFont = New Font("Segoe UI", 9.75, FontStyle.Regular)
                            End If

                            ' Reuses an existing child with the same Text, so ancestors shared by
                            ' several rows appear only once. The cursor then descends into that
                            ' child.
                            If N.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(T) T.Text = Nivel.Text) Is Nothing Then N.Nodes.Add(Nivel)
                            N = N.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(T) T.Text = Nivel.Text)
                        Next

                        Lista.Clear()
                    Next
                Catch ex As Exception
                    ' An exception stops processing of the remaining rows, but the partly built
                    ' tree is still returned.
                    Dim FE As New Erro
                    FE.Produto = Produto
                    FE.CodErro.Text = ex.Message
                    FE.ShowDialog()
                End Try

            End If

            DS.Clear()
        End If

        TeDSAux.Clear()

        ' Also covers the fallback branch, so the caller always receives the top node.
        While N.Level <> 0
            N = N.Parent
        End While

        Return N
    End Function
#End Region

#Region "Carregar Ordens de Trabalhos de Calibração"

    ''' <summary>
    ''' Loads a calibration order into Reg, limited to orders the user is linked to through cost
    ''' centre, client or system tables. A user with no entity and no system restrictions is handled
    ''' by the other overload without a filter. A numeric code is padded to six digits before the
    ''' lookup.
    ''' </summary>
    Public Overloads Sub CarregarOT(ByRef Reg As OT1, Utilizador As Parametros.Funcionario)

        Dim RestInternas As String = String.Empty
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False

        If String.IsNullOrEmpty(Reg.CodOT) Then
            ' An empty code blanks the record with Texto "", unlike the "<-->" used when a given
            ' code fails to load.
            With Reg : .Bloqueada = False : .CodCenCusto = "" : .CodCliente = "" : .CodObjecto = "" : .CodOT = ""
                .CodSistema = "" : .DscOT = "" : .EstadoOT = "" : .TDMPrevisto = 0 : .Texto = "" : .TipoEntidade = "" : End With
            Sair = True
        End If

        If Utilizador.NroEntidades = 0 And Utilizador.NroSistemas = 0 Then

            If Sair = False Then
                ' Passing empty type and code makes the other overload apply no entity filter.
                CarregarOT(Reg, "", "")
                Sair = True
            End If

        Else

            If Utilizador.NroEntidades <> 0 Then

                ' "I" limits to internal orders whose cost centre is linked to the user, "E" to
                ' external orders whose client is linked, and "A" to either link; any other value
                ' adds no entity restriction.
                If Utilizador.TipoEntidade = "I" Then

                    RestInternas = "AND Calibra.FlgTipEnt = 'I' " &
                                   "AND CencustoFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "

                ElseIf Utilizador.TipoEntidade = "E" Then

                    RestInternas = "AND Calibra.FlgTipEnt = 'E' " &
                                   "AND ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "

                ElseIf Utilizador.TipoEntidade = "A" Then

                    RestInternas = "AND (CencustoFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' " &
                                   "OR ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "

                End If

            End If

            If Utilizador.NroSistemas <> 0 Then
                ' Appended, so a system restriction combines with the entity restriction through
                ' AND.
                RestInternas += "AND SistemasFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
            End If

            ' For example, "42" becomes "000042"; a non-numeric code is used as given.
            If IsNumeric(Reg.CodOT) = True Then Reg.CodOT = CInt(Reg.CodOT).ToString("000000")

            ' The link tables are LEFT JOINed so that the user filters in RestInternas decide
            ' access. Several link rows can duplicate the order, but only row 0 is read.
            SQL = "SELECT Calibra.CodCenCst, Calibra.CodCliNte, Calibra.CodObjeto, Calibra.CodSistem, Calibra.FlgTipEnt, " &
                    "Calibra.DscOrdClb, Calibra.StaOrdClb, Calibra.Tempo_Clb, Calibra.BlqOrdClb " &
                    "FROM (((Calibra LEFT JOIN CencustoFunc ON Calibra.CodCenCst = CencustoFunc.CodCenCst) " &
                        "LEFT JOIN ClienteFunc ON Calibra.CodCliNte = ClienteFunc.CodForNcd) " &
                            "LEFT JOIN SistemasFunc ON Calibra.CodSistem = SistemasFunc.CodSistem) " &
                    "WHERE Calibra.CodOrdClb = '" & FixString(Reg.CodOT) & "' " & RestInternas

            DS = BDSelect(SQL)

            If DS.Tables.Count <> 0 Then
                'Se existir a Ordem de Calibração....
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try

                        With DS.Tables(0).Rows(0)
                            Reg.CodCenCusto = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            Reg.CodCliente = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                            Reg.CodObjecto = If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                            Reg.CodSistema = If(.IsNull("CodSistem") = False, .Item("CodSistem"), "")
                            Reg.TipoEntidade = "I"
                            If .IsNull("FlgTipEnt") = False Then
                                If (.Item("FlgTipEnt").ToString.ToUpper = "I") Or
                                .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    Reg.TipoEntidade = .Item("FlgTipEnt").ToString.ToUpper
                                End If
                            End If
                            Reg.DscOT = If(.IsNull("DscOrdClb") = False, .Item("DscOrdClb"), "")
                            Reg.EstadoOT = If(.IsNull("StaOrdClb") = False, .Item("StaOrdClb"), "")
                            Reg.TDMPrevisto = If(.IsNull("Tempo_Clb") = False, .Item("Tempo_Clb"), 0)
                            Reg.Bloqueada = If(.IsNull("BlqOrdClb") = False, .Item("BlqOrdClb"), False)
                            ' Display text such as "000042 - description", using the padded code.
                            Reg.Texto = Reg.CodOT & " - " & Reg.DscOT
                        End With


                        ' Set only after every field was read, so an exception leaves Sair False
                        ' and the record is blanked below.
                        Sair = True
                    Catch ex As Exception
                        Dim FE As New Erro
                        FE.Produto = Produto
                        FE.CodErro.Text = ex.Message
                        FE.ShowDialog()
                    End Try
                End If
            End If
            DS.Clear()
        End If

        ' Reached when the order is missing, hidden by the user filters, or failed to load; CodOT
        ' is cleared too.
        If Sair = False Then
            With Reg
                .Bloqueada = False
                .CodCenCusto = ""
                .CodCliente = ""
                .CodObjecto = ""
                .CodOT = ""
                .CodSistema = ""
                .DscOT = ""
                .EstadoOT = ""
                .TDMPrevisto = 0
                .Texto = "<-->"
                .TipoEntidade = ""
            End With
        End If

    End Sub

    ''' <summary>
    ''' Loads a calibration order filtered by entity instead of by user. For "I" the cost centre
    ''' must equal CodEntidade or match the pattern built from it plus a dot; for "E" the client
    ''' must match exactly. An empty CodEntidade or another type means no filter. Here, unlike the
    ''' other overload, an empty order code skips the query entirely.
    ''' </summary>
    Public Overloads Sub CarregarOT(ByRef Reg As OT1, TipEntidade As String, CodEntidade As String)

        Dim RestInternas As String = String.Empty
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False

        If String.IsNullOrEmpty(Reg.CodOT) Then
            With Reg : .Bloqueada = False : .CodCenCusto = "" : .CodCliente = "" : .CodObjecto = "" : .CodOT = ""
                .CodSistema = "" : .DscOT = "" : .EstadoOT = "" : .TDMPrevisto = 0 : .Texto = "" : .TipoEntidade = "" : End With
            Sair = True
        End If

        If Sair = False Then

            If TipEntidade = "I" And CodEntidade <> "" Then
                RestInternas = "AND FlgTipEnt = 'I' AND (CodCenCst = '" & FixString(CodEntidade) & "' " &
                                    "OR CodCenCst LIKE '" & FixString(ValidarTextoPesquisa(CodEntidade & ".")) & "') "
            ElseIf TipEntidade = "E" And CodEntidade <> "" Then
                RestInternas = "AND FlgTipEnt = 'E' AND CodCliNte = '" & FixString(CodEntidade) & "' "
            End If

            ' Same six-digit padding as the user-filtered overload, e.g. "7" becomes "000007".
            If IsNumeric(Reg.CodOT) = True Then Reg.CodOT = CInt(Reg.CodOT).ToString("000000")

            SQL = "SELECT CodCliNte, CodCenCst, CodObjeto, CodSistem, FlgTipEnt, " &
                  "DscOrdClb, StaOrdClb, Tempo_Clb, BlqOrdClb FROM Calibra " &
                  "WHERE CodOrdClb = '" & FixString(Reg.CodOT) & "' " & RestInternas

            DS = BDSelect(SQL)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try

                        With DS.Tables(0).Rows(0)
                            Reg.CodCenCusto = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            Reg.CodCliente = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                            Reg.CodObjecto = If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                            Reg.CodSistema = If(.IsNull("CodSistem") = False, .Item("CodSistem"), "")
                            Reg.TipoEntidade = "I"
                            If .IsNull("FlgTipEnt") = False Then
                                If (.Item("FlgTipEnt").ToString.ToUpper = "I") Or
                                .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    Reg.TipoEntidade = .Item("FlgTipEnt").ToString.ToUpper
                                End If
                            End If
                            Reg.DscOT = If(.IsNull("DscOrdClb") = False, .Item("DscOrdClb"), "")
                            Reg.EstadoOT = If(.IsNull("StaOrdClb") = False, .Item("StaOrdClb"), "")
                            Reg.TDMPrevisto = If(.IsNull("Tempo_Clb") = False, .Item("Tempo_Clb"), 0)
                            Reg.Bloqueada = If(.IsNull("BlqOrdClb") = False, .Item("BlqOrdClb"), False)
                            Reg.Texto = Reg.CodOT & " - " & Reg.DscOT
                        End With

                        ' An exception leaves Sair False, so the blanking below runs after the
                        ' error dialog.
                        Sair = True
                    Catch ex As Exception
                        Dim FE As New Erro
                        FE.Produto = Produto
                        FE.CodErro.Text = ex.Message
                        FE.ShowDialog()
                    End Try
                End If
            End If

            DS.Clear()
        End If

        ' The record is blanked with "<-->" when no row matched the code and entity filter or
        ' reading failed.
        If Sair = False Then
            With Reg
                .Bloqueada = False
                .CodCenCusto = ""
                .CodCliente = ""
                .CodObjecto = ""
                .CodOT = ""
                .CodSistema = ""
                .DscOT = ""
                .EstadoOT = ""
                .TDMPrevisto = 0
                .Texto = "<-->"
                .TipoEntidade = ""
            End With
        End If

    End Sub

#End Region

#Region "Tarefas Manuais (Administração de Pedidos)"
    ''' <summary>
    ''' Returns the distinct non-empty CodUsr01 values from PTs in sorted order, after a leading
    ''' empty entry. GROUP BY supplies the distinctness. Read errors are discarded, so the list may
    ''' be cut short without notice.
    ''' </summary>
    Public Function CarregarPedManCodUtilizador01() As List(Of String)
        CarregarPedManCodUtilizador01 = New List(Of String) From {""}

        Dim SQL As String = ""

        SQL = "SELECT CodUsr01 FROM PTs GROUP BY CodUsr01 " &
                    "ORDER BY CodUsr01"

        ' This Using variable hides the shared DS field; the data set is local and disposed at the
        ' end of the block.
        Using DS As DataSet = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If R.IsNull("CodUsr01") = False AndAlso R("CodUsr01") <> "" Then CarregarPedManCodUtilizador01.Add(R("CodUsr01"))
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
    End Function

    ''' <summary>
    ''' Same as the CodUsr01 list but for CodUsr02: a leading empty entry, then distinct sorted
    ''' non-empty codes, with read errors discarded.
    ''' </summary>
    Public Function CarregarPedManCodUtilizador02() As List(Of String)
        CarregarPedManCodUtilizador02 = New List(Of String) From {""}

        Dim SQL As String = ""

        SQL = "SELECT CodUsr02 FROM PTs GROUP BY CodUsr02 " &
                    "ORDER BY CodUsr02"

        Using DS As DataSet = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If R.IsNull("CodUsr02") = False AndAlso R("CodUsr02") <> "" Then CarregarPedManCodUtilizador02.Add(R("CodUsr02"))
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

    End Function

    ''' <summary>
    ''' Turns PTsTitulo rows, in the order the query returns them, into title entries. CodDscPed "P"
    ''' (any case) gives a Parametro entry holding CodParam, and "T" gives a Texto entry holding
    ''' TxtDscPed. Rows with another flag or an empty value are skipped.
    ''' </summary>
    Public Function CarregarPedManTituloParam() As List(Of PTsTitulo)
        CarregarPedManTituloParam = New List(Of PTsTitulo)

        Dim SQL As String = ""

        '                    ______ 0 _______       1     ______ 2 _______
        SQL = "SELECT CodDscPed, CodParam, TxtDscPed FROM PTsTitulo"

        Using DS As DataSet = BDSelect(SQL)

            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows

                        If R.IsNull("CodDscPed") = False AndAlso R("CodDscPed").ToString.ToUpper = "P" Then

                            If R.IsNull("CodParam") = False _
                            AndAlso R("CodParam") <> "" Then
                                Dim Pt As New PTsTitulo With {
                                        .TipoTexto = PTsTitulo.TipTexto.Parametro,
                                        .Parametro = R("CodParam"),
                                        .Texto = ""
                                    }
                                CarregarPedManTituloParam.Add(Pt)
                            End If

                        ElseIf R.IsNull("CodDscPed") = False AndAlso R("CodDscPed").ToString.ToUpper = "T" Then

                            If R.IsNull("TxtDscPed") = False _
                                AndAlso R("TxtDscPed") <> "" Then
                                Dim Pt As New PTsTitulo With {
                                    .TipoTexto = PTsTitulo.TipTexto.Texto,
                                    .Parametro = "",
                                    .Texto = R("TxtDscPed")
                                }
                                CarregarPedManTituloParam.Add(Pt)
                            End If

                        End If

                    Next
                Catch ex As Exception
                    Dim FE As New Erro
                    FE.Produto = Produto
                    FE.CodErro.Text = ex.Message
                    FE.ShowDialog()
                End Try
            End If

            DS.Clear()
        End Using

    End Function
#End Region

#Region "Projectos"

    ''' <summary>
    ''' Loads a project by code, joined with its project type, and derives TipoProjecto from the
    ''' type's flags. Missing numeric values fall back to -1 for CodIntProjecto and UndCalendario
    ''' and to 0 for Calendario and TDM.
    ''' </summary>
    Public Sub CarregarProjecto(ByRef Reg As Projecto)
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False

        ' An empty code blanks the record with Texto "" and TipoProjecto Nenhum, without querying.
        If String.IsNullOrEmpty(Reg.CodProjecto) = True Then
            With Reg
                .CodIntProjecto = -1
                .CodProjecto = ""
                .DscProjecto = ""
                .Calendario = 0
                .CodTipoTrabalho = ""
                .DataFixa = False
                .DataProgramada = Nothing
                .Estado = ""
                .Tarefas = ""
                .TDM = 0
                .UndCalendario = -1
                .Texto = ""
                .TipoProjecto = Parametros.TipoProj.Nenhum
            End With
            Sair = True
        End If

        If Sair = False Then

            SQL = "SELECT Projectos.UltPrjeto, Projectos.DscPrjeto, Projectos.StaPrjeto, Projectos.TdmPrjeto, " &
                  "Projectos.NroPrdPrj, Projectos.PrdPrjeto, Projectos.FlgDatFix, " &
                  "TiposProj.CodTipTrb, TiposProj.FlgSistem, TiposProj.FlgOrdClb, " &
                  "Projectos.TxtPrjeto, Projectos.DatProPrj " &
                  "FROM (Projectos LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) " &
                  "WHERE Projectos.CodPrjeto = '" & FixString(Reg.CodProjecto) & "'"

            DS = BDSelect(SQL)

            If DS.Tables.Count <> 0 Then
                'Se existir o Projecto....
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            Reg.CodIntProjecto = If(.IsNull("UltPrjeto") = False, .Item("UltPrjeto"), -1)
                            Reg.DscProjecto = If(.IsNull("DscPrjeto") = False, .Item("DscPrjeto"), "")
                            Reg.Texto = Reg.CodProjecto & " - " & Reg.DscProjecto
                            Reg.Estado = If(.IsNull("StaPrjeto") = False, .Item("StaPrjeto"), "")
                            Reg.TDM = If(.IsNull("TdmPrjeto") = False, .Item("TdmPrjeto"), 0)
                            Reg.Calendario = If(.IsNull("NroPrdPrj") = False, .Item("NroPrdPrj"), 0)
                            Reg.UndCalendario = If(.IsNull("PrdPrjeto") = False, .Item("PrdPrjeto"), -1)
                            Reg.DataFixa = If(.IsNull("FlgDatFix") = False, .Item("FlgDatFix"), False)
                            Reg.CodTipoTrabalho = If(.IsNull("CodTipTrb") = False, .Item("CodTipTrb"), "")

                            ' FlgSistem and FlgOrdClb both true give CriarOT, and FlgSistem true
                            ' alone gives GerirOT. FlgSistem false or null gives AgruparOT, which
                            ' includes a project whose type has no TiposProj row.
                            If .IsNull("FlgSistem") = False AndAlso CBool(.Item("FlgSistem")) Then
                                Reg.TipoProjecto = If(.IsNull("FlgOrdClb") = False AndAlso CBool(.Item("FlgOrdClb")),
                                                            Parametros.TipoProj.CriarOT, Parametros.TipoProj.GerirOT)
                            Else
                                Reg.TipoProjecto = Parametros.TipoProj.AgruparOT
                            End If

                            Reg.Tarefas = If(.IsNull("TxtPrjeto") = False, .Item("TxtPrjeto"), "")
                            ' A null scheduled date leaves DataProgramada as Nothing.
                            Reg.DataProgramada = If(.IsNull("DatProPrj") = False, .Item("DatProPrj"), Nothing)
                        End With
                        Sair = True
                    Catch ex As Exception
                        Dim FE As New Erro
                        FE.Produto = Produto
                        FE.CodErro.Text = ex.Message
                        FE.ShowDialog()
                    End Try
                End If
            End If

            DS.Clear()
        End If

        ' A missing project or a read error blanks the record, including CodProjecto, with Texto
        ' "<-->".
        If Sair = False Then
            With Reg
                .CodIntProjecto = -1
                .CodProjecto = ""
                .DscProjecto = ""
                .Calendario = 0
                .CodTipoTrabalho = ""
                .DataFixa = False
                .DataProgramada = Nothing
                .Estado = ""
                .Tarefas = ""
                .TDM = 0
                .UndCalendario = -1
                .Texto = "<-->"
                .TipoProjecto = Parametros.TipoProj.Nenhum
            End With
        End If

    End Sub

#End Region

#Region "Rubricas"

    ''' <summary>
    ''' Returns a root node titled by resource F0242 with an empty Tag. The description column is
    ''' whichever name DscRubrica gives for the current language. Rows are ordered by parent account
    ''' and then by code. LerRubricas is called with the root and the Cor flag only when the shared
    ''' DS holds rows; otherwise the bare root is returned.
    ''' </summary>
    Public Overloads Function CarregarRubricas(Cor As Boolean) As TreeNode

        Dim SQL As String = ""
        Dim DescParam As New DscParametros
        Dim Var As New Properties With {.Produto = Produto}

        Dim N As New TreeNode With {.Tag = "", .Text = LoadString("F0242"), .ImageIndex = 4, .SelectedImageIndex = 4}

        SQL = "SELECT CodConta_, " & DescParam.DscRubrica(Var.Idioma) & ", FlgGestao, NivConta_, CodConPai FROM Conta " &
              "ORDER BY CodConPai, CodConta_"

        DS = BDSelect(SQL)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then LerRubricas(N, Cor)
        End If

        ' Clears the shared DS after LerRubricas has run, so it must not be kept for later use.
        DS.Clear()

        Return N
    End Function

#End Region

#Region "Sistemas"

    ''' <summary>
    ''' Returns the systems query result directly, with the description column chosen by DscSistema
    ''' for the current language. Unlike the other loaders it neither uses nor clears the shared DS.
    ''' </summary>
    Public Function CarregarSistemas() As DataSet
        Dim DescParam As New DscParametros
        Dim Variavel As New Properties With {.Produto = Produto}

        Return BDSelect("SELECT CodSistem, CodGraGrp, " & DescParam.DscSistema(Variavel.Idioma) & ", " &
                           "IndSistem, FlgActivo FROM Sistemas")
    End Function

#End Region


#End Region


End Class
