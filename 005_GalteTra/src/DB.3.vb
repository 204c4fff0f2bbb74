' Drops a table's indexes and user-created statistics on a JET or SQL Server database, and seeds
' the access, profile and work-schedule tables. The Carregar methods fill cached DataSets through
' the shared DT adapter and Command. The Verificar methods check those caches with
' DataTable.Select before running an INSERT through Command, so a loader must run before its
' checker or nothing is inserted. ApagarIndices' SQL branch and VerificarHorarioTrabalho run
' DT.Fill without assigning DT.SelectCommand themselves, so they rely on it already pointing at
' Command, as the loaders leave it. The checkers swallow errors, while ApagarIndices reports them
' in a Resultado.
Imports System.Data
Imports System.Data.OleDb
Imports TorneLin

Partial Public Class DB

#Region "Variáveis"

#End Region

#Region "Indices"

    ''' <summary>
    ''' Drops the indexes of Tabela for the engine named by TipoBD, "JET" or "SQL"; any other value
    ''' does nothing. The first failure returns OK = False with the message and table name, and any
    ''' later indexes stay in place.
    ''' </summary>
    Private Function ApagarIndices(TipoBD As String, Tabela As String, Campo As Campos) As Resultado


        If TipoBD = "JET" Then


            Dim CampoAux As String = String.Empty

            Try
                DBConexao.Open()

                ' The fifth restriction filters on TABLE_NAME. In the OLE DB INDEXES rowset,
                ' column 5 is INDEX_NAME and column 17 is COLUMN_NAME, with one row per indexed
                ' column.
                Dim Indices As DataTable = DBConexao.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, Tabela})

                For Each dr As DataRow In Indices.Rows

                    ' CampoAux holds the last dropped index name, so the following rows of a
                    ' multi-column index don't issue a second DROP for an index already gone.
                    If Not String.IsNullOrWhiteSpace(dr(5).ToString()) AndAlso dr(5).ToString() <> CampoAux Then

                        If Not Campo Is Nothing Then
                            ' Only an index whose column matches NomeCampo case-insensitively is
                            ' dropped, and only when the field is marked Unico; with Unico false
                            ' nothing on the table is dropped.
                            If Not String.IsNullOrWhiteSpace(dr(17).ToString()) AndAlso dr(17).ToString().ToUpper() = Campo.NomeCampo.ToUpper() AndAlso Campo.Unico Then
                                CampoAux = dr(5).ToString()
                                Command.CommandText = "DROP INDEX " & dr(5).ToString() & " ON " & Tabela
                                Command.ExecuteNonQuery()
                            End If
                        Else
                            ' Without a Campo every named index is dropped, the primary key
                            ' included.
                            CampoAux = dr(5).ToString()
                            Command.CommandText = "DROP INDEX " & dr(5).ToString() & " ON " & Tabela
                            Command.ExecuteNonQuery()
                        End If

                    End If

                Next

                DBConexao.Close()
            Catch ex As Exception

                ' The connection is closed on failure too, so a later call can Open it again.
                DBConexao.Close()
                Return New Resultado With {.OK = False, .Erro = ex.Message & Environment.NewLine & Environment.NewLine & Tabela}

            End Try


        ElseIf TipoBD = "SQL" Then

            ' Quotes in the table name are doubled inside the literal. Rows with a null name,
            ' which sys.indexes lists for a heap, are left out since there is nothing to drop.
            Command.CommandText = String.Concat("SELECT name, is_primary_key FROM sys.indexes WHERE object_id = OBJECT_ID('", Tabela.Replace("'", "''"), "') AND NOT name IS NULL")

            Using DSIndex As New DataSet

                ' Fill runs DT.SelectCommand, which must be this Command for the query above to be
                ' the one run. The whole result is read before the loop reuses Command.CommandText
                ' for each DROP.
                DT.Fill(DSIndex)

                If DSIndex.Tables.Count <> 0 Then
                    Try
                        For Each dr As DataRow In DSIndex.Tables(0).Rows
                            ' An index that backs a primary key can't be removed with DROP INDEX
                            ' and must be dropped as a constraint. With a non-key Campo the key
                            ' stays, as in the JET branch.
                            If Not dr.IsNull("is_primary_key") AndAlso CBool(dr("is_primary_key")) Then
                                If Campo IsNot Nothing AndAlso Not Campo.ChavePrimaria Then Continue For
                                Command.CommandText = "ALTER TABLE " & Tabela & " DROP CONSTRAINT " & dr("name")
                            Else
                                Command.CommandText = "DROP INDEX " & dr("name") & " ON " & Tabela
                            End If
                            Command.ExecuteNonQuery()
                        Next
                    Catch ex As Exception

                        ' An error ends the loop and returns at once, so the statistics pass below
                        ' is skipped.
                        Return New Resultado With {.OK = False, .Erro = ex.Message & Environment.NewLine & Environment.NewLine & Tabela}

                    End Try
                End If

                DSIndex.Clear()

            End Using

            ' Only statistics made with CREATE STATISTICS (user_created = 1) are removed;
            ' automatic and index statistics stay.
            Command.CommandText = String.Concat("SELECT name FROM sys.stats WHERE object_id = OBJECT_ID('", Tabela.Replace("'", "''"), "') AND user_created = 1")

            Using DSIndex As New DataSet

                DT.Fill(DSIndex)

                If DSIndex.Tables.Count <> 0 Then
                    Try
                        For Each dr As DataRow In DSIndex.Tables(0).Rows
                            Command.CommandText = "DROP STATISTICS " & Tabela & "." & dr("name")
                            Command.ExecuteNonQuery()
                        Next
                    Catch ex As Exception

                        Return New Resultado With {.OK = False, .Erro = ex.Message & Environment.NewLine & Environment.NewLine & Tabela}

                    End Try
                End If

                DSIndex.Clear()

            End Using

        End If

        ' Reached on success and for an unknown TipoBD.
        Return New Resultado

    End Function

#End Region

#Region "Preencher Dados"

    ''' <summary>
    ''' The loaders cache current rows so the Verificar methods can test for a pair in memory
    ''' instead of querying on each call. Each also points DT.SelectCommand at Command, which the
    ''' other Fill calls depend on.
    ''' </summary>
    Private Sub CarregarAcessos()

        Command.CommandText = "SELECT CodUser__, CodRotAcs FROM Acessos"
        DT.SelectCommand = Command

        ' Clearing first keeps a reload from adding the fresh rows on top of the old ones.
        DSAcessos.Clear()
        DT.Fill(DSAcessos)

    End Sub

    Private Sub CarregarAcessosPerfilArz()

        Command.CommandText = "SELECT IdPerfil, CodArmaze FROM AcessosPerfilArmazem"
        DT.SelectCommand = Command

        DSAcessosPerfilArz.Clear()
        DT.Fill(DSAcessosPerfilArz)

    End Sub

    Private Sub CarregarAcessosPerfilTipoOT()

        Command.CommandText = "SELECT IdPerfil, CodTipClb FROM AcessosPerfilTiposOT"
        DT.SelectCommand = Command

        DSAcessosPerfilTiposOT.Clear()
        DT.Fill(DSAcessosPerfilTiposOT)

    End Sub

    Private Sub CarregarFuncionarios()

        Command.CommandText = "SELECT CodFunCnr, PrfFunCnr FROM Funcionario"
        DT.SelectCommand = Command

        DSFuncionarios.Clear()
        DT.Fill(DSFuncionarios)

    End Sub

    ''' <summary>
    ''' Fits a value into a quoted literal of a DataTable.Select filter. Nothing or "" gives "", and
    ''' any other text is trimmed with each ' doubled, so "a'b " becomes "a''b".
    ''' </summary>
    Private Function FixString(Texto As String) As String

        If String.IsNullOrEmpty(Texto) Then
            Return ""
        Else
            Return Texto.Trim.Replace("'", "''")
        End If

    End Function

    ''' <summary>
    ''' Returns the CodFunCnr codes of employees whose PrfFunCnr is in Perfis, read from the cache
    ''' that CarregarFuncionarios fills. For any Produto other than "MWW" the list is empty.
    ''' </summary>
    Private Function ProcurarFuncionarios(Perfis As List(Of Integer)) As List(Of String)

        Dim Filtro As String = String.Empty

        Dim Funcionarios As New List(Of String)

        If Produto = "MWW" Then

            For Each Perfil As Integer In Perfis
                ' For Perfis {3, 7} the filter becomes "(PrfFunCnr = 3 OR PrfFunCnr = 7)". An
                ' empty list leaves it "", and Select("") returns every row.
                Filtro &= If(String.IsNullOrEmpty(Filtro), "(", " OR ") & "PrfFunCnr = " & Perfil
            Next
            Filtro &= If(Not String.IsNullOrEmpty(Filtro), ")", "")

            Try
                If DSFuncionarios.Tables.Count <> 0 Then
                    ' Any error, such as a bad filter, ends the loop silently and returns the
                    ' codes gathered so far.
                    For Each dr As DataRow In DSFuncionarios.Tables(0).Select(Filtro)
                        If Not dr.IsNull("CodFunCnr") AndAlso dr("CodFunCnr") <> "" Then
                            Funcionarios.Add(CStr(dr("CodFunCnr")))
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

        End If

        Return Funcionarios

    End Function

    ''' <summary>
    ''' Inserts the user/access pair into Acessos only when the DSAcessos cache, loaded by
    ''' CarregarAcessos, lacks it. With nothing loaded no insert happens, and any error is
    ''' swallowed.
    ''' </summary>
    Private Sub VerificarAcesso(CodUtilizador As String, CodAcesso As String)

        Try
            ' The lookup uses FixString's trimmed values, while the INSERT below doubles quotes
            ' without trimming.
            If DSAcessos.Tables.Count <> 0 AndAlso DSAcessos.Tables(0).Select("CodUser__ = '" & FixString(CodUtilizador) & "' AND CodRotAcs = '" & FixString(CodAcesso) & "'").Length = 0 Then
                Command.CommandText = "INSERT INTO Acessos (CodUser__, CodRotAcs) VALUES ('" & CodUtilizador.Replace("'", "''") & "', '" & CodAcesso.Replace("'", "''") & "')"
                ' The cache isn't updated after the insert, so it reflects Acessos only as of the
                ' last CarregarAcessos.
                Command.ExecuteNonQuery()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same check for profile/warehouse pairs. CodArmazem goes through
    ''' TorneLin.Security.Desencriptar before both the lookup and the INSERT, so the decrypted value
    ''' is what gets compared and stored. As in VerificarAcesso, the cache isn't updated after an
    ''' insert.
    ''' </summary>
    Private Sub VerificarAcessoPerfilArz(IDPerfil As Integer, CodArmazem As String)

        Try
            If DSAcessosPerfilArz.Tables.Count <> 0 AndAlso DSAcessosPerfilArz.Tables(0).Select("IdPerfil = " & IDPerfil & " AND CodArmaze = '" & FixString(TorneLin.Security.Desencriptar(CodArmazem)) & "'").Length = 0 Then
                Command.CommandText = "INSERT INTO AcessosPerfilArmazem (IdPerfil, CodArmaze) VALUES (" & IDPerfil & ", '" & TorneLin.Security.Desencriptar(CodArmazem).Replace("'", "''") & "')"
                Command.ExecuteNonQuery()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub VerificarAcessoPerfilTipoOT(IDPerfil As Integer, CodUtilizador As String, CodTipoOT As String)

        Try
            If DSAcessosPerfilTiposOT.Tables.Count <> 0 Then
                ' Removes every occurrence of CodUtilizador from the decrypted text with the
                ' Visual Basic Replace, which is case-sensitive by default. For example, "AB12"
                ' with CodUtilizador "12" becomes "AB", and that result is what gets looked up and
                ' stored.
                Dim CodTipoOTAux As String = Replace(TorneLin.Security.Desencriptar(CodTipoOT), CodUtilizador, "")
                If DSAcessosPerfilTiposOT.Tables(0).Select("IdPerfil = " & IDPerfil & " AND CodTipClb = '" & FixString(CodTipoOTAux) & "'").Length = 0 Then
                    Command.CommandText = "INSERT INTO AcessosPerfilTiposOT (IdPerfil, CodTipClb) VALUES (" & IDPerfil & ", '" & CodTipoOTAux.Replace("'", "''") & "')"
                    Command.ExecuteNonQuery()
                    ' The new pair is added to the cache as well, so a repeat call for the same
                    ' profile and type in this run finds it and doesn't insert twice.
                    Dim dr As DataRow = DSAcessosPerfilTiposOT.Tables(0).NewRow
                    dr("IdPerfil") = IDPerfil
                    dr("CodTipClb") = CodTipoOTAux
                    DSAcessosPerfilTiposOT.Tables(0).Rows.Add(dr)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates a default schedule "01" from the times in Options, but only when HorarioTrab is
    ''' empty, then assigns it to every employee and to Options. When a schedule already exists
    ''' nothing changes.
    ''' </summary>
    Private Sub VerificarHorarioTrabalho(TipoBD As String)

        Dim Existe As Boolean = False

        ' Only CommandText is changed here, so DT.SelectCommand must already be set, as the
        ' Carregar methods leave it.
        DT.SelectCommand.CommandText = "SELECT CodHorTrb FROM HorarioTrab"

        Using DSHor As New DataSet

            DT.Fill(DSHor)

            If DSHor.Tables.Count <> 0 AndAlso DSHor.Tables(0).Rows.Count <> 0 Then
                Existe = True
            End If

            DSHor.Clear()

        End Using

        If Not Existe Then
            DT.SelectCommand.CommandText = "SELECT HorIniTrb, HorFimTrb, HorIniAlm, HorFimAlm FROM Options"
            Using DSHO As New DataSet
                DT.Fill(DSHO)
                ' Only the first Options row is used. If either work time is null, nothing is
                ' inserted or updated.
                If DSHO.Tables.Count <> 0 AndAlso DSHO.Tables(0).Rows.Count <> 0 Then
                    Dim dr As DataRow = DSHO.Tables(0).Rows(0)
                    If Not dr.IsNull("HorIniTrb") AndAlso Not dr.IsNull("HorFimTrb") Then
                        ' A missing lunch start or end gives a zero break. Subtracting two CDate
                        ' values yields a TimeSpan, so 12:30 to 13:30 is 1 hour.
                        Dim HorAlm As TimeSpan = If(Not dr.IsNull("HorIniAlm") AndAlso Not dr.IsNull("HorFimAlm"), CDate(dr("HorFimAlm")) - CDate(dr("HorIniAlm")), TimeSpan.Zero)
                        ' The work total is end minus start with the break not subtracted, so
                        ' 09:00 to 18:00 gives 9. An end before the start gives a negative value.
                        Dim HorTrb As TimeSpan = CDate(dr("HorFimTrb")) - CDate(dr("HorIniTrb"))
                        'Criação do horário de trabalho para os diferentes dias da semana
                        Command.CommandText = "INSERT INTO HorarioTrab (CodHorTrb, DscHorTrb, SegHorTrb, SegIniTrb, SegFimTrb, SegTotTrb, SegAlmTrb, TerHorTrb, TerIniTrb, TerFimTrb, TerTotTrb, TerAlmTrb, QuaHorTrb, QuaIniTrb, QuaFimTrb, QuaTotTrb, QuaAlmTrb, QuiHorTrb, QuiIniTrb, QuiFimTrb, QuiTotTrb, QuiAlmTrb, SexHorTrb, SexIniTrb, SexFimTrb, SexTotTrb, SexAlmTrb, SabHorTrb, SabIniTrb, SabFimTrb, SabTotTrb, SabAlmTrb, DomHorTrb, DomIniTrb, DomFimTrb, DomTotTrb, DomAlmTrb) VALUES (01, '" & If(Not String.IsNullOrEmpty(HorarioTrabalho), HorarioTrabalho, "Work Schedule") & "', " & If(TipoBD = "JET", "True", "1") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & If(TipoBD = "JET", "True", "1") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & If(TipoBD = "JET", "True", "1") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & If(TipoBD = "JET", "True", "1") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & If(TipoBD = "JET", "True", "1") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & If(TipoBD = "JET", "False", "0") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & If(TipoBD = "JET", "False", "0") & ", " &
                            MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorIniTrb")).Hour & ":" & CDate(dr("HorIniTrb")).Minute), TipoBD) & ", " & MyExtensions.ToData(CDate(Now.Date & " " & CDate(dr("HorFimTrb")).Hour & ":" & CDate(dr("HorFimTrb")).Minute), TipoBD) & ", " & HorTrb.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & HorAlm.TotalHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                        ' The INSERT built above writes the same start, end, total and break for
                        ' all seven day groups. The Seg to Sex flags are set (True on JET, 1 on
                        ' SQL), and Sab and Dom are cleared. Start and end are rebuilt on today's
                        ' date from hour and minute only, dropping seconds, then formatted by
                        ' MyExtensions.ToData for the engine. Totals use the invariant culture, so
                        ' 0.5 is written with a dot on any locale. The description is
                        ' HorarioTrabalho, or "Work Schedule" when that is empty.
                        Command.ExecuteNonQuery()
                        ' These updates run only after the insert succeeds, since a failure throws
                        ' out of the method with no Catch here.
                        Command.CommandText = "UPDATE Funcionario SET CodHorTrb = '01'"
                        Command.ExecuteNonQuery()
                        Command.CommandText = "UPDATE Options SET CodHorTrb = '01'"
                        Command.ExecuteNonQuery()
                    End If
                    dr = Nothing
                End If
                DSHO.Clear()
            End Using
        End If

    End Sub

#End Region

End Class
