Imports System.Runtime.CompilerServices

Friend Module MyExtensions

    ''' <summary>
    ''' Date literal for SQL text, written like ObsaRen's FData: #yyyy-MM-dd HH:mm:ss# for JET,
    ''' 'yyyyMMdd HH:mm:ss' for SQL (any other TipoBD gets the SQL form).
    ''' </summary>
    <Extension()>
    Public Function ToData(ByVal Data As Date, ByVal TipoBD As String) As String
        If TipoBD = "JET" Then
            Return String.Concat("#", Data.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), "#")
        End If
        Return String.Concat("'", Data.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), "'")
    End Function

End Module
