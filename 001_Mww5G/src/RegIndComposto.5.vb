' Computes a composite indicator month by month over a twelve-month window that starts at the
' month of DataPeriodoAnalise, shows the twelve results plus a total and a mean on the form, and
' saves them. CalcularInd12Meses first strips the QArt, PAuto, PMan and PRub tokens out of a
' scratch copy of Formula.Tag into four parameter lists. It then loads each token's monthly values
' from the analysis year and the following year and realigns them into window slots. For each slot
' from 1 to 12 it substitutes that slot's values into a fresh copy of Formula.Tag through
' ConverterFormula and evaluates the result with CalcularFormula. It reads DataPeriodoAnalise,
' MoedaLocal, MoedaGlobal, IdiomaFormula and CodRegisto rather than taking parameters, and it
' writes through Funções.BDActualizar only after every month control, Total and Media hold their
' new Tag.
Imports ObsaRen

Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in four stages whose order matters. Token parsing fills the Parametro lists. The
    ''' loading loops then build one RegIndicador per parameter in the same order. The twelve
    ''' evaluation blocks read those paired lists by slot number. Finally the totals and the
    ''' database write read back the Tag values of the month controls. Each month control's Tag
    ''' receives the result value or an empty string, while Text receives the display form, so the
    ''' later steps read Tag rather than Text.
    ''' </summary>
    Public Sub CalcularInd12Meses()
        ' Scratch record for the manual (PMan) parameters. Its type, entity, unit code and year
        ' are filled before each Funções.CarregarUnidadeReferência call, and the monthly figures
        ' are read back from its Janeiro to Dezembro members afterwards.
        Dim REG1 As ObsaRen.Functions.UndReferência
        ' Loaded values for the QArt parameters, kept in the same order as PreArtigos so that
        ' ConverterFormula receives each parameter list together with a value list aligned index
        ' by index.
        Dim Indicadores As New List(Of RegIndicador)
        ' The four Parametro lists are filled by the four parsing loops, one per token prefix.
        ' Each entry holds the indicator code in Param1, the entity code in Param2 and the entity
        ' kind in Tipo.
        Dim PreArtigos As New List(Of Parametro)
        Dim IndAuto As New List(Of Parametro)
        Dim IndMan As New List(Of Parametro)
        Dim Rubricas As New List(Of Parametro)
        ' Loaded values for the PAuto, PMan and PRub parameters respectively, each aligned by
        ' index with IndAuto, IndMan and Rubricas.
        Dim IndicadoresAuto As New List(Of RegIndicador)
        Dim IndicadoresMan As New List(Of RegIndicador)
        Dim IndicadoresRub As New List(Of RegIndicador)
        ' Shared across all the loading loops and all their iterations. It receives a whole year
        ' of values from the loading calls, and selected months are copied from it into the
        ' per-parameter TempRegInd. Its key fields are reassigned in every iteration before it is
        ' loaded.
        Dim TempRegInd2 As New RegIndicador()
        Dim intIndex As Integer = 0
        ' Fifteen entries, indexes 0 to 14: entity code, twelve month values, total and mean, in
        ' the order the database columns are assigned at the end.
        Dim Campos(14) As ObsaRen.Functions.Param
        ' One Parametro variable is reused by every parsing loop. Param1 and Param2 are
        ' overwritten for each token, and Tipo by whichever kind branch matches, before the
        ' variable is added to a list.
        Dim Parametro As New Parametro
        ' Becomes True when at least one month produced a numeric result; Total and Media stay
        ' blank otherwise.
        Dim AddInfo As Boolean = False
        Dim TmpValor As Double = 0
        Dim TmpFormula As String = String.Empty
        ' Running sum of the numeric month Tags, used for both Total and Media.
        Dim TmpTotal As Double = 0

        ' Formula.Tag holds the formula in token form. This copy is consumed token by token during
        ' parsing, while Formula.Tag itself is reread later for every month evaluation.
        TmpFormula = Formula.Tag

        ' Each pass takes the first remaining QArt token and parses its indicator code and entity
        ' wrapper. It relies on the matching kind branch below to delete that token from
        ' TmpFormula, which is what lets the Contains test eventually fail. Tokens have the shape
        ' QArt(code,Kind(entity)).
        While TmpFormula.Contains("QArt(")
            ' intIndex is the start of the first QArt token, and every offset below is measured
            ' from it.
            intIndex = TmpFormula.IndexOf("QArt(")
            ' Param1 is the text between "QArt(" (5 characters) and the first comma that follows.
            ' For "QArt(A1,Obj(X9))+2" the comma is at 7, so the length is 7 - 0 - 5 = 2 and
            ' Param1 is "A1". If no comma follows the token start, the length comes out negative
            ' and Substring throws.
            Parametro.Param1 = TmpFormula.Substring(intIndex + 5, TmpFormula.IndexOf(",", intIndex) - intIndex - 5)
            ' Takes the whole token up to and including the first "))" after its start. In the
            ' same example "))" is at 14, so the length is 14 - 0 + 2 = 16 and Param2 is
            ' "QArt(A1,Obj(X9))".
            Parametro.Param2 = TmpFormula.Substring(intIndex, TmpFormula.IndexOf("))", intIndex) - intIndex + 2)
            ' Removing the prefix and the indicator code leaves the wrapper plus the token's
            ' closing parenthesis, here "Obj(X9))".
            Parametro.Param2 = Parametro.Param2.Replace("QArt(" & Parametro.Param1 & ",", "")
            ' Cutting at the last ")" drops the token's own closing parenthesis, giving "Obj(X9)".
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            ' The kind checks run in sequence on the same Param2. Once a branch has reduced Param2
            ' to the bare entity code, the later StartsWith tests are made against that code.
            If Parametro.Param2.StartsWith("Obj(") Then
                ' Param2 begins with the wrapper, so intIndex is 0 here and the offsets reduce to
                ' the wrapper length.
                intIndex = Parametro.Param2.IndexOf("Obj(")
                ' Keeps the text between "Obj(" (4 characters) and the next ")". In "Obj(X9)" the
                ' ")" is at 6, so the length is 6 - 0 - 4 = 2 and Param2 becomes "X9".
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Obj"
                ' Rebuilds the exact token text from the parsed parts and removes it.
                ' String.Replace removes every identical occurrence, so a token written twice in
                ' the formula yields a single list entry. In the example the scratch formula
                ' becomes "+2".
                TmpFormula = TmpFormula.Replace("QArt(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If

            ' Same extraction with the 5-character "Sist(" wrapper. The entity code "All" is later
            ' mapped to entity type P instead of S.
            If Parametro.Param2.StartsWith("Sist(") Then
                intIndex = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "Sist"
                TmpFormula = TmpFormula.Replace("QArt(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If

            ' "CCusto(" is 7 characters long, hence the +7 and -7 offsets.
            If Parametro.Param2.StartsWith("CCusto(") Then
                intIndex = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 7, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 7)
                Parametro.Tipo = "CCusto"
                TmpFormula = TmpFormula.Replace("QArt(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If

            ' "Cli(" is 4 characters long; Cli parameters become entity type E.
            If Parametro.Param2.StartsWith("Cli(") Then
                intIndex = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Cli"
                TmpFormula = TmpFormula.Replace("QArt(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If

            ' "TMan(" is 5 characters long; TMan parameters become entity type M.
            If Parametro.Param2.StartsWith("TMan(") Then
                intIndex = Parametro.Param2.IndexOf("TMan(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "TMan"
                TmpFormula = TmpFormula.Replace("QArt(" & Parametro.Param1 & ",TMan(" & Parametro.Param2 & "))", "")
            End If

            ' "TTrab(" is 6 characters long; TTrab parameters become entity type T.
            If Parametro.Param2.StartsWith("TTrab(") Then
                intIndex = Parametro.Param2.IndexOf("TTrab(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 6, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 6)
                Parametro.Tipo = "TTrab"
                TmpFormula = TmpFormula.Replace("QArt(" & Parametro.Param1 & ",TTrab(" & Parametro.Param2 & "))", "")
            End If

            ' Adds the parsed parameter. Its position in PreArtigos fixes the position of its
            ' loaded values in Indicadores.
            PreArtigos.Add(Parametro)

        End While

        ' Same parsing as for QArt, applied to the PAuto tokens left in the scratch formula after
        ' all QArt tokens were removed.
        While TmpFormula.Contains("PAuto(")
            intIndex = TmpFormula.IndexOf("PAuto(")
            ' "PAuto(" is 6 characters long, so the offsets are 6 rather than the 5 used for QArt,
            ' PMan and PRub.
            Parametro.Param1 = TmpFormula.Substring(intIndex + 6, TmpFormula.IndexOf(",", intIndex) - intIndex - 6)
            Parametro.Param2 = TmpFormula.Substring(intIndex, TmpFormula.IndexOf("))", intIndex) - intIndex + 2)
            Parametro.Param2 = Parametro.Param2.Replace("PAuto(" & Parametro.Param1 & ",", "")
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            ' PAuto tokens accept the same six wrappers as QArt tokens, checked in the same order.
            If Parametro.Param2.StartsWith("Obj(") Then
                intIndex = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Obj"
                ' Removes every identical PAuto token from the scratch formula, so duplicates
                ' yield one entry.
                TmpFormula = TmpFormula.Replace("PAuto(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("Sist(") Then
                intIndex = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "Sist"
                TmpFormula = TmpFormula.Replace("PAuto(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("CCusto(") Then
                intIndex = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 7, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 7)
                Parametro.Tipo = "CCusto"
                TmpFormula = TmpFormula.Replace("PAuto(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("Cli(") Then
                intIndex = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Cli"
                TmpFormula = TmpFormula.Replace("PAuto(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("TMan(") Then
                intIndex = Parametro.Param2.IndexOf("TMan(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "TMan"
                TmpFormula = TmpFormula.Replace("PAuto(" & Parametro.Param1 & ",TMan(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("TTrab(") Then
                intIndex = Parametro.Param2.IndexOf("TTrab(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 6, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 6)
                Parametro.Tipo = "TTrab"
                TmpFormula = TmpFormula.Replace("PAuto(" & Parametro.Param1 & ",TTrab(" & Parametro.Param2 & "))", "")
            End If

            ' The index in IndAuto matches the index of the loaded record in IndicadoresAuto.
            IndAuto.Add(Parametro)

        End While

        ' PMan tokens recognise only the Obj, Sist, CCusto and Cli wrappers, matching the four
        ' entity types the manual loading loop handles.
        While TmpFormula.Contains("PMan(")
            intIndex = TmpFormula.IndexOf("PMan(")
            ' "PMan(" is 5 characters long, so Param1 starts at intIndex + 5.
            Parametro.Param1 = TmpFormula.Substring(intIndex + 5, TmpFormula.IndexOf(",", intIndex) - intIndex - 5)
            Parametro.Param2 = TmpFormula.Substring(intIndex, TmpFormula.IndexOf("))", intIndex) - intIndex + 2)
            Parametro.Param2 = Parametro.Param2.Replace("PMan(" & Parametro.Param1 & ",", "")
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            If Parametro.Param2.StartsWith("Obj(") Then
                intIndex = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Obj"
                TmpFormula = TmpFormula.Replace("PMan(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("Sist(") Then
                intIndex = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "Sist"
                TmpFormula = TmpFormula.Replace("PMan(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("CCusto(") Then
                intIndex = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 7, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 7)
                Parametro.Tipo = "CCusto"
                TmpFormula = TmpFormula.Replace("PMan(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("Cli(") Then
                intIndex = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Cli"
                TmpFormula = TmpFormula.Replace("PMan(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If

            ' Parameter order here matches IndicadoresMan.
            IndMan.Add(Parametro)

        End While

        ' PRub tokens accept the same six wrappers as QArt and PAuto. They are parsed last, after
        ' the other three prefixes have been stripped from the scratch formula.
        While TmpFormula.Contains("PRub(")
            intIndex = TmpFormula.IndexOf("PRub(")
            ' "PRub(" is 5 characters long, hence the +5 and -5 offsets.
            Parametro.Param1 = TmpFormula.Substring(intIndex + 5, TmpFormula.IndexOf(",", intIndex) - intIndex - 5)
            Parametro.Param2 = TmpFormula.Substring(intIndex, TmpFormula.IndexOf("))", intIndex) - intIndex + 2)
            Parametro.Param2 = Parametro.Param2.Replace("PRub(" & Parametro.Param1 & ",", "")
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            If Parametro.Param2.StartsWith("Obj(") Then
                intIndex = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Obj"
                TmpFormula = TmpFormula.Replace("PRub(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("Sist(") Then
                intIndex = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "Sist"
                TmpFormula = TmpFormula.Replace("PRub(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("CCusto(") Then
                intIndex = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 7, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 7)
                Parametro.Tipo = "CCusto"
                TmpFormula = TmpFormula.Replace("PRub(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("Cli(") Then
                intIndex = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 4, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 4)
                Parametro.Tipo = "Cli"
                TmpFormula = TmpFormula.Replace("PRub(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("TMan(") Then
                intIndex = Parametro.Param2.IndexOf("TMan(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 5, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 5)
                Parametro.Tipo = "TMan"
                TmpFormula = TmpFormula.Replace("PRub(" & Parametro.Param1 & ",TMan(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("TTrab(") Then
                intIndex = Parametro.Param2.IndexOf("TTrab(")
                Parametro.Param2 = Parametro.Param2.Substring(intIndex + 6, Parametro.Param2.IndexOf(")", intIndex) - intIndex - 6)
                Parametro.Tipo = "TTrab"
                TmpFormula = TmpFormula.Replace("PRub(" & Parametro.Param1 & ",TTrab(" & Parametro.Param2 & "))", "")
            End If

            ' Position in Rubricas matches IndicadoresRub.
            Rubricas.Add(Parametro)

        End While

        ' Tag and Text of each month control are reset to empty strings. All of them are assigned
        ' again after the evaluations below.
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

        ' Total and Media are cleared as well. They are refilled only when visible and when at
        ' least one month is numeric, and otherwise they end up empty.
        Total.Tag = ""
        Total.Text = ""

        Media.Tag = ""
        Media.Text = ""

        ' Builds one RegIndicador per QArt parameter holding the twelve window values, using
        ' CarregarValoresArtigos for the raw yearly figures.
        For Each Param1 As Parametro In PreArtigos

            ' A fresh record is created for each parameter, so each entry added to Indicadores is
            ' a separate object; TempRegInd2, by contrast, is shared.
            Dim TempRegInd As New RegIndicador

            ' Maps the parsed wrapper to a one-letter entity type on both the result record and
            ' the loading record: Obj gives O, Sist gives S (or P for "All"), CCusto gives C, Cli
            ' gives E, TMan gives M and TTrab gives T. A Tipo outside these leaves CodTipEntidade
            ' unchanged.
            Select Case Param1.Tipo

                Case "Obj"

                    TempRegInd.CodTipEntidade = "O"
                    TempRegInd2.CodTipEntidade = "O"

                Case "Sist"

                    ' A Sist parameter whose entity code is exactly "All" is typed P; any other
                    ' system code is typed S.
                    TempRegInd.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")
                    TempRegInd2.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")

                Case "CCusto"

                    TempRegInd.CodTipEntidade = "C"
                    TempRegInd2.CodTipEntidade = "C"

                Case "Cli"

                    TempRegInd.CodTipEntidade = "E"
                    TempRegInd2.CodTipEntidade = "E"

                Case "TMan"

                    TempRegInd.CodTipEntidade = "M"
                    TempRegInd2.CodTipEntidade = "M"

                Case "TTrab"

                    TempRegInd.CodTipEntidade = "T"
                    TempRegInd2.CodTipEntidade = "T"

            End Select

            ' Both records carry the same entity and indicator keys. In the non-January path only
            ' TempRegInd2 is passed to the loader, and TempRegInd receives copies of its figures.
            TempRegInd.CodEntidade = Param1.Param2
            TempRegInd2.CodEntidade = Param1.Param2
            TempRegInd.CodIndicador = Param1.Param1
            TempRegInd2.CodIndicador = Param1.Param1

            ' When the analysis starts in January the window is the calendar year itself. One load
            ' of that year therefore fills all twelve slots directly, with no realignment.
            If DataPeriodoAnalise.Month = 1 Then

                ' AnoIndCal is set on the record before it is handed to the loader.
                TempRegInd.AnoIndCal = DataPeriodoAnalise.Year
                ' The loader returns a record, which replaces TempRegInd.
                TempRegInd = CarregarValoresArtigos(TempRegInd)

            Else

                ' Otherwise the window spans two years: months M to 12 of the analysis year
                ' followed by months 1 to M-1 of the next, where M is DataPeriodoAnalise.Month.
                TempRegInd.AnoIndCal = DataPeriodoAnalise.Year
                TempRegInd2.AnoIndCal = DataPeriodoAnalise.Year
                ' Loads the analysis year into the shared record. TempRegInd only receives copies
                ' of selected months from it.
                TempRegInd2 = CarregarValoresArtigos(TempRegInd2)

                ' Shifts the loaded year left by M-1 slots. Slot k of TempRegInd gets calendar
                ' month M+k-1, which fills slots 1 to 13-M; the remaining M-1 slots are filled
                ' from the next year further down. Month 1 cannot reach this Select because of the
                ' If above.
                Select Case DataPeriodoAnalise.Month

                    Case 2

                        ' valores 
                        TempRegInd.JanIndCal = TempRegInd2.FevIndCal
                        TempRegInd.FevIndCal = TempRegInd2.MarIndCal
                        TempRegInd.MarIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.JunIndCal
                        TempRegInd.JunIndCal = TempRegInd2.JulIndCal
                        TempRegInd.JulIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.SetIndCal
                        TempRegInd.SetIndCal = TempRegInd2.OutIndCal
                        TempRegInd.OutIndCal = TempRegInd2.NovIndCal
                        TempRegInd.NovIndCal = TempRegInd2.DezIndCal

                    Case 3

                        TempRegInd.JanIndCal = TempRegInd2.MarIndCal
                        TempRegInd.FevIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.MarIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.JunIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.JulIndCal
                        TempRegInd.JunIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.JulIndCal = TempRegInd2.SetIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.OutIndCal
                        TempRegInd.SetIndCal = TempRegInd2.NovIndCal
                        TempRegInd.OutIndCal = TempRegInd2.DezIndCal

                    ' Example for an April analysis (M = 4): the Jan slot gets April, and the
                    ' ninth slot, Set, gets December. Slots Out, Nov and Dez are left for January
                    ' to March of the next year.
                    Case 4

                        TempRegInd.JanIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.FevIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.MarIndCal = TempRegInd2.JunIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.JulIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.JunIndCal = TempRegInd2.SetIndCal
                        TempRegInd.JulIndCal = TempRegInd2.OutIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.NovIndCal
                        TempRegInd.SetIndCal = TempRegInd2.DezIndCal

                    Case 5

                        TempRegInd.JanIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.FevIndCal = TempRegInd2.JunIndCal
                        TempRegInd.MarIndCal = TempRegInd2.JulIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.SetIndCal
                        TempRegInd.JunIndCal = TempRegInd2.OutIndCal
                        TempRegInd.JulIndCal = TempRegInd2.NovIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.DezIndCal

                    Case 6

                        TempRegInd.JanIndCal = TempRegInd2.JunIndCal
                        TempRegInd.FevIndCal = TempRegInd2.JulIndCal
                        TempRegInd.MarIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.SetIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.OutIndCal
                        TempRegInd.JunIndCal = TempRegInd2.NovIndCal
                        TempRegInd.JulIndCal = TempRegInd2.DezIndCal

                    Case 7

                        TempRegInd.JanIndCal = TempRegInd2.JulIndCal
                        TempRegInd.FevIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.MarIndCal = TempRegInd2.SetIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.OutIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.NovIndCal
                        TempRegInd.JunIndCal = TempRegInd2.DezIndCal

                    Case 8

                        TempRegInd.JanIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.FevIndCal = TempRegInd2.SetIndCal
                        TempRegInd.MarIndCal = TempRegInd2.OutIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.NovIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.DezIndCal

                    Case 9

                        TempRegInd.JanIndCal = TempRegInd2.SetIndCal
                        TempRegInd.FevIndCal = TempRegInd2.OutIndCal
                        TempRegInd.MarIndCal = TempRegInd2.NovIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.DezIndCal

                    Case 10

                        TempRegInd.JanIndCal = TempRegInd2.OutIndCal
                        TempRegInd.FevIndCal = TempRegInd2.NovIndCal
                        TempRegInd.MarIndCal = TempRegInd2.DezIndCal

                    Case 11

                        TempRegInd.JanIndCal = TempRegInd2.NovIndCal
                        TempRegInd.FevIndCal = TempRegInd2.DezIndCal

                    Case 12

                        ' A December analysis uses only one month of the analysis year, placed in
                        ' the first slot.
                        TempRegInd.JanIndCal = TempRegInd2.DezIndCal

                End Select

                ' Carregar valores do ano a seguir

                TempRegInd.AnoIndCal = DataPeriodoAnalise.AddYears(1).Year
                ' The same shared record is reloaded for the following year. AnoIndCal of
                ' TempRegInd was also moved to that year just above, so the record ends the
                ' iteration holding the later year.
                TempRegInd2.AnoIndCal = DataPeriodoAnalise.AddYears(1).Year
                ' Replaces the previous year's figures in TempRegInd2, which is why the first
                ' shift had to be finished before this call.
                TempRegInd2 = CarregarValoresArtigos(TempRegInd2)

                ' Fills the last M-1 slots with January onwards of the next year, completing the
                ' twelve-slot window.
                Select Case DataPeriodoAnalise.Month

                    Case 2

                        ' For a February analysis only the twelfth slot is missing, and it takes
                        ' January of the next year.
                        TempRegInd.DezIndCal = TempRegInd2.JanIndCal

                    Case 3

                        TempRegInd.NovIndCal = TempRegInd2.JanIndCal
                        TempRegInd.DezIndCal = TempRegInd2.FevIndCal

                    Case 4

                        TempRegInd.OutIndCal = TempRegInd2.JanIndCal
                        TempRegInd.NovIndCal = TempRegInd2.FevIndCal
                        ' Continuing the April example: the Out, Nov and Dez slots take January,
                        ' February and March of the next year, so the window runs from April to
                        ' March.
                        TempRegInd.DezIndCal = TempRegInd2.MarIndCal

                    Case 5

                        TempRegInd.SetIndCal = TempRegInd2.JanIndCal
                        TempRegInd.OutIndCal = TempRegInd2.FevIndCal
                        TempRegInd.NovIndCal = TempRegInd2.MarIndCal
                        TempRegInd.DezIndCal = TempRegInd2.AbrIndCal

                    Case 6

                        TempRegInd.AgoIndCal = TempRegInd2.JanIndCal
                        TempRegInd.SetIndCal = TempRegInd2.FevIndCal
                        TempRegInd.OutIndCal = TempRegInd2.MarIndCal
                        TempRegInd.NovIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.DezIndCal = TempRegInd2.MaiIndCal

                    Case 7

                        TempRegInd.JulIndCal = TempRegInd2.JanIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.FevIndCal
                        TempRegInd.SetIndCal = TempRegInd2.MarIndCal
                        TempRegInd.OutIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.NovIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.DezIndCal = TempRegInd2.JunIndCal

                    Case 8

                        TempRegInd.JunIndCal = TempRegInd2.JanIndCal
                        TempRegInd.JulIndCal = TempRegInd2.FevIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.MarIndCal
                        TempRegInd.SetIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.OutIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.NovIndCal = TempRegInd2.JunIndCal
                        TempRegInd.DezIndCal = TempRegInd2.JulIndCal

                    Case 9

                        TempRegInd.MaiIndCal = TempRegInd2.JanIndCal
                        TempRegInd.JunIndCal = TempRegInd2.FevIndCal
                        TempRegInd.JulIndCal = TempRegInd2.MarIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.SetIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.OutIndCal = TempRegInd2.JunIndCal
                        TempRegInd.NovIndCal = TempRegInd2.JulIndCal
                        TempRegInd.DezIndCal = TempRegInd2.AgoIndCal

                    Case 10

                        TempRegInd.AbrIndCal = TempRegInd2.JanIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.FevIndCal
                        TempRegInd.JunIndCal = TempRegInd2.MarIndCal
                        TempRegInd.JulIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.SetIndCal = TempRegInd2.JunIndCal
                        TempRegInd.OutIndCal = TempRegInd2.JulIndCal
                        TempRegInd.NovIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.DezIndCal = TempRegInd2.SetIndCal

                    Case 11

                        TempRegInd.MarIndCal = TempRegInd2.JanIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.FevIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.MarIndCal
                        TempRegInd.JunIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.JulIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.JunIndCal
                        TempRegInd.SetIndCal = TempRegInd2.JulIndCal
                        TempRegInd.OutIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.NovIndCal = TempRegInd2.SetIndCal
                        TempRegInd.DezIndCal = TempRegInd2.OutIndCal

                    Case 12

                        TempRegInd.FevIndCal = TempRegInd2.JanIndCal
                        TempRegInd.MarIndCal = TempRegInd2.FevIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.MarIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.JunIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.JulIndCal = TempRegInd2.JunIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.JulIndCal
                        TempRegInd.SetIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.OutIndCal = TempRegInd2.SetIndCal
                        TempRegInd.NovIndCal = TempRegInd2.OutIndCal
                        ' For a December analysis, slots 2 to 12 take January to November of the
                        ' next year.
                        TempRegInd.DezIndCal = TempRegInd2.NovIndCal

                End Select

            End If

            ' The finished window for this parameter, stored in the same position as its Parametro
            ' in PreArtigos.
            Indicadores.Add(TempRegInd)

        Next

        ' Same window construction for the PAuto parameters, with two differences: the indicator
        ' code is translated first, and indicators with a "C" code may be switched to
        ' local-currency values.
        For Each Param1 As Parametro In IndAuto

            Dim TempRegInd As New RegIndicador

            Select Case Param1.Tipo

                Case "Obj"

                    TempRegInd.CodTipEntidade = "O"
                    TempRegInd2.CodTipEntidade = "O"

                Case "Sist"

                    TempRegInd.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")
                    TempRegInd2.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")

                Case "CCusto"

                    TempRegInd.CodTipEntidade = "C"
                    TempRegInd2.CodTipEntidade = "C"

                Case "Cli"

                    TempRegInd.CodTipEntidade = "E"
                    TempRegInd2.CodTipEntidade = "E"

                Case "TMan"

                    TempRegInd.CodTipEntidade = "M"
                    TempRegInd2.CodTipEntidade = "M"

                Case "TTrab"

                    TempRegInd.CodTipEntidade = "T"
                    TempRegInd2.CodTipEntidade = "T"

            End Select

            TempRegInd.CodEntidade = Param1.Param2
            TempRegInd2.CodEntidade = Param1.Param2
            ' The indicator code written in the formula is translated through
            ' ConverterParamAutoIndicador using IdiomaFormula before loading. The translated code
            ' is what the currency check below tests.
            TempRegInd.CodIndicador = ConverterParamAutoIndicador(IdiomaFormula, Param1.Param1)
            ' The loading record reuses the translated code rather than Param1.
            TempRegInd2.CodIndicador = TempRegInd.CodIndicador

            If DataPeriodoAnalise.Month = 1 Then

                TempRegInd.AnoIndCal = DataPeriodoAnalise.Year
                ' January path: a single load of the analysis year fills every slot directly.
                TempRegInd = CarregarValoresParamAuto(TempRegInd)

                ' Only indicators whose translated code starts with "C" are candidates for
                ' currency substitution, and only when a local currency is set and differs from
                ' MoedaGlobal.
                If TempRegInd.CodIndicador.StartsWith("C") Then

                    If MoedaLocal <> "" Then

                        If MoedaLocal <> MoedaGlobal Then

                            ' The twelve main monthly fields are overwritten by their Loc
                            ' counterparts, so the formula sees local-currency figures.
                            TempRegInd.JanIndCal = TempRegInd.JanIndCalLoc
                            TempRegInd.FevIndCal = TempRegInd.FevIndCalLoc
                            TempRegInd.MarIndCal = TempRegInd.MarIndCalLoc
                            TempRegInd.AbrIndCal = TempRegInd.AbrIndCalLoc
                            TempRegInd.MaiIndCal = TempRegInd.MaiIndCalLoc
                            TempRegInd.JunIndCal = TempRegInd.JunIndCalLoc
                            TempRegInd.JulIndCal = TempRegInd.JulIndCalLoc
                            TempRegInd.AgoIndCal = TempRegInd.AgoIndCalLoc
                            TempRegInd.SetIndCal = TempRegInd.SetIndCalLoc
                            TempRegInd.OutIndCal = TempRegInd.OutIndCalLoc
                            TempRegInd.NovIndCal = TempRegInd.NovIndCalLoc
                            TempRegInd.DezIndCal = TempRegInd.DezIndCalLoc

                        End If

                    End If

                End If

            Else

                ' Non-January path: the same two-year window as for the QArt parameters.
                TempRegInd.AnoIndCal = DataPeriodoAnalise.Year
                TempRegInd2.AnoIndCal = DataPeriodoAnalise.Year
                TempRegInd2 = CarregarValoresParamAuto(TempRegInd2)

                ' The currency swap is applied to the loaded yearly record before the shift. The
                ' shift below copies only the main monthly fields of TempRegInd2, so the
                ' substituted values travel with them into the window slots.
                If TempRegInd.CodIndicador.StartsWith("C") Then

                    If MoedaLocal <> "" Then

                        If MoedaLocal <> MoedaGlobal Then

                            TempRegInd2.JanIndCal = TempRegInd2.JanIndCalLoc
                            TempRegInd2.FevIndCal = TempRegInd2.FevIndCalLoc
                            TempRegInd2.MarIndCal = TempRegInd2.MarIndCalLoc
                            TempRegInd2.AbrIndCal = TempRegInd2.AbrIndCalLoc
                            TempRegInd2.MaiIndCal = TempRegInd2.MaiIndCalLoc
                            TempRegInd2.JunIndCal = TempRegInd2.JunIndCalLoc
                            TempRegInd2.JulIndCal = TempRegInd2.JulIndCalLoc
                            TempRegInd2.AgoIndCal = TempRegInd2.AgoIndCalLoc
                            TempRegInd2.SetIndCal = TempRegInd2.SetIndCalLoc
                            TempRegInd2.OutIndCal = TempRegInd2.OutIndCalLoc
                            TempRegInd2.NovIndCal = TempRegInd2.NovIndCalLoc
                            TempRegInd2.DezIndCal = TempRegInd2.DezIndCalLoc

                        End If

                    End If

                End If

                ' Same left shift by M-1 slots as for QArt: slot k receives month M+k-1 of the
                ' analysis year.
                Select Case DataPeriodoAnalise.Month

                    Case 2

                        ' valores 
                        TempRegInd.JanIndCal = TempRegInd2.FevIndCal
                        TempRegInd.FevIndCal = TempRegInd2.MarIndCal
                        TempRegInd.MarIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.JunIndCal
                        TempRegInd.JunIndCal = TempRegInd2.JulIndCal
                        TempRegInd.JulIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.SetIndCal
                        TempRegInd.SetIndCal = TempRegInd2.OutIndCal
                        TempRegInd.OutIndCal = TempRegInd2.NovIndCal
                        TempRegInd.NovIndCal = TempRegInd2.DezIndCal

                    Case 3

                        TempRegInd.JanIndCal = TempRegInd2.MarIndCal
                        TempRegInd.FevIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.MarIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.JunIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.JulIndCal
                        TempRegInd.JunIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.JulIndCal = TempRegInd2.SetIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.OutIndCal
                        TempRegInd.SetIndCal = TempRegInd2.NovIndCal
                        TempRegInd.OutIndCal = TempRegInd2.DezIndCal

                    Case 4

                        TempRegInd.JanIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.FevIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.MarIndCal = TempRegInd2.JunIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.JulIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.JunIndCal = TempRegInd2.SetIndCal
                        TempRegInd.JulIndCal = TempRegInd2.OutIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.NovIndCal
                        TempRegInd.SetIndCal = TempRegInd2.DezIndCal

                    Case 5

                        TempRegInd.JanIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.FevIndCal = TempRegInd2.JunIndCal
                        TempRegInd.MarIndCal = TempRegInd2.JulIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.SetIndCal
                        TempRegInd.JunIndCal = TempRegInd2.OutIndCal
                        TempRegInd.JulIndCal = TempRegInd2.NovIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.DezIndCal

                    Case 6

                        TempRegInd.JanIndCal = TempRegInd2.JunIndCal
                        TempRegInd.FevIndCal = TempRegInd2.JulIndCal
                        TempRegInd.MarIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.SetIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.OutIndCal
                        TempRegInd.JunIndCal = TempRegInd2.NovIndCal
                        TempRegInd.JulIndCal = TempRegInd2.DezIndCal

                    Case 7

                        TempRegInd.JanIndCal = TempRegInd2.JulIndCal
                        TempRegInd.FevIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.MarIndCal = TempRegInd2.SetIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.OutIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.NovIndCal
                        TempRegInd.JunIndCal = TempRegInd2.DezIndCal

                    Case 8

                        TempRegInd.JanIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.FevIndCal = TempRegInd2.SetIndCal
                        TempRegInd.MarIndCal = TempRegInd2.OutIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.NovIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.DezIndCal

                    Case 9

                        TempRegInd.JanIndCal = TempRegInd2.SetIndCal
                        TempRegInd.FevIndCal = TempRegInd2.OutIndCal
                        TempRegInd.MarIndCal = TempRegInd2.NovIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.DezIndCal

                    Case 10

                        TempRegInd.JanIndCal = TempRegInd2.OutIndCal
                        TempRegInd.FevIndCal = TempRegInd2.NovIndCal
                        TempRegInd.MarIndCal = TempRegInd2.DezIndCal

                    Case 11

                        TempRegInd.JanIndCal = TempRegInd2.NovIndCal
                        TempRegInd.FevIndCal = TempRegInd2.DezIndCal

                    Case 12

                        TempRegInd.JanIndCal = TempRegInd2.DezIndCal

                End Select

                ' Carregar valores do ano a seguir

                TempRegInd.AnoIndCal = DataPeriodoAnalise.AddYears(1).Year
                TempRegInd2.AnoIndCal = DataPeriodoAnalise.AddYears(1).Year
                ' Reloading the following year overwrites TempRegInd2, including any earlier
                ' currency swap, so the swap is repeated below.
                TempRegInd2 = CarregarValoresParamAuto(TempRegInd2)

                ' The same "C"-prefix and currency condition is applied again to the next year's
                ' figures before they are copied into the trailing slots.
                If TempRegInd.CodIndicador.StartsWith("C") Then

                    If MoedaLocal <> "" Then

                        If MoedaLocal <> MoedaGlobal Then

                            TempRegInd2.JanIndCal = TempRegInd2.JanIndCalLoc
                            TempRegInd2.FevIndCal = TempRegInd2.FevIndCalLoc
                            TempRegInd2.MarIndCal = TempRegInd2.MarIndCalLoc
                            TempRegInd2.AbrIndCal = TempRegInd2.AbrIndCalLoc
                            TempRegInd2.MaiIndCal = TempRegInd2.MaiIndCalLoc
                            TempRegInd2.JunIndCal = TempRegInd2.JunIndCalLoc
                            TempRegInd2.JulIndCal = TempRegInd2.JulIndCalLoc
                            TempRegInd2.AgoIndCal = TempRegInd2.AgoIndCalLoc
                            TempRegInd2.SetIndCal = TempRegInd2.SetIndCalLoc
                            TempRegInd2.OutIndCal = TempRegInd2.OutIndCalLoc
                            TempRegInd2.NovIndCal = TempRegInd2.NovIndCalLoc
                            TempRegInd2.DezIndCal = TempRegInd2.DezIndCalLoc

                        End If

                    End If

                End If

                ' Fills the last M-1 slots with January onwards of the following year.
                Select Case DataPeriodoAnalise.Month

                    Case 2

                        TempRegInd.DezIndCal = TempRegInd2.JanIndCal

                    Case 3

                        TempRegInd.NovIndCal = TempRegInd2.JanIndCal
                        TempRegInd.DezIndCal = TempRegInd2.FevIndCal

                    Case 4

                        TempRegInd.OutIndCal = TempRegInd2.JanIndCal
                        TempRegInd.NovIndCal = TempRegInd2.FevIndCal
                        TempRegInd.DezIndCal = TempRegInd2.MarIndCal

                    Case 5

                        TempRegInd.SetIndCal = TempRegInd2.JanIndCal
                        TempRegInd.OutIndCal = TempRegInd2.FevIndCal
                        TempRegInd.NovIndCal = TempRegInd2.MarIndCal
                        TempRegInd.DezIndCal = TempRegInd2.AbrIndCal

                    Case 6

                        TempRegInd.AgoIndCal = TempRegInd2.JanIndCal
                        TempRegInd.SetIndCal = TempRegInd2.FevIndCal
                        TempRegInd.OutIndCal = TempRegInd2.MarIndCal
                        TempRegInd.NovIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.DezIndCal = TempRegInd2.MaiIndCal

                    Case 7

                        TempRegInd.JulIndCal = TempRegInd2.JanIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.FevIndCal
                        TempRegInd.SetIndCal = TempRegInd2.MarIndCal
                        TempRegInd.OutIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.NovIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.DezIndCal = TempRegInd2.JunIndCal

                    Case 8

                        TempRegInd.JunIndCal = TempRegInd2.JanIndCal
                        TempRegInd.JulIndCal = TempRegInd2.FevIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.MarIndCal
                        TempRegInd.SetIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.OutIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.NovIndCal = TempRegInd2.JunIndCal
                        TempRegInd.DezIndCal = TempRegInd2.JulIndCal

                    Case 9

                        TempRegInd.MaiIndCal = TempRegInd2.JanIndCal
                        TempRegInd.JunIndCal = TempRegInd2.FevIndCal
                        TempRegInd.JulIndCal = TempRegInd2.MarIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.SetIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.OutIndCal = TempRegInd2.JunIndCal
                        TempRegInd.NovIndCal = TempRegInd2.JulIndCal
                        TempRegInd.DezIndCal = TempRegInd2.AgoIndCal

                    Case 10

                        TempRegInd.AbrIndCal = TempRegInd2.JanIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.FevIndCal
                        TempRegInd.JunIndCal = TempRegInd2.MarIndCal
                        TempRegInd.JulIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.SetIndCal = TempRegInd2.JunIndCal
                        TempRegInd.OutIndCal = TempRegInd2.JulIndCal
                        TempRegInd.NovIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.DezIndCal = TempRegInd2.SetIndCal

                    Case 11

                        TempRegInd.MarIndCal = TempRegInd2.JanIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.FevIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.MarIndCal
                        TempRegInd.JunIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.JulIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.JunIndCal
                        TempRegInd.SetIndCal = TempRegInd2.JulIndCal
                        TempRegInd.OutIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.NovIndCal = TempRegInd2.SetIndCal
                        TempRegInd.DezIndCal = TempRegInd2.OutIndCal

                    Case 12

                        TempRegInd.FevIndCal = TempRegInd2.JanIndCal
                        TempRegInd.MarIndCal = TempRegInd2.FevIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.MarIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.JunIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.JulIndCal = TempRegInd2.JunIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.JulIndCal
                        TempRegInd.SetIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.OutIndCal = TempRegInd2.SetIndCal
                        TempRegInd.NovIndCal = TempRegInd2.OutIndCal
                        TempRegInd.DezIndCal = TempRegInd2.NovIndCal

                End Select

            End If

            ' Position in IndicadoresAuto matches IndAuto.
            IndicadoresAuto.Add(TempRegInd)

        Next

        ' Manual parameters are loaded through REG1 and Funções.CarregarUnidadeReferência rather
        ' than a loading method of this form, and they get no currency handling.
        For Each Param1 As Parametro In IndMan

            Dim TempRegInd As New RegIndicador

            ' Only the four kinds that PMan tokens can carry are mapped. REG1.TipoEntidade and the
            ' result's CodTipEntidade get the same letter.
            Select Case Param1.Tipo

                Case "Obj"

                    ' REG1's type letter is set alongside the result's because REG1 is the record
                    ' the loader receives.
                    REG1.TipoEntidade = "O"
                    TempRegInd.CodTipEntidade = "O"

                Case "Sist"

                    ' Same "All" rule as elsewhere: P for all systems, S for a single system.
                    REG1.TipoEntidade = If(Param1.Param2 = "All", "P", "S")
                    TempRegInd.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")

                Case "CCusto"

                    REG1.TipoEntidade = "C"
                    TempRegInd.CodTipEntidade = "C"

                Case "Cli"

                    REG1.TipoEntidade = "E"
                    TempRegInd.CodTipEntidade = "E"

            End Select

            ' The result record keeps the entity and indicator codes.
            TempRegInd.CodEntidade = Param1.Param2
            TempRegInd.CodIndicador = Param1.Param1

            ' REG1 is keyed by entity and unit code, and the indicator code from the formula
            ' serves as the unit code.
            REG1.Entidade = Param1.Param2
            REG1.CodUnidade = Param1.Param1

            ' January path: one load of the analysis year fills every slot. Only this path also
            ' copies REG1.Total into TotIndCal.
            If DataPeriodoAnalise.Month = 1 Then

                REG1.Ano = DataPeriodoAnalise.Year
                ' The loader fills REG1's monthly members for the entity, unit and year set above.
                Funções.CarregarUnidadeReferência(REG1)

                ' Values are copied only if CodUnidade is still non-empty after the load.
                ' Otherwise the slots keep their initial values from New RegIndicador.
                If REG1.CodUnidade <> "" Then

                    ' valores 
                    TempRegInd.JanIndCal = REG1.Janeiro
                    TempRegInd.FevIndCal = REG1.Fevereiro
                    TempRegInd.MarIndCal = REG1.Março
                    TempRegInd.AbrIndCal = REG1.Abril
                    TempRegInd.MaiIndCal = REG1.Maio
                    TempRegInd.JunIndCal = REG1.Junho
                    TempRegInd.JulIndCal = REG1.Julho
                    TempRegInd.AgoIndCal = REG1.Agosto
                    TempRegInd.SetIndCal = REG1.Setembro
                    TempRegInd.OutIndCal = REG1.Outubro
                    TempRegInd.NovIndCal = REG1.Novembro
                    TempRegInd.DezIndCal = REG1.Dezembro
                    ' Total is copied only in the January path; the two-year path below does not
                    ' assign TotIndCal.
                    TempRegInd.TotIndCal = REG1.Total

                End If

            Else

                ' Non-January path: the analysis year is loaded into REG1 first.
                REG1.Ano = DataPeriodoAnalise.Year
                Funções.CarregarUnidadeReferência(REG1)

                ' The same non-empty CodUnidade test guards the shift.
                If REG1.CodUnidade <> "" Then

                    ' Left shift by M-1 slots, reading REG1's named month members: slot k gets
                    ' month M+k-1 of the analysis year.
                    Select Case DataPeriodoAnalise.Month

                        Case 2

                            ' valores 
                            TempRegInd.JanIndCal = REG1.Fevereiro
                            TempRegInd.FevIndCal = REG1.Março
                            TempRegInd.MarIndCal = REG1.Abril
                            TempRegInd.AbrIndCal = REG1.Maio
                            TempRegInd.MaiIndCal = REG1.Junho
                            TempRegInd.JunIndCal = REG1.Julho
                            TempRegInd.JulIndCal = REG1.Agosto
                            TempRegInd.AgoIndCal = REG1.Setembro
                            TempRegInd.SetIndCal = REG1.Outubro
                            TempRegInd.OutIndCal = REG1.Novembro
                            TempRegInd.NovIndCal = REG1.Dezembro

                        Case 3

                            TempRegInd.JanIndCal = REG1.Março
                            TempRegInd.FevIndCal = REG1.Abril
                            TempRegInd.MarIndCal = REG1.Maio
                            TempRegInd.AbrIndCal = REG1.Junho
                            TempRegInd.MaiIndCal = REG1.Julho
                            TempRegInd.JunIndCal = REG1.Agosto
                            TempRegInd.JulIndCal = REG1.Setembro
                            TempRegInd.AgoIndCal = REG1.Outubro
                            TempRegInd.SetIndCal = REG1.Novembro
                            TempRegInd.OutIndCal = REG1.Dezembro

                        Case 4

                            TempRegInd.JanIndCal = REG1.Abril
                            TempRegInd.FevIndCal = REG1.Maio
                            TempRegInd.MarIndCal = REG1.Junho
                            TempRegInd.AbrIndCal = REG1.Julho
                            TempRegInd.MaiIndCal = REG1.Agosto
                            TempRegInd.JunIndCal = REG1.Setembro
                            TempRegInd.JulIndCal = REG1.Outubro
                            TempRegInd.AgoIndCal = REG1.Novembro
                            TempRegInd.SetIndCal = REG1.Dezembro

                        Case 5

                            TempRegInd.JanIndCal = REG1.Maio
                            TempRegInd.FevIndCal = REG1.Junho
                            TempRegInd.MarIndCal = REG1.Julho
                            TempRegInd.AbrIndCal = REG1.Agosto
                            TempRegInd.MaiIndCal = REG1.Setembro
                            TempRegInd.JunIndCal = REG1.Outubro
                            TempRegInd.JulIndCal = REG1.Novembro
                            TempRegInd.AgoIndCal = REG1.Dezembro

                        Case 6

                            TempRegInd.JanIndCal = REG1.Junho
                            TempRegInd.FevIndCal = REG1.Julho
                            TempRegInd.MarIndCal = REG1.Agosto
                            TempRegInd.AbrIndCal = REG1.Setembro
                            TempRegInd.MaiIndCal = REG1.Outubro
                            TempRegInd.JunIndCal = REG1.Novembro
                            TempRegInd.JulIndCal = REG1.Dezembro

                        Case 7

                            TempRegInd.JanIndCal = REG1.Julho
                            TempRegInd.FevIndCal = REG1.Agosto
                            TempRegInd.MarIndCal = REG1.Setembro
                            TempRegInd.AbrIndCal = REG1.Outubro
                            TempRegInd.MaiIndCal = REG1.Novembro
                            TempRegInd.JunIndCal = REG1.Dezembro

                        Case 8

                            TempRegInd.JanIndCal = REG1.Agosto
                            TempRegInd.FevIndCal = REG1.Setembro
                            TempRegInd.MarIndCal = REG1.Outubro
                            TempRegInd.AbrIndCal = REG1.Novembro
                            TempRegInd.MaiIndCal = REG1.Dezembro

                        Case 9

                            TempRegInd.JanIndCal = REG1.Setembro
                            TempRegInd.FevIndCal = REG1.Outubro
                            TempRegInd.MarIndCal = REG1.Novembro
                            TempRegInd.AbrIndCal = REG1.Dezembro

                        Case 10

                            TempRegInd.JanIndCal = REG1.Outubro
                            TempRegInd.FevIndCal = REG1.Novembro
                            TempRegInd.MarIndCal = REG1.Dezembro

                        Case 11

                            TempRegInd.JanIndCal = REG1.Novembro
                            TempRegInd.FevIndCal = REG1.Dezembro

                        Case 12

                            TempRegInd.JanIndCal = REG1.Dezembro

                    End Select

                End If

                ' Second load, for the following year. Only Ano is changed, so REG1's entity, type
                ' and unit fields are whatever the first load left in them.
                REG1.Ano = DataPeriodoAnalise.AddYears(1).Year
                Funções.CarregarUnidadeReferência(REG1)

                ' If the following year's load leaves CodUnidade empty, the trailing M-1 slots
                ' keep their initial values.
                If REG1.CodUnidade <> "" Then

                    ' Fills the last M-1 slots from January onwards of the following year.
                    Select Case DataPeriodoAnalise.Month

                        Case 2

                            TempRegInd.DezIndCal = REG1.Janeiro

                        Case 3

                            TempRegInd.NovIndCal = REG1.Janeiro
                            TempRegInd.DezIndCal = REG1.Fevereiro

                        Case 4

                            TempRegInd.OutIndCal = REG1.Janeiro
                            TempRegInd.NovIndCal = REG1.Fevereiro
                            TempRegInd.DezIndCal = REG1.Março

                        Case 5

                            TempRegInd.SetIndCal = REG1.Janeiro
                            TempRegInd.OutIndCal = REG1.Fevereiro
                            TempRegInd.NovIndCal = REG1.Março
                            TempRegInd.DezIndCal = REG1.Abril

                        Case 6

                            TempRegInd.AgoIndCal = REG1.Janeiro
                            TempRegInd.SetIndCal = REG1.Fevereiro
                            TempRegInd.OutIndCal = REG1.Março
                            TempRegInd.NovIndCal = REG1.Abril
                            TempRegInd.DezIndCal = REG1.Maio

                        Case 7

                            TempRegInd.JulIndCal = REG1.Janeiro
                            TempRegInd.AgoIndCal = REG1.Fevereiro
                            TempRegInd.SetIndCal = REG1.Março
                            TempRegInd.OutIndCal = REG1.Abril
                            TempRegInd.NovIndCal = REG1.Maio
                            TempRegInd.DezIndCal = REG1.Junho

                        Case 8

                            TempRegInd.JunIndCal = REG1.Janeiro
                            TempRegInd.JulIndCal = REG1.Fevereiro
                            TempRegInd.AgoIndCal = REG1.Março
                            TempRegInd.SetIndCal = REG1.Abril
                            TempRegInd.OutIndCal = REG1.Maio
                            TempRegInd.NovIndCal = REG1.Junho
                            TempRegInd.DezIndCal = REG1.Julho

                        Case 9

                            TempRegInd.MaiIndCal = REG1.Janeiro
                            TempRegInd.JunIndCal = REG1.Fevereiro
                            TempRegInd.JulIndCal = REG1.Março
                            TempRegInd.AgoIndCal = REG1.Abril
                            TempRegInd.SetIndCal = REG1.Maio
                            TempRegInd.OutIndCal = REG1.Junho
                            TempRegInd.NovIndCal = REG1.Julho
                            TempRegInd.DezIndCal = REG1.Agosto

                        Case 10

                            TempRegInd.AbrIndCal = REG1.Janeiro
                            TempRegInd.MaiIndCal = REG1.Fevereiro
                            TempRegInd.JunIndCal = REG1.Março
                            TempRegInd.JulIndCal = REG1.Abril
                            TempRegInd.AgoIndCal = REG1.Maio
                            TempRegInd.SetIndCal = REG1.Junho
                            TempRegInd.OutIndCal = REG1.Julho
                            TempRegInd.NovIndCal = REG1.Agosto
                            TempRegInd.DezIndCal = REG1.Setembro

                        Case 11

                            TempRegInd.MarIndCal = REG1.Janeiro
                            TempRegInd.AbrIndCal = REG1.Fevereiro
                            TempRegInd.MaiIndCal = REG1.Março
                            TempRegInd.JunIndCal = REG1.Abril
                            TempRegInd.JulIndCal = REG1.Maio
                            TempRegInd.AgoIndCal = REG1.Junho
                            TempRegInd.SetIndCal = REG1.Julho
                            TempRegInd.OutIndCal = REG1.Agosto
                            TempRegInd.NovIndCal = REG1.Setembro
                            TempRegInd.DezIndCal = REG1.Outubro

                        Case 12

                            TempRegInd.FevIndCal = REG1.Janeiro
                            TempRegInd.MarIndCal = REG1.Fevereiro
                            TempRegInd.AbrIndCal = REG1.Março
                            TempRegInd.MaiIndCal = REG1.Abril
                            TempRegInd.JunIndCal = REG1.Maio
                            TempRegInd.JulIndCal = REG1.Junho
                            TempRegInd.AgoIndCal = REG1.Julho
                            TempRegInd.SetIndCal = REG1.Agosto
                            TempRegInd.OutIndCal = REG1.Setembro
                            TempRegInd.NovIndCal = REG1.Outubro
                            TempRegInd.DezIndCal = REG1.Novembro

                    End Select

                End If

            End If

            ' Position in IndicadoresMan matches IndMan.
            IndicadoresMan.Add(TempRegInd)

        Next

        ' Same window construction for the PRub parameters, using CarregarValoresRubricas.
        For Each Param1 As Parametro In Rubricas

            Dim TempRegInd As New RegIndicador

            Select Case Param1.Tipo

                Case "Obj"

                    TempRegInd.CodTipEntidade = "O"
                    TempRegInd2.CodTipEntidade = "O"

                Case "Sist"

                    TempRegInd.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")
                    TempRegInd2.CodTipEntidade = If(Param1.Param2 = "All", "P", "S")

                Case "CCusto"

                    TempRegInd.CodTipEntidade = "C"
                    TempRegInd2.CodTipEntidade = "C"

                Case "Cli"

                    TempRegInd.CodTipEntidade = "E"
                    TempRegInd2.CodTipEntidade = "E"

                Case "TMan"

                    TempRegInd.CodTipEntidade = "M"
                    TempRegInd2.CodTipEntidade = "M"

                Case "TTrab"

                    TempRegInd.CodTipEntidade = "T"
                    TempRegInd2.CodTipEntidade = "T"

            End Select

            TempRegInd.CodEntidade = Param1.Param2
            TempRegInd2.CodEntidade = Param1.Param2
            TempRegInd.CodIndicador = Param1.Param1
            TempRegInd2.CodIndicador = Param1.Param1

            If DataPeriodoAnalise.Month = 1 Then

                TempRegInd.AnoIndCal = DataPeriodoAnalise.Year
                ' Rubric values come from CarregarValoresRubricas, whose returned record replaces
                ' TempRegInd.
                TempRegInd = CarregarValoresRubricas(TempRegInd)

                ' Unlike PAuto, every PRub indicator is swapped to the Loc values whenever a local
                ' currency is set and differs from MoedaGlobal, with no check on the indicator
                ' code.
                If MoedaLocal <> "" Then
                    If MoedaLocal <> MoedaGlobal Then
                        TempRegInd.JanIndCal = TempRegInd.JanIndCalLoc
                        TempRegInd.FevIndCal = TempRegInd.FevIndCalLoc
                        TempRegInd.MarIndCal = TempRegInd.MarIndCalLoc
                        TempRegInd.AbrIndCal = TempRegInd.AbrIndCalLoc
                        TempRegInd.MaiIndCal = TempRegInd.MaiIndCalLoc
                        TempRegInd.JunIndCal = TempRegInd.JunIndCalLoc
                        TempRegInd.JulIndCal = TempRegInd.JulIndCalLoc
                        TempRegInd.AgoIndCal = TempRegInd.AgoIndCalLoc
                        TempRegInd.SetIndCal = TempRegInd.SetIndCalLoc
                        TempRegInd.OutIndCal = TempRegInd.OutIndCalLoc
                        TempRegInd.NovIndCal = TempRegInd.NovIndCalLoc
                        TempRegInd.DezIndCal = TempRegInd.DezIndCalLoc
                    End If
                End If

            Else

                TempRegInd.AnoIndCal = DataPeriodoAnalise.Year
                TempRegInd2.AnoIndCal = DataPeriodoAnalise.Year
                ' Loads the analysis year into the shared record.
                TempRegInd2 = CarregarValoresRubricas(TempRegInd2)

                ' The swap happens before the shift, so the shifted values are already
                ' local-currency ones.
                If MoedaLocal <> "" Then
                    If MoedaLocal <> MoedaGlobal Then
                        TempRegInd2.JanIndCal = TempRegInd2.JanIndCalLoc
                        TempRegInd2.FevIndCal = TempRegInd2.FevIndCalLoc
                        TempRegInd2.MarIndCal = TempRegInd2.MarIndCalLoc
                        TempRegInd2.AbrIndCal = TempRegInd2.AbrIndCalLoc
                        TempRegInd2.MaiIndCal = TempRegInd2.MaiIndCalLoc
                        TempRegInd2.JunIndCal = TempRegInd2.JunIndCalLoc
                        TempRegInd2.JulIndCal = TempRegInd2.JulIndCalLoc
                        TempRegInd2.AgoIndCal = TempRegInd2.AgoIndCalLoc
                        TempRegInd2.SetIndCal = TempRegInd2.SetIndCalLoc
                        TempRegInd2.OutIndCal = TempRegInd2.OutIndCalLoc
                        TempRegInd2.NovIndCal = TempRegInd2.NovIndCalLoc
                        TempRegInd2.DezIndCal = TempRegInd2.DezIndCalLoc
                    End If
                End If

                ' Left shift by M-1 slots, using the same table as for QArt and PAuto.
                Select Case DataPeriodoAnalise.Month

                    Case 2

                        ' valores 
                        TempRegInd.JanIndCal = TempRegInd2.FevIndCal
                        TempRegInd.FevIndCal = TempRegInd2.MarIndCal
                        TempRegInd.MarIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.JunIndCal
                        TempRegInd.JunIndCal = TempRegInd2.JulIndCal
                        TempRegInd.JulIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.SetIndCal
                        TempRegInd.SetIndCal = TempRegInd2.OutIndCal
                        TempRegInd.OutIndCal = TempRegInd2.NovIndCal
                        TempRegInd.NovIndCal = TempRegInd2.DezIndCal

                    Case 3

                        TempRegInd.JanIndCal = TempRegInd2.MarIndCal
                        TempRegInd.FevIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.MarIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.JunIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.JulIndCal
                        TempRegInd.JunIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.JulIndCal = TempRegInd2.SetIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.OutIndCal
                        TempRegInd.SetIndCal = TempRegInd2.NovIndCal
                        TempRegInd.OutIndCal = TempRegInd2.DezIndCal

                    Case 4

                        TempRegInd.JanIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.FevIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.MarIndCal = TempRegInd2.JunIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.JulIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.JunIndCal = TempRegInd2.SetIndCal
                        TempRegInd.JulIndCal = TempRegInd2.OutIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.NovIndCal
                        TempRegInd.SetIndCal = TempRegInd2.DezIndCal

                    Case 5

                        TempRegInd.JanIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.FevIndCal = TempRegInd2.JunIndCal
                        TempRegInd.MarIndCal = TempRegInd2.JulIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.SetIndCal
                        TempRegInd.JunIndCal = TempRegInd2.OutIndCal
                        TempRegInd.JulIndCal = TempRegInd2.NovIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.DezIndCal

                    Case 6

                        TempRegInd.JanIndCal = TempRegInd2.JunIndCal
                        TempRegInd.FevIndCal = TempRegInd2.JulIndCal
                        TempRegInd.MarIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.SetIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.OutIndCal
                        TempRegInd.JunIndCal = TempRegInd2.NovIndCal
                        TempRegInd.JulIndCal = TempRegInd2.DezIndCal

                    Case 7

                        TempRegInd.JanIndCal = TempRegInd2.JulIndCal
                        TempRegInd.FevIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.MarIndCal = TempRegInd2.SetIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.OutIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.NovIndCal
                        TempRegInd.JunIndCal = TempRegInd2.DezIndCal

                    Case 8

                        TempRegInd.JanIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.FevIndCal = TempRegInd2.SetIndCal
                        TempRegInd.MarIndCal = TempRegInd2.OutIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.NovIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.DezIndCal

                    Case 9

                        TempRegInd.JanIndCal = TempRegInd2.SetIndCal
                        TempRegInd.FevIndCal = TempRegInd2.OutIndCal
                        TempRegInd.MarIndCal = TempRegInd2.NovIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.DezIndCal

                    Case 10

                        TempRegInd.JanIndCal = TempRegInd2.OutIndCal
                        TempRegInd.FevIndCal = TempRegInd2.NovIndCal
                        TempRegInd.MarIndCal = TempRegInd2.DezIndCal

                    Case 11

                        TempRegInd.JanIndCal = TempRegInd2.NovIndCal
                        TempRegInd.FevIndCal = TempRegInd2.DezIndCal

                    Case 12

                        TempRegInd.JanIndCal = TempRegInd2.DezIndCal

                End Select

                ' Carregar valores do ano a seguir

                TempRegInd.AnoIndCal = DataPeriodoAnalise.AddYears(1).Year
                TempRegInd2.AnoIndCal = DataPeriodoAnalise.AddYears(1).Year
                ' Reloading the next year replaces the swapped figures, so the swap is applied
                ' again just below.
                TempRegInd2 = CarregarValoresRubricas(TempRegInd2)

                If MoedaLocal <> "" Then
                    If MoedaLocal <> MoedaGlobal Then
                        TempRegInd2.JanIndCal = TempRegInd2.JanIndCalLoc
                        TempRegInd2.FevIndCal = TempRegInd2.FevIndCalLoc
                        TempRegInd2.MarIndCal = TempRegInd2.MarIndCalLoc
                        TempRegInd2.AbrIndCal = TempRegInd2.AbrIndCalLoc
                        TempRegInd2.MaiIndCal = TempRegInd2.MaiIndCalLoc
                        TempRegInd2.JunIndCal = TempRegInd2.JunIndCalLoc
                        TempRegInd2.JulIndCal = TempRegInd2.JulIndCalLoc
                        TempRegInd2.AgoIndCal = TempRegInd2.AgoIndCalLoc
                        TempRegInd2.SetIndCal = TempRegInd2.SetIndCalLoc
                        TempRegInd2.OutIndCal = TempRegInd2.OutIndCalLoc
                        TempRegInd2.NovIndCal = TempRegInd2.NovIndCalLoc
                        TempRegInd2.DezIndCal = TempRegInd2.DezIndCalLoc
                    End If
                End If

                ' Fills the trailing M-1 slots from the next year's January onwards.
                Select Case DataPeriodoAnalise.Month

                    Case 2

                        TempRegInd.DezIndCal = TempRegInd2.JanIndCal

                    Case 3

                        TempRegInd.NovIndCal = TempRegInd2.JanIndCal
                        TempRegInd.DezIndCal = TempRegInd2.FevIndCal

                    Case 4

                        TempRegInd.OutIndCal = TempRegInd2.JanIndCal
                        TempRegInd.NovIndCal = TempRegInd2.FevIndCal
                        TempRegInd.DezIndCal = TempRegInd2.MarIndCal

                    Case 5

                        TempRegInd.SetIndCal = TempRegInd2.JanIndCal
                        TempRegInd.OutIndCal = TempRegInd2.FevIndCal
                        TempRegInd.NovIndCal = TempRegInd2.MarIndCal
                        TempRegInd.DezIndCal = TempRegInd2.AbrIndCal

                    Case 6

                        TempRegInd.AgoIndCal = TempRegInd2.JanIndCal
                        TempRegInd.SetIndCal = TempRegInd2.FevIndCal
                        TempRegInd.OutIndCal = TempRegInd2.MarIndCal
                        TempRegInd.NovIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.DezIndCal = TempRegInd2.MaiIndCal

                    Case 7

                        TempRegInd.JulIndCal = TempRegInd2.JanIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.FevIndCal
                        TempRegInd.SetIndCal = TempRegInd2.MarIndCal
                        TempRegInd.OutIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.NovIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.DezIndCal = TempRegInd2.JunIndCal

                    Case 8

                        TempRegInd.JunIndCal = TempRegInd2.JanIndCal
                        TempRegInd.JulIndCal = TempRegInd2.FevIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.MarIndCal
                        TempRegInd.SetIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.OutIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.NovIndCal = TempRegInd2.JunIndCal
                        TempRegInd.DezIndCal = TempRegInd2.JulIndCal

                    Case 9

                        TempRegInd.MaiIndCal = TempRegInd2.JanIndCal
                        TempRegInd.JunIndCal = TempRegInd2.FevIndCal
                        TempRegInd.JulIndCal = TempRegInd2.MarIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.SetIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.OutIndCal = TempRegInd2.JunIndCal
                        TempRegInd.NovIndCal = TempRegInd2.JulIndCal
                        TempRegInd.DezIndCal = TempRegInd2.AgoIndCal

                    Case 10

                        TempRegInd.AbrIndCal = TempRegInd2.JanIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.FevIndCal
                        TempRegInd.JunIndCal = TempRegInd2.MarIndCal
                        TempRegInd.JulIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.SetIndCal = TempRegInd2.JunIndCal
                        TempRegInd.OutIndCal = TempRegInd2.JulIndCal
                        TempRegInd.NovIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.DezIndCal = TempRegInd2.SetIndCal

                    Case 11

                        TempRegInd.MarIndCal = TempRegInd2.JanIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.FevIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.MarIndCal
                        TempRegInd.JunIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.JulIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.JunIndCal
                        TempRegInd.SetIndCal = TempRegInd2.JulIndCal
                        TempRegInd.OutIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.NovIndCal = TempRegInd2.SetIndCal
                        TempRegInd.DezIndCal = TempRegInd2.OutIndCal

                    Case 12

                        TempRegInd.FevIndCal = TempRegInd2.JanIndCal
                        TempRegInd.MarIndCal = TempRegInd2.FevIndCal
                        TempRegInd.AbrIndCal = TempRegInd2.MarIndCal
                        TempRegInd.MaiIndCal = TempRegInd2.AbrIndCal
                        TempRegInd.JunIndCal = TempRegInd2.MaiIndCal
                        TempRegInd.JulIndCal = TempRegInd2.JunIndCal
                        TempRegInd.AgoIndCal = TempRegInd2.JulIndCal
                        TempRegInd.SetIndCal = TempRegInd2.AgoIndCal
                        TempRegInd.OutIndCal = TempRegInd2.SetIndCal
                        TempRegInd.NovIndCal = TempRegInd2.OutIndCal
                        TempRegInd.DezIndCal = TempRegInd2.NovIndCal

                End Select

            End If

            ' Position in IndicadoresRub matches Rubricas.
            IndicadoresRub.Add(TempRegInd)

        Next

        ' Each month evaluation starts again from the unmodified formula in Formula.Tag, so
        ' substitutions made for one slot never carry into the next.
        TmpFormula = Formula.Tag
        ' Slot 1 is passed with each parameter list, its token prefix and its aligned value list,
        ' and the four calls run in the same prefix order as the parsing loops. Because the window
        ' was realigned, slot 1 is the month of DataPeriodoAnalise, not necessarily January.
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 1)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 1)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 1)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 1)
        ' CalcularFormula evaluates the substituted text to a Double.
        TmpValor = CalcularFormula(TmpFormula)
        ' A positive-infinity result leaves the month blank. Any other Double, including NaN and
        ' negative infinity, is stored, and Tag keeps that value for the total and the database
        ' write.
        Janeiro.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        ' Text takes the ToDecimal display form of the same value, or an empty string under the
        ' same condition.
        Janeiro.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        ' Same sequence for slot 2, the second month of the window. Each later block differs only
        ' in the slot number and the target control.
        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 2)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 2)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 2)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 2)
        TmpValor = CalcularFormula(TmpFormula)
        Fevereiro.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Fevereiro.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 3)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 3)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 3)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 3)
        TmpValor = CalcularFormula(TmpFormula)
        Março.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Março.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 4)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 4)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 4)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 4)
        TmpValor = CalcularFormula(TmpFormula)
        ' Controls are named after slot positions rather than calendar months: for an April
        ' analysis this fourth slot holds July's figures.
        Abril.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Abril.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 5)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 5)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 5)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 5)
        TmpValor = CalcularFormula(TmpFormula)
        Maio.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Maio.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 6)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 6)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 6)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 6)
        TmpValor = CalcularFormula(TmpFormula)
        Junho.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Junho.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 7)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 7)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 7)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 7)
        TmpValor = CalcularFormula(TmpFormula)
        Julho.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Julho.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 8)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 8)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 8)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 8)
        TmpValor = CalcularFormula(TmpFormula)
        Agosto.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Agosto.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 9)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 9)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 9)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 9)
        TmpValor = CalcularFormula(TmpFormula)
        Setembro.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Setembro.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 10)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 10)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 10)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 10)
        TmpValor = CalcularFormula(TmpFormula)
        Outubro.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Outubro.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 11)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 11)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 11)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 11)
        TmpValor = CalcularFormula(TmpFormula)
        Novembro.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Novembro.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        ' Slot 12, the last month of the window; for a January analysis it is December of the same
        ' year.
        TmpFormula = Formula.Tag
        TmpFormula = ConverterFormula(TmpFormula, PreArtigos, "QArt", Indicadores, 12)
        TmpFormula = ConverterFormula(TmpFormula, IndAuto, "PAuto", IndicadoresAuto, 12)
        TmpFormula = ConverterFormula(TmpFormula, IndMan, "PMan", IndicadoresMan, 12)
        TmpFormula = ConverterFormula(TmpFormula, Rubricas, "PRub", IndicadoresRub, 12)
        TmpValor = CalcularFormula(TmpFormula)
        Dezembro.Tag = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor, "")
        Dezembro.Text = If(Not Double.IsPositiveInfinity(TmpValor), TmpValor.ToDecimal, "")

        ' Reset before the twelve Tags are scanned.
        AddInfo = False
        TmpTotal = 0

        ' A blank month's Tag is the empty string, which IsNumeric rejects. Blank months therefore
        ' add nothing and do not set AddInfo.
        If IsNumeric(Janeiro.Tag) Then
            AddInfo = True
            ' CDbl turns the stored Tag back into a Double before it is added.
            TmpTotal += CDbl(Janeiro.Tag)
        End If

        If IsNumeric(Fevereiro.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Fevereiro.Tag)
        End If

        If IsNumeric(Março.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Março.Tag)
        End If

        If IsNumeric(Abril.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Abril.Tag)
        End If

        If IsNumeric(Maio.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Maio.Tag)
        End If

        If IsNumeric(Junho.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Junho.Tag)
        End If

        If IsNumeric(Julho.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Julho.Tag)
        End If

        If IsNumeric(Agosto.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Agosto.Tag)
        End If

        If IsNumeric(Setembro.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Setembro.Tag)
        End If

        If IsNumeric(Outubro.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Outubro.Tag)
        End If

        If IsNumeric(Novembro.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Novembro.Tag)
        End If

        If IsNumeric(Dezembro.Tag) Then
            AddInfo = True
            TmpTotal += CDbl(Dezembro.Tag)
        End If

        ' Total is filled only if its control is visible and at least one month was numeric;
        ' otherwise its Tag and Text become empty strings.
        Total.Tag = If(Total.Visible And AddInfo, TmpTotal, "")
        Total.Text = If(Total.Visible And AddInfo, TmpTotal.ToDecimal, "")

        ' The mean always divides by 12, however many months were numeric. For example, months of
        ' 10, 20 and 30 with nine blanks give a total of 60 and a mean of 5.
        Media.Tag = If(Media.Visible And AddInfo, TmpTotal / 12, "")
        Media.Text = If(Media.Visible And AddInfo, (TmpTotal / 12).ToDecimal, "")

        ' The entity code column is written as an empty string.
        Campos(0).Campo = "CodEntInd"
        Campos(0).Tipo = DbType.String
        Campos(0).Valor = ""

        ' Each month column takes the control's Tag, which is either the evaluated result or an
        ' empty string.
        Campos(1).Campo = "JanAnlInd"
        Campos(1).Tipo = DbType.Double
        Campos(1).Valor = Janeiro.Tag

        Campos(2).Campo = "FevAnlInd"
        Campos(2).Tipo = DbType.Double
        Campos(2).Valor = Fevereiro.Tag

        Campos(3).Campo = "MarAnlInd"
        Campos(3).Tipo = DbType.Double
        Campos(3).Valor = Março.Tag

        Campos(4).Campo = "AbrAnlInd"
        Campos(4).Tipo = DbType.Double
        Campos(4).Valor = Abril.Tag

        Campos(5).Campo = "MaiAnlInd"
        Campos(5).Tipo = DbType.Double
        Campos(5).Valor = Maio.Tag

        Campos(6).Campo = "JunAnlInd"
        Campos(6).Tipo = DbType.Double
        Campos(6).Valor = Junho.Tag

        Campos(7).Campo = "JulAnlInd"
        Campos(7).Tipo = DbType.Double
        Campos(7).Valor = Julho.Tag

        Campos(8).Campo = "AgoAnlInd"
        Campos(8).Tipo = DbType.Double
        Campos(8).Valor = Agosto.Tag

        Campos(9).Campo = "SetAnlInd"
        Campos(9).Tipo = DbType.Double
        Campos(9).Valor = Setembro.Tag

        Campos(10).Campo = "OutAnlInd"
        Campos(10).Tipo = DbType.Double
        Campos(10).Valor = Outubro.Tag

        Campos(11).Campo = "NovAnlInd"
        Campos(11).Tipo = DbType.Double
        Campos(11).Valor = Novembro.Tag

        Campos(12).Campo = "DezAnlInd"
        Campos(12).Tipo = DbType.Double
        Campos(12).Valor = Dezembro.Tag

        ' The total and mean columns take the Tags set just above, so an invisible Total or Media
        ' control sends an empty string.
        Campos(13).Campo = "TotAnlInd"
        Campos(13).Tipo = DbType.Double
        Campos(13).Valor = Total.Tag

        ' Media's Tag is TmpTotal / 12 or an empty string, as set above.
        Campos(14).Campo = "MedAnlInd"
        Campos(14).Tipo = DbType.Double
        Campos(14).Valor = Media.Tag

        ' Writes the fifteen columns to AnalisesInd, passing as the condition the text "UltAnlInd
        ' = " followed by CodRegisto.
        Funções.BDActualizar("AnalisesInd", Campos, "UltAnlInd = " & CodRegisto)

    End Sub

End Class
