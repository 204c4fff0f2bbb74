' Resolves the unit label for an indicator parameter code in two ways: a fixed mapping in code, or
' a lookup of the code in the UnidadeRef table through Functions. Both methods use the instance's
' Produto, and both return an empty string when the code is not found.
Partial Public Class Indicadores

    Public Function LerUnidadesParamAuto(ByVal Param As String) As String
        ' The currency unit is read from Properties for the current Produto on every call, even
        ' when the code is not a monetary one.
        Dim Moeda As String = New Properties With {.Produto = Produto}.UnidadeMonetária()
        Dim UND As String = String.Empty
        ' Any code not listed here, for example "cm" in lower case or an unknown code, matches no
        ' case, so UND stays empty.
        Select Case Param
            'Contador
            Case "CM" : UND = Moeda
            Case "CMP" : UND = Moeda
            Case "CMCD" : UND = Moeda
            Case "CMC" : UND = Moeda
            Case "CPI" : UND = Moeda
            Case "CLM" : UND = Moeda
            Case "CSE" : UND = Moeda

                'Indicadores
            Case "NOT" : UND = "UN"
            Case "NOTP" : UND = "UN"
            Case "NOTCD" : UND = "UN"
            Case "NAV" : UND = "UN"
            Case "NOTR" : UND = "UN"
            Case "NOTRP" : UND = "UN"
            Case "NOTRN" : UND = "UN"
            Case "NOTRC" : UND = "UN"
            Case "NPT" : UND = "UN"
            Case "NPA" : UND = "UN"
            Case "NPR" : UND = "UN"
            Case "RF" : UND = "UN"

                'variávéis diferentes da NOT
            Case "TRQ" : UND = "H"
            Case "TF" : UND = "H"
            Case "TIA" : UND = "H"
            Case "TIM" : UND = "H"
            Case "TDE" : UND = "H"
            Case "PDI" : UND = "H"
            Case "TDM" : UND = "H"
            Case "TDM-T" : UND = "H"
            Case "TDR" : UND = "H"
            Case "TDR-T" : UND = "H"
            Case "HHT" : UND = "H"
            Case "HHMP" : UND = "H"
            Case "HHMN" : UND = "H"
            Case "HHMC" : UND = "H"
        End Select
        Return UND
    End Function

    Public Function LerUnidadesParamManual(ByVal Param As String) As String
        Dim BD As New Functions
        BD.Produto = Produto
        Dim UND As String = String.Empty
        ' Single quotes are doubled so that Param stays inside the SQL literal; for example, O'X
        ' becomes 'O''X'.
        Using DSQuery As DataSet = BD.BDSelect("SELECT UndUndRef FROM UnidadeRef WHERE CodUndRef = '" & Replace(Param, "'", "''") & "'")
            ' Only the first row of the first table is read; no table or no rows returns an empty
            ' string.
            If DSQuery.Tables.Count <> 0 AndAlso DSQuery.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A database null becomes an empty string, and any exception while reading the
                    ' value also leaves UND empty.
                    UND = If(Not DSQuery.Tables(0).Rows(0).IsNull("UndUndRef"), DSQuery.Tables(0).Rows(0)("UndUndRef"), "")
                Catch ex As Exception
                End Try
            End If
            DSQuery.Clear()
        End Using
        Return UND
    End Function

End Class
