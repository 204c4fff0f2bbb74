' Validates and displays the formula held in the Formula control's Tag, where PAuto, PMan, PRub
' and QArt tokens wrap a code in parentheses. ValidarFormula checks the text in stages: empty
' text, leading or trailing operators, parenthesis balance, then arithmetic syntax with every
' token replaced by 1, then unit consistency with every token replaced by its unit. The first
' failing stage shows a localized message and returns False. VisualizarFormula builds the display
' text by rewriting the PAuto codes in the Tag and writes the result to Formula.Text, leaving the
' Tag unchanged.
Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

#Region "Declarações"

#End Region

#Region "Métodos"
    ''' <summary>
    ''' Returns True only when every check passes. Each failure shows a message from
    ''' Funções.LoadString and returns at once, so later checks assume the earlier ones held.
    ''' </summary>
    Public Function ValidarFormula() As Boolean
        Dim cP, Num As Integer, IndCarac, CodParam, DesigParam As String
        Dim Artigo As ObsaRen.Functions.Artigo
        Num = 0 : cP = 0 : IndCarac = String.Empty : Artigo = New ObsaRen.Functions.Artigo : CodParam = String.Empty : DesigParam = String.Empty

        With Formula
            ' An empty formula is the only case that moves focus back to FormulaEditor.
            If .Tag.ToString.Trim = "" Then
                MsgBox(Funções.LoadString("F1894"), MsgBoxStyle.Information, Funções.LoadString("F0020")) : FormulaEditor.Focus() : Return False
            ' A leading ")" is rejected here, as well as a leading operator, since no operand can
            ' come before it.
            ElseIf .Tag.ToString.StartsWith("+") Or .Tag.ToString.StartsWith("-") Or _
                    .Tag.ToString.StartsWith("*") Or .Tag.ToString.StartsWith("/") Or _
                    .Tag.ToString.StartsWith(")") Then
                MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
            ElseIf .Tag.ToString.EndsWith("+") Or .Tag.ToString.EndsWith("-") Or _
                    .Tag.ToString.EndsWith("*") Or .Tag.ToString.EndsWith("/") Or _
                    .Tag.ToString.EndsWith("(") Then
                MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
            Else
                ' Counts only the net number of parentheses. For example, "(a+b" ends with Num = 1
                ' and is rejected, while "(a)+(b)" ends with 0.
                For cP = 0 To .Tag.ToString.Length - 1
                    If .Tag.ToString.Chars(cP) = "(" Then Num += 1
                    If .Tag.ToString.Chars(cP) = ")" Then Num -= 1
                Next
                If Num <> 0 Then
                    MsgBox(Funções.LoadString("F1896"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Return False
                Else
                    ' This first pass keeps only the syntax. Each token, from its name to the
                    ' first ")" after it, becomes the number 1. For example, "PAuto(X)*QArt(Y)"
                    ' becomes "1*1" for the numeric check.
                    CodParam = .Tag.ToString

                    Do While CodParam.Contains("PAuto(")
                        cP = CodParam.IndexOf("PAuto(")
                        ' A token with no ")" after it would make the Substring length negative,
                        ' so it is rejected first.
                        If CodParam.IndexOf(")", cP) < 0 Then
                            MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                        End If
                        IndCarac = CodParam.Substring(cP, CodParam.IndexOf(")", cP) - cP + 1)
                        ' Replace removes every identical copy of the token at once, so a repeated
                        ' token costs one pass. The loop ends when no copy of the name is left.
                        CodParam = CodParam.Replace(IndCarac, 1)
                    Loop

                    Do While CodParam.Contains("PMan(")
                        cP = CodParam.IndexOf("PMan(")
                        If CodParam.IndexOf(")", cP) < 0 Then
                            MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                        End If
                        IndCarac = CodParam.Substring(cP, CodParam.IndexOf(")", cP) - cP + 1)
                        CodParam = CodParam.Replace(IndCarac, 1)
                    Loop

                    Do While CodParam.Contains("PRub(")
                        cP = CodParam.IndexOf("PRub(")
                        If CodParam.IndexOf(")", cP) < 0 Then
                            MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                        End If
                        IndCarac = CodParam.Substring(cP, CodParam.IndexOf(")", cP) - cP + 1)
                        CodParam = CodParam.Replace(IndCarac, 1)
                    Loop

                    Do While CodParam.Contains("QArt(")
                        cP = CodParam.IndexOf("QArt(")
                        If CodParam.IndexOf(")", cP) < 0 Then
                            MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                        End If
                        IndCarac = CodParam.Substring(cP, CodParam.IndexOf(")", cP) - cP + 1)
                        CodParam = CodParam.Replace(IndCarac, 1)
                    Loop

                    Try
                        ' The check only accepts "." as the decimal separator, so decimal commas
                        ' are converted first.
                        CodParam = CodParam.Replace(",", ".")
                        ' Any exception from the check is treated the same as an invalid
                        ' expression.
                        If RegIndComposto.ExpressaoNumericaValida(CodParam) = False Then
                            MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                        End If
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1895"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                    End Try

                    ' The second pass starts again from the original Tag, with spaces removed, and
                    ' puts each token's unit in its place. Unit strings can then be combined by
                    ' CalcularUnidadeFormula.
                    CodParam = Formula.Tag.ToString : CodParam = CodParam.Replace(" ", "")
                    Do While CodParam.Contains("QArt(")
                        cP = CodParam.IndexOf("QArt(")
                        ' The offset 5 is the length of "QArt(", so only the article code inside
                        ' the parentheses is taken.
                        IndCarac = CodParam.Substring(cP + 5, CodParam.IndexOf(")", cP) - cP - 5)
                        Artigo.CodArtigo = IndCarac
                        ' The same Artigo instance is reused. Only its code is set before each
                        ' load, and its UndArtigo then gives the unit.
                        Funções.CarregarArtigo(Artigo, New ObsaRen.Parametros.Funcionario)
                        CodParam = CodParam.Replace("QArt(" & IndCarac & ")", Artigo.UndArtigo)
                    Loop

                    Do While CodParam.Contains("PAuto(")
                        cP = CodParam.IndexOf("PAuto(")
                        IndCarac = CodParam.Substring(cP + 6, CodParam.IndexOf(")", cP) - cP - 6)
                        ' The converted code is used only to look up the units. IndCarac is read
                        ' again from the text below, so that Replace matches the code as it is
                        ' written in the formula.
                        IndCarac = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, IndCarac)
                        DesigParam = Indicadores.LerUnidadesParamAuto(IndCarac)
                        IndCarac = CodParam.Substring(cP + 6, CodParam.IndexOf(")", cP) - cP - 6)
                        CodParam = CodParam.Replace("PAuto(" & IndCarac & ")", DesigParam)
                    Loop

                    Do While CodParam.Contains("PMan(")
                        cP = CodParam.IndexOf("PMan(")
                        IndCarac = CodParam.Substring(cP + 5, CodParam.IndexOf(")", cP) - cP - 5)
                        DesigParam = Indicadores.LerUnidadesParamManual(IndCarac)
                        CodParam = CodParam.Replace("PMan(" & IndCarac & ")", DesigParam)
                    Loop

                    ' Every PRub token gets the same monetary unit, so its code is read only so
                    ' that the whole token can be removed.
                    DesigParam = Propriedades.UnidadeMonetária
                    Do While CodParam.Contains("PRub(")
                        cP = CodParam.IndexOf("PRub(")
                        IndCarac = CodParam.Substring(cP + 5, CodParam.IndexOf(")", cP) - cP - 5)
                        CodParam = CodParam.Replace("PRub(" & IndCarac & ")", DesigParam)
                    Loop

                    ' An empty result from CalcularUnidadeFormula is treated as a units mismatch.
                    If String.IsNullOrEmpty(CodParam) = False AndAlso Indicadores.CalcularUnidadeFormula(CodParam) = String.Empty Then
                        MsgBox(Funções.LoadString("F1906"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                    End If

                End If
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Must run after the Tag holds the stored formula. Only PAuto codes are rewritten, and PMan,
    ''' PRub and QArt tokens are shown as stored.
    ''' </summary>
    Public Sub VisualizarFormula()
        Dim cP As Integer = 0, CodParam As String = String.Empty
        Dim LCodParam As New List(Of String), Temp As String = Formula.Tag

        'Ler todos os Códigos de Indicadores da Fórmula
        Do While Temp.Contains("PAuto(")
            ' The token is removed from Temp after its code is read. This moves the loop forward
            ' and means each distinct code is added to LCodParam once.
            cP = Temp.IndexOf("PAuto(")
            CodParam = Temp.Substring(cP + 6, Temp.IndexOf(")", cP) - cP - 6)
            LCodParam.Add(CodParam)
            Temp = Temp.Replace("PAuto(" & CodParam & ")", "")
        Loop

        ' Temp is reset to the full Tag, because the scan above removed the tokens from it.
        Temp = Formula.Tag
        For Each CodOriginal As String In LCodParam
            'Converter o Código do Indicador para o Idioma da Fórmula
            CodParam = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, CodOriginal)

            'Converter o Código do Indicador para o Idioma principal
            CodParam = Indicadores.ConverterParamAutoIndicador(CodParam, Propriedades.Idioma)
            ' The whole token, with its name and parentheses, is replaced, so a code that appears
            ' inside other text is not changed.
            Temp = Temp.Replace("PAuto(" & CodOriginal & ")", "PAuto(" & CodParam & ")")
        Next

        ' Only the displayed text changes, and the Tag keeps the stored form that ValidarFormula
        ' checks.
        Formula.Text = Temp
    End Sub

#End Region

End Class
