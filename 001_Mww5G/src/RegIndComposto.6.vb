' Computes a composite indicator for five consecutive years, starting at the year of
' DataPeriodoAnalise, then shows the results on the form and saves them. The formula text in
' Formula.Tag is scanned once for each function family (QArt, PAuto, PMan, PRub). Each call found
' is parsed into an indicator or unit code, an entity kind and an entity code, and is then cut out
' of the working copy so the scan moves on. Each parameter's yearly values are loaded and stored
' in the Jan..Mai slots of a RegIndicador, one slot per year. For each year the formula is rebuilt
' from Formula.Tag, filled in by ConverterFormula and evaluated; the results fill Janeiro..Maio,
' Total and Media and are written to AnalisesInd.
Imports ObsaRen
Imports ObsaRen.Functions
Imports System.Drawing.Imaging
Imports ObsaRen.Modelos

Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

#Region "DADOS"

    'Rotina responsável por calcular os indicadores para todos os 5 anos
    Public Sub CalcularInd5Anos()

        ' Reused for every PMan parameter and year: its fields are overwritten before each
        ' CarregarUnidadeReferência call, so nothing carries over that the code reads.
        Dim UndTab As UndReferência = Nothing

        'Obter Lista de fórmulas de artigos
        Dim LstParamQArt As New List(Of Parametro)
        ' One parameter list per function family; each entry keeps Param1 (the code), Param2 (the
        ' entity code) and Tipo (the entity kind) in the order the calls were found in the
        ' formula.
        Dim LstParamPAuto As New List(Of Parametro)
        Dim LstParamPMan As New List(Of Parametro)
        Dim LstParamPRub As New List(Of Parametro)

        ' Loaded values that match the parameter lists above; each is passed to ConverterFormula
        ' with its own parameter list and family name.
        Dim LstQArt As New List(Of ObsaRen.RegIndicador)
        Dim LstPAuto As New List(Of ObsaRen.RegIndicador)
        Dim LstPMan As New List(Of ObsaRen.RegIndicador)
        Dim LstPRub As New List(Of ObsaRen.RegIndicador)

        Dim CodIndFor As String = String.Empty

        Dim Pos As Integer = 0

        ' Fifteen column/value pairs (indices 0 to 14) for the AnalisesInd update at the end: the
        ' entity code, twelve month columns, the total and the average.
        Dim RegIndVar(14) As Param

        ' A single working value reused by every parsing loop; each field is set again before it
        ' is added, except that Tipo only changes when one of the known prefixes matches.
        Dim Parametro As Parametro

        Dim ValidaDados As Boolean = False
        Dim TotalInd As Double = 0
        Dim TextoFormula As String = String.Empty
        Dim Total5Anos As Double = 0
        Dim Media5Anos As Double = 0
        Dim Soma As Double = 0


        'Obter os parametros para QArt
        TextoFormula = Formula.Tag
        ' Each pass cuts the matched call out of TextoFormula, so the loop ends once no "QArt(" is
        ' left; Replace removes every identical copy at once, so a call repeated in the formula
        ' gives only one parameter.
        While TextoFormula.Contains("QArt(")
            Pos = TextoFormula.IndexOf("QArt(")
            ' Param1 is the text between "QArt(" (5 characters) and the first comma after it. With
            ' "QArt(A1,Obj(X9))+2", Pos is 0, the comma is at 7, so Substring(5, 2) gives "A1".
            Parametro.Param1 = TextoFormula.Substring(Pos + 5, (TextoFormula.IndexOf(",", Pos) - Pos) - 5)
            ' Takes the whole call up to and including the first "))" after Pos. In the example
            ' "))" is at 14, so the length is 16, giving "QArt(A1,Obj(X9))".
            Parametro.Param2 = TextoFormula.Substring(Pos, (TextoFormula.IndexOf("))", Pos) - Pos) + 2)
            ' Removes the "QArt(A1," head, leaving "Obj(X9))" in the example.
            Parametro.Param2 = Parametro.Param2.Replace("QArt(" & Parametro.Param1 & ",", "")
            ' Drops the last closing parenthesis, which belongs to QArt itself: in "Obj(X9))" the
            ' last ")" is at 7, giving "Obj(X9)".
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            ' Only one of the following prefix blocks can match, because a match replaces Param2
            ' with the bare code inside the parentheses. In the example, ")" is at 6, so
            ' Substring(4, 2) gives "X9".
            If Parametro.Param2.StartsWith("Obj(") Then
                Pos = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Obj"
                ' Rebuilds the exact call text from the parsed pieces and removes it. This is what
                ' moves the While loop forward: in the example the working text becomes "+2".
                TextoFormula = TextoFormula.Replace("QArt(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If

            ' "Sist(" is 5 characters long, so the code starts at Pos + 5. The later blocks use
            ' offsets of 7, 4, 5 and 6 to match the lengths of their own prefixes.
            If Parametro.Param2.StartsWith("Sist(") Then
                Pos = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "Sist"
                TextoFormula = TextoFormula.Replace("QArt(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If

            If Parametro.Param2.StartsWith("CCusto(") Then
                Pos = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 7, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 7)
                Parametro.Tipo = "CCusto"
                TextoFormula = TextoFormula.Replace("QArt(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Cli(") Then
                Pos = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Cli"
                TextoFormula = TextoFormula.Replace("QArt(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("TMan(") Then
                Pos = Parametro.Param2.IndexOf("TMan(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "TMan"
                TextoFormula = TextoFormula.Replace("QArt(" & Parametro.Param1 & ",TMan(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("TTrab(") Then
                Pos = Parametro.Param2.IndexOf("TTrab(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 6, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 6)
                Parametro.Tipo = "TTrab"
                TextoFormula = TextoFormula.Replace("QArt(" & Parametro.Param1 & ",TTrab(" & Parametro.Param2 & "))", "")
            End If

            ' A copy of the current values is stored, and the next pass overwrites the working
            ' variable.
            LstParamQArt.Add(Parametro)
        End While

        'Obter os parametros para PAuto
        While TextoFormula.Contains("PAuto(")
            ' PAuto is parsed the same way as QArt, but skips the 6-character "PAuto(" prefix. It
            ' runs on the text left after the QArt calls were removed.
            Pos = TextoFormula.IndexOf("PAuto(")
            Parametro.Param1 = TextoFormula.Substring(Pos + 6, (TextoFormula.IndexOf(",", Pos) - Pos) - 6)
            Parametro.Param2 = TextoFormula.Substring(Pos, (TextoFormula.IndexOf("))", Pos) - Pos) + 2)

            Parametro.Param2 = Parametro.Param2.Replace("PAuto(" & Parametro.Param1 & ",", "")
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            If Parametro.Param2.StartsWith("Obj(") Then
                Pos = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Obj"
                TextoFormula = TextoFormula.Replace("PAuto(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Sist(") Then
                Pos = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "Sist"
                TextoFormula = TextoFormula.Replace("PAuto(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("CCusto(") Then
                Pos = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 7, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 7)
                Parametro.Tipo = "CCusto"
                TextoFormula = TextoFormula.Replace("PAuto(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Cli(") Then
                Pos = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Cli"
                TextoFormula = TextoFormula.Replace("PAuto(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("TMan(") Then
                Pos = Parametro.Param2.IndexOf("TMan(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "TMan"
                TextoFormula = TextoFormula.Replace("PAuto(" & Parametro.Param1 & ",TMan(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("TTrab(") Then
                Pos = Parametro.Param2.IndexOf("TTrab(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 6, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 6)
                Parametro.Tipo = "TTrab"
                TextoFormula = TextoFormula.Replace("PAuto(" & Parametro.Param1 & ",TTrab(" & Parametro.Param2 & "))", "")
            End If

            LstParamPAuto.Add(Parametro)
        End While

        'Obter os parametros para PMan
        While TextoFormula.Contains("PMan(")
            ' PMan recognises only the Obj, Sist, CCusto and Cli entity kinds; the reference-unit
            ' loading below maps only those four.
            Pos = TextoFormula.IndexOf("PMan(")
            Parametro.Param1 = TextoFormula.Substring(Pos + 5, (TextoFormula.IndexOf(",", Pos) - Pos) - 5)
            Parametro.Param2 = TextoFormula.Substring(Pos, (TextoFormula.IndexOf("))", Pos) - Pos) + 2)
            Parametro.Param2 = Parametro.Param2.Replace("PMan(" & Parametro.Param1 & ",", "")
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            If Parametro.Param2.StartsWith("Obj(") Then
                Pos = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Obj"
                TextoFormula = TextoFormula.Replace("PMan(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Sist(") Then
                Pos = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "Sist"
                TextoFormula = TextoFormula.Replace("PMan(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("CCusto(") Then
                Pos = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 7, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 7)
                Parametro.Tipo = "CCusto"
                TextoFormula = TextoFormula.Replace("PMan(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Cli(") Then
                Pos = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Cli"
                TextoFormula = TextoFormula.Replace("PMan(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If
            LstParamPMan.Add(Parametro)
        End While

        'Obter os parametros para PRub
        While TextoFormula.Contains("PRub(")
            ' PRub is parsed like QArt, with the same six entity kinds, skipping the 5-character
            ' "PRub(" prefix.
            Pos = TextoFormula.IndexOf("PRub(")
            Parametro.Param1 = TextoFormula.Substring(Pos + 5, (TextoFormula.IndexOf(",", Pos) - Pos) - 5)
            Parametro.Param2 = TextoFormula.Substring(Pos, (TextoFormula.IndexOf("))", Pos) - Pos) + 2)
            Parametro.Param2 = Parametro.Param2.Replace("PRub(" & Parametro.Param1 & ",", "")
            Parametro.Param2 = Parametro.Param2.Substring(0, Parametro.Param2.LastIndexOf(")"))

            If Parametro.Param2.StartsWith("Obj(") Then
                Pos = Parametro.Param2.IndexOf("Obj(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Obj"
                TextoFormula = TextoFormula.Replace("PRub(" & Parametro.Param1 & ",Obj(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Sist(") Then
                Pos = Parametro.Param2.IndexOf("Sist(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "Sist"
                TextoFormula = TextoFormula.Replace("PRub(" & Parametro.Param1 & ",Sist(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("CCusto(") Then
                Pos = Parametro.Param2.IndexOf("CCusto(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 7, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 7)
                Parametro.Tipo = "CCusto"
                TextoFormula = TextoFormula.Replace("PRub(" & Parametro.Param1 & ",CCusto(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("Cli(") Then
                Pos = Parametro.Param2.IndexOf("Cli(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 4, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 4)
                Parametro.Tipo = "Cli"
                TextoFormula = TextoFormula.Replace("PRub(" & Parametro.Param1 & ",Cli(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("TMan(") Then
                Pos = Parametro.Param2.IndexOf("TMan(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 5, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 5)
                Parametro.Tipo = "TMan"
                TextoFormula = TextoFormula.Replace("PRub(" & Parametro.Param1 & ",TMan(" & Parametro.Param2 & "))", "")
            End If
            If Parametro.Param2.StartsWith("TTrab(") Then
                Pos = Parametro.Param2.IndexOf("TTrab(")
                Parametro.Param2 = Parametro.Param2.Substring(Pos + 6, (Parametro.Param2.IndexOf(")", Pos) - Pos) - 6)
                Parametro.Tipo = "TTrab"
                TextoFormula = TextoFormula.Replace("PRub(" & Parametro.Param1 & ",TTrab(" & Parametro.Param2 & "))", "")
            End If

            LstParamPRub.Add(Parametro)
        End While

        ' Clears both the raw value (Tag) and the shown text of every period box, so cells this
        ' routine never fills (June to December) stay blank.
        Janeiro.Tag = "" : Janeiro.Text = ""
        Fevereiro.Tag = "" : Fevereiro.Text = ""
        Março.Tag = "" : Março.Text = ""
        Abril.Tag = "" : Abril.Text = ""
        Maio.Tag = "" : Maio.Text = ""
        Junho.Tag = "" : Junho.Text = ""
        Julho.Tag = "" : Julho.Text = ""
        Agosto.Tag = "" : Agosto.Text = ""
        Setembro.Tag = "" : Setembro.Text = ""
        Outubro.Tag = "" : Outubro.Text = ""
        Novembro.Tag = "" : Novembro.Text = ""
        Dezembro.Tag = "" : Dezembro.Text = ""
        Total.Tag = "" : Total.Text = ""
        Media.Tag = "" : Media.Text = ""

        'Calcular os valores para QArt()
        For Each P As Parametro In LstParamQArt

            Dim RI As New ObsaRen.RegIndicador
            Dim RI2 As New ObsaRen.RegIndicador

            ' Maps the parsed kind to a one-letter entity type code. RI keeps the five yearly
            ' results, and RI2 is the request object sent to the loader.
            Select Case P.Tipo

                Case "Obj"
                    RI.CodTipEntidade = "O"
                    RI2.CodTipEntidade = "O"

                Case "Sist"
                    ' "All" as the entity code selects type "P" rather than "S". For example,
                    ' Sist(All) gives "P" and Sist(S01) gives "S".
                    RI.CodTipEntidade = If(P.Param2 = "All", "P", "S")
                    RI2.CodTipEntidade = If(P.Param2 = "All", "P", "S")

                Case "CCusto"
                    RI.CodTipEntidade = "C"
                    RI2.CodTipEntidade = "C"

                Case "Cli"
                    RI.CodTipEntidade = "E"
                    RI2.CodTipEntidade = "E"

                Case "TMan"
                    RI.CodTipEntidade = "M"
                    RI2.CodTipEntidade = "M"

                Case "TTrab"
                    RI.CodTipEntidade = "T"
                    RI2.CodTipEntidade = "T"

            End Select
            RI.CodEntidade = P.Param2
            RI2.CodEntidade = P.Param2
            RI.CodIndicador = P.Param1
            RI2.CodIndicador = P.Param1

            For I As Integer = 0 To 4

                RI2.AnoIndCal = DataPeriodoAnalise.AddYears(I).Year
                ' The loader's result replaces RI2. Its yearly total TotIndCal is copied into the
                ' slot for this offset.
                RI2 = Indicadores.CarregarValoresArtigos(RI2)

                Select Case I
                    Case 0
                        RI.JanIndCal = RI2.TotIndCal
                    Case 1
                        RI.FevIndCal = RI2.TotIndCal
                    Case 2
                        RI.MarIndCal = RI2.TotIndCal
                    Case 3
                        RI.AbrIndCal = RI2.TotIndCal
                    Case 4
                        RI.MaiIndCal = RI2.TotIndCal
                End Select

                ' Runs once per year, so the same RI is added five times; by the end of the loop
                ' all five slots are filled.
                LstQArt.Add(RI)
            Next


        Next

        'Calcular os valores para PAuto()
        For Each P As Parametro In LstParamPAuto

            Dim RI As New ObsaRen.RegIndicador
            Dim RI2 As New ObsaRen.RegIndicador

            Select Case P.Tipo

                Case "Obj"
                    RI.CodTipEntidade = "O"
                    RI2.CodTipEntidade = "O"

                Case "Sist"
                    RI.CodTipEntidade = If(P.Param2 = "All", "P", "S")
                    RI2.CodTipEntidade = If(P.Param2 = "All", "P", "S")

                Case "CCusto"
                    RI.CodTipEntidade = "C"
                    RI2.CodTipEntidade = "C"

                Case "Cli"
                    RI.CodTipEntidade = "E"
                    RI2.CodTipEntidade = "E"

                Case "TMan"
                    RI.CodTipEntidade = "M"
                    RI2.CodTipEntidade = "M"

                Case "TTrab"
                    RI.CodTipEntidade = "T"
                    RI2.CodTipEntidade = "T"
            End Select

            RI.CodEntidade = P.Param2
            RI2.CodEntidade = P.Param2
            ' PAuto codes go through ConverterParamAutoIndicador, using the formula's language,
            ' before they are used as indicator codes. QArt and PRub use Param1 directly.
            RI.CodIndicador = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, P.Param1)
            RI2.CodIndicador = RI.CodIndicador

            For I As Integer = 0 To 4

                RI2.AnoIndCal = DataPeriodoAnalise.AddYears(I).Year
                RI2 = Indicadores.CarregarValoresParamAuto(RI2)

                'Usar o valor na moeda local quando difere da moeda global
                If RI.CodIndicador.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                    RI2.TotIndCal = RI2.TotIndCalLoc
                End If

                Select Case I
                    Case 0
                        RI.JanIndCal = RI2.TotIndCal
                    Case 1
                        RI.FevIndCal = RI2.TotIndCal
                    Case 2
                        RI.MarIndCal = RI2.TotIndCal
                    Case 3
                        RI.AbrIndCal = RI2.TotIndCal
                    Case 4
                        RI.MaiIndCal = RI2.TotIndCal
                End Select

                LstPAuto.Add(RI)
            Next

        Next


        'Calcular os valores para PMan()
        For Each P As Parametro In LstParamPMan

            ' PMan builds a single RegIndicador per parameter. Its values come from the
            ' reference-unit table (UndTab.Total), not from an Indicadores loader.
            Dim RI2 As New ObsaRen.RegIndicador

            For I As Integer = 0 To 4

                'Carregar a unidade de referência
                UndTab.Ano = DataPeriodoAnalise.AddYears(I).Year
                ' Entity kinds other than Obj, Sist, CCusto and Cli leave TipoEntidade as it was
                ' from the previous call.
                Select Case P.Tipo

                    Case "Obj"
                        UndTab.TipoEntidade = "O"
                        RI2.CodTipEntidade = "O"

                    Case "Sist"
                        UndTab.TipoEntidade = If(P.Param2 = "All", "P", "S")
                        RI2.CodTipEntidade = If(P.Param2 = "All", "P", "S")

                    Case "CCusto"
                        UndTab.TipoEntidade = "C"
                        RI2.CodTipEntidade = "C"

                    Case "Cli"
                        UndTab.TipoEntidade = "E"
                        RI2.CodTipEntidade = "E"

                End Select


                RI2.CodEntidade = P.Param2
                RI2.CodIndicador = P.Param1

                UndTab.Entidade = P.Param2
                UndTab.CodUnidade = P.Param1
                ' UndTab is filled in with year, entity type, entity code and unit code before the
                ' call; the code then reads CodUnidade and Total from it.
                Funções.CarregarUnidadeReferência(UndTab)


                ' A slot is set only when CodUnidade is not empty after loading, so for that year
                ' the slot keeps its earlier value.
                If UndTab.CodUnidade <> "" Then
                    Select Case I
                        Case 0
                            RI2.JanIndCal = UndTab.Total
                        Case 1
                            RI2.FevIndCal = UndTab.Total
                        Case 2
                            RI2.MarIndCal = UndTab.Total
                        Case 3
                            RI2.AbrIndCal = UndTab.Total
                        Case 4
                            RI2.MaiIndCal = UndTab.Total
                    End Select
                End If

                ' Added once per year, like the QArt and PAuto loops, so each parameter's object
                ' appears five times in LstPMan.
                LstPMan.Add(RI2)

            Next

        Next

        'Calcular os valores para PRub()
        For Each P As Parametro In LstParamPRub

            Dim RI As New ObsaRen.RegIndicador
            Dim RI2 As New ObsaRen.RegIndicador


            Select Case P.Tipo

                Case "Obj"
                    RI.CodTipEntidade = "O"
                    RI2.CodTipEntidade = "O"

                Case "Sist"
                    RI.CodTipEntidade = If(P.Param2 = "All", "P", "S")
                    RI2.CodTipEntidade = If(P.Param2 = "All", "P", "S")

                Case "CCusto"
                    RI.CodTipEntidade = "C"
                    RI2.CodTipEntidade = "C"

                Case "Cli"
                    RI.CodTipEntidade = "E"
                    RI2.CodTipEntidade = "E"

                Case "TMan"
                    RI.CodTipEntidade = "M"
                    RI2.CodTipEntidade = "M"

                Case "TTrab"
                    RI.CodTipEntidade = "T"
                    RI2.CodTipEntidade = "T"
            End Select

            RI.CodEntidade = P.Param2
            RI2.CodEntidade = P.Param2
            RI.CodIndicador = P.Param1
            RI2.CodIndicador = P.Param1


            For I As Integer = 0 To 4

                RI2.AnoIndCal = DataPeriodoAnalise.AddYears(I).Year
                ' PRub values come from CarregarValoresRubricas, with the same one-slot-per-year
                ' mapping as QArt and PAuto.
                RI2 = Indicadores.CarregarValoresRubricas(RI2)

                'Usar o valor na moeda local quando difere da moeda global
                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                    ' Unlike PAuto, every PRub value switches to the local-currency total whenever
                    ' a local currency is set and differs from the global one, whatever the
                    ' indicator code.
                    RI2.TotIndCal = RI2.TotIndCalLoc
                End If

                Select Case I
                    Case 0
                        RI.JanIndCal = RI2.TotIndCal
                    Case 1
                        RI.FevIndCal = RI2.TotIndCal
                    Case 2
                        RI.MarIndCal = RI2.TotIndCal
                    Case 3
                        RI.AbrIndCal = RI2.TotIndCal
                    Case 4
                        RI.MaiIndCal = RI2.TotIndCal
                End Select

                LstPRub.Add(RI)
            Next

        Next

        'Distribuir os valores pelos meses parar cada ano
        TextoFormula = Formula.Tag

        ' The four families are filled in one after another on the same text. The last argument, 1
        ' to 5, picks the year: 1 is the first year and matches JanIndCal.
        TextoFormula = ConverterFormula(TextoFormula, LstParamQArt, "QArt", LstQArt, 1)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPAuto, "PAuto", LstPAuto, 1)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPMan, "PMan", LstPMan, 1)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPRub, "PRub", LstPRub, 1)
        'Calcular o valor da formula
        TotalInd = Indicadores.CalcularFormula(TextoFormula)

        ' A positive-infinity result is shown as blank. Tag keeps the raw Double for the total and
        ' the database update, and Text shows the ToDecimal form.
        Janeiro.Tag = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd, "")
        Janeiro.Text = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd.ToDecimal, "")

        ' Reset to the untouched formula before each year, since the previous year's substitution
        ' changed TextoFormula.
        TextoFormula = Formula.Tag

        TextoFormula = ConverterFormula(TextoFormula, LstParamQArt, "QArt", LstQArt, 2)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPAuto, "PAuto", LstPAuto, 2)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPMan, "PMan", LstPMan, 2)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPRub, "PRub", LstPRub, 2)
        'Calcular o valor da formula
        TotalInd = Indicadores.CalcularFormula(TextoFormula)

        Fevereiro.Tag = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd, "")
        Fevereiro.Text = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd.ToDecimal, "")

        TextoFormula = Formula.Tag

        TextoFormula = ConverterFormula(TextoFormula, LstParamQArt, "QArt", LstQArt, 3)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPAuto, "PAuto", LstPAuto, 3)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPMan, "PMan", LstPMan, 3)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPRub, "PRub", LstPRub, 3)
        'Calcular o valor da formula
        TotalInd = Indicadores.CalcularFormula(TextoFormula)

        Março.Tag = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd, "")
        Março.Text = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd.ToDecimal, "")

        TextoFormula = Formula.Tag

        TextoFormula = ConverterFormula(TextoFormula, LstParamQArt, "QArt", LstQArt, 4)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPAuto, "PAuto", LstPAuto, 4)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPMan, "PMan", LstPMan, 4)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPRub, "PRub", LstPRub, 4)
        'Calcular o valor da formula
        TotalInd = Indicadores.CalcularFormula(TextoFormula)

        Abril.Tag = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd, "")
        Abril.Text = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd.ToDecimal, "")

        TextoFormula = Formula.Tag

        TextoFormula = ConverterFormula(TextoFormula, LstParamQArt, "QArt", LstQArt, 5)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPAuto, "PAuto", LstPAuto, 5)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPMan, "PMan", LstPMan, 5)
        TextoFormula = ConverterFormula(TextoFormula, LstParamPRub, "PRub", LstPRub, 5)
        'Calcular o valor da formula
        TotalInd = Indicadores.CalcularFormula(TextoFormula)

        Maio.Tag = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd, "")
        Maio.Text = If(Not Double.IsPositiveInfinity(TotalInd), TotalInd.ToDecimal, "")

        'Calcular o total e media
        ValidaDados = False
        ' Only years whose Tag is numeric are added; blanked years are skipped. ValidaDados
        ' records whether at least one year gave a value.
        Soma = 0
        If IsNumeric(Janeiro.Tag) Then
            ValidaDados = True
            Soma += CDbl(Janeiro.Tag)
        End If
        If IsNumeric(Fevereiro.Tag) Then
            ValidaDados = True
            Soma += CDbl(Fevereiro.Tag)
        End If
        If IsNumeric(Março.Tag) Then
            ValidaDados = True
            Soma += CDbl(Março.Tag)
        End If
        If IsNumeric(Abril.Tag) Then
            ValidaDados = True
            Soma += CDbl(Abril.Tag)
        End If
        If IsNumeric(Maio.Tag) Then
            ValidaDados = True
            Soma += CDbl(Maio.Tag)
        End If


        ' Total is filled only when the control is visible and at least one year had a value;
        ' otherwise Tag and Text are set to the empty string.
        Total.Tag = If(Total.Visible And ValidaDados, Soma, "")
        Total.Text = If(Total.Visible And ValidaDados, Soma.ToDecimal, "")

        ' The average always divides by 5, even when some years are blank. For example, three
        ' numeric years of 10, 12 and 8 give Soma 30 and Media 6.
        Media.Tag = If(Media.Visible And ValidaDados, Soma / 5, "")
        Media.Text = If(Media.Visible And ValidaDados, (Soma / 5).ToDecimal, "")

        'Actualizar as análises na tabela de AnalisesInd
        RegIndVar(0).Campo = "CodEntInd" : RegIndVar(0).Tipo = DbType.String : RegIndVar(0).Valor = ""
        ' The five yearly results go into the January to May columns, in the same order as the
        ' year offsets 0 to 4.
        RegIndVar(1).Campo = "JanAnlInd" : RegIndVar(1).Tipo = DbType.Double : RegIndVar(1).Valor = Janeiro.Tag
        RegIndVar(2).Campo = "FevAnlInd" : RegIndVar(2).Tipo = DbType.Double : RegIndVar(2).Valor = Fevereiro.Tag
        RegIndVar(3).Campo = "MarAnlInd" : RegIndVar(3).Tipo = DbType.Double : RegIndVar(3).Valor = Março.Tag
        RegIndVar(4).Campo = "AbrAnlInd" : RegIndVar(4).Tipo = DbType.Double : RegIndVar(4).Valor = Abril.Tag
        RegIndVar(5).Campo = "MaiAnlInd" : RegIndVar(5).Tipo = DbType.Double : RegIndVar(5).Valor = Maio.Tag
        ' The June to December columns are always written as empty strings, because only five
        ' yearly values exist.
        RegIndVar(6).Campo = "JunAnlInd" : RegIndVar(6).Tipo = DbType.Double : RegIndVar(6).Valor = ""
        RegIndVar(7).Campo = "JulAnlInd" : RegIndVar(7).Tipo = DbType.Double : RegIndVar(7).Valor = ""
        RegIndVar(8).Campo = "AgoAnlInd" : RegIndVar(8).Tipo = DbType.Double : RegIndVar(8).Valor = ""
        RegIndVar(9).Campo = "SetAnlInd" : RegIndVar(9).Tipo = DbType.Double : RegIndVar(9).Valor = ""
        RegIndVar(10).Campo = "OutAnlInd" : RegIndVar(10).Tipo = DbType.Double : RegIndVar(10).Valor = ""
        RegIndVar(11).Campo = "NovAnlInd" : RegIndVar(11).Tipo = DbType.Double : RegIndVar(11).Valor = ""
        RegIndVar(12).Campo = "DezAnlInd" : RegIndVar(12).Tipo = DbType.Double : RegIndVar(12).Valor = ""
        ' Total and average are taken from the Tags, so they are empty strings whenever the
        ' controls were hidden or no year had a value.
        RegIndVar(13).Campo = "TotAnlInd" : RegIndVar(13).Tipo = DbType.Double : RegIndVar(13).Valor = Total.Tag
        RegIndVar(14).Campo = "MedAnlInd" : RegIndVar(14).Tipo = DbType.Double : RegIndVar(14).Valor = Media.Tag

        ' Updates the AnalisesInd rows whose UltAnlInd equals the current CodRegisto with the
        ' fifteen columns built above.
        Funções.BDActualizar("AnalisesInd", RegIndVar, "UltAnlInd = " & CodRegisto)

    End Sub

#End Region

End Class
