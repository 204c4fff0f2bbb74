' Computes a composite indicator's twelve monthly values for the year typed in Ano, using the
' formula held in the Formula control's Tag, then fills the month, Total and Media boxes and saves
' them to the AnalisesInd table. The formula is first parsed into four Parametro lists, one each
' for QArt, PAuto, PMan and PRub references. Each list is then turned, in the same order, into a
' RegIndicador list loaded from its own source. For each month, the original formula is rewritten
' by ConverterFormula with that month's index and evaluated by CalcularFormula. The control Tags
' hold the raw numbers that the totals and the final update read, so the month blocks must run
' before the sums and before the parameter array is built.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Lang

Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form


#Region "Métodos Privados"


    ''' <summary>
    ''' Takes no arguments and works only through form state. Ano.Text gives the year and is
    ''' converted with CInt at every use, which throws if Ano is not numeric. Formula.Tag gives the
    ''' formula text. CodRegisto picks the row to update. Principal.MoedaLocal and MoedaGlobal
    ''' decide which currency values are used.
    ''' </summary>
    Public Sub CalcularIndAno()

        Dim unid As UndReferência
        Dim paramQArt As List(Of Parametro)
        Dim paramPAuto As List(Of Parametro)
        Dim paramPMan As List(Of Parametro)
        Dim paramPRub As List(Of Parametro)
        Dim listInd As List(Of RegIndicador)
        Dim listIndPAuto As List(Of RegIndicador)
        Dim listIndPMan As List(Of RegIndicador)
        Dim listIndPRub As List(Of RegIndicador)
        Dim indPos As Integer
        ' Fifteen slots, indexes 0 to 14, filled at the end in this order: one entity field,
        ' twelve month fields, then total and average.
        Dim par(14) As Param
        ' Reused by every parse pass: Param1 and Param2 are assigned on each pass before the item
        ' is added to its list.
        Dim item As Parametro
        ' Reassigned by each month block to decide whether that month is evaluated for the chosen
        ' year.
        Dim fazer As Boolean
        ' Becomes True as soon as any month holds a numeric Tag. Total and Media are written only
        ' when it is True.
        Dim add As Boolean
        Dim resultado As Double
        Dim Formula As String
        Dim TotAnoInd As Double
        Dim token As String

        unid = Nothing
        paramQArt = New List(Of Parametro)
        paramPAuto = New List(Of Parametro)
        paramPMan = New List(Of Parametro)
        paramPRub = New List(Of Parametro)
        listInd = New List(Of RegIndicador)
        listIndPAuto = New List(Of RegIndicador)
        listIndPMan = New List(Of RegIndicador)
        listIndPRub = New List(Of RegIndicador)
        indPos = 0
        item = Nothing
        Formula = String.Empty
        resultado = 0

        ' Working copy that the parse loops below consume token by token. The month calculations
        ' therefore re-read Me.Formula.Tag rather than reuse this variable.
        Formula = CStr(Me.Formula.Tag)

        ' Each pass removes the token it parsed from Formula, up to its first "))", so the loop
        ' ends even when no wrapper below matches.
        While Formula.Contains("QArt(")

            ' Worked example: for Formula "QArt(A1,Obj(X7))*2", indPos is 0 and the first "))" is
            ' at 14. The token is Substring(0, 16), "QArt(A1,Obj(X7))", and Param1 is "A1". Param2
            ' becomes "Obj(X7)", then "X7", with Tipo "Obj". Formula is left as "*2".
            indPos = Formula.IndexOf("QArt(")
            ' Token length runs from the keyword to the first "))" after it, inclusive, hence +2.
            ' If no "))" follows, IndexOf returns -1, the length goes negative and Substring
            ' throws ArgumentOutOfRangeException.
            token = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            ' 5 is the length of "QArt(". Param1 is the text up to the first comma after the
            ' keyword, so a reference without a comma makes the length negative and throws.
            item.Param1 = Formula.Substring(indPos + 5, Formula.IndexOf(",", indPos) - indPos - 5)
            ' Param2 starts as the whole token. The next two lines strip the "QArt(Param1," prefix
            ' and the last ")", leaving only the wrapper, such as "Obj(X7)".
            item.Param2 = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            item.Param2 = item.Param2.Replace($"QArt({item.Param1},", "")
            item.Param2 = item.Param2.Substring(0, item.Param2.LastIndexOf(")"))

            ' Wrappers are tested in turn. After a match, Param2 is cut down to the inner code, so
            ' the remaining StartsWith tests see only that code.
            If item.Param2.StartsWith("Obj(") Then
                indPos = item.Param2.IndexOf("Obj(")
                ' 4 is the length of "Obj(". The inner code ends at the first ")" after the
                ' wrapper opens.
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Obj"
                ' String.Replace removes every occurrence, so a reference repeated identically in
                ' the formula is parsed once and yields a single list entry.
                Formula = Formula.Replace($"QArt({item.Param1},Obj({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Sist(") Then
                indPos = item.Param2.IndexOf("Sist(")
                ' Same pattern as Obj, with 5 being the length of "Sist(". CCusto, Cli, TMan and
                ' TTrab below use 7, 4, 5 and 6 for the same reason.
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "Sist"
                Formula = Formula.Replace($"QArt({item.Param1},Sist({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("CCusto(") Then
                indPos = item.Param2.IndexOf("CCusto(")
                item.Param2 = item.Param2.Substring(indPos + 7, item.Param2.IndexOf(")", indPos) - indPos - 7)
                item.Tipo = "CCusto"
                Formula = Formula.Replace($"QArt({item.Param1},CCusto({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Cli(") Then
                indPos = item.Param2.IndexOf("Cli(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Cli"
                Formula = Formula.Replace($"QArt({item.Param1},Cli({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("TMan(") Then
                indPos = item.Param2.IndexOf("TMan(")
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "TMan"
                Formula = Formula.Replace($"QArt({item.Param1},TMan({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("TTrab(") Then
                indPos = item.Param2.IndexOf("TTrab(")
                item.Param2 = item.Param2.Substring(indPos + 6, item.Param2.IndexOf(")", indPos) - indPos - 6)
                item.Tipo = "TTrab"
                Formula = Formula.Replace($"QArt({item.Param1},TTrab({item.Param2}))", "")
            End If

            ' After a wrapper match the rebuilt text has already been removed. This Replace then
            ' only matters when no wrapper matched.
            Formula = Formula.Replace(token, "")
            ' Parameters are appended in order of first appearance. The record lists built later
            ' follow this order one for one, so index i here lines up with index i of listInd.
            paramQArt.Add(item)

        End While
        While Formula.Contains("PAuto(")

            ' Same parsing as QArt, with 6 being the length of "PAuto(".
            indPos = Formula.IndexOf("PAuto(")
            token = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            item.Param1 = Formula.Substring(indPos + 6, Formula.IndexOf(",", indPos) - indPos - 6)
            item.Param2 = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            item.Param2 = item.Param2.Replace($"PAuto({item.Param1},", "")
            item.Param2 = item.Param2.Substring(0, item.Param2.LastIndexOf(")"))

            If item.Param2.StartsWith("Obj(") Then
                indPos = item.Param2.IndexOf("Obj(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Obj"
                Formula = Formula.Replace($"PAuto({item.Param1},Obj({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Sist(") Then
                indPos = item.Param2.IndexOf("Sist(")
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "Sist"
                Formula = Formula.Replace($"PAuto({item.Param1},Sist({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("CCusto(") Then
                indPos = item.Param2.IndexOf("CCusto(")
                item.Param2 = item.Param2.Substring(indPos + 7, item.Param2.IndexOf(")", indPos) - indPos - 7)
                item.Tipo = "CCusto"
                Formula = Formula.Replace($"PAuto({item.Param1},CCusto({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Cli(") Then
                indPos = item.Param2.IndexOf("Cli(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Cli"
                Formula = Formula.Replace($"PAuto({item.Param1},Cli({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("TMan(") Then
                indPos = item.Param2.IndexOf("TMan(")
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "TMan"
                Formula = Formula.Replace($"PAuto({item.Param1},TMan({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("TTrab(") Then
                indPos = item.Param2.IndexOf("TTrab(")
                item.Param2 = item.Param2.Substring(indPos + 6, item.Param2.IndexOf(")", indPos) - indPos - 6)
                item.Tipo = "TTrab"
                Formula = Formula.Replace($"PAuto({item.Param1},TTrab({item.Param2}))", "")
            End If

            Formula = Formula.Replace(token, "")
            paramPAuto.Add(item)

        End While
        While Formula.Contains("PMan(")

            ' PMan recognises only the Obj, Sist, CCusto and Cli wrappers. A TMan or TTrab wrapper
            ' is not unwrapped, so Param2 keeps the wrapper text, and the token is still removed
            ' at the end of the pass.
            indPos = Formula.IndexOf("PMan(")
            token = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            item.Param1 = Formula.Substring(indPos + 5, Formula.IndexOf(",", indPos) - indPos - 5)
            item.Param2 = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            item.Param2 = item.Param2.Replace($"PMan({item.Param1},", "")
            item.Param2 = item.Param2.Substring(0, item.Param2.LastIndexOf(")"))

            If item.Param2.StartsWith("Obj(") Then
                indPos = item.Param2.IndexOf("Obj(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Obj"
                Formula = Formula.Replace($"PMan({item.Param1},Obj({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Sist(") Then
                indPos = item.Param2.IndexOf("Sist(")
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "Sist"
                Formula = Formula.Replace($"PMan({item.Param1},Sist({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("CCusto(") Then
                indPos = item.Param2.IndexOf("CCusto(")
                item.Param2 = item.Param2.Substring(indPos + 7, item.Param2.IndexOf(")", indPos) - indPos - 7)
                item.Tipo = "CCusto"
                Formula = Formula.Replace($"PMan({item.Param1},CCusto({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Cli(") Then
                indPos = item.Param2.IndexOf("Cli(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Cli"
                Formula = Formula.Replace($"PMan({item.Param1},Cli({item.Param2}))", "")
            End If
            Formula = Formula.Replace(token, "")
            paramPMan.Add(item)

        End While
        While Formula.Contains("PRub(")

            ' Same parsing as QArt with 5 for "PRub(". The next line folds the prefix strip into
            ' the Substring expression, which gives the same Param2.
            indPos = Formula.IndexOf("PRub(")
            token = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2)
            item.Param1 = Formula.Substring(indPos + 5, Formula.IndexOf(",", indPos) - indPos - 5)
            item.Param2 = Formula.Substring(indPos, Formula.IndexOf("))", indPos) - indPos + 2).Replace($"PRub({item.Param1},", "")
            item.Param2 = item.Param2.Substring(0, item.Param2.LastIndexOf(")"))

            If item.Param2.StartsWith("Obj(") Then
                indPos = item.Param2.IndexOf("Obj(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Obj"
                Formula = Formula.Replace($"PRub({item.Param1},Obj({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Sist(") Then
                indPos = item.Param2.IndexOf("Sist(")
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "Sist"
                Formula = Formula.Replace($"PRub({item.Param1},Sist({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("CCusto(") Then
                indPos = item.Param2.IndexOf("CCusto(")
                item.Param2 = item.Param2.Substring(indPos + 7, item.Param2.IndexOf(")", indPos) - indPos - 7)
                item.Tipo = "CCusto"
                Formula = Formula.Replace($"PRub({item.Param1},CCusto({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("Cli(") Then
                indPos = item.Param2.IndexOf("Cli(")
                item.Param2 = item.Param2.Substring(indPos + 4, item.Param2.IndexOf(")", indPos) - indPos - 4)
                item.Tipo = "Cli"
                Formula = Formula.Replace($"PRub({item.Param1},Cli({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("TMan(") Then
                indPos = item.Param2.IndexOf("TMan(")
                item.Param2 = item.Param2.Substring(indPos + 5, item.Param2.IndexOf(")", indPos) - indPos - 5)
                item.Tipo = "TMan"
                Formula = Formula.Replace($"PRub({item.Param1},TMan({item.Param2}))", "")
            End If
            If item.Param2.StartsWith("TTrab(") Then
                indPos = item.Param2.IndexOf("TTrab(")
                item.Param2 = item.Param2.Substring(indPos + 6, item.Param2.IndexOf(")", indPos) - indPos - 6)
                item.Tipo = "TTrab"
                Formula = Formula.Replace($"PRub({item.Param1},TTrab({item.Param2}))", "")
            End If

            Formula = Formula.Replace(token, "")
            paramPRub.Add(item)

        End While

        ' Clears all fourteen outputs before any loading, so values from an earlier year or
        ' formula are not left on screen. An empty Tag is the blank marker that IsNumeric later
        ' skips.
        Janeiro.Tag = ""
        Janeiro.Text = ""

        Fevereiro.Tag = ""
        Fevereiro.Text = ""

        Março.Tag = ""
        Março.Text = ""

        Abril.Tag = ""
        Abril.Text = ""

        Maio.Tag = ""
        Maio.Text = ""

        Junho.Tag = ""
        Junho.Text = ""

        Julho.Tag = ""
        Julho.Text = ""

        Agosto.Tag = ""
        Agosto.Text = ""

        Setembro.Tag = ""
        Setembro.Text = ""

        Outubro.Tag = ""
        Outubro.Text = ""

        Novembro.Tag = ""
        Novembro.Text = ""

        Dezembro.Tag = ""
        Dezembro.Text = ""

        Total.Tag = ""
        Total.Text = ""

        Media.Tag = ""
        Media.Text = ""

        ' One RegIndicador per QArt parameter, in list order, which keeps listInd aligned index
        ' for index with paramQArt for ConverterFormula.
        For Each param As Parametro In paramQArt

            Dim regInd As New RegIndicador With {.AnoIndCal = CInt(Ano.Text)}

            Select Case param.Tipo
                Case "Obj"
                    regInd.CodTipEntidade = "O"
                Case "Sist"
                    ' Sist maps to "P" only when the code is exactly "All" and to "S" otherwise.
                    ' For example, Sist(All) gives P and Sist(X7) gives S.
                    regInd.CodTipEntidade = If(param.Param2 = "All", "P", "S")
                Case "CCusto"
                    regInd.CodTipEntidade = "C"
                Case "Cli"
                    regInd.CodTipEntidade = "E"
                Case "TMan"
                    regInd.CodTipEntidade = "M"
                Case "TTrab"
                    regInd.CodTipEntidade = "T"
            End Select

            regInd.CodEntidade = param.Param2
            regInd.CodIndicador = param.Param1

            ' The loader returns the record with its values filled, and that returned record
            ' replaces regInd before it is stored.
            regInd = CarregarValoresArtigos(regInd)

            listInd.Add(regInd)

        Next

        ' Same entity mapping as QArt. PAuto records differ in how the indicator code is obtained
        ' and in the currency choice below.
        For Each param As Parametro In paramPAuto

            Dim regInd As New RegIndicador With {.AnoIndCal = CInt(Ano.Text)}

            Select Case param.Tipo
                Case "Obj"
                    regInd.CodTipEntidade = "O"
                Case "Sist"
                    regInd.CodTipEntidade = If(param.Param2 = "All", "P", "S")
                Case "CCusto"
                    regInd.CodTipEntidade = "C"
                Case "Cli"
                    regInd.CodTipEntidade = "E"
                Case "TMan"
                    regInd.CodTipEntidade = "M"
                Case "TTrab"
                    regInd.CodTipEntidade = "T"
            End Select

            regInd.CodEntidade = param.Param2
            ' The formula's parameter name is converted according to IdiomaFormula before loading.
            ' The stored CodIndicador can therefore differ from the text written in the formula.
            regInd.CodIndicador = ConverterParamAutoIndicador(IdiomaFormula, param.Param1)

            regInd = CarregarValoresParamAuto(regInd)

            ' Local-currency values replace the month and total values only for indicator codes
            ' starting with "C", and only when a local currency is set and differs from the global
            ' one. If MoedaLocal equals MoedaGlobal, the loaded values are kept.
            If regInd.CodIndicador.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                regInd.JanIndCal = regInd.JanIndCalLoc
                regInd.FevIndCal = regInd.FevIndCalLoc
                regInd.MarIndCal = regInd.MarIndCalLoc
                regInd.AbrIndCal = regInd.AbrIndCalLoc
                regInd.MaiIndCal = regInd.MaiIndCalLoc
                regInd.JunIndCal = regInd.JunIndCalLoc
                regInd.JulIndCal = regInd.JulIndCalLoc
                regInd.AgoIndCal = regInd.AgoIndCalLoc
                regInd.SetIndCal = regInd.SetIndCalLoc
                regInd.OutIndCal = regInd.OutIndCalLoc
                regInd.NovIndCal = regInd.NovIndCalLoc
                regInd.DezIndCal = regInd.DezIndCalLoc
                regInd.TotIndCal = regInd.TotIndCalLoc
            End If

            listIndPAuto.Add(regInd)

        Next

        ' PMan values come from a reference unit rather than a RegIndicador loader. Only the four
        ' PMan entity types are mapped, and the year is set on unid instead of regInd.
        For Each param As Parametro In paramPMan

            Dim regInd As New RegIndicador()

            ' The single unid variable serves every iteration. Ano, Entidade and CodUnidade are
            ' overwritten each pass, and TipoEntidade is overwritten only when a case below
            ' matches.
            unid.Ano = CInt(Ano.Text)

            Select Case param.Tipo
                Case "Obj"
                    unid.TipoEntidade = "O"
                    regInd.CodTipEntidade = "O"
                Case "Sist"
                    unid.TipoEntidade = If(param.Param2 = "All", "P", "S")
                    regInd.CodTipEntidade = If(param.Param2 = "All", "P", "S")
                Case "CCusto"
                    unid.TipoEntidade = "C"
                    regInd.CodTipEntidade = "C"
                Case "Cli"
                    unid.TipoEntidade = "E"
                    regInd.CodTipEntidade = "E"
            End Select

            regInd.CodEntidade = param.Param2
            regInd.CodIndicador = param.Param1

            unid.Entidade = param.Param2
            unid.CodUnidade = param.Param1
            ' The unit's monthly figures are read back from unid after this call.
            CarregarUnidadeReferência(unid)

            ' The month values are copied only when unid.CodUnidade is non-empty after the load.
            ' Otherwise regInd keeps the values it was created with.
            If unid.CodUnidade <> "" Then
                regInd.JanIndCal = unid.Janeiro
                regInd.FevIndCal = unid.Fevereiro
                regInd.MarIndCal = unid.Março
                regInd.AbrIndCal = unid.Abril
                regInd.MaiIndCal = unid.Maio
                regInd.JunIndCal = unid.Junho
                regInd.JulIndCal = unid.Julho
                regInd.AgoIndCal = unid.Agosto
                regInd.SetIndCal = unid.Setembro
                regInd.OutIndCal = unid.Outubro
                regInd.NovIndCal = unid.Novembro
                regInd.DezIndCal = unid.Dezembro
                regInd.TotIndCal = unid.Total
            End If

            listIndPMan.Add(regInd)

        Next

        For Each param As Parametro In paramPRub

            ' Same entity mapping as QArt, loaded through CarregarValoresRubricas.
            Dim regInd As New RegIndicador With {.AnoIndCal = CInt(Ano.Text)}

            Select Case param.Tipo
                Case "Obj"
                    regInd.CodTipEntidade = "O"
                Case "Sist"
                    regInd.CodTipEntidade = If(param.Param2 = "All", "P", "S")
                Case "CCusto"
                    regInd.CodTipEntidade = "C"
                Case "Cli"
                    regInd.CodTipEntidade = "E"
                Case "TMan"
                    regInd.CodTipEntidade = "M"
                Case "TTrab"
                    regInd.CodTipEntidade = "T"
            End Select

            regInd.CodEntidade = param.Param2
            regInd.CodIndicador = param.Param1

            regInd = CarregarValoresRubricas(regInd)

            ' Unlike PAuto, the local-currency swap applies to every PRub record, whatever the
            ' indicator code, whenever a distinct local currency is set.
            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                regInd.JanIndCal = regInd.JanIndCalLoc
                regInd.FevIndCal = regInd.FevIndCalLoc
                regInd.MarIndCal = regInd.MarIndCalLoc
                regInd.AbrIndCal = regInd.AbrIndCalLoc
                regInd.MaiIndCal = regInd.MaiIndCalLoc
                regInd.JunIndCal = regInd.JunIndCalLoc
                regInd.JulIndCal = regInd.JulIndCalLoc
                regInd.AgoIndCal = regInd.AgoIndCalLoc
                regInd.SetIndCal = regInd.SetIndCalLoc
                regInd.OutIndCal = regInd.OutIndCalLoc
                regInd.NovIndCal = regInd.NovIndCalLoc
                regInd.DezIndCal = regInd.DezIndCalLoc
                regInd.TotIndCal = regInd.TotIndCalLoc
            End If

            listIndPRub.Add(regInd)

        Next

        ' Each month block clears its own box first, so a month that is not evaluated ends with an
        ' empty Tag and is left out of the total.
        Janeiro.Tag = ""
        Janeiro.Text = ""

        ' A past year evaluates every month and a future year evaluates none. In the current year,
        ' month m is evaluated only when Now.Month is at least m. For example, in April months 1
        ' to 4 are computed and May to December stay blank.
        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            ' Now.Month is never below 1, so January is always evaluated for the current year.
            fazer = ((Now.Month < 1) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            ' The parse loops emptied the working copy, so the untouched formula is taken again
            ' from the Tag.
            Formula = CStr(Me.Formula.Tag)

            ' Each call rewrites the tokens of one kind using that kind's parameter list and its
            ' aligned record list, with 1 selecting January. The four kinds are applied in this
            ' fixed order before evaluation.
            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 1)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 1)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 1)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 1)

            resultado = CalcularFormula(Formula)

            ' Only positive infinity is blanked. Tag keeps the raw Double for the total and the
            ' database update, while Text shows the formatted value from ToDecimal.
            Janeiro.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Janeiro.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Fevereiro.Tag = ""
        Fevereiro.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            ' In the current year February is skipped while Now.Month is 1.
            fazer = ((Now.Month < 2) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            ' Same steps as January with month index 2. Each month block below repeats the pattern
            ' with its own index.
            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 2)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 2)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 2)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 2)

            resultado = CalcularFormula(Formula)

            Fevereiro.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Fevereiro.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Março.Tag = ""
        Março.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 3) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 3)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 3)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 3)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 3)

            ' Evaluated with index 3, so only March values from each record list enter this
            ' result.
            resultado = CalcularFormula(Formula)

            Março.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Março.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Abril.Tag = ""
        Abril.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 4) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 4)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 4)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 4)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 4)

            resultado = CalcularFormula(Formula)

            Abril.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Abril.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Maio.Tag = ""
        Maio.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 5) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 5)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 5)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 5)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 5)

            resultado = CalcularFormula(Formula)

            Maio.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Maio.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Junho.Tag = ""
        Junho.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 6) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 6)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 6)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 6)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 6)

            ' Same evaluation with month index 6. The June box is filled only when the block above
            ' set fazer.
            resultado = CalcularFormula(Formula)

            Junho.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Junho.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Julho.Tag = ""
        Julho.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 7) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 7)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 7)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 7)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 7)

            resultado = CalcularFormula(Formula)

            Julho.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Julho.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Agosto.Tag = ""
        Agosto.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 8) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 8)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 8)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 8)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 8)

            resultado = CalcularFormula(Formula)

            Agosto.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Agosto.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Setembro.Tag = ""
        Setembro.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 9) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 9)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 9)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 9)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 9)

            resultado = CalcularFormula(Formula)

            Setembro.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Setembro.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Outubro.Tag = ""
        Outubro.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            ' In the current year October is computed only from October onward, when Now.Month is
            ' at least 10.
            fazer = ((Now.Month < 10) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 10)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 10)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 10)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 10)

            resultado = CalcularFormula(Formula)

            Outubro.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Outubro.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Novembro.Tag = ""
        Novembro.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            fazer = ((Now.Month < 11) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 11)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 11)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 11)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 11)

            resultado = CalcularFormula(Formula)

            Novembro.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Novembro.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        Dezembro.Tag = ""
        Dezembro.Text = ""

        If CInt(Ano.Text) < Now.Year Then
            fazer = True

        ElseIf CInt(Ano.Text) = Now.Year Then
            ' In the current year December is evaluated only when Now.Month is 12.
            fazer = ((Now.Month < 12) = False)

        ElseIf CInt(Ano.Text) > Now.Year Then
            fazer = False
        End If

        If fazer Then

            Formula = CStr(Me.Formula.Tag)

            Formula = ConverterFormula(Formula, paramQArt, "QArt", listInd, 12)
            Formula = ConverterFormula(Formula, paramPAuto, "PAuto", listIndPAuto, 12)
            Formula = ConverterFormula(Formula, paramPMan, "PMan", listIndPMan, 12)
            Formula = ConverterFormula(Formula, paramPRub, "PRub", listIndPRub, 12)

            resultado = CalcularFormula(Formula)

            Dezembro.Tag = If(Double.IsPositiveInfinity(resultado), "", resultado)
            Dezembro.Text = If(Double.IsPositiveInfinity(resultado), "", resultado.ToDecimal)

        End If

        ' The total starts from zero on every run. add starts False so that a year with no
        ' evaluated month leaves Total and Media blank.
        add = False
        TotAnoInd = 0

        ' IsNumeric rejects the "" marker of skipped or infinite months, so only evaluated values
        ' are summed.
        If IsNumeric(Janeiro.Tag) Then
            add = True
            TotAnoInd += CDbl(Janeiro.Tag)
        End If
        If IsNumeric(Fevereiro.Tag) Then
            add = True
            TotAnoInd += CDbl(Fevereiro.Tag)
        End If
        If IsNumeric(Março.Tag) Then
            add = True
            TotAnoInd += CDbl(Março.Tag)
        End If
        If IsNumeric(Abril.Tag) Then
            add = True
            TotAnoInd += CDbl(Abril.Tag)
        End If
        If IsNumeric(Maio.Tag) Then
            add = True
            TotAnoInd += CDbl(Maio.Tag)
        End If
        If IsNumeric(Junho.Tag) Then
            add = True
            TotAnoInd += CDbl(Junho.Tag)
        End If
        If IsNumeric(Julho.Tag) Then
            add = True
            TotAnoInd += CDbl(Julho.Tag)
        End If
        If IsNumeric(Agosto.Tag) Then
            add = True
            TotAnoInd += CDbl(Agosto.Tag)
        End If
        If IsNumeric(Setembro.Tag) Then
            add = True
            TotAnoInd += CDbl(Setembro.Tag)
        End If
        If IsNumeric(Outubro.Tag) Then
            add = True
            TotAnoInd += CDbl(Outubro.Tag)
        End If
        If IsNumeric(Novembro.Tag) Then
            add = True
            TotAnoInd += CDbl(Novembro.Tag)
        End If
        If IsNumeric(Dezembro.Tag) Then
            add = True
            TotAnoInd += CDbl(Dezembro.Tag)
        End If

        ' Total is filled only when the box is visible and at least one month is numeric. For
        ' example, January 10 and February 20 with the rest blank give 30.
        Total.Tag = If(Total.Visible And add, TotAnoInd, "")
        Total.Text = If(Total.Visible And add, TotAnoInd.ToDecimal, "")

        If Media.Visible And add Then

            If CInt(Ano.Text) < Now.Year Then
                ' A past year always divides by 12, even if some months are blank. With a total of
                ' 30 the average is 2.5.
                Media.Tag = (TotAnoInd / 12)
                Media.Text = (TotAnoInd / 12).ToDecimal

            ElseIf CInt(Ano.Text) = Now.Year Then
                ' In the current year the divisor is Now.Month, which matches the months the
                ' blocks above could evaluate. With a total of 30 in February the average is 15.
                Media.Tag = (TotAnoInd / Now.Month)
                Media.Text = (TotAnoInd / Now.Month).ToDecimal

            ElseIf CInt(Ano.Text) > Now.Year Then
                Media.Tag = ""
                Media.Text = ""

            End If

        Else
            ' Media stays blank when the box is hidden or when no month produced a number.
            Media.Tag = ""
            Media.Text = ""

        End If

        ' The values are read from the Tags, so every month block and the Total and Media logic
        ' must run before this point. The entity field is written as an empty string.
        par(0).Campo = "CodEntInd"
        par(0).Tipo = DbType.String
        par(0).Valor = ""

        par(1).Campo = "JanAnlInd"
        par(1).Tipo = DbType.Double
        ' Each month field receives its Tag, which is either the computed Double or "" for a month
        ' that was not evaluated or gave infinity.
        par(1).Valor = Janeiro.Tag

        par(2).Campo = "FevAnlInd"
        par(2).Tipo = DbType.Double
        par(2).Valor = Fevereiro.Tag

        par(3).Campo = "MarAnlInd"
        par(3).Tipo = DbType.Double
        par(3).Valor = Março.Tag

        par(4).Campo = "AbrAnlInd"
        par(4).Tipo = DbType.Double
        par(4).Valor = Abril.Tag

        par(5).Campo = "MaiAnlInd"
        par(5).Tipo = DbType.Double
        par(5).Valor = Maio.Tag

        par(6).Campo = "JunAnlInd"
        par(6).Tipo = DbType.Double
        par(6).Valor = Junho.Tag

        par(7).Campo = "JulAnlInd"
        par(7).Tipo = DbType.Double
        par(7).Valor = Julho.Tag

        par(8).Campo = "AgoAnlInd"
        par(8).Tipo = DbType.Double
        par(8).Valor = Agosto.Tag

        par(9).Campo = "SetAnlInd"
        par(9).Tipo = DbType.Double
        par(9).Valor = Setembro.Tag

        par(10).Campo = "OutAnlInd"
        par(10).Tipo = DbType.Double
        par(10).Valor = Outubro.Tag

        par(11).Campo = "NovAnlInd"
        par(11).Tipo = DbType.Double
        par(11).Valor = Novembro.Tag

        par(12).Campo = "DezAnlInd"
        par(12).Tipo = DbType.Double
        par(12).Valor = Dezembro.Tag

        par(13).Campo = "TotAnlInd"
        par(13).Tipo = DbType.Double
        ' Total and Media Tags already reflect their boxes' visibility, so a hidden box is saved
        ' as "".
        par(13).Valor = Total.Tag

        par(14).Campo = "MedAnlInd"
        par(14).Tipo = DbType.Double
        par(14).Valor = Media.Tag

        ' Writes the fifteen field values to AnalisesInd. The third argument is a condition built
        ' from CodRegisto, which ties the update to the current record.
        BDActualizar("AnalisesInd", par, "UltAnlInd = " & CStr(CodRegisto))

    End Sub


#End Region

End Class
