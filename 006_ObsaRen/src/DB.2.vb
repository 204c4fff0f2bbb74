' Checks whether a database, reached through either the OleDb or the SqlClient provider factory,
' has the table layout this program expects. It returns True only when every listed table has
' every listed column with the right .NET type name and a large enough length. For each table, in
' a fixed sequence, the method loads the Campo array with the expected name, type name and minimum
' length of each column. It then asks the data adapter for the source schema of a SELECT * on that
' table and marks each expectation that some column meets. One command and one adapter are reused
' for all tables, and the shared DataSet must lose its loaded table before the next one is read.
' The first table with an unmet expectation ends the check with False, and any exception does the
' same.
Partial Public Class DB
    ''' <summary>
    ''' TipoBD selects the provider and must be exactly "JET" or "SQL" (the comparison is
    ''' case-sensitive); Conexão is handed to the connection unchanged. Only schema information is
    ''' requested, so no table rows are loaded. The result is False on an empty connection string,
    ''' on any exception inside the Try, or at the first table whose expectations are not all met.
    ''' It is True only after the last table, UnidadeVal, has passed.
    ''' </summary>
    Public Function TestarEstruturaBD(ByVal TipoBD As String, ByVal Conexão As String) As Boolean
        Dim ConnBD As System.Data.IDbConnection
        Dim CommBD As System.Data.IDbCommand
        Dim AdptBD As System.Data.IDbDataAdapter
        ' Shared DataSet for every table after the first. Each section removes the table it
        ' loaded, so index 0 always refers to the current query. The Finally block clears and
        ' disposes it on every exit from the Try.
        Dim Dset As New DataSet
        Dim Indx1 As Integer = 0
        Dim Indx2 As Integer = 0
        ' The name reads backwards: True means "no unmatched expectation so far" and False means a
        ' listed column was not found. Each section sets it to True just before its own scan and
        ' returns False when it ends up False. Because the declaration starts it at True, a
        ' section whose scan is skipped keeps True.
        Dim LastFail As Boolean = True
        ' Receives the provider invariant name that is passed to DbProviderFactories.GetFactory;
        ' it stays empty when TipoBD is neither of the two accepted values.
        Dim TextoI1 As String = String.Empty
        Dim TextoI2 As String = String.Empty
        ' Reused for each column being examined; it only points at a column already owned by the
        ' schema table.
        Dim tColumn As DataColumn
        ' Expectation list for the table being checked. Each element carries the column name
        ' (NomeCampo), the required DataType.Name text (TipoCampo), the minimum MaxLength
        ' (TamanhoCampo) and a found flag (CampoEncontrado). Every section re-dimensions it, and
        ' ReDim Campo(n) yields n+1 elements, so ReDim Campo(1) gives two entries, indexes 0 and
        ' 1.
        Dim Campo() As Campo

        ' Picks the factory invariant name. Any other spelling, such as "jet" or "Sql", leaves
        ' TextoI1 empty. The factory lookup inside the Try then receives an empty name, and any
        ' exception it raises is turned into False by the Catch.
        If TipoBD = "JET" Then
            TextoI1 = "System.Data.OleDb"
        ElseIf TipoBD = "SQL" Then
            TextoI1 = "System.Data.SqlClient"
        End If

        ' Tested after the provider choice but before the Try, so an empty or Nothing connection
        ' string returns False without creating any provider object. At this point Dset has been
        ' created but not used.
        If String.IsNullOrEmpty(Conexão) Then Return False

        ' Every provider call and every table check sits inside this Try. The many Return False
        ' statements below still pass through the Finally, so the shared DataSet is released on
        ' every exit path from here onward.
        Try
            ' GetFactory resolves the invariant name against the providers registered with the
            ' runtime. An unknown or missing name raises an exception here, which ends the check
            ' with False.
            Dim DBProvFact As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory(TextoI1)
            ' The connection is created but never opened explicitly. DbDataAdapter.FillSchema
            ' opens a closed connection itself for each call and closes it again afterwards, so
            ' each table check opens and closes it once.
            ConnBD = DBProvFact.CreateConnection()
            ' A malformed connection string can be rejected at this assignment or later, when
            ' FillSchema opens the connection; either way the exception reaches the Catch.
            ConnBD.ConnectionString = Conexão
            ' One command object serves all tables. Only its CommandText changes between sections,
            ' so the adapter's SelectCommand always carries the query of the table currently being
            ' checked.
            CommBD = ConnBD.CreateCommand()
            ' The queries below are plain SELECT statements, so the command is sent as text rather
            ' than as a stored procedure name.
            CommBD.CommandType = System.Data.CommandType.Text
            CommBD.Connection = ConnBD
            ' The adapter comes from the same factory as the connection, so the command type it
            ' receives matches the provider.
            AdptBD = DBProvFact.CreateDataAdapter()
            ' FillSchema runs whatever SelectCommand holds at the time of the call. Changing
            ' CommandText before each FillSchema is therefore the only step needed to move to the
            ' next table.
            AdptBD.SelectCommand = CommBD
            '----------------------------------------------------------------------------
            ' Acessos
            '----------------------------------------------------------------------------
            ReDim Campo(1)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Acessos list, two entries. CodUser__ must be a String column whose reported
            ' MaxLength is at least 15: a column reporting 20 passes, one reporting 10 does not.
            Campo(0).NomeCampo = "CodUser__"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 15
            'Campo 02
            Campo(1).CampoEncontrado = False
            ' CodRotAcs needs a String of at least 7. A column reporting exactly 7 passes because
            ' the test is 7 >= 7; a column reporting 6 leaves this entry unfound and fails the
            ' table.
            Campo(1).NomeCampo = "CodRotAcs"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 7
            ' SELECT * makes the returned schema list every column of the table, in table order.
            ' If the table does not exist, the provider raises an error during FillSchema and the
            ' Catch returns False.
            CommBD.CommandText = "SELECT * FROM Acessos"
            ' Only this first table uses its own DataSet inside a Using block. It is disposed at
            ' End Using, before the LastFail test that follows.
            Using Dsr As New DataSet
                ' SchemaType.Source keeps the column names exactly as the database reports them,
                ' ignoring any table mappings. FillSchema adds one DataTable holding column names,
                ' .NET types and MaxLength, with no rows.
                AdptBD.FillSchema(Dsr, SchemaType.Source)
                ' When the schema holds a table but no columns, both guards skip the scan and
                ' LastFail keeps the True it started with, so the section passes. When there is no
                ' table at all, the RemoveAt(0) call below raises an exception and the result
                ' becomes False.
                If Dsr.Tables.Count <> 0 Then
                    If Dsr.Tables(0).Columns.Count <> 0 Then
                        ' The outer loop walks the columns the database actually has, and the
                        ' inner loop walks the expectations. A column that is not in the list
                        ' matches nothing and is simply ignored, so tables may carry extra
                        ' columns. Here, a 5-column table costs at most 5 × 2 comparisons.
                        For Indx1 = 0 To Dsr.Tables(0).Columns.Count - 1
                            tColumn = Dsr.Tables(0).Columns(Indx1)
                            ' Campo.Length is the element count, one more than the ReDim bound, so
                            ' the inner loop runs 0 to 1 for this two-entry list.
                            For Indx2 = 0 To Campo.Length - 1
                                ' Both names are upper-cased before comparing, so the match
                                ' ignores case: a database column named "coduser__" still matches
                                ' the entry "CodUser__".
                                If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                    ' DataType.Name is the short .NET type name that the provider
                                    ' maps the column to, for example "String" for System.String.
                                    ' The comparison is exact and case-sensitive, so a correctly
                                    ' named column of another type leaves its entry unfound.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                        ' Non-string expectations use -1, which any reported
                                        ' length meets, including the -1 that DataColumn.MaxLength
                                        ' holds when no limit applies. String expectations need
                                        ' the reported limit to reach the stated size: CodUser__
                                        ' at 15 needs MaxLength >= 15.
                                        If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                            ' Marks the expectation as met. Only the first entry
                                            ' with a matching name can be marked, so each name
                                            ' must appear once per list or a second copy would
                                            ' never be satisfied.
                                            Campo(Indx2).CampoEncontrado = True
                                            ' Leaves the inner loop as soon as the column has
                                            ' satisfied an entry; the outer loop continues with
                                            ' the next database column.
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            ' Clearing the reference does not affect the result, since tColumn is
                            ' reassigned on the next pass.
                            tColumn = Nothing
                        Next
                        'Verificar se existe algum campo nao encontrado 
                        LastFail = True
                        ' Scans for any entry still unfound and stops at the first one. Example:
                        ' if CodUser__ matched but CodRotAcs did not, the loop reaches index 1,
                        ' sets LastFail to False and exits.
                        For Indx1 = 0 To Campo.Length - 1
                            If Campo(Indx1).CampoEncontrado = False Then
                                LastFail = False
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Removes the loaded schema table before the DataSet is disposed. If FillSchema
                ' had produced no table, this index call raises an exception that the Catch turns
                ' into False.
                Dsr.Tables.RemoveAt(0)
            End Using
            ' The first table with an unmatched expectation ends the whole check. The later tables
            ' are never queried, and the Finally still disposes Dset.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' analises
            '----------------------------------------------------------------------------
            ReDim Campo(7)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Analises list, eight entries (ReDim Campo(7)). UltAnlInd must be reported as Int32,
            ' and its -1 size lets any length through.
            Campo(0).NomeCampo = "UltAnlInd"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            ' CodTipInd only needs a String with room for 1 character, so any string column with
            ' MaxLength of 1 or more satisfies it.
            Campo(1).NomeCampo = "CodTipInd"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 1
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodAnlInd"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 10
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' DscAnlInd requires 50: a column reporting 40 fails the table even though its name
            ' and type match.
            Campo(3).NomeCampo = "DscAnlInd"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 50
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "AnoAnlInd"
            Campo(4).TipoCampo = "Int32"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' An Int32 entry such as DesAnlInd is satisfied only by an Int32 mapping. A column the
            ' provider maps to Int16 or Double has a different DataType.Name and is treated as
            ' missing.
            Campo(5).NomeCampo = "DesAnlInd"
            Campo(5).TipoCampo = "Int32"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "UndAnlInd"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 20
            'Campo 08
            Campo(7).CampoEncontrado = False
            ' FlgPctInd must come back from the provider as System.Boolean; any other mapping
            ' leaves the entry unfound.
            Campo(7).NomeCampo = "FlgPctInd"
            Campo(7).TipoCampo = "Boolean"
            Campo(7).TamanhoCampo = -1
            ' From this table on, schemas are loaded into the shared Dset rather than into a
            ' per-table DataSet.
            CommBD.CommandText = "SELECT * FROM Analises"
            ' Because the previous section removed its table, this call adds a fresh table at
            ' index 0. If a schema table had been left behind, the adapter would fill its
            ' default-named table again and merge the new columns into it, mixing two tables'
            ' columns.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            ' The same two guards as before apply: a table with no columns skips the scan and
            ' keeps LastFail True, while a missing table makes the later RemoveAt(0) raise an
            ' exception.
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Example: a column reported as "CODANLIND" matches entry 2,
                            ' "CodAnlInd", because both sides are upper-cased before comparing.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' For DscAnlInd the test is MaxLength >= 50; for the four
                                    ' Int32 entries and the Boolean entry the right side is -1, so
                                    ' only name and type decide.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' With eight entries this scan runs at most eight times and stops at the first
                    ' unfound one.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Empties Dset again so that the next FillSchema starts from an empty collection.
            Dset.Tables.RemoveAt(0)
            ' A failing Analises check stops everything before AnalisesCri is read.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' AnalisesCri
            '----------------------------------------------------------------------------
            ReDim Campo(5)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' AnalisesCri list, six entries. Five are Int32 with no size requirement, so for them
            ' only the name and the type mapping matter.
            Campo(0).NomeCampo = "UltAnlInd"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "UltCriInd"
            Campo(1).TipoCampo = "Int32"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CriAnlInd"
            Campo(2).TipoCampo = "Int32"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "OprAnlInd"
            Campo(3).TipoCampo = "Int32"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            ' VlrAnlInd is the only sized entry here: String with at least 50. A text column of 50
            ' passes, one of 30 fails.
            Campo(4).NomeCampo = "VlrAnlInd"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 50
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' OprLogInd closes the list; its Int32 requirement is checked the same way as
            ' OprAnlInd's.
            Campo(5).NomeCampo = "OprLogInd"
            Campo(5).TipoCampo = "Int32"
            Campo(5).TamanhoCampo = -1
            ' The table name is embedded directly in the statement; the command has no parameters
            ' and no WHERE clause.
            CommBD.CommandText = "SELECT * FROM AnalisesCri"
            ' Fills the schema of AnalisesCri into the now-empty Dset; Tables(0) therefore holds
            ' only this table's columns.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Each database column is compared against all six names until one
                            ' matches; a column such as "ultcriind" matches entry 1 regardless of
                            ' case.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Only VlrAnlInd carries a positive size, so this test can
                                    ' fail only for that entry; the others compare against -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Succeeds only if all six flags were set during the column loop; one missing
                    ' Int32 column is enough to fail.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Must run before the next section's FillSchema, or the AnalisesInd columns would be
            ' merged into this table.
            Dset.Tables.RemoveAt(0)
            ' Failure here skips the 41-entry AnalisesInd check and everything after it.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' AnalisesInd
            '----------------------------------------------------------------------------
            ReDim Campo(40)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' AnalisesInd list, 41 entries (ReDim Campo(40)): UltAnlInd, CodEntInd, then three
            ' groups of thirteen Double entries.
            Campo(0).NomeCampo = "UltAnlInd"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            ' CodEntInd is the only String entry and needs MaxLength of at least 20; every other
            ' entry in this list has -1.
            Campo(1).NomeCampo = "CodEntInd"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' The first group, JanNumInd through TotNumInd, holds thirteen Double entries at
            ' indexes 2 to 14; each must map to System.Double exactly, so a Single or Decimal
            ' mapping fails it.
            Campo(2).NomeCampo = "JanNumInd"
            Campo(2).TipoCampo = "Double"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "FevNumInd"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "MarNumInd"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "AbrNumInd"
            Campo(5).TipoCampo = "Double"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "MaiNumInd"
            Campo(6).TipoCampo = "Double"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "JunNumInd"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "JulNumInd"
            Campo(8).TipoCampo = "Double"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "AgoNumInd"
            Campo(9).TipoCampo = "Double"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "SetNumInd"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "OutNumInd"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "NovNumInd"
            Campo(12).TipoCampo = "Double"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "DezNumInd"
            Campo(13).TipoCampo = "Double"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "TotNumInd"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            ' The second group, JanDenInd through TotDenInd, occupies indexes 15 to 27 with the
            ' same Double and -1 settings.
            Campo(15).NomeCampo = "JanDenInd"
            Campo(15).TipoCampo = "Double"
            Campo(15).TamanhoCampo = -1
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "FevDenInd"
            Campo(16).TipoCampo = "Double"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "MarDenInd"
            Campo(17).TipoCampo = "Double"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "AbrDenInd"
            Campo(18).TipoCampo = "Double"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "MaiDenInd"
            Campo(19).TipoCampo = "Double"
            Campo(19).TamanhoCampo = -1
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "JunDenInd"
            Campo(20).TipoCampo = "Double"
            Campo(20).TamanhoCampo = -1
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "JulDenInd"
            Campo(21).TipoCampo = "Double"
            Campo(21).TamanhoCampo = -1
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "AgoDenInd"
            Campo(22).TipoCampo = "Double"
            Campo(22).TamanhoCampo = -1
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "SetDenInd"
            Campo(23).TipoCampo = "Double"
            Campo(23).TamanhoCampo = -1
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "OutDenInd"
            Campo(24).TipoCampo = "Double"
            Campo(24).TamanhoCampo = -1
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "NovDenInd"
            Campo(25).TipoCampo = "Double"
            Campo(25).TamanhoCampo = -1
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "DezDenInd"
            Campo(26).TipoCampo = "Double"
            Campo(26).TamanhoCampo = -1
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "TotDenInd"
            Campo(27).TipoCampo = "Double"
            Campo(27).TamanhoCampo = -1
            'Campo 29
            Campo(28).CampoEncontrado = False
            ' The third group, JanAnlInd through TotAnlInd, fills indexes 28 to 40, which is where
            ' the ReDim bound of 40 comes from.
            Campo(28).NomeCampo = "JanAnlInd"
            Campo(28).TipoCampo = "Double"
            Campo(28).TamanhoCampo = -1
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "FevAnlInd"
            Campo(29).TipoCampo = "Double"
            Campo(29).TamanhoCampo = -1
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "MarAnlInd"
            Campo(30).TipoCampo = "Double"
            Campo(30).TamanhoCampo = -1
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "AbrAnlInd"
            Campo(31).TipoCampo = "Double"
            Campo(31).TamanhoCampo = -1
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "MaiAnlInd"
            Campo(32).TipoCampo = "Double"
            Campo(32).TamanhoCampo = -1
            'Campo 34
            Campo(33).CampoEncontrado = False
            Campo(33).NomeCampo = "JunAnlInd"
            Campo(33).TipoCampo = "Double"
            Campo(33).TamanhoCampo = -1
            'Campo 35
            Campo(34).CampoEncontrado = False
            Campo(34).NomeCampo = "JulAnlInd"
            Campo(34).TipoCampo = "Double"
            Campo(34).TamanhoCampo = -1
            'Campo 36
            Campo(35).CampoEncontrado = False
            Campo(35).NomeCampo = "AgoAnlInd"
            Campo(35).TipoCampo = "Double"
            Campo(35).TamanhoCampo = -1
            'Campo 37
            Campo(36).CampoEncontrado = False
            Campo(36).NomeCampo = "SetAnlInd"
            Campo(36).TipoCampo = "Double"
            Campo(36).TamanhoCampo = -1
            'Campo 38
            Campo(37).CampoEncontrado = False
            Campo(37).NomeCampo = "OutAnlInd"
            Campo(37).TipoCampo = "Double"
            Campo(37).TamanhoCampo = -1
            'Campo 39
            Campo(38).CampoEncontrado = False
            Campo(38).NomeCampo = "NovAnlInd"
            Campo(38).TipoCampo = "Double"
            Campo(38).TamanhoCampo = -1
            'Campo 40
            Campo(39).CampoEncontrado = False
            Campo(39).NomeCampo = "DezAnlInd"
            Campo(39).TipoCampo = "Double"
            Campo(39).TamanhoCampo = -1
            'Campo 41
            Campo(40).CampoEncontrado = False
            Campo(40).NomeCampo = "TotAnlInd"
            Campo(40).TipoCampo = "Double"
            Campo(40).TamanhoCampo = -1
            ' Reads the schema of AnalisesInd with the same reused command object.
            CommBD.CommandText = "SELECT * FROM AnalisesInd"
            ' All 41 expectations are tested against whatever columns this FillSchema reports.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                ' If the table reports columns, each one is compared with up to 41 names; a column
                ' matching nothing is ignored.
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Example: a database column "totdenind" matches entry 27,
                            ' "TotDenInd", after both sides are upper-cased.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                ' Every Double entry here depends on this type test alone, because
                                ' the length test that follows compares against -1.
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Only CodEntInd can fail on length here, when its column
                                    ' reports less than 20.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' With 41 entries, one absent month column is enough to set LastFail to False
                    ' and fail the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Leaves Dset empty for AnalisesParam.
            Dset.Tables.RemoveAt(0)
            ' Stops at the first table that fails.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' AnalisesParam
            '----------------------------------------------------------------------------
            ReDim Campo(6)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' AnalisesParam list, seven entries (ReDim Campo(6)). UltAnlInd and UltPrmInd are both
            ' Int32 with no size requirement.
            Campo(0).NomeCampo = "UltAnlInd"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "UltPrmInd"
            Campo(1).TipoCampo = "Int32"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' CodTipPrm is a one-character String requirement, met by any string column with
            ' MaxLength of 1 or more.
            Campo(2).NomeCampo = "CodTipPrm"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' FlgPrmInd must be reported as Boolean; a numeric mapping leaves it unfound.
            Campo(3).NomeCampo = "FlgPrmInd"
            Campo(3).TipoCampo = "Boolean"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "PrmAutInd"
            Campo(4).TipoCampo = "Int32"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' PrmManInd needs String of at least 20; PrmAutInd just above it is an Int32 with no
            ' size check.
            Campo(5).NomeCampo = "PrmManInd"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "OprPrmInd"
            Campo(6).TipoCampo = "Int32"
            Campo(6).TamanhoCampo = -1
            ' Queries AnalisesParam, whose schema replaces the one removed at the end of the
            ' previous section.
            CommBD.CommandText = "SELECT * FROM AnalisesParam"
            ' Adds the AnalisesParam schema table at index 0 of Dset.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Name matching ignores case, so "PRMMANIND" in the database matches
                            ' the entry "PrmManInd".
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Two entries carry sizes: CodTipPrm (1) and PrmManInd (20). A
                                    ' PrmManInd column of 15 fails here.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any of the seven entries left unmatched fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Clears the schema table so ARQ01 starts clean.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure, before ARQ01 is read.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' ARQ01
            '----------------------------------------------------------------------------
            ReDim Campo(1)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' ARQ01 list, two String entries. CodClasse needs at least 3.
            Campo(0).NomeCampo = "CodClasse"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 3
            'Campo 02
            Campo(1).CampoEncontrado = False
            ' DscClasse needs at least 30; a 25-character column would fail the table.
            Campo(1).NomeCampo = "DscClasse"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            ' Queries ARQ01.
            CommBD.CommandText = "SELECT * FROM ARQ01"
            ' Loads the ARQ01 schema into the emptied Dset.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Both names are checked case-insensitively against each reported
                            ' column.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Worked case: with CodClasse at 3 and DscClasse at 30,
                                    ' columns reporting 3 and 50 both pass, while 2 and 50 fail on
                                    ' the first entry.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Stops at the first of the two entries still unfound.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the ARQ01 schema before ARQ02.
            Dset.Tables.RemoveAt(0)
            ' Fails the whole check if ARQ01 is incomplete.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' ARQ02
            '----------------------------------------------------------------------------
            ReDim Campo(2)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' ARQ02 list, three entries. CodClasse repeats ARQ01's requirement of String 3, but
            ' this list is checked only against ARQ02's columns.
            Campo(0).NomeCampo = "CodClasse"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 3
            'Campo 02
            Campo(1).CampoEncontrado = False
            ' CodFamLia also needs String of at least 3; the odd capitalisation does not matter,
            ' because matching upper-cases both names.
            Campo(1).NomeCampo = "CodFamLia"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 3
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' DscFamLia needs 30.
            Campo(2).NomeCampo = "DscFamLia"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 30
            ' Queries ARQ02.
            CommBD.CommandText = "SELECT * FROM ARQ02"
            ' Loads ARQ02's schema at index 0.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' All three entries are Strings, so every one of them can fail
                                    ' on length as well as on name or type.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' A single missing column among the three fails ARQ02.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the ARQ02 schema table.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' ARQ03
            '----------------------------------------------------------------------------
            ReDim Campo(3)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' ARQ03 list, four String entries: CodClasse, CodFamLia and CodSubFml at 3 each, then
            ' DscSubFml at 30.
            Campo(0).NomeCampo = "CodClasse"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 3
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodFamLia"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 3
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' CodSubFml at index 2 has the same 3-character minimum as the two codes before it.
            Campo(2).NomeCampo = "CodSubFml"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 3
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' DscSubFml is the only 30-character requirement in this list.
            Campo(3).NomeCampo = "DscSubFml"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 30
            ' Queries ARQ03.
            CommBD.CommandText = "SELECT * FROM ARQ03"
            ' Fills the ARQ03 schema into Dset.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: a CodSubFml column reporting MaxLength 3 passes (3
                                    ' >= 3); one reporting 2 leaves entry 2 unset and fails the
                                    ' table.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all four flags to be set.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the ARQ03 schema table.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Auxpeca
            '----------------------------------------------------------------------------
            ReDim Campo(4)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Auxpeca list, five entries. CodObjeto needs String 20 and CodArtigo String 15.
            Campo(0).NomeCampo = "CodObjeto"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodArtigo"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 15
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' QtdArtigo must map to Double; a provider that reports the column as Decimal would
            ' fail it, since "Decimal" does not equal "Double".
            Campo(2).NomeCampo = "QtdArtigo"
            Campo(2).TipoCampo = "Double"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' LocMontge needs at least 30 and DscArtigo at least 50.
            Campo(3).NomeCampo = "LocMontge"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 30
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "DscArtigo"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 50
            ' Queries Auxpeca.
            CommBD.CommandText = "SELECT * FROM Auxpeca"
            ' Loads Auxpeca's schema at index 0 of the emptied Dset.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Four of the five entries are Strings with positive sizes, so
                                    ' length is the usual point of failure here; QtdArtigo
                                    ' compares against -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any unfound entry fails Auxpeca.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Auxpeca schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Cadap
            '----------------------------------------------------------------------------
            ReDim Campo(36)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Cadap list, 37 entries (ReDim Campo(36)), mixing Int32, String, DateTime, Double and
            ' Int16 requirements.
            Campo(0).NomeCampo = "UltAptReg"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodTipReg"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 1
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' DatAptReg must map to DateTime; date columns with any other mapping count as
            ' missing.
            Campo(2).NomeCampo = "DatAptReg"
            Campo(2).TipoCampo = "DateTime"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodGastos"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 6
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodDocCst"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 25
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodTipMov"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 3
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "CodRefere"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 20
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CodForNcd"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 10
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodAptReg"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 10
            'Campo 10
            Campo(9).CampoEncontrado = False
            ' DscAptReg requires a 250-character String: a column reporting 255 passes, one
            ' reporting 200 fails.
            Campo(9).NomeCampo = "DscAptReg"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 250
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CodArtigo"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 15
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "DscArtigo"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 50
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "UndArtigo"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 2
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "QtdArtigo"
            Campo(13).TipoCampo = "Double"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "CstArtigo"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "CodFunCnr"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 15
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "CodEspCld"
            Campo(16).TipoCampo = "String"
            Campo(16).TamanhoCampo = 20
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "CodFactor"
            Campo(17).TipoCampo = "Double"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            ' HorIniMab and the three time parts after it must map to Int16; an Int32 mapping
            ' fails them, since Int16 and Int32 are different type names.
            Campo(18).NomeCampo = "HorIniMab"
            Campo(18).TipoCampo = "Int16"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "MinIniMab"
            Campo(19).TipoCampo = "Int16"
            Campo(19).TamanhoCampo = -1
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "HorFimMab"
            Campo(20).TipoCampo = "Int16"
            Campo(20).TamanhoCampo = -1
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "MinFimMab"
            Campo(21).TipoCampo = "Int16"
            Campo(21).TamanhoCampo = -1
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "TotMaobra"
            Campo(22).TipoCampo = "Double"
            Campo(22).TamanhoCampo = -1
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "CstMaobra"
            Campo(23).TipoCampo = "Double"
            Campo(23).TamanhoCampo = -1
            'Campo 25
            Campo(24).CampoEncontrado = False
            ' ObjRegAtu and the value entries that follow are Doubles with no size requirement.
            Campo(24).NomeCampo = "ObjRegAtu"
            Campo(24).TipoCampo = "Double"
            Campo(24).TamanhoCampo = -1
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "ValAptReg"
            Campo(25).TipoCampo = "Double"
            Campo(25).TamanhoCampo = -1
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "CodTaxIva"
            Campo(26).TipoCampo = "Double"
            Campo(26).TamanhoCampo = -1
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "ValIvaReg"
            Campo(27).TipoCampo = "Double"
            Campo(27).TamanhoCampo = -1
            'Campo 29
            Campo(28).CampoEncontrado = False
            Campo(28).NomeCampo = "ValVliReg"
            Campo(28).TipoCampo = "Double"
            Campo(28).TamanhoCampo = -1
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "FlgTipEnt"
            Campo(29).TipoCampo = "String"
            Campo(29).TamanhoCampo = 1
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "CodOrdClb"
            Campo(30).TipoCampo = "String"
            Campo(30).TamanhoCampo = 6
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "CodObjeto"
            Campo(31).TipoCampo = "String"
            Campo(31).TamanhoCampo = 20
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "CodSistem"
            Campo(32).TipoCampo = "String"
            Campo(32).TamanhoCampo = 20
            'Campo 34
            Campo(33).CampoEncontrado = False
            Campo(33).NomeCampo = "CodCenCst"
            Campo(33).TipoCampo = "String"
            Campo(33).TamanhoCampo = 20
            'Campo 35
            Campo(34).CampoEncontrado = False
            Campo(34).NomeCampo = "CodCliNte"
            Campo(34).TipoCampo = "String"
            Campo(34).TamanhoCampo = 10
            'Campo 36
            Campo(35).CampoEncontrado = False
            Campo(35).NomeCampo = "CodConta_"
            Campo(35).TipoCampo = "String"
            Campo(35).TamanhoCampo = 20
            'Campo 37
            Campo(36).CampoEncontrado = False
            ' ObsAptReg demands MaxLength of at least 65535, so only a string column that reports
            ' a limit of 65535 or more satisfies it.
            Campo(36).NomeCampo = "ObsAptReg"
            Campo(36).TipoCampo = "String"
            Campo(36).TamanhoCampo = 65535
            ' Queries Cadap.
            CommBD.CommandText = "SELECT * FROM Cadap"
            ' Loads Cadap's schema into Dset.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Each of the table's columns is compared with up to 37 names before
                            ' being ignored as extra.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' The length test matters for the 19 String entries; the
                                    ' Int32, DateTime, Double and Int16 entries all compare
                                    ' against -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' With 37 entries, the first unfound one, in list order, sets LastFail to
                    ' False.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Cadap schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Calibra
            '----------------------------------------------------------------------------
            ReDim Campo(49)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Calibra list, 50 entries (ReDim Campo(49)), the longest list before Objectos.
            Campo(0).NomeCampo = "CodObjeto"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodOrdClb"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 6
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DscOrdClb"
            Campo(2).TipoCampo = "String"
            ' DscOrdClb requires 255 characters, while TxtOrdClb and ObsOrdClb further down
            ' require 65535.
            Campo(2).TamanhoCampo = 255
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodFunCnr"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 15
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodForNcd"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 10
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodConta_"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' The Tempo_ entries (Tempo_Clb, Tempo_TDE, Tempo_TDM, Tempo_PDI, Tempo_TIA,
            ' Tempo_TDR) all require Double.
            Campo(6).NomeCampo = "Tempo_Clb"
            Campo(6).TipoCampo = "Double"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            ' NroPrdClb and PrdOrdClb need Int16, but NroPrdReg further down needs Int32, so the
            ' two kinds of count are checked against different mappings.
            Campo(7).NomeCampo = "NroPrdClb"
            Campo(7).TipoCampo = "Int16"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "PrdOrdClb"
            Campo(8).TipoCampo = "Int16"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "DatUltClb"
            Campo(9).TipoCampo = "DateTime"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "DatProClb"
            Campo(10).TipoCampo = "DateTime"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "StaOrdClb"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 2
            'Campo 13
            Campo(12).CampoEncontrado = False
            ' TxtOrdClb is one of two 65535-length String entries in this list.
            Campo(12).NomeCampo = "TxtOrdClb"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 65535
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "DatEmiClb"
            Campo(13).TipoCampo = "DateTime"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "CodFicha_"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 10
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "CodTipTrb"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 3
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "CodEspCld"
            Campo(16).TipoCampo = "String"
            Campo(16).TamanhoCampo = 20
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "NroPrdReg"
            Campo(17).TipoCampo = "Int32"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "RegUltClb"
            Campo(18).TipoCampo = "Double"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "RegProClb"
            Campo(19).TipoCampo = "Double"
            Campo(19).TamanhoCampo = -1
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "DatIniClb"
            Campo(20).TipoCampo = "DateTime"
            Campo(20).TamanhoCampo = -1
            'Campo 22
            Campo(21).CampoEncontrado = False
            ' Flag entries such as FlgDatIni and FlgDatFim are Boolean with no size requirement.
            Campo(21).NomeCampo = "FlgDatIni"
            Campo(21).TipoCampo = "Boolean"
            Campo(21).TamanhoCampo = -1
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "DatFimClb"
            Campo(22).TipoCampo = "DateTime"
            Campo(22).TamanhoCampo = -1
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "FlgDatFim"
            Campo(23).TipoCampo = "Boolean"
            Campo(23).TamanhoCampo = -1
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "RegFimClb"
            Campo(24).TipoCampo = "Double"
            Campo(24).TamanhoCampo = -1
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "ObsOrdClb"
            Campo(25).TipoCampo = "String"
            Campo(25).TamanhoCampo = 65535
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "Tempo_TDE"
            Campo(26).TipoCampo = "Double"
            Campo(26).TamanhoCampo = -1
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "Tempo_TDM"
            Campo(27).TipoCampo = "Double"
            Campo(27).TamanhoCampo = -1
            'Campo 29
            Campo(28).CampoEncontrado = False
            ' FlgTmpTDM and FlgTmpTDR are one-character Strings rather than Booleans, so these two
            ' must map to String.
            Campo(28).NomeCampo = "FlgTmpTDM"
            Campo(28).TipoCampo = "String"
            Campo(28).TamanhoCampo = 1
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "Tempo_PDI"
            Campo(29).TipoCampo = "Double"
            Campo(29).TamanhoCampo = -1
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "Tempo_TIA"
            Campo(30).TipoCampo = "Double"
            Campo(30).TamanhoCampo = -1
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "Tempo_TDR"
            Campo(31).TipoCampo = "Double"
            Campo(31).TamanhoCampo = -1
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "FlgTmpTDR"
            Campo(32).TipoCampo = "String"
            Campo(32).TamanhoCampo = 1
            'Campo 34
            Campo(33).CampoEncontrado = False
            Campo(33).NomeCampo = "DatProCld"
            Campo(33).TipoCampo = "DateTime"
            Campo(33).TamanhoCampo = -1
            'Campo 35
            Campo(34).CampoEncontrado = False
            Campo(34).NomeCampo = "DatProReg"
            Campo(34).TipoCampo = "DateTime"
            Campo(34).TamanhoCampo = -1
            'Campo 36
            Campo(35).CampoEncontrado = False
            Campo(35).NomeCampo = "RegProReg"
            Campo(35).TipoCampo = "Double"
            Campo(35).TamanhoCampo = -1
            'Campo 37
            Campo(36).CampoEncontrado = False
            Campo(36).NomeCampo = "CodSistem"
            Campo(36).TipoCampo = "String"
            Campo(36).TamanhoCampo = 20
            'Campo 38
            Campo(37).CampoEncontrado = False
            Campo(37).NomeCampo = "CodCenCst"
            Campo(37).TipoCampo = "String"
            Campo(37).TamanhoCampo = 20
            'Campo 39
            Campo(38).CampoEncontrado = False
            Campo(38).NomeCampo = "CodCliNte"
            Campo(38).TipoCampo = "String"
            Campo(38).TamanhoCampo = 10
            'Campo 40
            Campo(39).CampoEncontrado = False
            Campo(39).NomeCampo = "FlgTipEnt"
            Campo(39).TipoCampo = "String"
            Campo(39).TamanhoCampo = 1
            'Campo 41
            Campo(40).CampoEncontrado = False
            Campo(40).NomeCampo = "FlgDatFix"
            Campo(40).TipoCampo = "Boolean"
            Campo(40).TamanhoCampo = -1
            'Campo 42
            Campo(41).CampoEncontrado = False
            Campo(41).NomeCampo = "FlgRegFix"
            Campo(41).TipoCampo = "Boolean"
            Campo(41).TamanhoCampo = -1
            'Campo 43
            Campo(42).CampoEncontrado = False
            Campo(42).NomeCampo = "CstPrvClb"
            Campo(42).TipoCampo = "Double"
            Campo(42).TamanhoCampo = -1
            'Campo 44
            Campo(43).CampoEncontrado = False
            Campo(43).NomeCampo = "CstTotClb"
            Campo(43).TipoCampo = "Double"
            Campo(43).TamanhoCampo = -1
            'Campo 45
            Campo(44).CampoEncontrado = False
            Campo(44).NomeCampo = "DatLimExe"
            Campo(44).TipoCampo = "DateTime"
            Campo(44).TamanhoCampo = -1
            'Campo 46
            Campo(45).CampoEncontrado = False
            Campo(45).NomeCampo = "DatPedido"
            Campo(45).TipoCampo = "DateTime"
            Campo(45).TamanhoCampo = -1
            'Campo 47
            Campo(46).CampoEncontrado = False
            Campo(46).NomeCampo = "RegPedido"
            Campo(46).TipoCampo = "Double"
            Campo(46).TamanhoCampo = -1
            'Campo 48
            Campo(47).CampoEncontrado = False
            Campo(47).NomeCampo = "FlgIntExt"
            Campo(47).TipoCampo = "Boolean"
            Campo(47).TamanhoCampo = -1
            'Campo 49
            Campo(48).CampoEncontrado = False
            Campo(48).NomeCampo = "CodFicPrx"
            Campo(48).TipoCampo = "String"
            Campo(48).TamanhoCampo = 10
            'Campo 50
            Campo(49).CampoEncontrado = False
            ' FlgDatClb at index 49 is the last entry and matches the ReDim bound of 49.
            Campo(49).NomeCampo = "FlgDatClb"
            Campo(49).TipoCampo = "Boolean"
            Campo(49).TamanhoCampo = -1
            ' Queries Calibra.
            CommBD.CommandText = "SELECT * FROM Calibra"
            ' Loads Calibra's schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Each reported column is compared with up to 50 entries; a column
                            ' such as "tempo_tdr" matches "Tempo_TDR" regardless of case.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Among these 50 entries, the Strings carry sizes from 1 up to
                                    ' 65535; all other types compare against -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' One unfound entry out of 50 fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Calibra schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Cencusto
            '----------------------------------------------------------------------------
            ReDim Campo(3)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Cencusto list, four String entries: CodCenCst 20, DscCenCst 30, NivCenCst 20,
            ' CodCenPai 20.
            Campo(0).NomeCampo = "CodCenCst"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscCenCst"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "NivCenCst"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 20
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodCenPai"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            ' Queries Cencusto.
            CommBD.CommandText = "SELECT * FROM Cencusto"
            ' Loads Cencusto's schema into Dset.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' All four are Strings, so each can fail on length: a
                                    ' CodCenPai column of 10 fails its 20-character minimum.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all four to be found.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Cencusto schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Conta
            '----------------------------------------------------------------------------
            ReDim Campo(4)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Conta list, five String entries. The trailing underscore in CodConta_ is part of the
            ' name that must match.
            Campo(0).NomeCampo = "CodConta_"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscConta_"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' FlgGestao is a String of at least 1 here, not a Boolean, so a Yes/No-typed column
            ' would fail it.
            Campo(2).NomeCampo = "FlgGestao"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' NivConta_ needs just 2 characters; CodConPai needs 20.
            Campo(3).NomeCampo = "NivConta_"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 2
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodConPai"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 20
            ' Queries Conta.
            CommBD.CommandText = "SELECT * FROM Conta"
            ' Loads Conta's schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Length applies to every entry in this list, since all five
                                    ' are Strings with positive sizes.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' A single unfound entry fails Conta.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Conta schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' contactos
            '----------------------------------------------------------------------------
            ReDim Campo(7)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Contactos list, eight entries: two Int32 identifiers, one Boolean and five Strings.
            Campo(0).NomeCampo = "UltCodCon"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "UltCodEnt"
            Campo(1).TipoCampo = "Int32"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "FlgCttDef"
            Campo(2).TipoCampo = "Boolean"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "NomCttEnt"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 50
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "FunCttEnt"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 50
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' TelCttEnt and TmvCttEnt need at least 17 characters; EmlCttEnt at index 7 needs 40.
            Campo(5).NomeCampo = "TelCttEnt"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 17
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "TmvCttEnt"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 17
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "EmlCttEnt"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 40
            ' The query names the table "Contactos" with a capital C; matching works on the column
            ' names it returns, not on the table name.
            CommBD.CommandText = "SELECT * FROM Contactos"
            ' Loads the schema of Contactos.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' For UltCodEnt, which is Int32 with -1, the test is -1
                                    ' compared with -1 or higher and always passes; NomCttEnt
                                    ' needs 50.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any of the eight entries left unfound fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Contactos schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Docsauto
            '----------------------------------------------------------------------------
            ReDim Campo(6)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' DocsAuto list, seven entries. CodObjeto 20, CodDocAss 25 and DscDocAss 60 are
            ' Strings.
            Campo(0).NomeCampo = "CodObjeto"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodDocAss"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 25
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DscDocAss"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 60
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' DatDocAss must map to DateTime.
            Campo(3).NomeCampo = "DatDocAss"
            Campo(3).TipoCampo = "DateTime"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            ' ObsDocAss requires the 65535 minimum, and LnkDocAss requires 200.
            Campo(4).NomeCampo = "ObsDocAss"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 65535
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "LnkDocAss"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 200
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' FlgActivo must be Boolean.
            Campo(6).NomeCampo = "FlgActivo"
            Campo(6).TipoCampo = "Boolean"
            Campo(6).TamanhoCampo = -1
            ' Queries DocsAuto; the comparison further on is column-by-column, so the table name's
            ' capitalisation only matters to the database.
            CommBD.CommandText = "SELECT * FROM DocsAuto"
            ' Loads DocsAuto's schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: a LnkDocAss column reporting 255 passes its 200
                                    ' minimum, and one reporting 150 fails.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all seven flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the DocsAuto schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Especialidade
            '----------------------------------------------------------------------------
            ReDim Campo(5)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Especialidade list, six entries: CodDepto_, CodEspCld and DscEspCld as Strings, then
            ' two Doubles and one Int16.
            Campo(0).NomeCampo = "CodDepto_"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodEspCld"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DscEspCld"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 30
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CstEspCld"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "DspEspCld"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' ImpEspCld needs Int16 specifically; a column the provider maps to Int32 fails this
            ' entry.
            Campo(5).NomeCampo = "ImpEspCld"
            Campo(5).TipoCampo = "Int16"
            Campo(5).TamanhoCampo = -1
            ' Queries Especialidade.
            CommBD.CommandText = "SELECT * FROM Especialidade"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' The three String entries need 20, 20 and 30; the numeric
                                    ' entries pass the length test automatically through -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any unfound entry fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Especialidade schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Familia
            '----------------------------------------------------------------------------
            ReDim Campo(1)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Familia list, two String entries: CodFmlObj at 15 and DscFmlObj at 30.
            Campo(0).NomeCampo = "CodFmlObj"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 15
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscFmlObj"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            ' Queries Familia.
            CommBD.CommandText = "SELECT * FROM Familia"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: CodFmlObj at 15 and DscFmlObj at 40 pass; CodFmlObj
                                    ' at 10 fails.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Both entries must be found.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Familia schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Fichas
            '----------------------------------------------------------------------------
            ReDim Campo(12)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Fichas list, 13 entries. UltAptFic is declared Int16, but the scan below also
            ' accepts Int32 for this one column.
            Campo(0).NomeCampo = "UltAptFic"
            Campo(0).TipoCampo = "Int16"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodFicha_"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 10
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DscFicha_"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 30
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "Tempo_Fic"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "PrdFicha_"
            Campo(4).TipoCampo = "Int16"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "NroPrdFic"
            Campo(5).TipoCampo = "Int16"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' TxtFicha_ requires the 65535 minimum length.
            Campo(6).NomeCampo = "TxtFicha_"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 65535
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CodObjeto"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 20
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodTipTrb"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 3
            'Campo 10
            Campo(9).CampoEncontrado = False
            ' NroPrdReg needs Int32, while PrdFicha_ and NroPrdFic above need Int16.
            Campo(9).NomeCampo = "NroPrdReg"
            Campo(9).TipoCampo = "Int32"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "NroHH_Fic"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "CstTotFic"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "CodFicPrx"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 10
            ' Queries Fichas.
            CommBD.CommandText = "SELECT * FROM Fichas"
            ' Loads the Fichas schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                ' UltAptFic gets its own rule: its type may be either the listed
                                ' "Int16" or "Int32", and MaxLength is not compared. Every other
                                ' column in Fichas goes through the usual type-and-length test in
                                ' the Else branch.
                                If tColumn.ColumnName.ToUpper() = "ULTAPTFIC" Then
                                    ' The VB Or evaluates both string comparisons; this has no
                                    ' side effects. Example: a column reported as Int32 is
                                    ' accepted; one reported as Double is not.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Or tColumn.DataType.Name = "Int32" Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                    ' When UltAptFic has neither accepted type, the loop simply
                                    ' moves on to the next list entry. No other entry carries this
                                    ' name, so the entry stays unfound and the table fails.
                                    Continue For
                                Else
                                    ' Normal rule for the other twelve entries: exact type name,
                                    ' then MaxLength at least the required size.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                        If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                            Campo(Indx2).CampoEncontrado = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 13 flags, including UltAptFic under its relaxed rule.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Fichas schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Forneced
            '----------------------------------------------------------------------------
            ReDim Campo(22)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Forneced list, 23 entries. UltCodEnt is Int32; all other entries are Strings.
            Campo(0).NomeCampo = "UltCodEnt"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodForNcd"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 10
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodTipEnt"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' NomCmlFcd requires 100 characters, the largest size in this list apart from
            ' ObsForNcd.
            Campo(3).NomeCampo = "NomCmlFcd"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 100
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "NomFtsFcd"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 20
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "NroCtbFcd"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 15
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "TelForNcd"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 17
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "FaxForNcd"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 17
            'Campo 09
            Campo(8).CampoEncontrado = False
            ' "Email_fcd" is written with lowercase letters, which makes no difference because
            ' both sides are upper-cased before comparing.
            Campo(8).NomeCampo = "Email_fcd"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 40
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "EndForNcd"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 50
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CodPstFcd"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 10
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "LclForNcd"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 20
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "CidForNcd"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 20
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "PasForNcd"
            Campo(13).TipoCampo = "String"
            Campo(13).TamanhoCampo = 20
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "WebUrlFcd"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 40
            'Campo 16
            Campo(15).CampoEncontrado = False
            ' CodSector requires 100 characters, the same minimum that Sectores sets for its own
            ' CodSector.
            Campo(15).NomeCampo = "CodSector"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 100
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "NomCttEnt"
            Campo(16).TipoCampo = "String"
            Campo(16).TamanhoCampo = 50
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "FunCttEnt"
            Campo(17).TipoCampo = "String"
            Campo(17).TamanhoCampo = 20
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "TelCttEnt"
            Campo(18).TipoCampo = "String"
            Campo(18).TamanhoCampo = 17
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "TmvCttEnt"
            Campo(19).TipoCampo = "String"
            Campo(19).TamanhoCampo = 17
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "EmlCttEnt"
            Campo(20).TipoCampo = "String"
            Campo(20).TamanhoCampo = 40
            'Campo 22
            Campo(21).CampoEncontrado = False
            ' ObsForNcd requires the 65535 minimum.
            Campo(21).NomeCampo = "ObsForNcd"
            Campo(21).TipoCampo = "String"
            Campo(21).TamanhoCampo = 65535
            'Campo 23
            Campo(22).CampoEncontrado = False
            ' TeleleFcd at index 22 is the last entry and needs 17.
            Campo(22).NomeCampo = "TeleleFcd"
            Campo(22).TipoCampo = "String"
            Campo(22).TamanhoCampo = 17
            ' Queries Forneced.
            CommBD.CommandText = "SELECT * FROM Forneced"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' With 22 String entries, almost every check here depends on
                                    ' the reported length; FunCttEnt only needs 20, while
                                    ' Contactos asks 50 for its own FunCttEnt.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' One unfound entry among the 23 fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Forneced schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Funciona
            '----------------------------------------------------------------------------
            ReDim Campo(33)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' This list of 34 entries (ReDim Campo(33)) is checked against the table that the
            ' query further down names, Funcionario.
            Campo(0).NomeCampo = "CodEspCld"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodFunCnr"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 15
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "NomFunCnr"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 30
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' MoradaFcn requires 200 characters.
            Campo(3).NomeCampo = "MoradaFcn"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 200
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodPstFcn"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 10
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "LclFunCnr"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "PasFunCnr"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 20
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "BidFunCnr"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 10
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CcdFunCnr"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 10
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "CtrFunCnr"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 10
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "NisFunCnr"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 10
            'Campo 12
            Campo(11).CampoEncontrado = False
            ' DatNascim and DatAdmiss must map to DateTime.
            Campo(11).NomeCampo = "DatNascim"
            Campo(11).TipoCampo = "DateTime"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "DatAdmiss"
            Campo(12).TipoCampo = "DateTime"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "TelFunCnr"
            Campo(13).TipoCampo = "String"
            Campo(13).TamanhoCampo = 17
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "TlmFunCnr"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 17
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "FotFunCnr"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 100
            'Campo 17
            Campo(16).CampoEncontrado = False
            ' The eight Hor/Min entries from HorEntFun to MinFimAlm are two-character Strings, not
            ' numbers, so numeric columns fail them.
            Campo(16).NomeCampo = "HorEntFun"
            Campo(16).TipoCampo = "String"
            Campo(16).TamanhoCampo = 2
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "MinEntFun"
            Campo(17).TipoCampo = "String"
            Campo(17).TamanhoCampo = 2
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "HorFimFun"
            Campo(18).TipoCampo = "String"
            Campo(18).TamanhoCampo = 2
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "MinFimFun"
            Campo(19).TipoCampo = "String"
            Campo(19).TamanhoCampo = 2
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "HorEntAlm"
            Campo(20).TipoCampo = "String"
            Campo(20).TamanhoCampo = 2
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "MinEntAlm"
            Campo(21).TipoCampo = "String"
            Campo(21).TamanhoCampo = 2
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "HorFimAlm"
            Campo(22).TipoCampo = "String"
            Campo(22).TamanhoCampo = 2
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "MinFimAlm"
            Campo(23).TipoCampo = "String"
            Campo(23).TamanhoCampo = 2
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "CstEspCld"
            Campo(24).TipoCampo = "Double"
            Campo(24).TamanhoCampo = -1
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "CodConta_"
            Campo(25).TipoCampo = "String"
            Campo(25).TamanhoCampo = 20
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "Email_Fun"
            Campo(26).TipoCampo = "String"
            Campo(26).TamanhoCampo = 40
            'Campo 28
            Campo(27).CampoEncontrado = False
            ' SnhUser__ requires at least 64 characters.
            Campo(27).NomeCampo = "SnhUser__"
            Campo(27).TipoCampo = "String"
            Campo(27).TamanhoCampo = 64
            'Campo 29
            Campo(28).CampoEncontrado = False
            ' Op1SnhUsr through Op4SnhUsr must be Boolean.
            Campo(28).NomeCampo = "Op1SnhUsr"
            Campo(28).TipoCampo = "Boolean"
            Campo(28).TamanhoCampo = -1
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "Op2SnhUsr"
            Campo(29).TipoCampo = "Boolean"
            Campo(29).TamanhoCampo = -1
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "Op3SnhUsr"
            Campo(30).TipoCampo = "Boolean"
            Campo(30).TamanhoCampo = -1
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "Op4SnhUsr"
            Campo(31).TipoCampo = "Boolean"
            Campo(31).TamanhoCampo = -1
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "SnhUserDD"
            Campo(32).TipoCampo = "DateTime"
            Campo(32).TamanhoCampo = -1
            'Campo 34
            Campo(33).CampoEncontrado = False
            ' PrfFunCnr at index 33 must be Double and closes the list.
            Campo(33).NomeCampo = "PrfFunCnr"
            Campo(33).TipoCampo = "Double"
            Campo(33).TamanhoCampo = -1
            ' The queried table is Funcionario, so its columns are what this list is checked
            ' against.
            CommBD.CommandText = "SELECT * FROM Funcionario"
            ' Loads the Funcionario schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: HorEntFun needs MaxLength 2; a column reporting 2
                                    ' passes and one reporting 1 fails.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any unfound entry among the 34 fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Gastos
            '----------------------------------------------------------------------------
            ReDim Campo(14)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Gastos list, 15 entries. CodGastos needs String 6, and FixGastos must be Boolean.
            Campo(0).NomeCampo = "CodGastos"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 6
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "FixGastos"
            Campo(1).TipoCampo = "Boolean"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' DscGastos needs 250 characters.
            Campo(2).NomeCampo = "DscGastos"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 250
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "DatGastos"
            Campo(3).TipoCampo = "DateTime"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            ' VlrGastos, IvaGastos, VliGastos and ImpGastos are all Double.
            Campo(4).NomeCampo = "VlrGastos"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "IvaGastos"
            Campo(5).TipoCampo = "Double"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "VliGastos"
            Campo(6).TipoCampo = "Double"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "ImpGastos"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodDocCst"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 25
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "CodTipMov"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 3
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CodRefere"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 20
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "CodRef01_"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 20
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "CodRef02_"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 20
            'Campo 14
            Campo(13).CampoEncontrado = False
            ' StaDocCst is a one-character String.
            Campo(13).NomeCampo = "StaDocCst"
            Campo(13).TipoCampo = "String"
            Campo(13).TamanhoCampo = 1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "CodForNcd"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 10
            ' Queries Gastos.
            CommBD.CommandText = "SELECT * FROM Gastos"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: CodDocCst needs 25, so a column reporting 20 fails,
                                    ' while one reporting 30 passes.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 15 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Gastos schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' GestEnergia
            '----------------------------------------------------------------------------
            ReDim Campo(11)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' GestEnergia list, 12 entries: six Int32, four Double and two Strings (CodAnlEng 10,
            ' DscAnlEng 50).
            Campo(0).NomeCampo = "UltAnlEng"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodAnlEng"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 10
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DscAnlEng"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 50
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "AnoAnlEng"
            Campo(3).TipoCampo = "Int32"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            ' ZonCliInv and ZonCliVer are Int32, while their companions FacCorInv and FacCorVer
            ' are Double.
            Campo(4).NomeCampo = "ZonCliInv"
            Campo(4).TipoCampo = "Int32"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "FacCorInv"
            Campo(5).TipoCampo = "Double"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "ZonCliVer"
            Campo(6).TipoCampo = "Int32"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "FacCorVer"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            ' CodTipSec, CodTipGrp and CodTipDiv are Int32 here, so text-typed columns with these
            ' names fail.
            Campo(8).NomeCampo = "CodTipSec"
            Campo(8).TipoCampo = "Int32"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "CodTipGrp"
            Campo(9).TipoCampo = "Int32"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CodTipDiv"
            Campo(10).TipoCampo = "Int32"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "FacGblCor"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            ' Queries GestEnergia.
            CommBD.CommandText = "SELECT * FROM GestEnergia"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Only the two String entries can fail on length; for example,
                                    ' DscAnlEng at 40 fails its 50 minimum.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any unfound entry fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the GestEnergia schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' GestEngContador
            '----------------------------------------------------------------------------
            ReDim Campo(43)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' GestEngContador list, 44 entries (ReDim Campo(43)): UltAnlEng, two Strings, two
            ' Doubles, then thirty-nine Doubles.
            Campo(0).NomeCampo = "UltAnlEng"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodObjeto"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' ObjTipEng requires 30 characters, and CodObjeto above it requires 20.
            Campo(2).NomeCampo = "ObjTipEng"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 30
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "FacCovEng"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CstUntEng"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' The monthly entries come in threes, Cns, Cst and Kgp, from Jan through Dez and then
            ' Tot: 13 × 3 = 39 Double entries at indexes 5 to 43.
            Campo(5).NomeCampo = "JanObjCns"
            Campo(5).TipoCampo = "Double"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "JanObjCst"
            Campo(6).TipoCampo = "Double"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "JanObjKgp"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "FevObjCns"
            Campo(8).TipoCampo = "Double"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "FevObjCst"
            Campo(9).TipoCampo = "Double"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "FevObjKgp"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "MarObjCns"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "MarObjCst"
            Campo(12).TipoCampo = "Double"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "MarObjKgp"
            Campo(13).TipoCampo = "Double"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "AbrObjCns"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "AbrObjCst"
            Campo(15).TipoCampo = "Double"
            Campo(15).TamanhoCampo = -1
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "AbrObjKgp"
            Campo(16).TipoCampo = "Double"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "MaiObjCns"
            Campo(17).TipoCampo = "Double"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "MaiObjCst"
            Campo(18).TipoCampo = "Double"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "MaiObjKgp"
            Campo(19).TipoCampo = "Double"
            Campo(19).TamanhoCampo = -1
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "JunObjCns"
            Campo(20).TipoCampo = "Double"
            Campo(20).TamanhoCampo = -1
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "JunObjCst"
            Campo(21).TipoCampo = "Double"
            Campo(21).TamanhoCampo = -1
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "JunObjKgp"
            Campo(22).TipoCampo = "Double"
            Campo(22).TamanhoCampo = -1
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "JulObjCns"
            Campo(23).TipoCampo = "Double"
            Campo(23).TamanhoCampo = -1
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "JulObjCst"
            Campo(24).TipoCampo = "Double"
            Campo(24).TamanhoCampo = -1
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "JulObjKgp"
            Campo(25).TipoCampo = "Double"
            Campo(25).TamanhoCampo = -1
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "AgoObjCns"
            Campo(26).TipoCampo = "Double"
            Campo(26).TamanhoCampo = -1
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "AgoObjCst"
            Campo(27).TipoCampo = "Double"
            Campo(27).TamanhoCampo = -1
            'Campo 29
            Campo(28).CampoEncontrado = False
            Campo(28).NomeCampo = "AgoObjKgp"
            Campo(28).TipoCampo = "Double"
            Campo(28).TamanhoCampo = -1
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "SetObjCns"
            Campo(29).TipoCampo = "Double"
            Campo(29).TamanhoCampo = -1
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "SetObjCst"
            Campo(30).TipoCampo = "Double"
            Campo(30).TamanhoCampo = -1
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "SetObjKgp"
            Campo(31).TipoCampo = "Double"
            Campo(31).TamanhoCampo = -1
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "OutObjCns"
            Campo(32).TipoCampo = "Double"
            Campo(32).TamanhoCampo = -1
            'Campo 34
            Campo(33).CampoEncontrado = False
            Campo(33).NomeCampo = "OutObjCst"
            Campo(33).TipoCampo = "Double"
            Campo(33).TamanhoCampo = -1
            'Campo 35
            Campo(34).CampoEncontrado = False
            Campo(34).NomeCampo = "OutObjKgp"
            Campo(34).TipoCampo = "Double"
            Campo(34).TamanhoCampo = -1
            'Campo 36
            Campo(35).CampoEncontrado = False
            Campo(35).NomeCampo = "NovObjCns"
            Campo(35).TipoCampo = "Double"
            Campo(35).TamanhoCampo = -1
            'Campo 37
            Campo(36).CampoEncontrado = False
            Campo(36).NomeCampo = "NovObjCst"
            Campo(36).TipoCampo = "Double"
            Campo(36).TamanhoCampo = -1
            'Campo 38
            Campo(37).CampoEncontrado = False
            Campo(37).NomeCampo = "NovObjKgp"
            Campo(37).TipoCampo = "Double"
            Campo(37).TamanhoCampo = -1
            'Campo 39
            Campo(38).CampoEncontrado = False
            Campo(38).NomeCampo = "DezObjCns"
            Campo(38).TipoCampo = "Double"
            Campo(38).TamanhoCampo = -1
            'Campo 40
            Campo(39).CampoEncontrado = False
            Campo(39).NomeCampo = "DezObjCst"
            Campo(39).TipoCampo = "Double"
            Campo(39).TamanhoCampo = -1
            'Campo 41
            Campo(40).CampoEncontrado = False
            Campo(40).NomeCampo = "DezObjKgp"
            Campo(40).TipoCampo = "Double"
            Campo(40).TamanhoCampo = -1
            'Campo 42
            Campo(41).CampoEncontrado = False
            Campo(41).NomeCampo = "TotObjCns"
            Campo(41).TipoCampo = "Double"
            Campo(41).TamanhoCampo = -1
            'Campo 43
            Campo(42).CampoEncontrado = False
            Campo(42).NomeCampo = "TotObjCst"
            Campo(42).TipoCampo = "Double"
            Campo(42).TamanhoCampo = -1
            'Campo 44
            Campo(43).CampoEncontrado = False
            ' TotObjKgp at index 43 matches the ReDim bound.
            Campo(43).NomeCampo = "TotObjKgp"
            Campo(43).TipoCampo = "Double"
            Campo(43).TamanhoCampo = -1
            ' Queries GestEngContador.
            CommBD.CommandText = "SELECT * FROM GestEngContador"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' Each column is compared with up to 44 names; "DEZOBJCST" matches
                            ' entry 39 after upper-casing.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' For the 42 numeric entries the length test is automatic;
                                    ' only CodObjeto and ObjTipEng can fail on length.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' One missing monthly column fails the whole table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' GestEngDivisor
            '----------------------------------------------------------------------------
            ReDim Campo(27)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' GestEngDivisor list, 28 entries: UltAnlEng, CodUndRef (String 20), then 13 pairs of
            ' Double entries, UndRef and IeeDiv, from Jan through Tot.
            Campo(0).NomeCampo = "UltAnlEng"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodUndRef"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' The pairs start at index 2, so month m (1–12) uses indexes 2m and 2m+1; Tot uses 26
            ' and 27.
            Campo(2).NomeCampo = "JanUndRef"
            Campo(2).TipoCampo = "Double"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "JanIeeDiv"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "FevUndRef"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "FevIeeDiv"
            Campo(5).TipoCampo = "Double"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "MarUndRef"
            Campo(6).TipoCampo = "Double"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "MarIeeDiv"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "AbrUndRef"
            Campo(8).TipoCampo = "Double"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "AbrIeeDiv"
            Campo(9).TipoCampo = "Double"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "MaiUndRef"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "MaiIeeDiv"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "JunUndRef"
            Campo(12).TipoCampo = "Double"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "JunIeeDiv"
            Campo(13).TipoCampo = "Double"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "JulUndRef"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "JulIeeDiv"
            Campo(15).TipoCampo = "Double"
            Campo(15).TamanhoCampo = -1
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "AgoUndRef"
            Campo(16).TipoCampo = "Double"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "AgoIeeDiv"
            Campo(17).TipoCampo = "Double"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "SetUndRef"
            Campo(18).TipoCampo = "Double"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "SetIeeDiv"
            Campo(19).TipoCampo = "Double"
            Campo(19).TamanhoCampo = -1
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "OutUndRef"
            Campo(20).TipoCampo = "Double"
            Campo(20).TamanhoCampo = -1
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "OutIeeDiv"
            Campo(21).TipoCampo = "Double"
            Campo(21).TamanhoCampo = -1
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "NovUndRef"
            Campo(22).TipoCampo = "Double"
            Campo(22).TamanhoCampo = -1
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "NovIeeDiv"
            Campo(23).TipoCampo = "Double"
            Campo(23).TamanhoCampo = -1
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "DezUndRef"
            Campo(24).TipoCampo = "Double"
            Campo(24).TamanhoCampo = -1
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "DezIeeDiv"
            Campo(25).TipoCampo = "Double"
            Campo(25).TamanhoCampo = -1
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "TotUndRef"
            Campo(26).TipoCampo = "Double"
            Campo(26).TamanhoCampo = -1
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "TotIeeDiv"
            Campo(27).TipoCampo = "Double"
            Campo(27).TamanhoCampo = -1
            ' Queries GestEngDivisor.
            CommBD.CommandText = "SELECT * FROM GestEngDivisor"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Only CodUndRef has a positive size; every other entry relies
                                    ' on type alone.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 28 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Indicador
            '----------------------------------------------------------------------------
            ReDim Campo(19)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' This list of 20 entries is checked against the table the query names, Indicadores.
            Campo(0).NomeCampo = "CodTipEnt"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodSistem"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodObjeto"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 20
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodCenCst"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodCliNte"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 10
            'Campo 06
            Campo(5).CampoEncontrado = False
            ' CodTipInd needs 5 characters here, unlike the one-character minimum Analises sets
            ' for its own CodTipInd; each list applies only to its own table.
            Campo(5).NomeCampo = "CodTipInd"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 5
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' AnoIndCal is Int32, followed by thirteen Double entries from JanIndCal to TotIndCal
            ' at indexes 7 to 19.
            Campo(6).NomeCampo = "AnoIndCal"
            Campo(6).TipoCampo = "Int32"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "JanIndCal"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "FevIndCal"
            Campo(8).TipoCampo = "Double"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "MarIndCal"
            Campo(9).TipoCampo = "Double"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "AbrIndCal"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "MaiIndCal"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "JunIndCal"
            Campo(12).TipoCampo = "Double"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "JulIndCal"
            Campo(13).TipoCampo = "Double"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "AgoIndCal"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "SetIndCal"
            Campo(15).TipoCampo = "Double"
            Campo(15).TamanhoCampo = -1
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "OutIndCal"
            Campo(16).TipoCampo = "Double"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "NovIndCal"
            Campo(17).TipoCampo = "Double"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "DezIndCal"
            Campo(18).TipoCampo = "Double"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "TotIndCal"
            Campo(19).TipoCampo = "Double"
            Campo(19).TamanhoCampo = -1
            ' The table queried is Indicadores.
            CommBD.CommandText = "SELECT * FROM Indicadores"
            ' Loads the Indicadores schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' The five String entries need 1, 20, 20, 20, 10 and 5
                                    ' characters in list order, with CodTipEnt first at 1; the
                                    ' numeric entries pass this test automatically.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Any unfound entry fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Indisponibilidades
            '----------------------------------------------------------------------------
            ReDim Campo(10)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Indisponibilidades list, 11 entries. UltAptInd is Int32, and CodOrdClb needs String
            ' 6.
            Campo(0).NomeCampo = "UltAptInd"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodOrdClb"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 6
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodTipInd"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodTipReg"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 1
            'Campo 05
            Campo(4).CampoEncontrado = False
            ' FlgIndAct must be Boolean.
            Campo(4).NomeCampo = "FlgIndAct"
            Campo(4).TipoCampo = "Boolean"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodObjeto"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "CodSistem"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 20
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CodCenCst"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 20
            'Campo 09
            Campo(8).CampoEncontrado = False
            ' DatIniInd and DatFimInd must map to DateTime; ValTmpInd at index 10 is Double.
            Campo(8).NomeCampo = "DatIniInd"
            Campo(8).TipoCampo = "DateTime"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "DatFimInd"
            Campo(9).TipoCampo = "DateTime"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "ValTmpInd"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            ' Queries Indisponibilidades.
            CommBD.CommandText = "SELECT * FROM Indisponibilidades"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: CodTipInd and CodTipReg only need 1 character each,
                                    ' so any non-empty limit passes.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 11 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' LinksOts
            '----------------------------------------------------------------------------
            ReDim Campo(3)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' LinksOts list, four String entries: CodOrdClb 6, NomDocMto 200, FlgImpDef 1,
            ' CodTipDoc 1.
            Campo(0).NomeCampo = "CodOrdClb"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 6
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "NomDocMto"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 200
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "FlgImpDef"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' CodTipDoc is a String here, while TipMovimento expects its own CodTipDoc as Int16.
            Campo(3).NomeCampo = "CodTipDoc"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 1
            ' Queries LinksOts.
            CommBD.CommandText = "SELECT * FROM LinksOts"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' NomDocMto is the demanding entry: a column reporting 100
                                    ' fails its 200 minimum.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all four flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' LogPostos
            '----------------------------------------------------------------------------
            ReDim Campo(2)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' LogPostos list, three entries: CodFunCnr (String 15), LogData__ (DateTime) and
            ' LogPCName (String 100).
            Campo(0).NomeCampo = "CodFunCnr"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 15
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "LogData__"
            Campo(1).TipoCampo = "DateTime"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "LogPCName"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 100
            ' Queries LogPostos.
            CommBD.CommandText = "SELECT * FROM LogPostos"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' LogData__ passes on type alone; the two Strings need 15 and
                                    ' 100 respectively.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all three flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' MestreArtigos
            '----------------------------------------------------------------------------
            ReDim Campo(9)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' MestreArtigos list, 10 entries, all Strings except CstMedArt (Double).
            Campo(0).NomeCampo = "CodArtigo"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 15
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodClasse"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 3
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodFamLia"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 3
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodSubFml"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 3
            'Campo 05
            Campo(4).CampoEncontrado = False
            ' NroSeqArt is a four-character String, not a number.
            Campo(4).NomeCampo = "NroSeqArt"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 4
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "DscArtigo"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 50
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "UndArtigo"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 2
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CodFabArt"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 20
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CstMedArt"
            Campo(8).TipoCampo = "Double"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            ' ObsArtigo requires the 65535 minimum.
            Campo(9).NomeCampo = "ObsArtigo"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 65535
            ' Queries MestreArtigos.
            CommBD.CommandText = "SELECT * FROM MestreArtigos"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: UndArtigo needs 2; a column reporting 2 passes and
                                    ' 1 fails.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all ten flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Objectos
            '----------------------------------------------------------------------------
            ReDim Campo(91)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Objectos list, 92 entries (ReDim Campo(91)), the longest in the method; each
            ' database column may be compared with up to 92 names.
            Campo(0).NomeCampo = "CodObjeto"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscObjeto"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 50
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DatObjeto"
            Campo(2).TipoCampo = "DateTime"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "RegObjeto"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "InvmtoObj"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodSistem"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "FlgTipEnt"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CodCenCst"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 20
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodCliNte"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 10
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "CodEime__"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 20
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CodUsr01_"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 20
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "CodUsr02_"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 20
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "CodEstObj"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 20
            'Campo 14
            Campo(13).CampoEncontrado = False
            ' NroCodSel must be Int16.
            Campo(13).NomeCampo = "NroCodSel"
            Campo(13).TipoCampo = "Int16"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "CodQualde"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 5
            'Campo 16
            Campo(15).CampoEncontrado = False
            ' CarObj01_ to CarObj40_ are String entries at indexes 15 to 54, each needing 30,
            ' except CarObj25_, which needs only 20.
            Campo(15).NomeCampo = "CarObj01_"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 30
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "CarObj02_"
            Campo(16).TipoCampo = "String"
            Campo(16).TamanhoCampo = 30
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "CarObj03_"
            Campo(17).TipoCampo = "String"
            Campo(17).TamanhoCampo = 30
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "CarObj04_"
            Campo(18).TipoCampo = "String"
            Campo(18).TamanhoCampo = 30
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "CarObj05_"
            Campo(19).TipoCampo = "String"
            Campo(19).TamanhoCampo = 30
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "CarObj06_"
            Campo(20).TipoCampo = "String"
            Campo(20).TamanhoCampo = 30
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "CarObj07_"
            Campo(21).TipoCampo = "String"
            Campo(21).TamanhoCampo = 30
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "CarObj08_"
            Campo(22).TipoCampo = "String"
            Campo(22).TamanhoCampo = 30
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "CarObj09_"
            Campo(23).TipoCampo = "String"
            Campo(23).TamanhoCampo = 30
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "CarObj10_"
            Campo(24).TipoCampo = "String"
            Campo(24).TamanhoCampo = 30
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "CarObj11_"
            Campo(25).TipoCampo = "String"
            Campo(25).TamanhoCampo = 30
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "CarObj12_"
            Campo(26).TipoCampo = "String"
            Campo(26).TamanhoCampo = 30
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "CarObj13_"
            Campo(27).TipoCampo = "String"
            Campo(27).TamanhoCampo = 30
            'Campo 29
            Campo(28).CampoEncontrado = False
            Campo(28).NomeCampo = "CarObj14_"
            Campo(28).TipoCampo = "String"
            Campo(28).TamanhoCampo = 30
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "CarObj15_"
            Campo(29).TipoCampo = "String"
            Campo(29).TamanhoCampo = 30
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "CarObj16_"
            Campo(30).TipoCampo = "String"
            Campo(30).TamanhoCampo = 30
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "CarObj17_"
            Campo(31).TipoCampo = "String"
            Campo(31).TamanhoCampo = 30
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "CarObj18_"
            Campo(32).TipoCampo = "String"
            Campo(32).TamanhoCampo = 30
            'Campo 34
            Campo(33).CampoEncontrado = False
            Campo(33).NomeCampo = "CarObj19_"
            Campo(33).TipoCampo = "String"
            Campo(33).TamanhoCampo = 30
            'Campo 35
            Campo(34).CampoEncontrado = False
            Campo(34).NomeCampo = "CarObj20_"
            Campo(34).TipoCampo = "String"
            Campo(34).TamanhoCampo = 30
            'Campo 36
            Campo(35).CampoEncontrado = False
            Campo(35).NomeCampo = "CarObj21_"
            Campo(35).TipoCampo = "String"
            Campo(35).TamanhoCampo = 30
            'Campo 37
            Campo(36).CampoEncontrado = False
            Campo(36).NomeCampo = "CarObj22_"
            Campo(36).TipoCampo = "String"
            Campo(36).TamanhoCampo = 30
            'Campo 38
            Campo(37).CampoEncontrado = False
            Campo(37).NomeCampo = "CarObj23_"
            Campo(37).TipoCampo = "String"
            Campo(37).TamanhoCampo = 30
            'Campo 39
            Campo(38).CampoEncontrado = False
            Campo(38).NomeCampo = "CarObj24_"
            Campo(38).TipoCampo = "String"
            Campo(38).TamanhoCampo = 30
            'Campo 40
            Campo(39).CampoEncontrado = False
            ' CarObj25_ at index 39 has the smaller minimum of 20, so a 20-character column
            ' satisfies it, while CarObj24_ beside it needs 30.
            Campo(39).NomeCampo = "CarObj25_"
            Campo(39).TipoCampo = "String"
            Campo(39).TamanhoCampo = 20
            'Campo 41
            Campo(40).CampoEncontrado = False
            Campo(40).NomeCampo = "CarObj26_"
            Campo(40).TipoCampo = "String"
            Campo(40).TamanhoCampo = 30
            'Campo 42
            Campo(41).CampoEncontrado = False
            Campo(41).NomeCampo = "CarObj27_"
            Campo(41).TipoCampo = "String"
            Campo(41).TamanhoCampo = 30
            'Campo 43
            Campo(42).CampoEncontrado = False
            Campo(42).NomeCampo = "CarObj28_"
            Campo(42).TipoCampo = "String"
            Campo(42).TamanhoCampo = 30
            'Campo 44
            Campo(43).CampoEncontrado = False
            Campo(43).NomeCampo = "CarObj29_"
            Campo(43).TipoCampo = "String"
            Campo(43).TamanhoCampo = 30
            'Campo 45
            Campo(44).CampoEncontrado = False
            Campo(44).NomeCampo = "CarObj30_"
            Campo(44).TipoCampo = "String"
            Campo(44).TamanhoCampo = 30
            'Campo 46
            Campo(45).CampoEncontrado = False
            Campo(45).NomeCampo = "CarObj31_"
            Campo(45).TipoCampo = "String"
            Campo(45).TamanhoCampo = 30
            'Campo 47
            Campo(46).CampoEncontrado = False
            Campo(46).NomeCampo = "CarObj32_"
            Campo(46).TipoCampo = "String"
            Campo(46).TamanhoCampo = 30
            'Campo 48
            Campo(47).CampoEncontrado = False
            Campo(47).NomeCampo = "CarObj33_"
            Campo(47).TipoCampo = "String"
            Campo(47).TamanhoCampo = 30
            'Campo 49
            Campo(48).CampoEncontrado = False
            Campo(48).NomeCampo = "CarObj34_"
            Campo(48).TipoCampo = "String"
            Campo(48).TamanhoCampo = 30
            'Campo 50
            Campo(49).CampoEncontrado = False
            Campo(49).NomeCampo = "CarObj35_"
            Campo(49).TipoCampo = "String"
            Campo(49).TamanhoCampo = 30
            'Campo 51
            Campo(50).CampoEncontrado = False
            Campo(50).NomeCampo = "CarObj36_"
            Campo(50).TipoCampo = "String"
            Campo(50).TamanhoCampo = 30
            'Campo 52
            Campo(51).CampoEncontrado = False
            Campo(51).NomeCampo = "CarObj37_"
            Campo(51).TipoCampo = "String"
            Campo(51).TamanhoCampo = 30
            'Campo 53
            Campo(52).CampoEncontrado = False
            Campo(52).NomeCampo = "CarObj38_"
            Campo(52).TipoCampo = "String"
            Campo(52).TamanhoCampo = 30
            'Campo 54
            Campo(53).CampoEncontrado = False
            Campo(53).NomeCampo = "CarObj39_"
            Campo(53).TipoCampo = "String"
            Campo(53).TamanhoCampo = 30
            'Campo 55
            Campo(54).CampoEncontrado = False
            Campo(54).NomeCampo = "CarObj40_"
            Campo(54).TipoCampo = "String"
            Campo(54).TamanhoCampo = 30
            'Campo 56
            Campo(55).CampoEncontrado = False
            Campo(55).NomeCampo = "CodTipObj"
            Campo(55).TipoCampo = "String"
            Campo(55).TamanhoCampo = 5
            'Campo 57
            Campo(56).CampoEncontrado = False
            Campo(56).NomeCampo = "NroSeqObj"
            Campo(56).TipoCampo = "String"
            Campo(56).TamanhoCampo = 8
            'Campo 58
            Campo(57).CampoEncontrado = False
            ' ObsObjeto requires the 65535 minimum.
            Campo(57).NomeCampo = "ObsObjeto"
            Campo(57).TipoCampo = "String"
            Campo(57).TamanhoCampo = 65535
            'Campo 59
            Campo(58).CampoEncontrado = False
            ' ObjEime__ must be Boolean, unlike CodEime__ above it, which is a 20-character
            ' String.
            Campo(58).NomeCampo = "ObjEime__"
            Campo(58).TipoCampo = "Boolean"
            Campo(58).TamanhoCampo = -1
            'Campo 60
            Campo(59).CampoEncontrado = False
            Campo(59).NomeCampo = "CodFmlObj"
            Campo(59).TipoCampo = "String"
            Campo(59).TamanhoCampo = 15
            'Campo 61
            Campo(60).CampoEncontrado = False
            Campo(60).NomeCampo = "ObjFunDia"
            Campo(60).TipoCampo = "Double"
            Campo(60).TamanhoCampo = -1
            'Campo 62
            Campo(61).CampoEncontrado = False
            Campo(61).NomeCampo = "ObjRegAtu"
            Campo(61).TipoCampo = "Double"
            Campo(61).TamanhoCampo = -1
            'Campo 63
            Campo(62).CampoEncontrado = False
            Campo(62).NomeCampo = "FlgCalcul"
            Campo(62).TipoCampo = "Boolean"
            Campo(62).TamanhoCampo = -1
            'Campo 64
            Campo(63).CampoEncontrado = False
            Campo(63).NomeCampo = "ObjRegUnd"
            Campo(63).TipoCampo = "String"
            Campo(63).TamanhoCampo = 10
            'Campo 65
            Campo(64).CampoEncontrado = False
            Campo(64).NomeCampo = "NomDeseno"
            Campo(64).TipoCampo = "String"
            Campo(64).TamanhoCampo = 100
            'Campo 66
            Campo(65).CampoEncontrado = False
            Campo(65).NomeCampo = "NomDocmto"
            Campo(65).TipoCampo = "String"
            Campo(65).TamanhoCampo = 100
            'Campo 67
            Campo(66).CampoEncontrado = False
            Campo(66).NomeCampo = "MatricObj"
            Campo(66).TipoCampo = "String"
            Campo(66).TamanhoCampo = 20
            'Campo 68
            Campo(67).CampoEncontrado = False
            Campo(67).NomeCampo = "CodForNcd"
            Campo(67).TipoCampo = "String"
            Campo(67).TamanhoCampo = 10
            'Campo 69
            Campo(68).CampoEncontrado = False
            Campo(68).NomeCampo = "CodFunCnr"
            Campo(68).TipoCampo = "String"
            Campo(68).TamanhoCampo = 15
            'Campo 70
            Campo(69).CampoEncontrado = False
            Campo(69).NomeCampo = "DatFunCnr"
            Campo(69).TipoCampo = "DateTime"
            Campo(69).TamanhoCampo = -1
            'Campo 71
            Campo(70).CampoEncontrado = False
            Campo(70).NomeCampo = "CodCrtFro"
            Campo(70).TipoCampo = "String"
            Campo(70).TamanhoCampo = 15
            'Campo 72
            Campo(71).CampoEncontrado = False
            Campo(71).NomeCampo = "CodViaVrd"
            Campo(71).TipoCampo = "String"
            Campo(71).TamanhoCampo = 20
            'Campo 73
            Campo(72).CampoEncontrado = False
            Campo(72).NomeCampo = "CodCombus"
            Campo(72).TipoCampo = "String"
            Campo(72).TamanhoCampo = 15
            'Campo 74
            Campo(73).CampoEncontrado = False
            ' CnsMed100 is a Double; the digits are part of the name to match.
            Campo(73).NomeCampo = "CnsMed100"
            Campo(73).TipoCampo = "Double"
            Campo(73).TamanhoCampo = -1
            'Campo 75
            Campo(74).CampoEncontrado = False
            Campo(74).NomeCampo = "ObjFrota_"
            Campo(74).TipoCampo = "Boolean"
            Campo(74).TamanhoCampo = -1
            'Campo 76
            Campo(75).CampoEncontrado = False
            Campo(75).NomeCampo = "FlgActivo"
            Campo(75).TipoCampo = "Boolean"
            Campo(75).TamanhoCampo = -1
            'Campo 77
            Campo(76).CampoEncontrado = False
            Campo(76).NomeCampo = "DatActivo"
            Campo(76).TipoCampo = "DateTime"
            Campo(76).TamanhoCampo = -1
            'Campo 78
            Campo(77).CampoEncontrado = False
            Campo(77).NomeCampo = "FlgGartia"
            Campo(77).TipoCampo = "Boolean"
            Campo(77).TamanhoCampo = -1
            'Campo 79
            Campo(78).CampoEncontrado = False
            Campo(78).NomeCampo = "DatGartia"
            Campo(78).TipoCampo = "DateTime"
            Campo(78).TamanhoCampo = -1
            'Campo 80
            Campo(79).CampoEncontrado = False
            Campo(79).NomeCampo = "RegGartia"
            Campo(79).TipoCampo = "Double"
            Campo(79).TamanhoCampo = -1
            'Campo 81
            Campo(80).CampoEncontrado = False
            Campo(80).NomeCampo = "CodGartia"
            Campo(80).TipoCampo = "String"
            Campo(80).TamanhoCampo = 10
            'Campo 82
            Campo(81).CampoEncontrado = False
            Campo(81).NomeCampo = "ObsGartia"
            Campo(81).TipoCampo = "String"
            Campo(81).TamanhoCampo = 200
            'Campo 83
            Campo(82).CampoEncontrado = False
            Campo(82).NomeCampo = "FlgContto"
            Campo(82).TipoCampo = "Boolean"
            Campo(82).TamanhoCampo = -1
            'Campo 84
            Campo(83).CampoEncontrado = False
            Campo(83).NomeCampo = "DatIniCon"
            Campo(83).TipoCampo = "DateTime"
            Campo(83).TamanhoCampo = -1
            'Campo 85
            Campo(84).CampoEncontrado = False
            Campo(84).NomeCampo = "DatContto"
            Campo(84).TipoCampo = "DateTime"
            Campo(84).TamanhoCampo = -1
            'Campo 86
            Campo(85).CampoEncontrado = False
            Campo(85).NomeCampo = "CodContto"
            Campo(85).TipoCampo = "String"
            Campo(85).TamanhoCampo = 10
            'Campo 87
            Campo(86).CampoEncontrado = False
            Campo(86).NomeCampo = "ObsContto"
            Campo(86).TipoCampo = "String"
            Campo(86).TamanhoCampo = 200
            'Campo 88
            Campo(87).CampoEncontrado = False
            ' AnoVdaObj needs Int16, whereas DiaTepReq and SemTepReq further down need Int32.
            Campo(87).NomeCampo = "AnoVdaObj"
            Campo(87).TipoCampo = "Int16"
            Campo(87).TamanhoCampo = -1
            'Campo 89
            Campo(88).CampoEncontrado = False
            Campo(88).NomeCampo = "HorTepReq"
            Campo(88).TipoCampo = "Double"
            Campo(88).TamanhoCampo = -1
            'Campo 90
            Campo(89).CampoEncontrado = False
            Campo(89).NomeCampo = "DiaTepReq"
            Campo(89).TipoCampo = "Int32"
            Campo(89).TamanhoCampo = -1
            'Campo 91
            Campo(90).CampoEncontrado = False
            Campo(90).NomeCampo = "SemTepReq"
            Campo(90).TipoCampo = "Int32"
            Campo(90).TamanhoCampo = -1
            'Campo 92
            Campo(91).CampoEncontrado = False
            ' IndObjeto at index 91 is the last entry and must be Boolean.
            Campo(91).NomeCampo = "IndObjeto"
            Campo(91).TipoCampo = "Boolean"
            Campo(91).TamanhoCampo = -1
            ' Queries Objectos.
            CommBD.CommandText = "SELECT * FROM Objectos"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' The name test runs up to 92 times per column before an unlisted
                            ' column is ignored.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Sizes here range from 1 (FlgTipEnt) to 65535 (ObsObjeto);
                                    ' the numeric, date and Boolean entries pass through -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' One unfound entry among 92 fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the Objectos schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' options
            '----------------------------------------------------------------------------
            ReDim Campo(19)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' This list of 20 entries is checked against the table the query names, Options.
            Campo(0).NomeCampo = "CodUsr01_"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodUsr02_"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodEmpres"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 40
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "RubArtigo"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "RubCombus"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 20
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "RubMaobra"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "RubOutros"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 20
            'Campo 08
            Campo(7).CampoEncontrado = False
            ' CodTipCst must be Boolean here, even though its name resembles the String codes
            ' elsewhere.
            Campo(7).NomeCampo = "CodTipCst"
            Campo(7).TipoCampo = "Boolean"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodTaxIva"
            Campo(8).TipoCampo = "Double"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "DatUltAct"
            Campo(9).TipoCampo = "DateTime"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            ' HorIniTrb, HorFimTrb, HorIniAlm and HorFimAlm must map to DateTime, whereas
            ' Funcionario checks its hour and minute parts as two-character Strings.
            Campo(10).NomeCampo = "HorIniTrb"
            Campo(10).TipoCampo = "DateTime"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "HorFimTrb"
            Campo(11).TipoCampo = "DateTime"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "HorIniAlm"
            Campo(12).TipoCampo = "DateTime"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "HorFimAlm"
            Campo(13).TipoCampo = "DateTime"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "HorTepReq"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "DiaTepReq"
            Campo(15).TipoCampo = "Int32"
            Campo(15).TamanhoCampo = -1
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "SemTepReq"
            Campo(16).TipoCampo = "Int32"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            ' CodLicMww and CodEmpMww need 255 characters each; CodVerMww needs 20.
            Campo(17).NomeCampo = "CodLicMww"
            Campo(17).TipoCampo = "String"
            Campo(17).TamanhoCampo = 255
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "CodEmpMww"
            Campo(18).TipoCampo = "String"
            Campo(18).TamanhoCampo = 255
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "CodVerMww"
            Campo(19).TipoCampo = "String"
            Campo(19).TamanhoCampo = 20
            ' The table queried is Options.
            CommBD.CommandText = "SELECT * FROM Options"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: CodEmpres needs 40; a column reporting 50 passes
                                    ' and 30 fails.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 20 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' PrevisaoFicha
            '----------------------------------------------------------------------------
            ReDim Campo(17)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' PrevisaoFicha list, 18 entries. UltAptPrv and UltAptFic are both listed as Int16.
            Campo(0).NomeCampo = "UltAptPrv"
            Campo(0).TipoCampo = "Int16"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "UltAptFic"
            Campo(1).TipoCampo = "Int16"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodFicha_"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 10
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodObjeto"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodTipReg"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodEspCld"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' "NroHorPRv" has a capital R in the middle; upper-casing makes it match a column
            ' named "NroHorPrv".
            Campo(6).NomeCampo = "NroHorPRv"
            Campo(6).TipoCampo = "Double"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CstEspCld"
            Campo(7).TipoCampo = "Double"
            Campo(7).TamanhoCampo = -1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodArtigo"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 15
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "DscArtigo"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 50
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "UndArtigo"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 2
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "QtdArtigo"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "CstArtigo"
            Campo(12).TipoCampo = "Double"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            ' CodSrvico needs 10 and DscSrvico needs 250.
            Campo(13).NomeCampo = "CodSrvico"
            Campo(13).TipoCampo = "String"
            Campo(13).TamanhoCampo = 10
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "DscSrvico"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 250
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "CodForNcd"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 10
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "ValAptPrv"
            Campo(16).TipoCampo = "Double"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "CodConta_"
            Campo(17).TipoCampo = "String"
            Campo(17).TamanhoCampo = 20
            ' Queries PrevisaoFicha.
            CommBD.CommandText = "SELECT * FROM PrevisaoFicha"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                ' UltAptFic gets the same relaxed rule as in Fichas: Int16 or
                                ' Int32, with no length test. UltAptPrv in this list still takes
                                ' the strict Else branch and must be exactly Int16.
                                If tColumn.ColumnName.ToUpper() = "ULTAPTFIC" Then
                                    ' Example: UltAptFic reported as Int32 is accepted here, but
                                    ' UltAptPrv reported as Int32 fails in the Else branch.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Or tColumn.DataType.Name = "Int32" Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                    ' If UltAptFic has neither type, the loop moves on; no other
                                    ' entry can match this name, so the table fails.
                                    Continue For
                                Else
                                    ' Normal rule for the remaining entries.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                        If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                            Campo(Indx2).CampoEncontrado = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 18 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' PrevisaoPlan
            '----------------------------------------------------------------------------
            ReDim Campo(15)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' PrevisaoPlan list, 16 entries. UltAptPrv is listed as Int16, and the scan below also
            ' accepts Int32 for it.
            Campo(0).NomeCampo = "UltAptPrv"
            Campo(0).TipoCampo = "Int16"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            ' CodOrdClb needs 6 characters.
            Campo(1).NomeCampo = "CodOrdClb"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 6
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodTipReg"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodEspCld"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "NroHorPrv"
            Campo(4).TipoCampo = "Double"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CstEspCld"
            Campo(5).TipoCampo = "Double"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "CodArtigo"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 15
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "DscArtigo"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 50
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "UndArtigo"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 2
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "QtdArtigo"
            Campo(9).TipoCampo = "Double"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CstArtigo"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            ' CodSrvico 10 and DscSrvico 250, the same as in PrevisaoFicha.
            Campo(11).NomeCampo = "CodSrvico"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 10
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "DscSrvico"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 250
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "CodForNcd"
            Campo(13).TipoCampo = "String"
            Campo(13).TamanhoCampo = 10
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "ValAptPrv"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "CodConta_"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 20
            ' Queries PrevisaoPlan.
            CommBD.CommandText = "SELECT * FROM PrevisaoPlan"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                ' Here the relaxed rule applies to UltAptPrv, the column this list
                                ' has instead of UltAptFic: Int16 or Int32 is accepted, and length
                                ' is ignored.
                                If tColumn.ColumnName.ToUpper() = "ULTAPTPRV" Then
                                    ' Example: UltAptPrv reported as Int32 passes; as Double it
                                    ' fails.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Or tColumn.DataType.Name = "Int32" Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                    ' Falls through to the next entry when UltAptPrv has neither
                                    ' type, leaving its flag False.
                                    Continue For
                                Else
                                    ' Strict rule for the other 15 entries.
                                    If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                        If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                            Campo(Indx2).CampoEncontrado = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 16 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' PTs
            '----------------------------------------------------------------------------
            ReDim Campo(11)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' PTs list, 12 entries. NroPedTrb is a five-character String.
            Campo(0).NomeCampo = "NroPedTrb"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 5
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DatPedTrb"
            Campo(1).TipoCampo = "DateTime"
            Campo(1).TamanhoCampo = -1
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' PriPedTrb, ViaPedTrb, UltCliSol and UltCliNte must all be Int16.
            Campo(2).NomeCampo = "PriPedTrb"
            Campo(2).TipoCampo = "Int16"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' DscPedTrb needs 255 characters.
            Campo(3).NomeCampo = "DscPedTrb"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 255
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodFunCnr"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 15
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodOrdClb"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 6
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "ViaPedTrb"
            Campo(6).TipoCampo = "Int16"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "FlgTipSol"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 1
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CodCliNte"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 10
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "UltCliSol"
            Campo(9).TipoCampo = "Int16"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CodForNcd"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 10
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "UltCliNte"
            Campo(11).TipoCampo = "Int16"
            Campo(11).TamanhoCampo = -1
            ' Queries PTs.
            CommBD.CommandText = "SELECT * FROM PTs"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: FlgTipSol needs 1 character, CodCliNte 10 and
                                    ' CodForNcd 10.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 12 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Sectores
            '----------------------------------------------------------------------------
            ReDim Campo(0)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Sectores list, a single entry (ReDim Campo(0)), so Campo.Length is 1 and the inner
            ' loop runs once per column.
            Campo(0).NomeCampo = "CodSector"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 100
            ' Queries Sectores.
            CommBD.CommandText = "SELECT * FROM Sectores"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' CodSector passes only if it is a String with MaxLength of at
                                    ' least 100.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' With one entry, this scan decides the table on CodSector alone.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' Sistemas
            '----------------------------------------------------------------------------
            ReDim Campo(6)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' Sistemas list, seven entries. CodGraGrp and CodSistem need 20, and DscSistem needs
            ' 30.
            Campo(0).NomeCampo = "CodGraGrp"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodSistem"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 20
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "DscSistem"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 30
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' HorTepReq is Double, while DiaTepReq and SemTepReq are Int32, the same as in
            ' Objectos and Options.
            Campo(3).NomeCampo = "HorTepReq"
            Campo(3).TipoCampo = "Double"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "DiaTepReq"
            Campo(4).TipoCampo = "Int32"
            Campo(4).TamanhoCampo = -1
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "SemTepReq"
            Campo(5).TipoCampo = "Int32"
            Campo(5).TamanhoCampo = -1
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' IndSistem must be Boolean.
            Campo(6).NomeCampo = "IndSistem"
            Campo(6).TipoCampo = "Boolean"
            Campo(6).TamanhoCampo = -1
            ' Queries Sistemas.
            CommBD.CommandText = "SELECT * FROM Sistemas"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Only the first three entries can fail on length.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all seven flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' TipManut
            '----------------------------------------------------------------------------
            ReDim Campo(3)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' TipManut list, four entries: CodTipMan 3, DscTipMan 30, and two Booleans.
            Campo(0).NomeCampo = "CodTipMan"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 3
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscTipMan"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "FlgPlando"
            Campo(2).TipoCampo = "Boolean"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "FlgSistem"
            Campo(3).TipoCampo = "Boolean"
            Campo(3).TamanhoCampo = -1
            ' Queries TipManut.
            CommBD.CommandText = "SELECT * FROM TipManut"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' FlgPlando and FlgSistem pass on type alone.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all four flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' TipMovimento
            '----------------------------------------------------------------------------
            ReDim Campo(4)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' TipMovimento list, five entries. CodTipMov needs 3 and DscTipMov needs 30.
            Campo(0).NomeCampo = "CodTipMov"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 3
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscTipMov"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            'Campo 03
            Campo(2).CampoEncontrado = False
            ' CodTipDoc must be Int16 in this table.
            Campo(2).NomeCampo = "CodTipDoc"
            Campo(2).TipoCampo = "Int16"
            Campo(2).TamanhoCampo = -1
            'Campo 04
            Campo(3).CampoEncontrado = False
            ' TxtRef01_ and TxtRef02_ need 15 characters each.
            Campo(3).NomeCampo = "TxtRef01_"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 15
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "TxtRef02_"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 15
            ' Queries TipMovimento.
            CommBD.CommandText = "SELECT * FROM TipMovimento"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: a TxtRef02_ column reporting 10 fails its 15
                                    ' minimum.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all five flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' TipObjeto
            '----------------------------------------------------------------------------
            ReDim Campo(41)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' TipObjeto list, 42 entries: CodTipObj 5, DscTipObj 30, then CarTip01_ to CarTip40_
            ' at indexes 2 to 41, each a String of 20.
            Campo(0).NomeCampo = "CodTipObj"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 5
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscTipObj"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CarTip01_"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 20
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CarTip02_"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CarTip03_"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 20
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CarTip04_"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 20
            'Campo 07
            Campo(6).CampoEncontrado = False
            Campo(6).NomeCampo = "CarTip05_"
            Campo(6).TipoCampo = "String"
            Campo(6).TamanhoCampo = 20
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CarTip06_"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 20
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "CarTip07_"
            Campo(8).TipoCampo = "String"
            Campo(8).TamanhoCampo = 20
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "CarTip08_"
            Campo(9).TipoCampo = "String"
            Campo(9).TamanhoCampo = 20
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "CarTip09_"
            Campo(10).TipoCampo = "String"
            Campo(10).TamanhoCampo = 20
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "CarTip10_"
            Campo(11).TipoCampo = "String"
            Campo(11).TamanhoCampo = 20
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "CarTip11_"
            Campo(12).TipoCampo = "String"
            Campo(12).TamanhoCampo = 20
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "CarTip12_"
            Campo(13).TipoCampo = "String"
            Campo(13).TamanhoCampo = 20
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "CarTip13_"
            Campo(14).TipoCampo = "String"
            Campo(14).TamanhoCampo = 20
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "CarTip14_"
            Campo(15).TipoCampo = "String"
            Campo(15).TamanhoCampo = 20
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "CarTip15_"
            Campo(16).TipoCampo = "String"
            Campo(16).TamanhoCampo = 20
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "CarTip16_"
            Campo(17).TipoCampo = "String"
            Campo(17).TamanhoCampo = 20
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "CarTip17_"
            Campo(18).TipoCampo = "String"
            Campo(18).TamanhoCampo = 20
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "CarTip18_"
            Campo(19).TipoCampo = "String"
            Campo(19).TamanhoCampo = 20
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "CarTip19_"
            Campo(20).TipoCampo = "String"
            Campo(20).TamanhoCampo = 20
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "CarTip20_"
            Campo(21).TipoCampo = "String"
            Campo(21).TamanhoCampo = 20
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "CarTip21_"
            Campo(22).TipoCampo = "String"
            Campo(22).TamanhoCampo = 20
            'Campo 24
            Campo(23).CampoEncontrado = False
            Campo(23).NomeCampo = "CarTip22_"
            Campo(23).TipoCampo = "String"
            Campo(23).TamanhoCampo = 20
            'Campo 25
            Campo(24).CampoEncontrado = False
            Campo(24).NomeCampo = "CarTip23_"
            Campo(24).TipoCampo = "String"
            Campo(24).TamanhoCampo = 20
            'Campo 26
            Campo(25).CampoEncontrado = False
            Campo(25).NomeCampo = "CarTip24_"
            Campo(25).TipoCampo = "String"
            Campo(25).TamanhoCampo = 20
            'Campo 27
            Campo(26).CampoEncontrado = False
            Campo(26).NomeCampo = "CarTip25_"
            Campo(26).TipoCampo = "String"
            Campo(26).TamanhoCampo = 20
            'Campo 28
            Campo(27).CampoEncontrado = False
            Campo(27).NomeCampo = "CarTip26_"
            Campo(27).TipoCampo = "String"
            Campo(27).TamanhoCampo = 20
            'Campo 29
            Campo(28).CampoEncontrado = False
            Campo(28).NomeCampo = "CarTip27_"
            Campo(28).TipoCampo = "String"
            Campo(28).TamanhoCampo = 20
            'Campo 30
            Campo(29).CampoEncontrado = False
            Campo(29).NomeCampo = "CarTip28_"
            Campo(29).TipoCampo = "String"
            Campo(29).TamanhoCampo = 20
            'Campo 31
            Campo(30).CampoEncontrado = False
            Campo(30).NomeCampo = "CarTip29_"
            Campo(30).TipoCampo = "String"
            Campo(30).TamanhoCampo = 20
            'Campo 32
            Campo(31).CampoEncontrado = False
            Campo(31).NomeCampo = "CarTip30_"
            Campo(31).TipoCampo = "String"
            Campo(31).TamanhoCampo = 20
            'Campo 33
            Campo(32).CampoEncontrado = False
            Campo(32).NomeCampo = "CarTip31_"
            Campo(32).TipoCampo = "String"
            Campo(32).TamanhoCampo = 20
            'Campo 34
            Campo(33).CampoEncontrado = False
            Campo(33).NomeCampo = "CarTip32_"
            Campo(33).TipoCampo = "String"
            Campo(33).TamanhoCampo = 20
            'Campo 35
            Campo(34).CampoEncontrado = False
            Campo(34).NomeCampo = "CarTip33_"
            Campo(34).TipoCampo = "String"
            Campo(34).TamanhoCampo = 20
            'Campo 36
            Campo(35).CampoEncontrado = False
            Campo(35).NomeCampo = "CarTip34_"
            Campo(35).TipoCampo = "String"
            Campo(35).TamanhoCampo = 20
            'Campo 37
            Campo(36).CampoEncontrado = False
            Campo(36).NomeCampo = "CarTip35_"
            Campo(36).TipoCampo = "String"
            Campo(36).TamanhoCampo = 20
            'Campo 38
            Campo(37).CampoEncontrado = False
            Campo(37).NomeCampo = "CarTip36_"
            Campo(37).TipoCampo = "String"
            Campo(37).TamanhoCampo = 20
            'Campo 39
            Campo(38).CampoEncontrado = False
            Campo(38).NomeCampo = "CarTip37_"
            Campo(38).TipoCampo = "String"
            Campo(38).TamanhoCampo = 20
            'Campo 40
            Campo(39).CampoEncontrado = False
            Campo(39).NomeCampo = "CarTip38_"
            Campo(39).TipoCampo = "String"
            Campo(39).TamanhoCampo = 20
            'Campo 41
            Campo(40).CampoEncontrado = False
            Campo(40).NomeCampo = "CarTip39_"
            Campo(40).TipoCampo = "String"
            Campo(40).TamanhoCampo = 20
            'Campo 42
            Campo(41).CampoEncontrado = False
            Campo(41).NomeCampo = "CarTip40_"
            Campo(41).TipoCampo = "String"
            Campo(41).TamanhoCampo = 20
            ' Queries TipObjeto.
            CommBD.CommandText = "SELECT * FROM TipObjeto"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            ' "CARTIP17_" matches entry 18 after upper-casing; the underscore must
                            ' be present.
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' All 42 entries are Strings, so every one is also checked for
                                    ' length.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' One missing CarTip column fails the table.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' TipTrabalho
            '----------------------------------------------------------------------------
            ReDim Campo(4)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' TipTrabalho list, five entries: CodTipTrb 3, DscTipTrb 30, CodTipMan 3, and two
            ' Booleans.
            Campo(0).NomeCampo = "CodTipTrb"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 3
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscTipTrb"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 30
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodTipMan"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 3
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "FlgPlando"
            Campo(3).TipoCampo = "Boolean"
            Campo(3).TamanhoCampo = -1
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "FlgSistem"
            Campo(4).TipoCampo = "Boolean"
            Campo(4).TamanhoCampo = -1
            ' Queries TipTrabalho.
            CommBD.CommandText = "SELECT * FROM TipTrabalho"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: CodTipMan reporting 3 passes, and 2 fails.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all five flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' UnidadeRef
            '----------------------------------------------------------------------------
            ReDim Campo(2)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' UnidadeRef list, three Strings: CodUndRef 20, DscUndRef 50, UndUndRef 8.
            Campo(0).NomeCampo = "CodUndRef"
            Campo(0).TipoCampo = "String"
            Campo(0).TamanhoCampo = 20
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "DscUndRef"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 50
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "UndUndRef"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 8
            ' Queries UnidadeRef.
            CommBD.CommandText = "SELECT * FROM UnidadeRef"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' Example: UndUndRef reporting 10 passes its 8 minimum.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all three flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema.
            Dset.Tables.RemoveAt(0)
            ' Exits on failure.
            If LastFail = False Then Return False
            '----------------------------------------------------------------------------
            ' UnidadeVal
            '----------------------------------------------------------------------------
            ReDim Campo(22)
            'Campo 01
            Campo(0).CampoEncontrado = False
            ' UnidadeVal list, 23 entries: UltUndRef, seven identifying entries, then thirteen
            ' Double entries from JanUndRef to TotUndRef.
            Campo(0).NomeCampo = "UltUndRef"
            Campo(0).TipoCampo = "Int32"
            Campo(0).TamanhoCampo = -1
            'Campo 02
            Campo(1).CampoEncontrado = False
            Campo(1).NomeCampo = "CodTipUnd"
            Campo(1).TipoCampo = "String"
            Campo(1).TamanhoCampo = 1
            'Campo 03
            Campo(2).CampoEncontrado = False
            Campo(2).NomeCampo = "CodSistem"
            Campo(2).TipoCampo = "String"
            Campo(2).TamanhoCampo = 20
            'Campo 04
            Campo(3).CampoEncontrado = False
            Campo(3).NomeCampo = "CodObjeto"
            Campo(3).TipoCampo = "String"
            Campo(3).TamanhoCampo = 20
            'Campo 05
            Campo(4).CampoEncontrado = False
            Campo(4).NomeCampo = "CodCenCst"
            Campo(4).TipoCampo = "String"
            Campo(4).TamanhoCampo = 20
            'Campo 06
            Campo(5).CampoEncontrado = False
            Campo(5).NomeCampo = "CodCliNte"
            Campo(5).TipoCampo = "String"
            Campo(5).TamanhoCampo = 10
            'Campo 07
            Campo(6).CampoEncontrado = False
            ' AnoUndRef and FmlUndRef are Int32, and FixUndRef is Boolean.
            Campo(6).NomeCampo = "AnoUndRef"
            Campo(6).TipoCampo = "Int32"
            Campo(6).TamanhoCampo = -1
            'Campo 08
            Campo(7).CampoEncontrado = False
            Campo(7).NomeCampo = "CodUndRef"
            Campo(7).TipoCampo = "String"
            Campo(7).TamanhoCampo = 20
            'Campo 09
            Campo(8).CampoEncontrado = False
            Campo(8).NomeCampo = "FixUndRef"
            Campo(8).TipoCampo = "Boolean"
            Campo(8).TamanhoCampo = -1
            'Campo 10
            Campo(9).CampoEncontrado = False
            Campo(9).NomeCampo = "FmlUndRef"
            Campo(9).TipoCampo = "Int32"
            Campo(9).TamanhoCampo = -1
            'Campo 11
            Campo(10).CampoEncontrado = False
            Campo(10).NomeCampo = "JanUndRef"
            Campo(10).TipoCampo = "Double"
            Campo(10).TamanhoCampo = -1
            'Campo 12
            Campo(11).CampoEncontrado = False
            Campo(11).NomeCampo = "FevUndRef"
            Campo(11).TipoCampo = "Double"
            Campo(11).TamanhoCampo = -1
            'Campo 13
            Campo(12).CampoEncontrado = False
            Campo(12).NomeCampo = "MarUndRef"
            Campo(12).TipoCampo = "Double"
            Campo(12).TamanhoCampo = -1
            'Campo 14
            Campo(13).CampoEncontrado = False
            Campo(13).NomeCampo = "AbrUndRef"
            Campo(13).TipoCampo = "Double"
            Campo(13).TamanhoCampo = -1
            'Campo 15
            Campo(14).CampoEncontrado = False
            Campo(14).NomeCampo = "MaiUndRef"
            Campo(14).TipoCampo = "Double"
            Campo(14).TamanhoCampo = -1
            'Campo 16
            Campo(15).CampoEncontrado = False
            Campo(15).NomeCampo = "JunUndRef"
            Campo(15).TipoCampo = "Double"
            Campo(15).TamanhoCampo = -1
            'Campo 17
            Campo(16).CampoEncontrado = False
            Campo(16).NomeCampo = "JulUndRef"
            Campo(16).TipoCampo = "Double"
            Campo(16).TamanhoCampo = -1
            'Campo 18
            Campo(17).CampoEncontrado = False
            Campo(17).NomeCampo = "AgoUndRef"
            Campo(17).TipoCampo = "Double"
            Campo(17).TamanhoCampo = -1
            'Campo 19
            Campo(18).CampoEncontrado = False
            Campo(18).NomeCampo = "SetUndRef"
            Campo(18).TipoCampo = "Double"
            Campo(18).TamanhoCampo = -1
            'Campo 20
            Campo(19).CampoEncontrado = False
            Campo(19).NomeCampo = "OutUndRef"
            Campo(19).TipoCampo = "Double"
            Campo(19).TamanhoCampo = -1
            'Campo 21
            Campo(20).CampoEncontrado = False
            Campo(20).NomeCampo = "NovUndRef"
            Campo(20).TipoCampo = "Double"
            Campo(20).TamanhoCampo = -1
            'Campo 22
            Campo(21).CampoEncontrado = False
            Campo(21).NomeCampo = "DezUndRef"
            Campo(21).TipoCampo = "Double"
            Campo(21).TamanhoCampo = -1
            'Campo 23
            Campo(22).CampoEncontrado = False
            Campo(22).NomeCampo = "TotUndRef"
            Campo(22).TipoCampo = "Double"
            Campo(22).TamanhoCampo = -1
            ' UnidadeVal is the last table; passing it is the only way to reach the True result.
            CommBD.CommandText = "SELECT * FROM UnidadeVal"
            ' Loads its schema.
            AdptBD.FillSchema(Dset, SchemaType.Source)
            If Dset.Tables.Count <> 0 Then
                If Dset.Tables(0).Columns.Count <> 0 Then
                    For Indx1 = 0 To Dset.Tables(0).Columns.Count - 1
                        tColumn = Dset.Tables(0).Columns(Indx1)
                        For Indx2 = 0 To Campo.Length - 1
                            If tColumn.ColumnName.ToUpper() = Campo(Indx2).NomeCampo.ToUpper() Then
                                If tColumn.DataType.Name = Campo(Indx2).TipoCampo Then
                                    ' The String entries need 1, 20, 20, 20, 10 and 20; all others
                                    ' pass the length test through -1.
                                    If tColumn.MaxLength >= Campo(Indx2).TamanhoCampo Then
                                        Campo(Indx2).CampoEncontrado = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        tColumn = Nothing
                    Next
                    'Verificar se existe algum campo nao encontrado 
                    LastFail = True
                    ' Requires all 23 flags.
                    For Indx1 = 0 To Campo.Length - 1
                        If Campo(Indx1).CampoEncontrado = False Then
                            LastFail = False
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Removes the schema even on this last table; the Finally then clears the now-empty
            ' Dset.
            Dset.Tables.RemoveAt(0)
            ' A failure here still returns False, even though every earlier table passed.
            If LastFail = False Then Return False
        Catch ex As Exception
            ' Reached for any exception inside the Try: an unknown provider, a bad connection
            ' string, a failed connection, a missing table, or RemoveAt on an empty table
            ' collection. Assigning the function name and leaving makes the result False after the
            ' Finally runs.
            TestarEstruturaBD = False
            Exit Function
        Finally
            ' Runs on every exit from the Try, including each Return False. Clear empties whatever
            ' tables remain, normally none, because each section removed its own.
            Dset.Clear()
            ' Releases the shared DataSet; it is not used again in this method.
            Dset.Dispose()
        End Try
        ' Reached only when the Try completes normally, since every failure path has already
        ' returned. The collection is forced after all the schema tables have been discarded.
        GC.Collect()
        ' The wait's return value is ignored. Only NotImplementedException is absorbed; any other
        ' exception from these calls propagates out of the function, because this line sits
        ' outside the main Try.
        Try : GC.WaitForFullGCComplete() : Catch ex As NotImplementedException : End Try ' Mono: not implemented
        ' Set only after all 42 tables have passed and the cleanup above has run.
        TestarEstruturaBD = True
    End Function

End Class
