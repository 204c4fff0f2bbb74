' Creates or updates database tables so that they match a list of field definitions, producing
' different SQL for the two backends "JET" and "SQL". VerificarTabela is the engine: if the table
' is missing it builds one CREATE TABLE statement, otherwise it reads the existing column schema
' and runs ALTER TABLE statements for each field that is absent or does not conform. When key
' fields change it rebuilds the primary key last. The VerificarTabela* helpers each describe one
' table as a list of Campos and hand it to VerificarTabela. All statements run through the shared
' Command, and errors come back as a Resultado rather than as exceptions.
Partial Public Class DB

#Region "Tabelas"

    ''' <summary>
    ''' Returns a Resultado whose OK/Erro report the outcome. TipoBD selects the dialect: "JET" caps
    ''' nvarchar at 255 and uses ntext, AUTOINCREMENT and OLEObject, while "SQL" uses nvarchar(max),
    ''' IDENTITY(1,1) and varbinary(max). A field whose TipoCampo matches no branch produces no
    ''' column definition.
    ''' </summary>
    Private Function VerificarTabela(ByVal TipoBD As String, ByVal Tabela As String, ByVal Campos As List(Of Campos)) As Resultado

        Dim R As New Resultado

        Try

            ' Tabelas is expected to hold one row per existing table with a TABLE_NAME column, and
            ' an exact name match decides between creating and altering.
            If Not Tabelas.Rows.Cast(Of DataRow).Any(Function(X) X("TABLE_NAME") = Tabela) Then
                ' Chaves collects the table-level primary key constraint, and ListaCampos collects
                ' the comma-separated column definitions.
                Dim Chaves As String = String.Empty
                Dim ListaCampos As String = String.Empty

                'Preparar Campos
                For Each C In Campos

                    ' A Tamanho of -1 means unlimited length, so it is routed to the next branch.
                    ' For example, Tamanho 300 on JET is written as nvarchar(300→255), giving
                    ' "nvarchar(255)", while on SQL it stays nvarchar(300).
                    If C.TipoCampo = "nvarchar" And C.Tamanho <> -1 Then

                        ' The If(ListaCampos = "", "", ", ") prefix puts a comma before every
                        ' definition except the first, and it is repeated in every branch below.
                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & C.TipoCampo & "(" & If(TipoBD = "JET" And C.Tamanho > 255, 255, C.Tamanho) & ")" & If(C.IsNull, "", " NOT NULL") & If(C.Unico, " UNIQUE", "")

                    ElseIf C.TipoCampo = "nvarchar" And C.Tamanho = -1 Then

                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & If(TipoBD = "JET", "ntext", "nvarchar(max)") & If(C.IsNull, "", " NOT NULL")

                    ElseIf C.TipoCampo = "smallint" Then

                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull, "", " NOT NULL")

                    ElseIf C.TipoCampo = "int" And Not C.AutoIncrement Then

                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull, "", " NOT NULL")

                    ElseIf C.TipoCampo = "int" And C.AutoIncrement Then

                        If TipoBD = "JET" Then

                            ' An autoincrement key declares PRIMARY KEY inline on the column,
                            ' which is why such fields are excluded from the composite key built
                            ' below.
                            ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " AUTOINCREMENT" & If(C.ChavePrimaria, " PRIMARY KEY", "")

                        ElseIf TipoBD = "SQL" Then

                            ' The constraint is named PK plus the table name, such as PKAnalises,
                            ' and the same name is reused when the key is rebuilt later.
                            ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " Int IDENTITY(1,1)" & If(C.ChavePrimaria, " CONSTRAINT PK" & Tabela & " PRIMARY KEY", "")

                        End If

                    ElseIf C.TipoCampo = "float" Then

                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull, "", " NOT NULL")

                    ElseIf C.TipoCampo = "bit" Then

                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull, "", " NOT NULL")

                    ElseIf C.TipoCampo = "datetime" Then

                        ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull, "", " NOT NULL")

                    ElseIf C.TipoCampo = "varbinary" Then

                        If TipoBD = "JET" Then

                            ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " OLEObject" & If(C.IsNull, "", " NOT NULL")

                        ElseIf TipoBD = "SQL" Then

                            ListaCampos = ListaCampos & If(ListaCampos = "", "", ", ") & C.NomeCampo & " varbinary(max)" & If(C.IsNull, "", " NOT NULL")

                        End If

                    End If

                Next

                ' Only non-autoincrement key fields are gathered into one composite constraint.
                ' For Acessos this gives "CONSTRAINT PKAcessos PRIMARY KEY (CodUser__, CodRotAcs".
                For Each C In From X In Campos Where X.ChavePrimaria And Not X.AutoIncrement
                    Chaves = Chaves & If(Chaves = "", "CONSTRAINT PK" & Tabela & " PRIMARY KEY (", ", ") & C.NomeCampo
                Next

                ' Closes the parenthesis only when at least one key field was found, so a table
                ' with no such fields gets no constraint.
                Chaves = Chaves & If(Chaves = "", "", ")")

                'Criar Tabela
                Command.CommandText = "CREATE TABLE " & Tabela & " (" & ListaCampos &
                    If(Chaves <> "", ", ", "") & Chaves & ")"

                ' For Acessos on SQL the statement run is: CREATE TABLE Acessos (CodUser__
                ' nvarchar(15) NOT NULL, CodRotAcs nvarchar(7) NOT NULL, CONSTRAINT PKAcessos
                ' PRIMARY KEY (CodUser__, CodRotAcs)).
                Command.ExecuteNonQuery()

            Else
                ' Alterar and CampoNovo are reset for each field. RecriarChave and NovaChave
                ' accumulate across the whole table.
                Dim Alterar As Boolean = False
                Dim RecriarChave As Boolean = False
                Dim CampoNovo As Boolean = False
                Dim NovaChave As String = String.Empty

                'Só para recuperar a data table com informação
                Command.CommandText = "SELECT * FROM " & Tabela

                Using DTemp As New DataSet

                    ' FillSchema loads only column metadata (DataType, MaxLength, AllowDBNull,
                    ' AutoIncrement and the PrimaryKey columns) into DTemp, without rows. These
                    ' are the properties the checks below compare against.
                    DT.FillSchema(DTemp, SchemaType.Source)

                    If DTemp.Tables.Count Then

                        'Analisar a Informação apresentada para tomar uma decisão (para cada campo!)
                        For Each C In Campos

                            ' Despite its name, CampoNovo becomes True when the column already
                            ' exists, and it stays False when the column must be added.
                            CampoNovo = False
                            Alterar = False

                            ' Column names are compared exactly, so a field whose name differs
                            ' only in case from the existing column counts as absent.
                            Dim CampoAct = DTemp.Tables(0).Columns.Cast(Of DataColumn).FirstOrDefault(Function(X) X.ColumnName = C.NomeCampo)

                            If CampoAct IsNot Nothing Then

                                ' Only the first condition that matches in the ElseIf chain below
                                ' is evaluated. When nvarchar has Tamanho -1, for example, the
                                ' nullability branch further down is never reached.
                                CampoNovo = True

                                'Verificar Incomformidades

                                If C.TipoCampo = "nvarchar" AndAlso CampoAct.DataType.Name <> "String" Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "nvarchar" AndAlso CampoAct.DataType.Name = "String" AndAlso C.Tamanho <> -1 AndAlso CampoAct.MaxLength < C.Tamanho Then

                                    ' A column is widened only when it is shorter than requested.
                                    ' An existing column longer than Tamanho is left alone.
                                    Alterar = True

                                ElseIf C.TipoCampo = "nvarchar" AndAlso CampoAct.DataType.Name = "String" AndAlso C.Tamanho = -1 Then

                                    ' These are the MaxLength values taken as meaning unlimited:
                                    ' 65535 for JET's ntext and 2147483647 for SQL's
                                    ' nvarchar(max). Any smaller value triggers an alter.
                                    If TipoBD = "JET" AndAlso CampoAct.MaxLength < 65535 Then

                                        Alterar = True

                                    ElseIf TipoBD = "SQL" AndAlso CampoAct.MaxLength < 2147483647 Then

                                        Alterar = True

                                    End If

                                ElseIf C.TipoCampo = "nvarchar" AndAlso CampoAct.DataType.Name = "String" AndAlso CampoAct.AllowDBNull AndAlso Not C.IsNull Then

                                    ' The check goes one way only. A column that is NOT NULL but
                                    ' defined with IsNull True is not relaxed.
                                    Alterar = True

                                ElseIf C.TipoCampo = "smallint" AndAlso CampoAct.DataType.Name <> "Int16" Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "smallint" AndAlso CampoAct.DataType.Name = "Int16" AndAlso CampoAct.AllowDBNull AndAlso Not C.IsNull Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "int" AndAlso CampoAct.DataType.Name <> "Int32" Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "int" AndAlso CampoAct.DataType.Name = "Int32" AndAlso CampoAct.AllowDBNull AndAlso Not C.IsNull Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "int" AndAlso C.AutoIncrement AndAlso Not CampoAct.AutoIncrement Then

                                    ' An int field that should autoincrement but does not is
                                    ' flagged. The alter branch handles this by dropping and
                                    ' re-adding the column.
                                    Alterar = True

                                ElseIf C.TipoCampo = "float" AndAlso CampoAct.DataType.Name <> "Double" Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "bit" AndAlso CampoAct.DataType.Name <> "Boolean" Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "datetime" AndAlso CampoAct.DataType.Name <> "DateTime" Then

                                    Alterar = True

                                ElseIf C.TipoCampo = "varbinary" AndAlso CampoAct.DataType.Name <> "Byte[]" Then

                                    Alterar = True

                                End If

                            End If


                            ' The column is missing, so it is added. If it is a key field, the
                            ' existing indexes are dropped first so that the key can be rebuilt
                            ' over the new column set.
                            If CampoNovo = False Then

                                'Novo Campo
                                'Verificar que é uma chave...
                                If C.ChavePrimaria Then
                                    R = ApagarIndices(TipoBD, Tabela, Nothing)
                                    ' Any failure from ApagarIndices ends the method with that
                                    ' result. Statements already executed for earlier fields
                                    ' remain applied.
                                    If Not R.OK Then Return R
                                    RecriarChave = True
                                End If

                                'Preparar SQL
                                If C.TipoCampo = "nvarchar" And C.Tamanho <> -1 Then

                                    ' Mirrors the column definitions used in CREATE TABLE,
                                    ' including the 255 cap on JET and the inline UNIQUE.
                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & C.TipoCampo & "(" & If(TipoBD = "JET" And C.Tamanho > 255, 255, C.Tamanho) & ")" & If(C.IsNull = False, " NOT NULL", "") & If(C.Unico, " UNIQUE", "")

                                ElseIf C.TipoCampo = "nvarchar" And C.Tamanho = -1 Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & If(TipoBD = "JET", "ntext", "nvarchar(max)") & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "smallint" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "int" AndAlso C.AutoIncrement Then

                                    If TipoBD = "JET" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " AUTOINCREMENT" & If(C.ChavePrimaria, " PRIMARY KEY", "")

                                    ElseIf TipoBD = "SQL" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " Int IDENTITY(1,1)" & If(C.ChavePrimaria, " CONSTRAINT PK" & Tabela & " PRIMARY KEY", "")

                                    End If

                                ElseIf C.TipoCampo = "int" AndAlso Not C.AutoIncrement Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "float" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "bit" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "datetime" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "varbinary" Then

                                    If TipoBD = "JET" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " OLEObject" & If(C.IsNull = False, " NOT NULL", "")

                                    ElseIf TipoBD = "SQL" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " varbinary(max)" & If(C.IsNull = False, " NOT NULL", "")

                                    End If

                                End If

                                ' Each added or altered field is executed as its own statement, so
                                ' fields are applied one at a time in list order.
                                Command.ExecuteNonQuery()

                            ElseIf Alterar Then

                                'Alterar Campo
                                'Verificar que é uma chave...
                                If C.ChavePrimaria Or C.Unico Then
                                    ' Indexes are dropped before changing the column. A unique
                                    ' field passes itself to ApagarIndices, and a pure key field
                                    ' passes Nothing.
                                    R = ApagarIndices(TipoBD, Tabela, If(C.Unico, C, Nothing))
                                    If Not R.OK Then Return R
                                    ' Only key fields force the primary key to be rebuilt; a
                                    ' unique constraint is re-added inline here instead.
                                    RecriarChave = RecriarChave Or C.ChavePrimaria
                                End If

                                'Preparar SQL
                                If C.TipoCampo = "nvarchar" And C.Tamanho <> -1 Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & C.TipoCampo & "(" & If(TipoBD = "JET" And C.Tamanho > 255, 255, C.Tamanho) & ")" & If(C.IsNull = False, " NOT NULL", "") & If(C.Unico And TipoBD <> "SQL", " UNIQUE", "")

                                    ' On SQL, ALTER COLUMN cannot carry UNIQUE, so the column
                                    ' change runs now and the command is replaced with a separate
                                    ' ADD UNIQUE, which the ExecuteNonQuery after the branches
                                    ' then runs.
                                    If C.Unico And TipoBD = "SQL" Then
                                        Command.ExecuteNonQuery()
                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD UNIQUE (" & C.NomeCampo & ")"
                                    End If

                                ElseIf C.TipoCampo = "nvarchar" And C.Tamanho = -1 Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & If(TipoBD = "JET", "ntext", "nvarchar(max)") & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "smallint" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "int" And C.AutoIncrement Then

                                    ' An existing column cannot be turned into an autoincrement
                                    ' one in place, so it is dropped and added again. The values
                                    ' held in that column are lost and new sequential values are
                                    ' generated.
                                    Command.CommandText = "ALTER TABLE " & Tabela & " DROP COLUMN " & C.NomeCampo
                                    Command.ExecuteNonQuery()

                                    If TipoBD = "JET" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " AUTOINCREMENT" & If(C.ChavePrimaria, " PRIMARY KEY", "")

                                    ElseIf TipoBD = "SQL" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ADD " & C.NomeCampo & " Int IDENTITY(1,1)" & If(C.ChavePrimaria, " CONSTRAINT PK" & Tabela & " PRIMARY KEY", "")

                                    End If

                                ElseIf C.TipoCampo = "int" And Not C.AutoIncrement Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "float" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "bit" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "datetime" Then

                                    Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " " & C.TipoCampo & If(C.IsNull = False, " NOT NULL", "")

                                ElseIf C.TipoCampo = "varbinary" Then

                                    If TipoBD = "JET" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " OLEObject" & If(C.IsNull = False, " NOT NULL", "")

                                    ElseIf TipoBD = "SQL" Then

                                        Command.CommandText = "ALTER TABLE " & Tabela & " ALTER COLUMN " & C.NomeCampo & " varbinary(max)" & If(C.IsNull = False, " NOT NULL", "")

                                    End If

                                End If

                                ' Runs the statement prepared by whichever branch above matched.
                                Command.ExecuteNonQuery()

                            End If

                        Next

                        'Ajuste de chave 
                        'Chaves no ficheiro
                        For Each C In From X In Campos Where X.ChavePrimaria And Not X.AutoIncrement
                            If DTemp.Tables(0).PrimaryKey.Cast(Of DataColumn).FirstOrDefault(Function(X1) X1.ColumnName = C.NomeCampo) Is Nothing Then RecriarChave = True
                        Next

                        ' The key is rebuilt only after every column change, so all the key
                        ' columns already exist with their final types.
                        If RecriarChave Then


                            R = ApagarIndices(TipoBD, Tabela, Nothing)
                            If Not R.OK Then Return R

                            ' Unlike the creation path, this list includes autoincrement key
                            ' fields too. Analises would give "ALTER TABLE Analises ADD CONSTRAINT
                            ' PKAnalises PRIMARY KEY (UltAnlInd)".
                            For Each C In From X In Campos Where X.ChavePrimaria
                                NovaChave = NovaChave & If(NovaChave = "", "", ", ") & C.NomeCampo
                            Next

                            Command.CommandText = "ALTER TABLE " & Tabela & " ADD CONSTRAINT PK" & Tabela & " PRIMARY KEY (" & NovaChave & ")"

                            Command.ExecuteNonQuery()

                        End If

                    End If

                    ' Clears any contents before the Using block disposes the DataSet.
                    DTemp.Clear()

                End Using

            End If

        Catch ex As Exception

            ' Every exception from SQL or schema reading is turned into a failed Resultado, with
            ' the message followed by a blank line and the table name.
            Return New Resultado With {.OK = False, .Erro = ex.Message & Environment.NewLine & Environment.NewLine & Tabela}

        End Try

        ' R is either the Resultado created at the start or the last successful ApagarIndices
        ' result.
        Return R

    End Function

#Region "Sistema"

    ''' <summary>
    ''' Both fields are NOT NULL and non-autoincrement keys, so together they form the composite
    ''' primary key PKAcessos.
    ''' </summary>
    Private Function VerificarTabelaAcessos(ByVal TipoBD As String) As Resultado

        Dim c As New List(Of Campos)

        c.Add(New Campos With {.NomeCampo = "CodUser__", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        c.Add(New Campos With {.NomeCampo = "CodRotAcs", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = True})

        Return VerificarTabela(TipoBD, "Acessos", c)

    End Function

    ''' <summary>
    ''' CodRotAcs is declared 255 long here, which stays within JET's cap, so both dialects get
    ''' nvarchar(255).
    ''' </summary>
    Private Function VerificarTabelaAcessosArz(ByVal TipoBD As String) As Resultado

        Dim c As New List(Of Campos)

        c.Add(New Campos With {.NomeCampo = "CodUser__", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        c.Add(New Campos With {.NomeCampo = "CodRotAcs", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = True})
        c.Add(New Campos With {.NomeCampo = "CodRotArz", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "AcessosArz", c)

    End Function

    ''' <summary>
    ''' The composite key is CodUser__ plus CodTipClb. DscTipClb is a nullable non-key column of
    ''' length 5.
    ''' </summary>
    Private Function VerificarTabelaAcessosTiposOT(ByVal TipoBD As String) As Resultado

        Dim c As New List(Of Campos)

        c.Add(New Campos With {.NomeCampo = "CodUser__", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        c.Add(New Campos With {.NomeCampo = "CodTipClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = True})
        c.Add(New Campos With {.NomeCampo = "DscTipClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "AcessosTiposOT", c)

    End Function

#End Region

#Region "Analises"

    ''' <summary>
    ''' UltAnlInd is a plain int key without AutoIncrement, so it goes into the table-level
    ''' PKAnalises constraint rather than an inline one.
    ''' </summary>
    Private Function VerificarTabelaAnalises(ByVal TipoBD As String) As Resultado

        Dim c As New List(Of Campos)

        ' Tamanho is 0 for non-text types, and VerificarTabela reads it only for nvarchar.
        c.Add(New Campos With {.NomeCampo = "UltAnlInd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        c.Add(New Campos With {.NomeCampo = "CodTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodAnlInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DscAnlInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "AnoAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DesAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "UndAnlInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgPctInd", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "PrdAnlInd", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DatAnlInd", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FrmAnlInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "VlrAnlInd", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "LngAnlInd", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Analises", c)

    End Function

    ''' <summary>
    ''' No field is a key, so the created table has no primary key constraint. On an existing table
    ''' no key rebuild is triggered by these fields.
    ''' </summary>
    Private Function VerificarTabelaAnalisesCri(ByVal TipoBD As String) As Resultado

        Dim c As New List(Of Campos)

        c.Add(New Campos With {.NomeCampo = "UltAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "UltCriInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CriAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "OprAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' VlrAnlInd is text here but smallint in Analises. Each table is checked independently, so
        ' the two definitions do not interact.
        c.Add(New Campos With {.NomeCampo = "VlrAnlInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "OprLogInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "AnalisesCri", c)

    End Function

#End Region

#End Region

End Class
