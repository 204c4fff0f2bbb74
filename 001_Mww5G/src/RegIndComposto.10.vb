' Validates and displays a composite-indicator formula whose stored text lives in the Tag of the
' Formula control. ValidarFormula makes two passes over that text. The first replaces every
' indicator token with 1 so that ExpressaoNumericaValida can check what is left as plain
' arithmetic. The second rereads the original text, swaps QArt, PAuto, PMan and PRub tokens for
' their units of measure and asks Indicadores.CalcularUnidadeFormula for the unit of the result.
' VisualizarFormula writes Tag into the visible Text after converting PAuto parameter codes
' through IdiomaFormula and Propriedades.Idioma, while Tag keeps the stored form.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

    'Declaração da variaveis do tipo das DLL´s

    'Idioma dos indicadores da formula

    Public Structure Parametro
        Public Param1 As String
        Public Param2 As String
        Public Tipo As String
    End Structure

    ''' <summary>
    ''' Returns False at the first failed check after showing a message loaded through
    ''' Funções.LoadString. Only an empty formula also moves focus to FormulaEditor.
    ''' </summary>
    Public Function ValidarFormula() As Boolean
        Dim PosH As Integer = 0
        Dim Pos As Integer = 0
        Dim Objecto As String = String.Empty
        Dim ObjCompleto As String = String.Empty
        Dim VarQuantArt As Artigo
        Dim Unidade As String = String.Empty
        Dim UnidadeParam As String = String.Empty

        ' Tag, not Text, holds the formula that is checked here. Text is filled separately by
        ' VisualizarFormula.
        With Me.Formula
            'Verifica se é a formula tem alguma coisa
            If .Tag.ToString.Trim = "" Then
                MsgBox(Funções.LoadString("F1894"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                FormulaEditor.Focus()
                Return False
            End If

            'Verifica se a primeira letra da formula é um Operador
            If .Tag.ToString.StartsWith("+") Or .Tag.ToString.StartsWith("-") Or .Tag.ToString.StartsWith("*") Or .Tag.ToString.StartsWith("/") Or .Tag.ToString.StartsWith(")") Then
                MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End If

            'Verifica se a ultima letra da formula é um Operador
            If .Tag.ToString.EndsWith("+") Or .Tag.ToString.EndsWith("-") Or .Tag.ToString.EndsWith("*") Or .Tag.ToString.EndsWith("/") Or .Tag.ToString.EndsWith("(") Then
                MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End If

            Pos = 0
            'Este ciclo serve para ver o numero de "(" e ")" é a por isso esta a ver ele lê 1 letra de cada vez
            'Quando lê "(" acrescenta 1 no "PosH" quando lê ")" diminui 1 no "PosH"
            While Pos < .Tag.ToString.Length
                ' Only the net count is checked, so ")(" passes here. A closing bracket that comes
                ' before its opening one is caught later by ExpressaoNumericaValida.
                If .Tag.ToString(Pos) = "(" Then PosH += 1
                If .Tag.ToString(Pos) = ")" Then PosH -= 1
                Pos += 1
            End While
            'se "PosH" for diferente de 0 qualquer indicador tem problemas
            If PosH <> 0 Then
                MsgBox(Funções.LoadString("F1896"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End If

            'O ciclo serve para trocar os intervalos entra ()
            'Por exemplo: Objectos = (1 + 2)
            'Transforma para: Objectos = 1
            'Assim é facilitado a contrução da formula se os intervalos não tiverem ()
            ObjCompleto = .Tag.ToString

            'Calcula os Objectos
            While ObjCompleto.Contains("Obj(")
                ' The token runs from its name to the first ")" after it, and Replace swaps every
                ' identical copy at once. For example, "Obj(5)+2*(Cli(3)-1)" becomes "1+2*(1-1)"
                ' after this loop and the Cli loop.
                Pos = ObjCompleto.IndexOf("Obj(")
                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If
                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ' The integer 1 is passed where Replace expects a string, so it is converted to
                ' the text "1".
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula Sistemas
            While ObjCompleto.Contains("Sist(")
                Pos = ObjCompleto.IndexOf("Sist(")
                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If
                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula os centros de custo
            While ObjCompleto.Contains("CCusto(")
                Pos = ObjCompleto.IndexOf("CCusto(")
                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If
                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula os clientes
            While ObjCompleto.Contains("Cli(")
                Pos = ObjCompleto.IndexOf("Cli(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula tempo máquina
            While ObjCompleto.Contains("TMan(")
                Pos = ObjCompleto.IndexOf("TMan(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula Tempo trabalhador
            While ObjCompleto.Contains("TTrab(")
                Pos = ObjCompleto.IndexOf("TTrab(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula Parametros Automaticos
            While ObjCompleto.Contains("PAuto(")
                Pos = ObjCompleto.IndexOf("PAuto(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                ' This tests the whole remaining formula, not just the current PAuto token. Any
                ' ",..." anywhere rejects the formula while a PAuto token is left.
                If ObjCompleto.Contains(",...") Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula Parametros Manuais
            While ObjCompleto.Contains("PMan(")
                Pos = ObjCompleto.IndexOf("PMan(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula Parametros Rubrica
            While ObjCompleto.Contains("PRub(")
                Pos = ObjCompleto.IndexOf("PRub(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While
            'Calcula quantidade de artigos
            While ObjCompleto.Contains("QArt(")
                Pos = ObjCompleto.IndexOf("QArt(")

                If ObjCompleto.IndexOf(")", Pos) < 0 Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If

                Objecto = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf(")", Pos) - Pos + 1)
                ObjCompleto = ObjCompleto.Replace(Objecto, 1)
            End While

            Try
                'Nesta primeira fase cria-se uma formula que simula a formula construida por várias letras, Variaves Numéros Objectos ..
                ObjCompleto = ObjCompleto.Replace(",", ".")
                If Not ExpressaoNumericaValida(ObjCompleto) Then
                    MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                End If
            Catch ex As Exception
                MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End Try

            ' Restarts from the original text, because the first pass destroyed the token
            ' arguments that the unit lookup needs.
            ObjCompleto = Formula.Tag

            'Faz o calculo da unidade de medida
            '**********************************
            'Verifica quantidade artigos
            ObjCompleto = ObjCompleto.Replace(" ", "")
            While ObjCompleto.Contains("QArt(")
                Pos = ObjCompleto.IndexOf("QArt(")
                ' The article code lies between "QArt(" (5 characters) and the first comma after
                ' it.
                Objecto = ObjCompleto.Substring(Pos + 5, ObjCompleto.IndexOf(",", Pos) - Pos - 5)
                VarQuantArt.CodArtigo = Objecto
                ' The unit is read from VarQuantArt.UndArtigo after this call.
                Funções.CarregarArtigo(VarQuantArt, New Funcionario)
                ' Takes the span up to the first "))". For "QArt(A7,x(y))", this line gives the
                ' whole token, the Replace gives "x(y))", and cutting at the last ")" leaves
                ' "x(y)". That lets the exact token be rebuilt and replaced by the article unit.
                Unidade = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf("))", Pos) - Pos + 2)
                Unidade = Unidade.Replace("QArt(" & Objecto & ",", "")
                Unidade = Unidade.Substring(0, Unidade.LastIndexOf(")"))
                ObjCompleto = ObjCompleto.Replace("QArt(" & Objecto & "," & Unidade & ")", VarQuantArt.UndArtigo)
            End While

            'Verifica parametros Automaticos
            While ObjCompleto.Contains("PAuto(")
                Pos = ObjCompleto.IndexOf("PAuto(")
                Objecto = ObjCompleto.Substring(Pos + 6, ObjCompleto.IndexOf(",", Pos) - Pos - 6)

                ' The code as written is converted with IdiomaFormula before its unit is looked
                ' up.
                Objecto = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, Objecto)
                UnidadeParam = Indicadores.LerUnidadesParamAuto(Objecto)

                ' The raw code is extracted again because Objecto now holds the converted code,
                ' and the replacement must match the text as it appears in the formula.
                Objecto = ObjCompleto.Substring(Pos + 6, ObjCompleto.IndexOf(",", Pos) - Pos - 6)
                Unidade = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf("))", Pos) - Pos + 2)
                Unidade = Unidade.Replace("PAuto(" & Objecto & ",", "")
                Unidade = Unidade.Substring(0, Unidade.LastIndexOf(")"))
                ObjCompleto = ObjCompleto.Replace("PAuto(" & Objecto & "," & Unidade & ")", UnidadeParam)
            End While

            'Verifica parametros Manuais
            While ObjCompleto.Contains("PMan(")
                Pos = ObjCompleto.IndexOf("PMan(")
                Objecto = ObjCompleto.Substring(Pos + 5, ObjCompleto.IndexOf(",", Pos) - Pos - 5)

                ' Manual parameters are looked up by their code exactly as written, with no
                ' language conversion.
                UnidadeParam = Indicadores.LerUnidadesParamManual(Objecto)

                Unidade = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf("))", Pos) - Pos + 2)
                Unidade = Unidade.Replace("PMan(" & Objecto & ",", "")
                Unidade = Unidade.Substring(0, Unidade.LastIndexOf(")"))
                ObjCompleto = ObjCompleto.Replace("PMan(" & Objecto & "," & Unidade & ")", UnidadeParam)
            End While

            'Verifica as rubricas contablilisticas
            UnidadeParam = Propriedades.UnidadeMonetária

            ' Every PRub token maps to the same monetary unit, whatever its arguments.
            While ObjCompleto.Contains("PRub(")
                Pos = ObjCompleto.IndexOf("PRub(")
                Objecto = ObjCompleto.Substring(Pos + 5, ObjCompleto.IndexOf(",", Pos) - Pos - 5)
                Unidade = ObjCompleto.Substring(Pos, ObjCompleto.IndexOf("))", Pos) - Pos + 2)
                Unidade = Unidade.Replace("PRub(" & Objecto & ",", "")
                Unidade = Unidade.Substring(0, Unidade.LastIndexOf(")"))
                ObjCompleto = ObjCompleto.Replace("PRub(" & Objecto & "," & Unidade & ")", UnidadeParam)
            End While

            ' An empty result is accepted without a unit check.
            If ObjCompleto = String.Empty Then Return True

            ' Obj, Sist, CCusto, Cli, TMan and TTrab tokens are not replaced in this pass, so they
            ' reach CalcularUnidadeFormula as written. An empty answer from that call means no
            ' unit could be worked out.
            If Indicadores.CalcularUnidadeFormula(ObjCompleto) = String.Empty Then
                MsgBox(Funções.LoadString("F1906"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Shows the stored formula to the user with PAuto codes converted, leaving Tag untouched.
    ''' </summary>
    Public Sub VisualizarFormula()
        Dim Pos As Integer = 0
        Dim Parametro As String = String.Empty
        Dim ListParam As New List(Of String)

        With Me.Formula
            Dim Campo As String = .Tag

            ' Removing "PAuto(code," each time lets the loop move on. Because Replace removes
            ' every copy of that prefix, each distinct code is added to the list only once.
            While Campo.Contains("PAuto(")
                Pos = Campo.IndexOf("PAuto(")
                Parametro = Campo.Substring(Pos + 6, Campo.IndexOf(",", Pos) - Pos - 6)
                ListParam.Add(Parametro)
                Campo = Campo.Replace("PAuto(" & Parametro & ",", "")
            End While

            Campo = .Tag
            For Each item In ListParam
                ' Each code goes through two conversions, first with IdiomaFormula and then with
                ' Propriedades.Idioma.
                Parametro = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, item)
                Parametro = Indicadores.ConverterParamAutoIndicador(Parametro, Propriedades.Idioma)
                ' Swaps the prefix in a fresh copy of Tag, so the unit part of each token stays as
                ' stored.
                Campo = Campo.Replace("PAuto(" & item & ",", "PAuto(" & Parametro & ",")
            Next

            .Text = Campo

        End With
    End Sub

    ' Checks that the text is numbers joined by + - * / with balanced brackets.
    Friend Shared Function ExpressaoNumericaValida(ByVal Texto As String) As Boolean
        Dim Nivel As Integer = 0
        Dim EsperaValor As Boolean = True
        ' Starting Anterior as "(" lets a leading minus count as unary, so "-1.5*(2+3)" returns
        ' True.
        Dim Anterior As Char = "("c
        Dim Pontos As Integer = 0
        For Each c As Char In Texto.Replace(" ", "")
            If Char.IsDigit(c) OrElse c = "."c Then
                ' A digit or point straight after ")" is rejected. Removing spaces means "1 2" is
                ' read as "12".
                If Not EsperaValor AndAlso Not (Char.IsDigit(Anterior) OrElse Anterior = "."c) Then Return False
                If c = "."c Then Pontos += 1
                ' "1.2.3" fails here. Pontos is reset only by an operator, so each number may hold
                ' at most one point.
                If Pontos > 1 Then Return False
                EsperaValor = False
            ElseIf c = "("c Then
                ' Rejects implicit multiplication such as "2(3)".
                If Not EsperaValor Then Return False
                Nivel += 1
            ElseIf c = ")"c Then
                ' Rejects "()" or "1+)", and a ")" with no open bracket.
                If EsperaValor OrElse Nivel = 0 Then Return False
                Nivel -= 1
            ElseIf "+-*/".IndexOf(c) >= 0 Then
                ' An operator where an operand is expected is allowed only as "-" right after "("
                ' or at the start. So "(-3)" passes and "2*-3" fails.
                If EsperaValor AndAlso Not (c = "-"c AndAlso Anterior = "("c) Then Return False
                EsperaValor = True
                Pontos = 0
            Else
                Return False
            End If
            Anterior = c
        Next
        ' Rejects text that ends after an operator or leaves a bracket open.
        Return Not EsperaValor AndAlso Nivel = 0
    End Function

End Class
