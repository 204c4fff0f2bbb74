' Brings a database's stored version up to the running application's version by replaying ordered
' upgrade steps. VerificarVersao reads the stored version from the Options table and, when it is
' older than the application, walks a chain of blocks keyed on Major, Minor, Build and, once,
' Revision. Each block applies its changes, then advances a local Version so the next block
' matches in the same call. The changes are access grants made through ProcurarFuncionarios and
' VerificarAcesso, data fixes, and embedded SQL resource scripts. TipoBD picks JET- or
' SQL-specific statements, and Produto picks which Options column holds the version. Afterwards
' the application version is written back, the access and staff data sets are cleared, and any
' exception becomes a failed Resultado.
Imports System.Text.RegularExpressions
Imports GalteTra.Helpers
Imports GalteTra.Models

Partial Public Class DB

    ''' <summary>
    ''' Runs the whole upgrade chain in one pass and reports the outcome as a Resultado. TipoBD is
    ''' only ever compared with "JET" and "SQL". Any other value is treated like JET by the Objectos
    ''' update, and it skips every other statement reserved for one backend. The access grants still
    ''' run and the version still advances for such a value. Steps run in ascending version order,
    ''' so a new step must go in the block and build slot it belongs to, after the steps it depends
    ''' on.
    ''' </summary>
    Private Function VerificarVersao(TipoBD As String) As Resultado
        Dim Campo As String = String.Empty
        Dim R As New Resultado
        Dim Versao As New Version("5.0.0.0")
        Dim VersaoDB As New Version("5.0.0.0")
        Try
            ' Produto "MWW" keeps its version in CodVerIww, and every other product uses
            ' CodVerMwe. The same choice is repeated when the new version is written at the end,
            ' so the two places must stay in step.
            Campo = If(Produto = "MWW", "CodVerIww", "CodVerMwe")
            ' The column name is joined directly into the query text, but it can only be one of
            ' the two literals chosen just above.
            DT.SelectCommand.CommandText = "SELECT " & Campo & " FROM Options"
            Using DS As New DataSet
                DT.Fill(DS)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        If Not DS.Tables(0).Rows(0).IsNull(Campo) AndAlso DS.Tables(0).Rows(0).Item(Campo) <> "" Then
                            ' The stored text is parsed by System.Version. A malformed string
                            ' throws here and ends in the Catch, so nothing is upgraded and a
                            ' failed Resultado is returned. A two-part value such as "5.3" parses
                            ' with Build and Revision set to -1. For that value no build step of
                            ' 5.3 matches, and the unconditional bump at the end of the 5.3 block
                            ' moves it to 5.4.0.0.
                            Versao = New Version(DS.Tables(0).Rows(0).Item(Campo))
                            VersaoDB = New Version(DS.Tables(0).Rows(0).Item(Campo))
                        End If
                    End If
                End If
                ' The DataSet is emptied before disposal, and the same pattern of fill, inspect
                ' and clear is used for every query in this method.
                DS.Clear()
            End Using
            If Versao < My.Application.Info.Version Then
                ' For Produto "MWW" only, access and staff data are loaded before any grant step
                ' below runs. Other products reach the grant calls without this load.
                If Produto = "MWW" Then
                    CarregarAcessos()
                    CarregarFuncionarios()
                End If
                If Versao.Major = 5 And Versao.Minor = 0 Then
                    If Versao.Build = 0 Then
                        ' The date column is chosen by product in the same way as the version
                        ' column.
                        Campo = If(Produto = "MWW", "CodDatIww", "CodDatMwe")
                        DT.SelectCommand.CommandText = "SELECT " & Campo & " FROM Options"
                        Using DS As New DataSet
                            DT.Fill(DS)
                            If DS.Tables.Count <> 0 Then
                                If DS.Tables(0).Rows.Count <> 0 Then
                                    If DS.Tables(0).Rows(0).IsNull(Campo) Then
                                        ' The value is written only when the column is null, so an
                                        ' existing value survives the upgrade. The encrypted
                                        ' current date passes through FixString before being
                                        ' embedded between quotes.
                                        Command.CommandText = "UPDATE Options SET " & Campo & " = '" & FixString(TorneLin.Security.Encriptar(Now.Date)) & "'"
                                        Command.ExecuteNonQuery()
                                    End If
                                End If
                            End If
                            DS.Clear()
                        End Using

                        ' Each grant is applied to every code that ProcurarFuncionarios returns
                        ' for the given list of integers. The lists differ from step to step, so a
                        ' new grant added beside existing ones must reuse the exact list of the
                        ' group it joins.
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAT003")
                        Next

                        Versao = New Version("5.0.1.0")
                    End If
                    ' Build 1 carries no work of its own and only advances the cursor to build 2.
                    If Versao.Build = 1 Then
                        Versao = New Version("5.0.2.0")
                    End If
                    If Versao.Build = 2 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "ANE004")
                            VerificarAcesso(FunCnr, "WIZ304")
                        Next
                        Versao = New Version("5.0.3.0")
                    End If
                    If Versao.Build = 3 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ402")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAT004")
                            VerificarAcesso(FunCnr, "MAT005")
                            VerificarAcesso(FunCnr, "MAT006")
                            VerificarAcesso(FunCnr, "MAT007")
                            VerificarAcesso(FunCnr, "MAT008")
                            VerificarAcesso(FunCnr, "MAT009")
                            VerificarAcesso(FunCnr, "MAT010")
                            VerificarAcesso(FunCnr, "MAN004")
                            VerificarAcesso(FunCnr, "MAN005")
                        Next
                        ' An empty list is passed here, unlike the other calls in this step. The
                        ' codes it yields receive PMAN01 only.
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer))
                            VerificarAcesso(FunCnr, "PMAN01")
                        Next
                        ' The step ends by moving straight to the next minor version, since 5.0
                        ' has no builds after 3.
                        Versao = New Version("5.1.0.0")
                    End If

                    Versao = New Version("5.1.0.0")
                End If
                ' From 5.1 onward the blocks follow the same shape: grant steps per build, then a
                ' forced move to the next minor version.
                If Versao.Major = 5 And Versao.Minor = 1 Then
                    If Versao.Build = 0 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ203")
                            VerificarAcesso(FunCnr, "WIZ305")
                            VerificarAcesso(FunCnr, "WIZ306")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "PAR014")
                        Next
                        Versao = New Version("5.1.1.0")
                    End If
                    If Versao.Build = 1 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ307")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "CST002")
                            VerificarAcesso(FunCnr, "MAN006")
                            VerificarAcesso(FunCnr, "MAN007")
                            VerificarAcesso(FunCnr, "MAN008")
                        Next
                        ' Version 5.1 has only builds 0 and 1, so build 1 goes directly to
                        ' 5.2.0.0.
                        Versao = New Version("5.2.0.0")
                    End If
                    Versao = New Version("5.2.0.0")
                End If

                ' The 5.2 block has a single build step. Its grants mirror the earlier pattern,
                ' with WIZ entries given to the {0, 1} list and the MAN and ENC entries to the {0,
                ' 1, 2} list.
                If Versao.Major = 5 And Versao.Minor = 2 Then
                    If Versao.Build = 0 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ701")
                            VerificarAcesso(FunCnr, "WIZ702")
                            VerificarAcesso(FunCnr, "WIZ703")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN009")
                            VerificarAcesso(FunCnr, "MAN010")
                            VerificarAcesso(FunCnr, "MAN011")
                            VerificarAcesso(FunCnr, "ENC001")
                            VerificarAcesso(FunCnr, "ENC002")
                        Next
                        Versao = New Version("5.3.0.0")
                    End If
                    Versao = New Version("5.3.0.0")
                End If
                ' Version 5.3 adds grants and then seeds the TiposOT table from calibration data
                ' before it advances to build 1.
                If Versao.Major = 5 And Versao.Minor = 3 Then
                    If Versao.Build = 0 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ308")
                        Next

                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "PAR015")
                            VerificarAcesso(FunCnr, "PAR016")
                            VerificarAcesso(FunCnr, "MAN013")
                            VerificarAcesso(FunCnr, "MAN014")
                            VerificarAcesso(FunCnr, "MAN015")
                        Next

                        ' The query collects each distinct, non-null, non-empty CodTipClb used in
                        ' Calibra. GROUP BY returns every code once, so the insert loop below
                        ' cannot add the same code twice in one run.
                        DT.SelectCommand.CommandText = "SELECT CodTipClb FROM Calibra WHERE NOT CodTipClb IS NULL AND CodTipClb <> '' GROUP BY CodTipClb ORDER BY CodTipClb"
                        Using DS As New DataSet
                            DT.Fill(DS)
                            If DS.Tables.Count <> 0 Then
                                For Each DR As DataRow In DS.Tables(0).Rows
                                    ' DST is created once per code and is not wrapped in Using. It
                                    ' is emptied at the end of each iteration.
                                    Dim DST As New DataSet
                                    ' Each code is looked up in TiposOT separately, and only codes
                                    ' missing there are inserted. Running the step again therefore
                                    ' adds nothing for codes that already exist.
                                    DT.SelectCommand.CommandText = "SELECT CodTipClb FROM TiposOT WHERE CodTipClb = '" & FixString(DR.Item("CodTipClb")) & "'"
                                    DT.Fill(DST)
                                    If DST.Tables.Count <> 0 Then
                                        If DST.Tables(0).Rows.Count = 0 Then
                                            ' The code is used as its own description, because
                                            ' there is no other text to copy it from. Both values
                                            ' pass through FixString before quoting.
                                            Command.CommandText = "INSERT INTO TiposOT (CodTipClb, DscTipClb) VALUES ('" & FixString(DR.Item("CodTipClb")) & "', '" & FixString(DR.Item("CodTipClb")) & "')"
                                            Command.ExecuteNonQuery()
                                        End If
                                    End If
                                    DST.Clear()
                                Next
                            End If
                            DS.Clear()
                        End Using
                        Versao = New Version("5.3.1.0")
                    End If
                    ' Build 1 of 5.3 grants to three different staff lists plus the empty list.
                    ' The grant sets differ in size, so check each list before adding a route to
                    ' it.
                    If Versao.Build = 1 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0})
                            VerificarAcesso(FunCnr, "CST004")
                            VerificarAcesso(FunCnr, "CST006")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ503")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN016")
                            VerificarAcesso(FunCnr, "MAT011")
                            VerificarAcesso(FunCnr, "MAT012")
                            VerificarAcesso(FunCnr, "MAT013")
                            VerificarAcesso(FunCnr, "MAT014")
                            VerificarAcesso(FunCnr, "MAT015")
                            VerificarAcesso(FunCnr, "MAT016")
                            VerificarAcesso(FunCnr, "MAT017")
                            VerificarAcesso(FunCnr, "ENC003")
                            VerificarAcesso(FunCnr, "ENC004")
                            VerificarAcesso(FunCnr, "CST005")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer))
                            VerificarAcesso(FunCnr, "PMAT01")
                            VerificarAcesso(FunCnr, "PCMP01")
                        Next
                        ' The JET backend alone has every Gastos row set active. SQL databases are
                        ' left as they are for this step.
                        If TipoBD = "JET" Then
                            Command.CommandText = "UPDATE Gastos SET FlgActivo = True"
                            Command.ExecuteNonQuery()
                        End If
                        Versao = New Version("5.4.0.0")
                    End If
                    Versao = New Version("5.4.0.0")
                End If
                If Versao.Major = 5 And Versao.Minor = 4 Then
                    If Versao.Build = 0 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ309")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN017")
                        Next
                        Versao = New Version("5.4.1.0")
                    End If
                    If Versao.Build = 1 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "PAR017")
                        Next
                        ' The same statement serves both backends, using the boolean literal each
                        ' one accepts: "1" when TipoBD is "SQL" and "True" otherwise. Every
                        ' Objectos row is updated without a filter.
                        Command.CommandText = "UPDATE Objectos SET FlgMovObj = " & If(TipoBD = "SQL", "1", "True")
                        Command.ExecuteNonQuery()
                        Versao = New Version("5.5.0.0")
                    End If
                    Versao = New Version("5.5.0.0")
                End If
                If Versao.Major = 5 And Versao.Minor = 5 Then
                    If Versao.Build = 0 Then
                        ' Here the three lists are handled one at a time with different grant
                        ' sets. List {0} receives all eight routes, list {1} receives five of them
                        ' (not MAN018, ENC005 or CST007), and list {2} receives only the four PAR
                        ' routes.
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0})
                            VerificarAcesso(FunCnr, "PAR018")
                            VerificarAcesso(FunCnr, "PAR019")
                            VerificarAcesso(FunCnr, "PAR020")
                            VerificarAcesso(FunCnr, "PAR021")
                            VerificarAcesso(FunCnr, "MAN018")
                            VerificarAcesso(FunCnr, "ENC005")
                            VerificarAcesso(FunCnr, "CST007")
                            VerificarAcesso(FunCnr, "ANE005")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {1})
                            VerificarAcesso(FunCnr, "PAR018")
                            VerificarAcesso(FunCnr, "PAR019")
                            VerificarAcesso(FunCnr, "PAR020")
                            VerificarAcesso(FunCnr, "PAR021")
                            VerificarAcesso(FunCnr, "ANE005")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {2})
                            VerificarAcesso(FunCnr, "PAR018")
                            VerificarAcesso(FunCnr, "PAR019")
                            VerificarAcesso(FunCnr, "PAR020")
                            VerificarAcesso(FunCnr, "PAR021")
                        Next
                        Versao = New Version("5.5.1.0")
                    End If
                    If Versao.Build = 1 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ204")
                        Next
                        ' On JET, four tables have every row marked active in sequence. If one
                        ' update throws, the later ones in this group do not run, and the stored
                        ' version is not advanced.
                        If TipoBD = "JET" Then
                            Command.CommandText = "UPDATE Biblioteca SET FlgActivo = True"
                            Command.ExecuteNonQuery()
                            Command.CommandText = "UPDATE Fmea SET FlgActivo = True"
                            Command.ExecuteNonQuery()
                            Command.CommandText = "UPDATE TarefasFicha SET FlgActivo = True"
                            Command.ExecuteNonQuery()
                            Command.CommandText = "UPDATE TarefasOts SET FlgActivo = True"
                            Command.ExecuteNonQuery()
                        End If
                        Versao = New Version("6.0.0.0")
                    End If
                    Versao = New Version("6.0.0.0")
                End If
                ' Version 6.0 has no work and only moves the cursor to 6.1.0.0.
                If Versao.Major = 6 And Versao.Minor = 0 Then
                    Versao = New Version("6.1.0.0")
                End If
                ' The 6.1 block ignores the build number. Any 6.1.x version runs its single step
                ' once and leaves as 6.2.0.0.
                If Versao.Major = 6 And Versao.Minor = 1 Then
                    For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                        VerificarAcesso(FunCnr, "WIZ704")
                    Next

                    ' The current region supplies a fallback currency code and its native currency
                    ' name. Both depend on the machine's regional settings at the time of the
                    ' upgrade.
                    Dim RegionInfo As Globalization.RegionInfo = Globalization.RegionInfo.CurrentRegion
                    ' The symbol stays empty when Options returns no rows, and the lookup and
                    ' insert below then run with that empty code.
                    Dim ISOCurrencySymbol As String = String.Empty
                    DT.SelectCommand.CommandText = "SELECT CodMoeda_ FROM Options"
                    Using DS As New DataSet()
                        DT.Fill(DS)
                        If DS.Tables.Count <> 0 Then
                            If DS.Tables(0).Rows.Count <> 0 Then
                                ' A non-null, non-empty CodMoeda_ in Options wins and is
                                ' upper-cased; otherwise the region's ISO code is used. Example:
                                ' "eur" stored in Options gives "EUR", while a null value gives
                                ' whatever the current region reports.
                                ISOCurrencySymbol = If(Not DS.Tables(0).Rows(0).IsNull("CodMoeda_") AndAlso DS.Tables(0).Rows(0).Item("CodMoeda_") <> "", DS.Tables(0).Rows(0).Item("CodMoeda_").ToString().ToUpper(), RegionInfo.ISOCurrencySymbol)
                            End If
                        End If
                        DS.Clear()
                    End Using

                    ' The Moedas lookup makes the currency insert happen only when the chosen code
                    ' is not already present.
                    DT.SelectCommand.CommandText = "SELECT CodMoeda_ FROM Moedas WHERE CodMoeda_ = '" & FixString(ISOCurrencySymbol) & "'"
                    Using DS As New DataSet()
                        DT.Fill(DS)
                        If DS.Tables.Count <> 0 Then
                            If DS.Tables(0).Rows.Count = 0 Then
                                ' The description depends on where the code came from. When it
                                ' equals the region's code, the region's native currency name is
                                ' used, converted to title case by the current culture. When
                                ' Options named a different currency, the code itself doubles as
                                ' the description. The third value is always 1.
                                Command.CommandText = "INSERT INTO Moedas (CodMoeda_, DscMoeda_, VlrMoeda_) VALUES ('" & FixString(ISOCurrencySymbol) & "', '" & FixString(If(ISOCurrencySymbol = RegionInfo.ISOCurrencySymbol, Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(RegionInfo.CurrencyNativeName), ISOCurrencySymbol)) & "', 1)"
                                Command.ExecuteNonQuery()
                            End If
                        End If
                        DS.Clear()
                    End Using

                    ' Existe becomes true as soon as TipObjetoCaract holds any row. The 40-column
                    ' migration below therefore runs only against an empty table, and it cannot
                    ' duplicate rows on a second run.
                    Dim Existe As Boolean = False
                    DT.SelectCommand.CommandText = "SELECT CodTipObj FROM TipObjetoCaract GROUP BY CodTipObj"
                    Using DS As New DataSet
                        DT.Fill(DS)
                        Existe = DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0
                        DS.Clear()
                    End Using

                    If Not Existe Then
                        ' The 40 fixed characteristic columns of each TipObjeto row are read here
                        ' and turned into one TipObjetoCaract row per column. The row number is
                        ' taken from the column suffix, 01 to 40.
                        DT.SelectCommand.CommandText = "SELECT CodTipObj, CarTip01_, CarTip02_, CarTip03_, CarTip04_, CarTip05_, CarTip06_, CarTip07_, CarTip08_, CarTip09_, CarTip10_, CarTip11_, CarTip12_, CarTip13_, CarTip14_,CarTip15_, CarTip16_, CarTip17_, CarTip18_, CarTip19_, CarTip20_, CarTip21_, CarTip22_, CarTip23_, CarTip24_, CarTip25_, CarTip26_, CarTip27_, CarTip28_, CarTip29_, CarTip30_, CarTip31_, CarTip32_, CarTip33_, CarTip34_, CarTip35_, CarTip36_, CarTip37_, CarTip38_, CarTip39_, CarTip40_ FROM TipObjeto"
                        Using DS As New DataSet
                            DT.Fill(DS)
                            If DS.Tables.Count <> 0 Then
                                For Each DR As DataRow In DS.Tables(0).Rows
                                    ' Rows with a null or empty CodTipObj are skipped entirely.
                                    ' Every other row produces exactly 40 characteristic rows,
                                    ' including those whose text is null or blank.
                                    If Not DR.IsNull("CodTipObj") AndAlso DR.Item("CodTipObj") <> "" Then
                                        If TipoBD = "JET" Then
                                            ' On JET, each of the 40 rows is a separate INSERT.
                                            ' Single quotes are doubled by hand rather than
                                            ' through FixString, and a null characteristic is
                                            ' stored as empty text. JET values are not trimmed,
                                            ' unlike the SQL branch. Example: type code X produces
                                            ' the rows (X, 1, CarTip01_) through (X, 40,
                                            ' CarTip40_).
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 1, '" & If(Not DR.IsNull("CarTip01_"), DR.Item("CarTip01_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 2, '" & If(Not DR.IsNull("CarTip02_"), DR.Item("CarTip02_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 3, '" & If(Not DR.IsNull("CarTip03_"), DR.Item("CarTip03_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 4, '" & If(Not DR.IsNull("CarTip04_"), DR.Item("CarTip04_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 5, '" & If(Not DR.IsNull("CarTip05_"), DR.Item("CarTip05_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 6, '" & If(Not DR.IsNull("CarTip06_"), DR.Item("CarTip06_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 7, '" & If(Not DR.IsNull("CarTip07_"), DR.Item("CarTip07_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 8, '" & If(Not DR.IsNull("CarTip08_"), DR.Item("CarTip08_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 9, '" & If(Not DR.IsNull("CarTip09_"), DR.Item("CarTip09_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 10, '" & If(Not DR.IsNull("CarTip10_"), DR.Item("CarTip10_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 11, '" & If(Not DR.IsNull("CarTip11_"), DR.Item("CarTip11_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 12, '" & If(Not DR.IsNull("CarTip12_"), DR.Item("CarTip12_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 13, '" & If(Not DR.IsNull("CarTip13_"), DR.Item("CarTip13_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 14, '" & If(Not DR.IsNull("CarTip14_"), DR.Item("CarTip14_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 15, '" & If(Not DR.IsNull("CarTip15_"), DR.Item("CarTip15_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 16, '" & If(Not DR.IsNull("CarTip16_"), DR.Item("CarTip16_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 17, '" & If(Not DR.IsNull("CarTip17_"), DR.Item("CarTip17_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 18, '" & If(Not DR.IsNull("CarTip18_"), DR.Item("CarTip18_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 19, '" & If(Not DR.IsNull("CarTip19_"), DR.Item("CarTip19_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 20, '" & If(Not DR.IsNull("CarTip20_"), DR.Item("CarTip20_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 21, '" & If(Not DR.IsNull("CarTip21_"), DR.Item("CarTip21_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 22, '" & If(Not DR.IsNull("CarTip22_"), DR.Item("CarTip22_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 23, '" & If(Not DR.IsNull("CarTip23_"), DR.Item("CarTip23_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 24, '" & If(Not DR.IsNull("CarTip24_"), DR.Item("CarTip24_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 25, '" & If(Not DR.IsNull("CarTip25_"), DR.Item("CarTip25_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 26, '" & If(Not DR.IsNull("CarTip26_"), DR.Item("CarTip26_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 27, '" & If(Not DR.IsNull("CarTip27_"), DR.Item("CarTip27_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 28, '" & If(Not DR.IsNull("CarTip28_"), DR.Item("CarTip28_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 29, '" & If(Not DR.IsNull("CarTip29_"), DR.Item("CarTip29_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 30, '" & If(Not DR.IsNull("CarTip30_"), DR.Item("CarTip30_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 31, '" & If(Not DR.IsNull("CarTip31_"), DR.Item("CarTip31_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 32, '" & If(Not DR.IsNull("CarTip32_"), DR.Item("CarTip32_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 33, '" & If(Not DR.IsNull("CarTip33_"), DR.Item("CarTip33_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 34, '" & If(Not DR.IsNull("CarTip34_"), DR.Item("CarTip34_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 35, '" & If(Not DR.IsNull("CarTip35_"), DR.Item("CarTip35_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 36, '" & If(Not DR.IsNull("CarTip36_"), DR.Item("CarTip36_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 37, '" & If(Not DR.IsNull("CarTip37_"), DR.Item("CarTip37_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 38, '" & If(Not DR.IsNull("CarTip38_"), DR.Item("CarTip38_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 39, '" & If(Not DR.IsNull("CarTip39_"), DR.Item("CarTip39_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES ('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 40, '" & If(Not DR.IsNull("CarTip40_"), DR.Item("CarTip40_").ToString().Replace("'", "''"), "") & "')"
                                            Command.ExecuteNonQuery()
                                        ElseIf TipoBD = "SQL" Then
                                            ' On SQL, all 40 rows for one type go into a single
                                            ' multi-row VALUES statement. The descriptions use N''
                                            ' literals so Unicode text is kept, and they are
                                            ' trimmed after quote doubling. Every tuple ends in ",
                                            ' " except the fortieth, which closes the statement.
                                            ' Keep that in mind if the row count changes.
                                            Command.CommandText = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTip) VALUES "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  1, N'" & If(Not DR.IsNull("CarTip01_"), DR.Item("CarTip01_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  2, N'" & If(Not DR.IsNull("CarTip02_"), DR.Item("CarTip02_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  3, N'" & If(Not DR.IsNull("CarTip03_"), DR.Item("CarTip03_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  4, N'" & If(Not DR.IsNull("CarTip04_"), DR.Item("CarTip04_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  5, N'" & If(Not DR.IsNull("CarTip05_"), DR.Item("CarTip05_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  6, N'" & If(Not DR.IsNull("CarTip06_"), DR.Item("CarTip06_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  7, N'" & If(Not DR.IsNull("CarTip07_"), DR.Item("CarTip07_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  8, N'" & If(Not DR.IsNull("CarTip08_"), DR.Item("CarTip08_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "',  9, N'" & If(Not DR.IsNull("CarTip09_"), DR.Item("CarTip09_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 10, N'" & If(Not DR.IsNull("CarTip10_"), DR.Item("CarTip10_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 11, N'" & If(Not DR.IsNull("CarTip11_"), DR.Item("CarTip11_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 12, N'" & If(Not DR.IsNull("CarTip12_"), DR.Item("CarTip12_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 13, N'" & If(Not DR.IsNull("CarTip13_"), DR.Item("CarTip13_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 14, N'" & If(Not DR.IsNull("CarTip14_"), DR.Item("CarTip14_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 15, N'" & If(Not DR.IsNull("CarTip15_"), DR.Item("CarTip15_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 16, N'" & If(Not DR.IsNull("CarTip16_"), DR.Item("CarTip16_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 17, N'" & If(Not DR.IsNull("CarTip17_"), DR.Item("CarTip17_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 18, N'" & If(Not DR.IsNull("CarTip18_"), DR.Item("CarTip18_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 19, N'" & If(Not DR.IsNull("CarTip19_"), DR.Item("CarTip19_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 20, N'" & If(Not DR.IsNull("CarTip20_"), DR.Item("CarTip20_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 21, N'" & If(Not DR.IsNull("CarTip21_"), DR.Item("CarTip21_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 22, N'" & If(Not DR.IsNull("CarTip22_"), DR.Item("CarTip22_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 23, N'" & If(Not DR.IsNull("CarTip23_"), DR.Item("CarTip23_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 24, N'" & If(Not DR.IsNull("CarTip24_"), DR.Item("CarTip24_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 25, N'" & If(Not DR.IsNull("CarTip25_"), DR.Item("CarTip25_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 26, N'" & If(Not DR.IsNull("CarTip26_"), DR.Item("CarTip26_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 27, N'" & If(Not DR.IsNull("CarTip27_"), DR.Item("CarTip27_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 28, N'" & If(Not DR.IsNull("CarTip28_"), DR.Item("CarTip28_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 29, N'" & If(Not DR.IsNull("CarTip29_"), DR.Item("CarTip29_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 30, N'" & If(Not DR.IsNull("CarTip30_"), DR.Item("CarTip30_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 31, N'" & If(Not DR.IsNull("CarTip31_"), DR.Item("CarTip31_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 32, N'" & If(Not DR.IsNull("CarTip32_"), DR.Item("CarTip32_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 33, N'" & If(Not DR.IsNull("CarTip33_"), DR.Item("CarTip33_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 34, N'" & If(Not DR.IsNull("CarTip34_"), DR.Item("CarTip34_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 35, N'" & If(Not DR.IsNull("CarTip35_"), DR.Item("CarTip35_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 36, N'" & If(Not DR.IsNull("CarTip36_"), DR.Item("CarTip36_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 37, N'" & If(Not DR.IsNull("CarTip37_"), DR.Item("CarTip37_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 38, N'" & If(Not DR.IsNull("CarTip38_"), DR.Item("CarTip38_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 39, N'" & If(Not DR.IsNull("CarTip39_"), DR.Item("CarTip39_").ToString().Replace("'", "''").Trim(), "") & "'), "
                                            Command.CommandText &= "('" & DR.Item("CodTipObj").ToString().Replace("'", "''") & "', 40, N'" & If(Not DR.IsNull("CarTip40_"), DR.Item("CarTip40_").ToString().Replace("'", "''").Trim(), "") & "')"
                                            Command.ExecuteNonQuery()
                                        End If
                                    End If
                                Next
                            End If
                            DS.Clear()
                        End Using
                    End If

                    ' The move to 6.2 happens even when Existe was true and the migration was
                    ' skipped.
                    Versao = New Version("6.2.0.0")
                End If
                ' Version 6.2 grants WIZ002 to list {0} only, whatever the build, and moves on to
                ' 6.3.0.0.
                If Versao.Major = 6 And Versao.Minor = 2 Then
                    For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0})
                        VerificarAcesso(FunCnr, "WIZ002")
                    Next
                    Versao = New Version("6.3.0.0")
                End If
                ' Version 6.3 has builds 0 to 2. Build 0 only advances, build 1 grants CST009, and
                ' build 2 runs a JET-only data fix.
                If Versao.Major = 6 And Versao.Minor = 3 Then
                    If Versao.Build = 0 Then
                        Versao = New Version("6.3.1.0")
                    End If
                    If Versao.Build = 1 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "CST009")
                        Next
                        Versao = New Version("6.3.2.0")
                    End If
                    If Versao.Build = 2 Then
                        ' The JET backend alone has every Fichas row set active.
                        If TipoBD = "JET" Then
                            Command.CommandText = "UPDATE Fichas SET FlgActivo = True"
                            Command.ExecuteNonQuery()
                        End If
                        Versao = New Version("6.4.0.0")
                    End If
                    Versao = New Version("6.4.0.0")
                End If
                ' Version 6.4 has one build step, which grants ENC006 to list {0} and three routes
                ' to the wider list.
                If Versao.Major = 6 And Versao.Minor = 4 Then
                    If Versao.Build = 0 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0})
                            VerificarAcesso(FunCnr, "ENC006")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN019")
                            VerificarAcesso(FunCnr, "MAN020")
                            VerificarAcesso(FunCnr, "PAR022")
                        Next
                        Versao = New Version("6.5.0.0")
                    End If
                    Versao = New Version("6.5.0.0")
                End If
                ' Version 6.5 ends without an unconditional bump. A 6.5 version whose build is
                ' above 9, or -1, matches no step here and stays at 6.5, so the 7.0 block below
                ' does not run for it in this call.
                If Versao.Major = 6 And Versao.Minor = 5 Then
                    If Versao.Build = 0 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1})
                            VerificarAcesso(FunCnr, "WIZ111")
                            VerificarAcesso(FunCnr, "PMAN04")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN021")
                        Next
                        ' The TipoBD value is passed on, so the called method can choose its own
                        ' backend-specific statements.
                        VerificarHorarioTrabalho(TipoBD)
                        Versao = New Version("6.5.1.0")
                    End If
                    If Versao.Build = 1 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0})
                            VerificarAcesso(FunCnr, "MAN022")
                        Next
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN023")
                        Next
                        Versao = New Version("6.5.2.0")
                    End If
                    ' Builds 2 and 3 carry no work and only advance the cursor.
                    If Versao.Build = 2 Then
                        Versao = New Version("6.5.3.0")
                    End If
                    If Versao.Build = 3 Then
                        Versao = New Version("6.5.4.0")
                    End If
                    If Versao.Build = 4 Then
                        ' Build 4 grants new routes based on existing ones rather than on staff
                        ' lists. Every user holding MAN001 in Acessos receives MAN024.
                        DT.SelectCommand.CommandText = "SELECT CodUser__ FROM Acessos WHERE CodRotAcs = 'MAN001'"
                        Using DS As New DataSet
                            DT.Fill(DS)
                            If DS.Tables.Count <> 0 Then
                                For Each DR As DataRow In DS.Tables(0).Rows
                                    ' Null or empty user codes are skipped, so VerificarAcesso
                                    ' only ever receives a real code in this loop.
                                    If Not DR.IsNull("CodUser__") AndAlso DR.Item("CodUser__") <> "" Then
                                        VerificarAcesso(DR.Item("CodUser__"), "MAN024")
                                    End If
                                Next
                            End If
                            DS.Clear()
                        End Using
                        ' Likewise, every holder of ENC001 receives ENC007.
                        DT.SelectCommand.CommandText = "SELECT CodUser__ FROM Acessos WHERE CodRotAcs = 'ENC001'"
                        Using DS As New DataSet
                            DT.Fill(DS)
                            If DS.Tables.Count <> 0 Then
                                For Each DR As DataRow In DS.Tables(0).Rows
                                    If Not DR.IsNull("CodUser__") AndAlso DR.Item("CodUser__") <> "" Then
                                        VerificarAcesso(DR.Item("CodUser__"), "ENC007")
                                    End If
                                Next
                            End If
                            DS.Clear()
                        End Using

                        ' Anyone holding at least one of CST001 to CST009 receives CST010. GROUP
                        ' BY returns each user once, so a user with several of those routes is
                        ' still granted CST010 only once.
                        DT.SelectCommand.CommandText = "SELECT CodUser__ FROM Acessos WHERE CodRotAcs IN ('CST001', 'CST002', 'CST003', 'CST004', 'CST005', 'CST006', 'CST007', 'CST008', 'CST009') GROUP BY CodUser__"
                        Using DS As New DataSet
                            DT.Fill(DS)
                            If DS.Tables.Count <> 0 Then
                                For Each DR As DataRow In DS.Tables(0).Rows
                                    If Not DR.IsNull("CodUser__") AndAlso DR.Item("CodUser__") <> "" Then
                                        VerificarAcesso(DR.Item("CodUser__"), "CST010")
                                    End If
                                Next
                            End If
                            DS.Clear()
                        End Using
                        Versao = New Version("6.5.5.0")
                    End If
                    If Versao.Build = 5 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "MAN025")
                            VerificarAcesso(FunCnr, "MAN026")
                        Next
                        Versao = New Version("6.5.6.0")
                    End If
                    If Versao.Build = 6 Then
                        Versao = New Version("6.5.7.0")
                    End If
                    If Versao.Build = 7 Then
                        Versao = New Version("6.5.8.0")
                    End If
                    ' Build 8 grants two routes and, on SQL only, seeds Art_Fcd rows that carry a
                    ' fixed CodArmaze value.
                    If Versao.Build = 8 Then
                        For Each FunCnr As String In ProcurarFuncionarios(New List(Of Integer) From {0, 1, 2})
                            VerificarAcesso(FunCnr, "PAR023")
                            VerificarAcesso(FunCnr, "MAT018")
                        Next
                        If TipoBD = "SQL" Then
                            ' The check for any existing row with that CodArmaze value makes the
                            ' seeding happen only once.
                            DT.SelectCommand.CommandText = "SELECT CodArmaze FROM Art_Fcd WHERE CodArmaze = '<-->'"
                            Using DS As New DataSet
                                DT.Fill(DS)
                                If DS.Tables.Count <> 0 Then
                                    If DS.Tables(0).Rows.Count = 0 Then
                                        ' The subquery finds, for each CodArtigo and CodForNcd
                                        ' pair, the latest UltCmpArt, and the join brings back the
                                        ' full row or rows holding that date. Those rows are
                                        ' copied with the fixed CodArmaze. Example: a pair with
                                        ' purchase dates d1 earlier than d2 contributes only the
                                        ' d2 row. DISTINCT collapses exact duplicates, but two
                                        ' rows sharing the latest date with different costs are
                                        ' both copied.
                                        Command.CommandText = "INSERT INTO Art_Fcd (CodArtigo, CodForNcd, UltCmpArt, UltCstArt, PzoEntrga, CodArmaze) SELECT DISTINCT T.CodArtigo, T.CodForNcd, T.UltCmpArt, T.UltCstArt, T.PzoEntrga, '<-->' FROM (SELECT CodArtigo, CodForNcd, MAX(UltCmpArt) AS UltData FROM Art_Fcd GROUP BY CodArtigo, CodForNcd) AS B INNER JOIN Art_Fcd AS T ON B.CodArtigo = T.CodArtigo AND B.CodForNcd = T.CodForNcd AND B.UltData = T.UltCmpArt"
                                        Command.ExecuteNonQuery()
                                    End If
                                End If
                                DS.Clear()
                            End Using
                        End If
                        Versao = New Version("6.5.9.0")
                    End If
                    If Versao.Build = 9 Then
                        ' Build 9 creates the profile and permission structures on SQL only, and
                        ' only when the table AcessosAutorizacaoItem is absent from Tabelas. The
                        ' check is made by comparing each row's TABLE_NAME.
                        If TipoBD = "SQL" Then
                            If (From X As DataRow In Tabelas.Rows Where X.Item("TABLE_NAME") = "AcessosAutorizacaoItem").Any = False Then
                                ' The scripts run in this fixed order: upgrade, table creation,
                                ' the two delete triggers, the per-language text scripts, then
                                ' CriarPerfis. The triggers are created after the tables script,
                                ' and CriarPerfis runs after the texts, so do not reorder them
                                ' without checking what each script references.
                                Command.CommandText = My.Resources.Resources.PrfUtilizadorUpgrade
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.PrfUtilizadorCreateTables
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.PrfUtilizadorCreateTriggerWebPerfisDelete
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.PrfUtilizadorCreateTriggerWebFuncionarioDelete
                                Command.ExecuteNonQuery()

                                ' Each language has its own text script, and every one is executed
                                ' as a separate command.
                                Command.CommandText = My.Resources.Resources.TextosAR
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosBR
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosCS
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosDE
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosEN
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosES
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosFR
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosIT
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosNB
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosNL
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosPL
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosPT
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosRO
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosRU
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosTH
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosVI
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.TextosZH
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.CriarPerfis
                                Command.ExecuteNonQuery()

                                ' The final step receives the same shared command object, after
                                ' every embedded script has run.
                                CriarPerfisHelper.PreencherCodigo(Command)
                            End If
                        End If
                        Versao = New Version("7.0.0.0")
                    End If
                End If
                ' Only a version already at 7.0.x reaches this block, either one stored that way
                ' or one just produced by 6.5 build 9.
                If Versao.Major = 7 And Versao.Minor = 0 Then
                    If Versao.Build = 0 Then
                        ' Version 7.0.0 is the one step keyed on Revision. Its three SQL scripts
                        ' run only at revision 0, which is what the chain produces.
                        If Versao.Revision = 0 Then
                            If TipoBD = "SQL" Then
                                Command.CommandText = My.Resources.Resources.Upgrade7001_01_Acessos
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.Upgrade7001_02_Correcoes
                                Command.ExecuteNonQuery()

                                Command.CommandText = My.Resources.Resources.Upgrade7001_03_AlteracoesBD
                                Command.ExecuteNonQuery()
                            End If
                            Versao = New Version("7.0.0.1")
                        End If
                        Versao = New Version("7.0.1.0")
                    End If
                    ' From 7.0 build 1 on, almost every step is SQL-only and runs embedded
                    ' resource scripts. JET databases just advance through these builds, apart
                    ' from the Forneced fix in build 7.
                    If Versao.Build = 1 Then
                        If TipoBD = "SQL" Then
                            Command.CommandText = My.Resources.Resources.Upgrade7020_01_Acessos
                            Command.ExecuteNonQuery()
                        End If
                        Versao = New Version("7.0.2.0")
                    End If
                    ' The three access scripts for this build run in fixed order and share the one
                    ' command object.
                    If Versao.Build = 2 Then
                        If TipoBD = "SQL" Then
                            Command.CommandText = My.Resources.Resources.Upgrade7020_02_Acessos_MWEB
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.Upgrade7020_03_Acessos_MWEB
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.Upgrade7020_04_Acessos_MWEB
                            Command.ExecuteNonQuery()
                        End If
                        Versao = New Version("7.0.3.0")
                    End If
                    ' Build 3 is the largest SQL step. It runs access and view scripts, a series
                    ' of text and characteristic scripts, and then rebuilds a set of database
                    ' objects.
                    If Versao.Build = 3 Then
                        If TipoBD = "SQL" Then
                            Command.CommandText = My.Resources.Resources.Upgrade7030_01_Acessos_MWEB
                            Command.ExecuteNonQuery()

                            ' The view deletion runs ahead of the text and characteristic scripts
                            ' that follow it in this build.
                            Command.CommandText = My.Resources.Resources.DeleteViewsMWEB
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.BibliotecaTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CaracCenCustoTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CausasTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CencustoTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.FichasTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.OrgaosTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.RubricasTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.SintomasTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.SistemasTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.TarefasOTsTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.TipObjetoCaractTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.TipObjetoTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.TiposDocumentosTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.TipTrabalhoTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.TrabPendenteTextos
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CaracArtigo
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CaracObjeto
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CaracTipoArtigo
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.CaracTipoObjeto
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.ObjectosPais
                            Command.ExecuteNonQuery()

                            Command.CommandText = My.Resources.Resources.SistemasPais
                            Command.ExecuteNonQuery()

                            ' The database name and the current timeout are captured first, so the
                            ' timeout can be restored whatever happens in the two long-running
                            ' scripts.
                            Dim databaseName As String = Command.Connection.Database
                            Dim commandTimeout As Integer = Command.CommandTimeout
                            Try
                                ' The timeout is raised to 90 seconds for these two scripts only.
                                Command.CommandTimeout = 90
                                ' This overload receives the script together with a pattern and
                                ' value pair built from the current database name, instead of a
                                ' script assigned to CommandText.
                                Command.ExecuteNonQuery(My.Resources.Resources.AtivarSnapshotIsolation, ("<database,.*?,.*?>", databaseName))
                                Command.ExecuteNonQuery(My.Resources.Resources.FixCalibraDataProgramadaFim)
                            Finally
                                ' Restoring in Finally means the later commands return to the
                                ' original timeout even when a script throws. The exception itself
                                ' still propagates to the outer Catch.
                                Command.CommandTimeout = commandTimeout
                            End Try

                            ' The web upgrade, creation and index scripts run before the object
                            ' rebuild below.
                            Command.ExecuteNonQuery(My.Resources.Resources.UpgradeWeb)
                            Command.ExecuteNonQuery(My.Resources.Resources.CreateWeb)
                            Command.ExecuteNonQuery(My.Resources.Resources.IndicesWeb)
                            ' Each function, procedure, trigger and type is dropped before it is
                            ' recreated, because CREATE statements for these object kinds fail
                            ' when the object already exists.
                            Command.ExecuteDropFunction("DisponibilidadeFuncionario")
                            Command.ExecuteDropFunction("WebFilterAccentInsensitiveSearch")
                            Command.ExecuteDropFunction("ObjectDownTime")
                            Command.ExecuteDropFunction("SystemDownTime")
                            Command.ExecuteDropProcedure("sp_InsertRowsIndisponibilidadesTRQ")
                            Command.ExecuteDropTrigger("Web_Calibra_delete")
                            ' The table type is dropped only after the functions, procedure and
                            ' trigger, and it is recreated before them. SQL Server refuses to drop
                            ' a user-defined type while a module still references it, and a module
                            ' that uses it cannot be created before the type exists.
                            Command.ExecuteDropType("IndisponibilidadesTRQType")
                            Command.ExecuteNonQuery(My.Resources.Resources.IndisponibilidadesTRQType)
                            Command.ExecuteNonQuery(My.Resources.Resources.DisponibilidadeFuncionario)
                            Command.ExecuteNonQuery(My.Resources.Resources.FilterAccentInsensitiveSearch)
                            Command.ExecuteNonQuery(My.Resources.Resources.ObjectDownTime)
                            Command.ExecuteNonQuery(My.Resources.Resources.SystemDownTime)
                            Command.ExecuteNonQuery(My.Resources.Resources.InsertRowsIndisponibilidadesTRQ)
                            Command.ExecuteNonQuery(My.Resources.Resources.TriggerWebCalibra)
                        End If
                        Versao = New Version("7.0.4.0")
                    End If
                    ' Build 4 replaces two triggers, copies warehouse and work-order-type access
                    ' onto profiles, and installs the 2D scripts, all on SQL only.
                    If Versao.Build = 4 Then
                        If TipoBD = "SQL" Then
                            ' The old triggers are dropped before the new versions are created
                            ' from resources, so the step can run against a database that already
                            ' has them.
                            Command.ExecuteDropTrigger("Armazem_atualizar_perfis")
                            Command.ExecuteDropTrigger("TiposOT_atualizar_perfis")
                            Command.ExecuteNonQuery(My.Resources.Resources.TriggerArmazens)
                            Command.ExecuteNonQuery(My.Resources.Resources.TriggerSeriesOT)

                            ' The LEFT JOIN behaves like an inner join here. The WHERE test on
                            ' IdPerfil_ is not true for NULL, so users without a
                            ' WebFuncionarioPerfil row drop out along with profile 1. GROUP BY
                            ' gives each pair of profile and route once.
                            DT.SelectCommand.CommandText = "SELECT WebFuncionarioPerfil.IdPerfil_, AcessosArz.CodRotAcs FROM (AcessosArz LEFT JOIN WebFuncionarioPerfil ON AcessosArz.CodUser__ = WebFuncionarioPerfil.CodFunCnr) WHERE WebFuncionarioPerfil.IdPerfil_ <> 1 GROUP BY WebFuncionarioPerfil.IdPerfil_, AcessosArz.CodRotAcs"
                            Using DS As New DataSet
                                DT.Fill(DS)
                                If DS.Tables.Count <> 0 Then
                                    ' The per-profile warehouse access data is loaded only when a
                                    ' result table came back, and before the first
                                    ' VerificarAccessoPerfilArz call in the loop.
                                    CarregarAcessosPerfilArz()
                                    For Each DR As DataRow In DS.Tables(0).Rows
                                        If Not DR.IsNull("IdPerfil_") AndAlso Not DR.IsNull("CodRotAcs") AndAlso DR.Item("CodRotAcs") <> "" Then
                                            ' Rows with a null profile or a null or empty route
                                            ' are skipped. Every other distinct pair is passed
                                            ' through once.
                                            VerificarAcessoPerfilArz(DR.Item("IdPerfil_"), DR.Item("CodRotAcs"))
                                        End If
                                    Next
                                End If
                                DS.Clear()
                            End Using

                            ' This query has no GROUP BY, so the same combination of profile, user
                            ' and type code can appear, and be passed on, more than once.
                            DT.SelectCommand.CommandText = "SELECT WebFuncionarioPerfil.IdPerfil_, AcessosTiposOT.CodUser__, AcessosTiposOT.CodTipClb FROM (AcessosTiposOT LEFT JOIN WebFuncionarioPerfil ON AcessosTiposOT.CodUser__ = WebFuncionarioPerfil.CodFunCnr) WHERE WebFuncionarioPerfil.IdPerfil_ <> 1"
                            Using DS As New DataSet
                                DT.Fill(DS)
                                If DS.Tables.Count <> 0 Then
                                    ' As above, the per-profile work-order-type data is loaded
                                    ' before the loop that checks each row against it.
                                    CarregarAcessosPerfilTipoOT()
                                    For Each DR As DataRow In DS.Tables(0).Rows
                                        If Not DR.IsNull("IdPerfil_") AndAlso Not DR.IsNull("CodUser__") AndAlso DR.Item("CodUser__") <> "" AndAlso Not DR.IsNull("CodTipClb") AndAlso DR.Item("CodTipClb") <> "" Then
                                            VerificarAcessoPerfilTipoOT(DR.Item("IdPerfil_"), DR.Item("CodUser__"), DR.Item("CodTipClb"))
                                        End If
                                    Next
                                End If
                                DS.Clear()
                            End Using

                            ' The 2D upgrade and creation scripts run before the three removal
                            ' triggers that follow.
                            Command.ExecuteNonQuery(My.Resources.Resources.Upgrade_01_2D)
                            Command.ExecuteNonQuery(My.Resources.Resources.Create_2D)
                            Command.ExecuteNonQuery(My.Resources.Resources.trg2D_onRemove_Objectos)
                            Command.ExecuteNonQuery(My.Resources.Resources.trg2D_onRemove_Orgaos)
                            Command.ExecuteNonQuery(My.Resources.Resources.trg2D_onRemove_TarefasFicha)
                        End If

                        Versao = New Version("7.0.5.0")
                    End If
                    ' Build 5 runs the access script, then drops and recreates the article texts
                    ' view, in that order.
                    If Versao.Build = 5 Then
                        If TipoBD = "SQL" Then
                            Command.ExecuteNonQuery(My.Resources.Resources.Upgrade7050_01_Acessos)
                            Command.ExecuteNonQuery(My.Resources.Resources.DropViewMestreArtigosTextos)
                            Command.ExecuteNonQuery(My.Resources.Resources.MestreArtigosTextos)
                        End If

                        Versao = New Version("7.0.6.0")
                    End If
                    ' Build 6 reinstalls the warehouse trigger from a newer resource on SQL only.
                    If Versao.Build = 6 Then
                        If TipoBD = "SQL" Then
                            Command.ExecuteNonQuery(My.Resources.Resources.TriggerArmazens01)
                        End If

                        Versao = New Version("7.0.7.0")
                    End If
                    ' On JET only, suppliers whose CodTipEnt is 'F' are all set active.
                    If Versao.Build = 7 Then
                        If TipoBD = "JET" Then
                            Command.CommandText = "UPDATE Forneced SET FlgActivo = True WHERE CodTipEnt = 'F'"
                            Command.ExecuteNonQuery()
                        End If

                        Versao = New Version("7.0.8.0")
                    End If
                End If
            End If

            ' VersaoDB is used here because Versao has been moved by the chain. The write happens
            ' only when the application is newer than the version originally stored, which is the
            ' same condition that started the chain.
            If My.Application.Info.Version > VersaoDB Then
                Command.CommandText = "UPDATE Options SET " & If(Produto = "MWW", "CodVerIww", "CodVerMwe") & " = '" & My.Application.Info.Version.ToString() & "'"
                Command.ExecuteNonQuery()
            End If

            ' The four data sets are emptied after every successful call, including one where no
            ' upgrade ran.
            DSAcessos.Clear()
            DSAcessosPerfilArz.Clear()
            DSAcessosPerfilTiposOT.Clear()
            DSFuncionarios.Clear()
        Catch ex As Exception
            ' Only the exception message is carried back, in Erro, with OK set to False.
            Return New Resultado With {.OK = False, .Erro = ex.Message}
        End Try
        ' On success the Resultado created at the start is returned unchanged.
        Return R
    End Function

End Class
