Imports System.Runtime.CompilerServices

''' <summary>
''' Usamos esse modulo para Extender !!! CUIDADO !!!
''' </summary>
Friend Module MyExtensions

#Region "String Based"

    ''' <summary>
    ''' Add porcent to the right of the string
    ''' </summary>
    <Extension()>
    Public Function ToChildTree(ByVal Text As String) As String
        ' Nothing is trimmed here, so trailing spaces stay before the "%".
        If Not Text.EndsWith("%") Then
            Text &= "%"
        End If
        Return Text
    End Function

    ''' <summary>
    ''' The date and time that the text holds in the current culture, as CDate reads it.
    ''' </summary>
    <Extension()>
    Public Function ToDate(ByVal Text As String) As Date
        Return CDate(Text)
    End Function

    <Extension()>
    Public Function ToChildTreePrint(ByVal Text As String) As String
        If Not Text.EndsWith("*") Then
            Text &= "*"
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Format a Double as decimal text usable in Reports
    ''' </summary>
    <Extension()>
    Public Function ToDecimal(ByVal Valor As Double) As String
        ' Separators follow the current culture, so 1234.5 gives "1,234.50" under en-US.
        Return Valor.ToString("#,##0.00")
    End Function

    ''' <summary>
    ''' Format an Integer as decimal text usable in Reports, as the Double one does
    ''' </summary>
    <Extension()>
    Public Function ToDecimal(ByVal Valor As Integer) As String
        Return Valor.ToString("#,##0.00")
    End Function

    ''' <summary>
    ''' Format a Decimal as decimal text usable in Reports, as the Double one does
    ''' </summary>
    <Extension()>
    Public Function ToDecimal(ByVal Valor As Decimal) As String
        Return Valor.ToString("#,##0.00")
    End Function

    ''' <summary>
    ''' Convert a Double to invariant culture text
    ''' </summary>
    <Extension()>
    Public Function ToInvariantText(ByVal Valor As Double) As String
        ' The decimal separator is always ".", whatever the machine culture.
        Return Valor.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Add %Text% Porcent to Left and Rigth Sides of String
    ''' </summary>
    <Extension()>
    Public Function ToSearchBox(ByVal Text As String) As String
        ' Trimming first lets the edge checks see the real ends, and "*" becomes "%", so " pump*"
        ' gives "%pump%". Empty text gives a lone "%".
        Text = Text.Trim.Replace("*", "%")
        If Not Text.StartsWith("%") Then
            Text = "%" & Text
        End If
        If Not Text.EndsWith("%") Then
            Text &= "%"
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Add *Text* Asterisk to Left and Rigth Sides of String
    ''' </summary>
    <Extension()>
    Public Function ToSearchBoxPrint(ByVal Text As String) As String
        ' Mirrors ToSearchBox with "*" as the wildcard, so "%valve" gives "*valve*".
        Text = Text.Trim.Replace("%", "*")
        If Not Text.StartsWith("*") Then
            Text = "*" & Text
        End If
        If Not Text.EndsWith("*") Then
            Text &= "*"
        End If
        Return Text
    End Function

#End Region

End Module
