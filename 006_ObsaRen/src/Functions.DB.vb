' Runs SQL text against the configured database engine and derives the next free numeric or
' formatted code for many tables. BDSelect is the single entry point. It picks the ADO.NET
' provider from Properties.MotorBD, fills a DataSet, and on failure reports the error in a dialog
' instead of throwing. The code calculators build SELECT text, pass it to BDSelect and read the
' first table, so an empty or failed query reaches them as a DataSet with no table or no rows. Two
' strategies recur: MAX(column) plus one, and a TOP 1 read that falls back to scanning every value
' upward for the first unused number.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Public Class Functions

#Region "Variables"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Returns a DataSet for Command and never throws from the query itself. If the query fails,
    ''' the caller gets the DataSet with whatever Fill had produced, usually no table at all.
    ''' </summary>
    Public Function BDSelect(ByVal Command As String) As DataSet
        Dim Provider As String = String.Empty
        Dim Conn As IDbConnection = Nothing
        Dim Cmd As IDbCommand
        Dim DA As IDbDataAdapter = Nothing
        Dim DS As New DataSet
        Dim Prp As New Properties() With {.Produto = Produto}
        ' Matches a whole single-quoted SQL literal, with doubled quotes treated as part of it, so
        ' 'O''Brien' is one match and not two.
        Dim RegEx As New Regex("('([^']|'')*')")

        ' Any MotorBD other than JET or SQL leaves Provider unset before GetFactory is called.
        If Prp.MotorBD = "JET" Then
            Provider = "System.Data.OleDb"
        ElseIf Prp.MotorBD = "SQL" Then
            Provider = "System.Data.SqlClient"
        End If

        Dim DbFactory As DbProviderFactory = DbProviderFactories.GetFactory(Provider)

        Conn = DbFactory.CreateConnection()
        Conn.ConnectionString = Prp.Conexão

        Cmd = DbFactory.CreateCommand()
        Cmd.CommandType = CommandType.Text

        ' Jet text is sent as written. For SQL Server every string literal gets an N prefix so it
        ' is read as Unicode, e.g. WHERE Nome = 'Ação' becomes WHERE Nome = N'Ação'.
        If Prp.MotorBD = "JET" Then
            Cmd.CommandText = Command
        ElseIf Prp.MotorBD = "SQL" Then
            Cmd.CommandText = RegEx.Replace(Command, Function(M) "N" & M.Groups(0).Value)
        End If

        Cmd.Connection = Conn
        ' CommandTimeout is in seconds.
        Cmd.CommandTimeout = 60

        DA = DbFactory.CreateDataAdapter()
        DA.SelectCommand = Cmd

        Try
            ' The connection is never opened here because DataAdapter.Fill opens a closed
            ' connection and closes it again when done.
            DA.Fill(DS)

        Catch ex As Exception
            ' On failure the GUIDRegisto setting is cleared before the message is shown. Code that
            ' reads it after a failed select will see it empty.
            Prp.GUIDRegisto = ""

            Dim ErroWin As New Erro With {.Produto = Produto}
            ErroWin.CodErro.Text = ex.Message
            ErroWin.ShowDialog()
            ' The error is shown modally and not rethrown. Callers must test Tables.Count before
            ' indexing Tables(0).
            Return DS
        End Try

        Return DS
    End Function

    ''' <summary>
    ''' Returns MAX(Campo) + 1 for Tabela. Both names are pasted into the SQL, so only fixed column
    ''' and table names may be passed.
    ''' </summary>
    Private Function CalcularCodigo(ByVal Campo As String, ByVal Tabela As String) As Integer
        Dim Codigo As Integer = Nothing
        Using DS As DataSet = BDSelect("SELECT MAX(" & Campo & ") AS Total " &
                                       "FROM " & Tabela)
            ' On an Integer, Nothing means 0, so these tests read "at least one table" and "at
            ' least one row".
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    ' MAX over an empty table returns one row holding NULL, which leaves Codigo at
                    ' 0. A value that will not convert to Integer is swallowed the same way.
                    Codigo = If(DS.Tables(0).Rows(0).IsNull("Total"), Nothing,
                                CType(DS.Tables(0).Rows(0).Item("Total"), Integer))
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using
        ' A MAX of 41 gives 42. An empty table, a failed query or an unconvertible value gives 1.
        Return Codigo + 1
    End Function

    Public Function CalcularCódigoAnalise() As Integer
        Return CalcularCodigo("UltAnlInd", "Analises")
    End Function

    ''' <summary>
    ''' Next UltAnlEng. The highest value is read first. Only when that value is not numeric, or
    ''' reading it throws, does the scan below look for the first unused number.
    ''' </summary>
    Public Function CalcularCódigoAnáliseEnergética() As Integer
        Dim CodAnlEng As Integer = Nothing
        Dim Comando As String = String.Empty
        Dim Totalizou As Boolean = Nothing

        Comando = "SELECT TOP 1 UltAnlEng " &
                  "FROM GestEnergia " &
                  "ORDER BY UltAnlEng DESC"
        DS = BDSelect(Comando)
        If DS.Tables.Count <> Nothing Then
            If DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    ' Rows(Nothing) is Rows(0), the single TOP 1 row.
                    If Not DS.Tables(0).Rows(Nothing).IsNull("UltAnlEng") AndAlso
                            IsNumeric(DS.Tables(0).Rows(Nothing).Item("UltAnlEng")) Then
                        CodAnlEng = DS.Tables(0).Rows(Nothing).Item("UltAnlEng") + 1
                        Totalizou = True
                    End If
                Catch ex As Exception
                    Totalizou = Nothing
                End Try
            Else
                ' No rows means the table is empty, so numbering starts at 1.
                CodAnlEng = 1
                Totalizou = True
            End If
        Else
            ' No table means BDSelect failed, and -1 is returned without a fallback scan.
            CodAnlEng = -1
            Totalizou = True
        End If
        DS.Clear()

        ' Totalizou is False here only when a top row existed but did not give a number.
        If Not Totalizou Then
            Comando = "SELECT UltAnlEng " &
                      "FROM GestEnergia " &
                      "ORDER BY UltAnlEng"
            DS = BDSelect(Comando)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                ' The search starts at row count + 1. With values 1, 2, 4 it starts at 4, finds 4
                ' taken and settles on 5. If the second query returns no rows, the result stays 0.
                CodAnlEng = DS.Tables(0).Rows.Count + 1
                Do
                    Totalizou = True
                    Try
                        ' DataTable.Select runs the filter in memory on the loaded rows. An
                        ' exception in the filter stops the search with the current candidate.
                        If DS.Tables(0).Select("UltAnlEng = " & CodAnlEng).Length <> Nothing Then
                            CodAnlEng += 1
                            Totalizou = Nothing
                        End If
                    Catch ex As Exception
                        Exit Do
                    End Try
                Loop Until Totalizou
            End If
            DS.Clear()
        End If
        Return CodAnlEng
    End Function

    ''' <summary>
    ''' Returns only the zero-padded sequence part of an article code for the class/family/subfamily
    ''' of Reg. The caller builds the full code. Returns an empty result when any of the three keys
    ''' is empty.
    ''' </summary>
    Public Function CalcularCódigoArtigo(ByVal Reg As MestreArtigos) As String
        Dim numero As Integer = -1
        Dim Comando As String = String.Empty
        Dim Totalizou As Boolean = Nothing
        Dim Params As New MateriaisParam
        Dim Prp As New Properties() With {.Produto = Produto}

        ' Or evaluates every operand, so all three properties are read even when the first is
        ' empty.
        If Reg.CodClasse = "" Or
                Reg.CodFamilia = "" Or
                Reg.CodSubFamilia = "" Then
            Return ""
        End If

        Params = Prp.MateriaisParam

        ' The ORDER BY clause is built first and appended below. Casting to integer makes "10"
        ' rank above "9", which text ordering would not do.
        If Prp.MotorBD = "JET" Then
            Comando = "ORDER BY CINT(NroSeqArt) DESC"
        ElseIf Prp.MotorBD = "SQL" Then
            Comando = "ORDER BY CAST(NroSeqArt AS INTEGER) DESC"
        End If

        ' Comando is reused: first the ORDER BY clause, then the full query, later the candidate
        ' code and a stripped suffix.
        Comando = "SELECT TOP 1 NroSeqArt " &
                  "FROM MestreArtigos " &
                  "WHERE CodClasse = '" & FixString(Reg.CodClasse) & "' " &
                  "AND CodFamLia = '" & FixString(Reg.CodFamilia) & "' " &
                  "AND CodSubFml = '" & FixString(Reg.CodSubFamilia) & "' " & Comando

        Using DS As DataSet = BDSelect(Comando)
            If DS.Tables.Count <> Nothing Then
                If DS.Tables(0).Rows.Count <> Nothing Then
                    Try
                        If Not DS.Tables(0).Rows(Nothing).IsNull("NroSeqArt") AndAlso
                                IsNumeric(DS.Tables(0).Rows(Nothing).Item("NroSeqArt")) Then
                            numero = DS.Tables(0).Rows(Nothing).Item("NroSeqArt") + 1
                            Totalizou = True
                        End If
                    Catch ex As Exception
                        Totalizou = Nothing
                    End Try
                Else
                    numero = 1
                    Totalizou = True
                End If
            End If
            DS.Clear()
        End Using

        ' The candidate from MAX + 1 is also checked as a full code in CodArtMww, because an
        ' existing article may already use that code.
        If Totalizou Then
            With Reg
                ' NroCodArtigo sets the digit count from 1 to 5, and any other value falls back to
                ' 3 digits. With A, B, C, a top sequence of 7 and 3 digits, the candidate is
                ' A.B.C.008.
                If Params.NroCodArtigo = 1 Then
                    Comando = .CodClasse & "." & .CodFamilia & "." & .CodSubFamilia & "." & numero.ToString("0")
                ElseIf Params.NroCodArtigo = 2 Then
                    Comando = .CodClasse & "." & .CodFamilia & "." & .CodSubFamilia & "." & numero.ToString("00")
                ElseIf Params.NroCodArtigo = 3 Then
                    Comando = .CodClasse & "." & .CodFamilia & "." & .CodSubFamilia & "." & numero.ToString("000")
                ElseIf Params.NroCodArtigo = 4 Then
                    Comando = .CodClasse & "." & .CodFamilia & "." & .CodSubFamilia & "." & numero.ToString("0000")
                ElseIf Params.NroCodArtigo = 5 Then
                    Comando = .CodClasse & "." & .CodFamilia & "." & .CodSubFamilia & "." & numero.ToString("00000")
                Else
                    Comando = .CodClasse & "." & .CodFamilia & "." & .CodSubFamilia & "." & numero.ToString("000")
                End If
            End With
            Comando = "SELECT CodArtigo " &
                      "FROM MestreArtigos " &
                      "WHERE CodArtMww = '" & FixString(Comando) & "'"
            Using DS As DataSet = BDSelect(Comando)
                If DS.Tables.Count <> Nothing AndAlso
                        DS.Tables(0).Rows.Count <> Nothing Then
                    ' The code already exists, so control falls through to the full scan.
                    Totalizou = Nothing
                End If
                DS.Clear()
            End Using
        End If
        ' Also reached when the first query had no table (numero still -1) or a non-numeric top
        ' value. If this scan finds no rows either, -1 is formatted, e.g. "-001".
        If Not Totalizou Then
            If Prp.MotorBD = "JET" Then
                Comando = "ORDER BY CINT(NroSeqArt)"
            ElseIf Prp.MotorBD = "SQL" Then
                Comando = "ORDER BY CAST(NroSeqArt AS INTEGER)"
            End If

            Comando = "SELECT CodArtMww, NroSeqArt " &
                      "FROM MestreArtigos " &
                      "WHERE CodClasse = '" & FixString(Reg.CodClasse) & "' " &
                      "AND CodFamLia = '" & FixString(Reg.CodFamilia) & "' " &
                      "AND CodSubFml = '" & FixString(Reg.CodSubFamilia) & "' " & Comando

            Using DS As DataSet = BDSelect(Comando)
                If DS.Tables.Count <> Nothing AndAlso
                        DS.Tables(0).Rows.Count <> Nothing Then
                    ' The scan starts at row count + 1 and only moves upward.
                    numero = DS.Tables(0).Rows.Count + 1
                    Do
                        Dim DR As DataRow
                        Totalizou = True

                        Try
                            ' After each bump the For restarts from the first row. The Do loop
                            ' ends only after a full pass in which no row's NroSeqArt, or numeric
                            ' CodArtMww suffix under the same prefix, equals numero.
                            For Each DR In DS.Tables(0).Rows
                                If Not DR.IsNull("NroSeqArt") AndAlso
                                        IsNumeric(DR.Item("NroSeqArt")) AndAlso
                                        numero = CInt(DR.Item("NroSeqArt")) Then
                                    numero += 1
                                    Totalizou = Nothing
                                    Exit For
                                ElseIf Not DR.IsNull("CodArtMww") AndAlso
                                        DR.Item("CodArtMww") <> "" AndAlso
                                        DR.Item("CodArtMww").ToString.IndexOf(Reg.CodClasse & "." & Reg.CodFamilia & "." & Reg.CodSubFamilia & ".") <> -1 Then
                                    ' Removes the Classe.Familia.SubFamilia. prefix so that only
                                    ' the number remains, e.g. A.B.C.012 gives 012, which compares
                                    ' equal to 12.
                                    Comando = DR.Item("CodArtMww").ToString.Replace(Reg.CodClasse & "." & Reg.CodFamilia & "." & Reg.CodSubFamilia & ".", "")
                                    If IsNumeric(Comando) AndAlso
                                            CInt(Comando) = numero Then
                                        numero += 1
                                        Totalizou = Nothing
                                        Exit For
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Totalizou

                End If
                DS.Clear()
            End Using
        End If
        ' The same digit rule as the candidate code, so the returned text matches the suffix that
        ' was checked.
        If Params.NroCodArtigo = 1 Then
            Return numero.ToString("0")
        ElseIf Params.NroCodArtigo = 2 Then
            Return numero.ToString("00")
        ElseIf Params.NroCodArtigo = 3 Then
            Return numero.ToString("000")
        ElseIf Params.NroCodArtigo = 4 Then
            Return numero.ToString("0000")
        ElseIf Params.NroCodArtigo = 5 Then
            Return numero.ToString("00000")
        Else
            Return numero.ToString("000")
        End If
    End Function

    ''' <summary>
    ''' Returns the current MAX(UltAuxpeca) itself, not the next value. It returns 0 when the table
    ''' is empty, the value is NULL or the query failed.
    ''' </summary>
    Public Function CalcularCódigoAuxPeca() As Integer
        Dim Codigo As Integer = Nothing
        Dim Comando As String = String.Empty

        Comando = "SELECT MAX(UltAuxpeca) AS Total " &
                  "FROM Auxpeca"
        DS = BDSelect(Comando)
        If DS.Tables.Count <> Nothing AndAlso
                DS.Tables(0).Rows.Count <> Nothing Then
            Try
                If Not DS.Tables(0).Rows(Nothing).IsNull("Total") Then
                    Codigo = CType(DS.Tables(0).Rows(0).Item("Total"), Integer)
                End If
            Catch ex As Exception

            End Try
        End If
        DS.Clear()
        Return Codigo
    End Function

    Public Function CalcularCódigoCentroCustoCaracteristica() As Integer
        Return CalcularCodigo("UltCarCen", "FTCencusto")
    End Function

    Public Function CalcularCódigoContacto() As Integer
        Return CalcularCodigo("UltCodCon", "Contactos")
    End Function

    Public Function CalcularCódigoContrato() As Integer
        Return CalcularCodigo("UltCodCon", "Contratos")
    End Function

    ''' <summary>
    ''' Next six-digit CodGastos as text, e.g. a top value of 000041 gives "000042".
    ''' </summary>
    Public Function CalcularCódigoDocCusto() As String
        Dim NumDocCusto As Integer = Nothing
        Dim Comando As String = String.Empty
        Dim Totalizou As Boolean = Nothing

        ' CodGastos is compared as text. With codes zero-padded to six digits, text order equals
        ' numeric order.
        Comando = "SELECT TOP 1 CodGastos " &
                  "FROM Gastos " &
                  "ORDER BY CodGastos DESC"
        DS = BDSelect(Comando)
        If DS.Tables.Count <> Nothing Then
            If DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    If Not DS.Tables(0).Rows(Nothing).IsNull("CodGastos") AndAlso _
                            IsNumeric(DS.Tables(0).Rows(Nothing).Item("CodGastos")) Then
                        NumDocCusto = CInt(DS.Tables(0).Rows(Nothing).Item("CodGastos")) + 1
                        Totalizou = True
                    End If
                Catch ex As Exception

                End Try
            Else
                NumDocCusto = 1
                Totalizou = True
            End If
        End If
        DS.Clear()

        If Not Totalizou Then
            Comando = "SELECT CodGastos " &
                      "FROM Gastos " &
                      "ORDER BY CodGastos"
            DS = BDSelect(Comando)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                NumDocCusto = DS.Tables(0).Rows.Count + 1
                Do
                    Totalizou = True
                    Try
                        ' The probe compares against the padded text, so 4 is looked up as
                        ' '000004'.
                        If DS.Tables(0).Select("CodGastos = '" & FixString(NumDocCusto.ToString("000000")) & "'").Length <> Nothing Then
                            NumDocCusto += 1
                            Totalizou = Nothing
                        End If
                    Catch ex As Exception
                        Exit Do
                    End Try
                Loop Until Totalizou
            End If
            DS.Clear()
        End If
        ' 0 means no number was found, whether from a failed query or an empty fallback, and the
        ' method then returns an empty code.
        If NumDocCusto <> Nothing Then
            Return NumDocCusto.ToString("000000")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the current MAX(UltRqcEnc) without adding one. It returns 0 when nothing is found.
    ''' </summary>
    Public Function CalcularCódigoEncomenda() As Integer
        Dim Codigo As Integer = Nothing

        Using DS As DataSet = BDSelect("SELECT MAX(UltRqcEnc) AS Total " &
                                       "FROM ReqEnc")
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    Codigo = If(DS.Tables(0).Rows(0).IsNull("Total"), Nothing,
                                CType(DS.Tables(0).Rows(0).Item("Total"), Integer))
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using
        Return Codigo
    End Function

    Public Function CalcularCódigoEntidade() As Integer
        Return CalcularCodigo("UltCodEnt", "Forneced")
    End Function

    Public Function CalcularCódigoEntrada() As Integer
        Return CalcularCodigo("UltEntrda", "Entradas")
    End Function

    ''' <summary>
    ''' Next UltDiaFer, using the same TOP 1 read with upward-scan fallback as the energy analysis
    ''' code. This one starts at -1, so an empty fallback result returns -1 rather than 0.
    ''' </summary>
    Public Function CalcularCódigoFeriados() As Integer
        Dim NumFeriado As Integer = -1
        Dim Comando As String = String.Empty
        Dim Totalizou As Boolean = Nothing

        Comando = "SELECT TOP 1 UltDiaFer " &
                  "FROM Feriados " &
                  "ORDER BY UltDiaFer DESC"
        DS = BDSelect(Comando)
        If DS.Tables.Count <> Nothing Then
            If DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    If Not DS.Tables(0).Rows(Nothing).IsNull("UltDiaFer") AndAlso
                            IsNumeric(DS.Tables(0).Rows(Nothing).Item("UltDiaFer")) Then
                        NumFeriado = DS.Tables(0).Rows(Nothing).Item("UltDiaFer") + 1
                        Totalizou = True
                    End If
                Catch ex As Exception
                    Totalizou = Nothing
                End Try
            Else
                NumFeriado = 1
                Totalizou = True
            End If
        Else
            NumFeriado = -1
            Totalizou = True
        End If
        DS.Clear()

        If Not Totalizou Then
            Comando = "SELECT UltDiaFer " &
                      "FROM Feriados " &
                      "ORDER BY UltDiaFer"
            DS = BDSelect(Comando)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                NumFeriado = DS.Tables(0).Rows.Count + 1
                Do
                    Totalizou = True
                    Try
                        If DS.Tables(0).Select("UltDiaFer = " & NumFeriado).Length <> Nothing Then
                            NumFeriado += 1
                            Totalizou = Nothing
                        End If
                    Catch ex As Exception
                        Exit Do
                    End Try
                Loop Until Totalizou
            End If
            DS.Clear()
        End If
        Return NumFeriado
    End Function

    Public Function CalcularCódigoFerramentaBiblioteca() As Integer
        Return CalcularCodigo("UltAptPrv", "FerrBiblio")
    End Function

    Public Function CalcularCódigoFerramentaFicha() As Integer
        Return CalcularCodigo("UltAptPrv", "FerrFicha")
    End Function

    Public Function CalcularCódigoFerramentaOT() As Integer
        Return CalcularCodigo("UltAptPrv", "FerrOT")
    End Function

    Public Function CalcularCódigoFMP() As Integer
        Return CalcularCodigo("UltAptFic", "Fichas")
    End Function

    Public Function CalcularCódigoGuiaTransporte() As Integer
        Return CalcularCodigo("UltGuiTrm", "GuiasTransporte")
    End Function

    Public Function CalcularCódigoGuiaTransporteItem() As Integer
        Return CalcularCodigo("UltGuiItm", "GuiasTransporteItems")
    End Function

    Public Function CalcularCódigoIndisponibilidade() As Integer
        Return CalcularCodigo("UltAptInd", "Indisponibilidades")
    End Function

    Public Function CalcularCódigoInventario() As Integer
        Return CalcularCodigo("UltInvTar", "Inventario")
    End Function

    Public Function CalcularCódigoLeitura() As Integer
        Return CalcularCodigo("UltPonto_", "Leituras")
    End Function

    ''' <summary>
    ''' Returns the current MAX(UltAptDoc) of the given table without adding one. Tabela goes into
    ''' the SQL unchanged.
    ''' </summary>
    Public Function CalcularCódigoLinksDocumentos(Tabela As String) As Integer
        Dim Codigo As Integer = Nothing

        Using DS As DataSet = BDSelect("SELECT MAX(UltAptDoc) AS Total " &
                                       "FROM " & Tabela)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    Codigo = If(DS.Tables(0).Rows(0).IsNull("Total"), Nothing,
                                CType(DS.Tables(0).Rows(0).Item("Total"), Integer))
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using

        Return Codigo
    End Function

    ''' <summary>
    ''' Returns the current MAX(UltAptLog) of the given audit table without adding one. It returns 0
    ''' when the table is empty or the query fails.
    ''' </summary>
    Private Function CalcularCódigoLogAudit(ByVal Tabela As String) As Integer
        Dim Codigo As Integer = Nothing

        Using DS As DataSet = BDSelect("SELECT MAX(UltAptLog) AS Total " &
                                       "FROM " & Tabela)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    Codigo = If(DS.Tables(0).Rows(0).IsNull("Total"), Nothing,
                                CType(DS.Tables(0).Rows(0).Item("Total"), Integer))
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using

        Return Codigo
    End Function

    ''' <summary>
    ''' Next LogVersao for one entity. Tabela selects the audit table and key column, and
    ''' CodEntidade filters the rows. The result is the highest version + 1, so the first version is
    ''' 1.
    ''' </summary>
    Private Function CalcularCodigoLogAuditVer(ByVal Tabela As String, ByVal CodEntidade As String) As Integer
        Dim Codigo As Integer = Nothing

        Dim Comando As String = String.Empty
        Dim NumEntidade As Long

        If Tabela = "Biblioteca" Then
            ' Numeric keys are parsed with the invariant culture and written back as plain digits,
            ' so no quotes or separators reach the SQL.
            If Long.TryParse(CodEntidade, NumberStyles.Integer, CultureInfo.InvariantCulture, NumEntidade) Then
                Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditBiblioteca WHERE UltPlnMan = " & NumEntidade.ToString(CultureInfo.InvariantCulture)
            End If
        ElseIf Tabela = "Fichas" Then
            If Long.TryParse(CodEntidade, NumberStyles.Integer, CultureInfo.InvariantCulture, NumEntidade) Then
                Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditFichas WHERE UltAptFic = " & NumEntidade.ToString(CultureInfo.InvariantCulture)
            End If
        ElseIf Tabela = "Funcionario" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditFuncionario WHERE CodUser = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "Objectos" Then
            ' Objectos and Calibra share the LogAudit table and are told apart by CodTabela.
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAudit WHERE CodTabela = '" & FixString(Tabela) & "' AND CodObjeto = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "Calibra" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAudit WHERE CodTabela = '" & FixString(Tabela) & "' AND CodOrdClb = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "ParamLeitura" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditParamLeitura WHERE CodPonto_ = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "Sistemas" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditSistemas WHERE CodSistem = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "TipManut" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditTipTrabalho WHERE CodTipMan = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "TipObjeto" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditTipObjeto WHERE CodTipObj = '" & FixString(CodEntidade) & "'"
        ElseIf Tabela = "TipTrabalho" Then
            Comando = "SELECT MAX(LogVersao) AS Total FROM LogAuditTipTrabalho WHERE CodTipTrb = '" & FixString(CodEntidade) & "'"
        End If

        ' If the key does not parse, or Tabela matches no branch, Comando is left unset. BDSelect
        ' then reports the failed query and the method returns 1.
        Using DS As DataSet = BDSelect(Comando)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    Codigo = If(DS.Tables(0).Rows(0).IsNull("Total"), Nothing,
                                CType(DS.Tables(0).Rows(0).Item("Total"), Integer))
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using

        Return Codigo + 1
    End Function

    ''' <summary>
    ''' Next UltMsgPnt, using the same TOP 1 read with upward-scan fallback as the energy analysis
    ''' code. It returns -1 when the first query fails.
    ''' </summary>
    Public Function CalcularCódigoMensagemGesMaobra() As Integer
        Dim CodMsgPnt As Integer = -1
        Dim Comando As String = String.Empty
        Dim Totalizou As Boolean = Nothing

        Comando = "SELECT TOP 1 UltMsgPnt " &
                  "FROM Mensagens " &
                  "ORDER BY UltMsgPnt DESC"
        DS = BDSelect(Comando)
        If DS.Tables.Count <> Nothing Then
            If DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    If Not DS.Tables(0).Rows(Nothing).IsNull("UltMsgPnt") AndAlso
                            IsNumeric(DS.Tables(0).Rows(Nothing).Item("UltMsgPnt")) Then
                        CodMsgPnt = DS.Tables(0).Rows(Nothing).Item("UltMsgPnt") + 1
                        Totalizou = True
                    End If
                Catch ex As Exception
                    Totalizou = Nothing
                End Try
            Else
                CodMsgPnt = 1
                Totalizou = True
            End If
        Else
            CodMsgPnt = -1
            Totalizou = True
        End If
        DS.Clear()

        If Not Totalizou Then
            Comando = "SELECT UltMsgPnt " &
                      "FROM Mensagens " &
                      "ORDER BY UltMsgPnt"
            DS = BDSelect(Comando)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                CodMsgPnt = DS.Tables(0).Rows.Count + 1
                Do
                    Totalizou = True
                    Try
                        If DS.Tables(0).Select("UltMsgPnt = " & CodMsgPnt).Length <> Nothing Then
                            CodMsgPnt += 1
                            Totalizou = Nothing
                        End If
                    Catch ex As Exception
                        Exit Do
                    End Try
                Loop Until Totalizou
            End If
            DS.Clear()
        End If
        Return CodMsgPnt
    End Function

    ''' <summary>
    ''' MensagensPTs uses the plain MAX + 1 rule, so an empty table gives 1.
    ''' </summary>
    Public Function CalcularCódigoMensagemPTs() As Integer
        Return CalcularCodigo("UltMsgPed", "MensagensPTs")
    End Function

    ''' <summary>
    ''' Next UltMsgPed in MensagensReqCompra, using the same TOP 1 read with upward-scan fallback.
    ''' Values are 1 for an empty table and -1 when the first query fails.
    ''' </summary>
    Public Function CalcularCódigoMensagemReqCompra() As Integer
        Dim CodMsgPed As Integer = -1
        Dim Comando As String = String.Empty
        Dim Totalizou As Boolean = Nothing

        Comando = "SELECT TOP 1 UltMsgPed " &
                  "FROM MensagensReqCompra " &
                  "ORDER BY UltMsgPed DESC"
        DS = BDSelect(Comando)
        If DS.Tables.Count <> Nothing Then
            If DS.Tables(0).Rows.Count <> Nothing Then
                Try
                    If Not DS.Tables(0).Rows(Nothing).IsNull("UltMsgPed") AndAlso
                               IsNumeric(DS.Tables(0).Rows(Nothing).Item("UltMsgPed")) Then
                        CodMsgPed = DS.Tables(0).Rows(Nothing).Item("UltMsgPed") + 1
                        Totalizou = True
                    End If
                Catch ex As Exception
                    Totalizou = Nothing
                End Try
            Else
                CodMsgPed = 1
                Totalizou = True
            End If
        Else
            CodMsgPed = -1
            Totalizou = True
        End If
        DS.Clear()

        If Not Totalizou Then
            Comando = "SELECT UltMsgPed " &
                      "FROM MensagensReqCompra " &
                      "ORDER BY UltMsgPed"
            DS = BDSelect(Comando)
            If DS.Tables.Count <> Nothing AndAlso
                    DS.Tables(0).Rows.Count <> Nothing Then
                CodMsgPed = DS.Tables(0).Rows.Count + 1
                Do
                    Totalizou = True
                    Try
                        If DS.Tables(0).Select("UltMsgPed = " & CodMsgPed).Length <> Nothing Then
                            CodMsgPed += 1
                            Totalizou = Nothing
                        End If
                    Catch ex As Exception
                        Exit Do
                    End Try
                Loop Until Totalizou
            End If
            DS.Clear()
        End If
        Return CodMsgPed
    End Function

#End Region

End Class
