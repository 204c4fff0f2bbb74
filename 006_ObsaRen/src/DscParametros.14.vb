' Picks the localized description of a movement type from a data row according to a numeric
' language code, and builds the matching column list for a query over TipMovimento. The row
' overload looks in the language-specific column first and falls back to the base DscTipMov column
' when that column is null or empty. Code 2, and any code outside 0 to 20, reads only DscTipMov.
' The string overload returns the columns that the row overload expects, so a row loaded with the
' same code holds every column it reads. Both overloads must be changed together when a language
' code or column suffix is added.
Option Strict Off
Option Explicit On

Partial Public Class DscParametros

    ''' <summary>
    ''' Returns the description for the given code, optionally prefixed with " - " so it can be
    ''' appended to other text. Each branch tests IsNull before the comparison, and AndAlso stops
    ''' there, so a DBNull value is never compared with "" or passed to CStr.
    ''' </summary>
    Public Function DscTipDocumento(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Starts empty so that the caller receives "" rather than Nothing when neither column
        ' holds text or when an exception is swallowed below.
        DscTipDocumento = String.Empty
        ' Reading a column name that the row's table lacks throws, and the empty Catch turns that
        ' into an empty result. The language column is tested first, so a row missing it never
        ' reaches the DscTipMov fallback. Rows should therefore be loaded with the column list
        ' from the other overload for the same code.
        Try


            ' The branches differ only in the suffix of the preferred column: code 0 reads the EN
            ' column, code 1 the ES column, and so on up to code 20.
            If Idioma = 0 Then

                ' With Option Strict Off, the Object value is compared with "" at run time, so an
                ' empty string in the preferred column counts the same as null and moves on to
                ' DscTipMov. For example, an empty DscTipMovEN with DscTipMov holding "Factura"
                ' gives "Factura".
                If Not DRow.IsNull("DscTipMovEN") AndAlso DRow("DscTipMovEN") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovEN"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 1 Then

                ' Code 1 follows the same test-then-fallback pattern as every other coded branch;
                ' only the preferred column changes.
                If Not DRow.IsNull("DscTipMovES") AndAlso DRow("DscTipMovES") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovES"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If


            ElseIf Idioma = 2 Then

                'NO TIPO FR
                If Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    ' Code 2 has no column of its own, so only the base column is read. This
                    ' matches the single-column list returned for code 2 by the overload below.
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If


            ElseIf Idioma = 3 Then

                'ROMANIA
                If Not DRow.IsNull("DscTipMovRO") AndAlso DRow("DscTipMovRO") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovRO"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 4 Then

                'FRANCIA
                If Not DRow.IsNull("DscTipMovFR") AndAlso DRow("DscTipMovFR") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovFR"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 5 Then

                'BRASIL
                If Not DRow.IsNull("DscTipMovBR") AndAlso DRow("DscTipMovBR") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovBR"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 6 Then

                'RUSIA
                If Not DRow.IsNull("DscTipMovRU") AndAlso DRow("DscTipMovRU") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovRU"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If
            ElseIf Idioma = 7 Then

                'VIETNAM
                If Not DRow.IsNull("DscTipMovVN") AndAlso DRow("DscTipMovVN") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovVN"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 8 Then

                'ITALIA
                If Not DRow.IsNull("DscTipMovIT") AndAlso DRow("DscTipMovIT") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovIT"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 9 Then

                'REPUBLICA CHECA
                If Not DRow.IsNull("DscTipMovCZ") AndAlso DRow("DscTipMovCZ") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovCZ"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 10 Then

                'POLONIA
                If Not DRow.IsNull("DscTipMovPL") AndAlso DRow("DscTipMovPL") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovPL"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 11 Then

                'NORUEGA
                If Not DRow.IsNull("DscTipMovNO") AndAlso DRow("DscTipMovNO") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovNO"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 12 Then

                'TAILANDIA
                If Not DRow.IsNull("DscTipMovTH") AndAlso DRow("DscTipMovTH") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovTH"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 13 Then

                'ALEMANIA
                If Not DRow.IsNull("DscTipMovDE") AndAlso DRow("DscTipMovDE") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovDE"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 14 Then

                'CHINA
                If Not DRow.IsNull("DscTipMovCN") AndAlso DRow("DscTipMovCN") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovCN"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 15 Then

                'ARABIA
                If Not DRow.IsNull("DscTipMovSA") AndAlso DRow("DscTipMovSA") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovSA"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 16 Then

                If Not DRow.IsNull("DscTipMovNL") AndAlso DRow("DscTipMovNL") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovNL"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 17 Then

                'HUNGRIA
                If Not DRow.IsNull("DscTipMovHU") AndAlso DRow("DscTipMovHU") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovHU"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 18 Then

                'CROACIA
                If Not DRow.IsNull("DscTipMovHR") AndAlso DRow("DscTipMovHR") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovHR"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 19 Then

                If Not DRow.IsNull("DscTipMovBA") AndAlso DRow("DscTipMovBA") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovBA"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If

            ElseIf Idioma = 20 Then

                If Not DRow.IsNull("DscTipMovSR") AndAlso DRow("DscTipMovSR") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMovSR"))
                ElseIf Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If
            Else
                ' Any code not handled above, including negative values and codes above 20, uses
                ' only the base column. No exception is raised for an unknown code.
                If Not DRow.IsNull("DscTipMov") AndAlso DRow("DscTipMov") <> "" Then
                    DscTipDocumento = CStr(DRow("DscTipMov"))
                End If
            End If


        Catch ex As Exception

        End Try
        ' The prefix is added only when a description was found and Separador is True. "Factura"
        ' with True gives " - Factura", and with False gives "Factura". An empty result stays
        ' empty either way, so callers can append it without a dangling dash. IIf evaluates both
        ' branches, which is harmless here because both are constants.
        Return IIf(DscTipDocumento <> "" And Separador, " - ", "") & DscTipDocumento

    End Function

    ''' <summary>
    ''' Returns a comma-separated list of TipMovimento columns for a query's select list. It always
    ''' includes the base DscTipMov column, plus the language column that the row overload prefers
    ''' for the same code.
    ''' </summary>
    Public Function DscTipDocumento(ByVal Idioma As Integer) As String
        If Idioma = 0 Then
            ' Code 0 yields two columns, so a row selected with this list gives the row overload
            ' both the EN column and its fallback.
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovEN"
        ElseIf Idioma = 1 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovES"
        ElseIf Idioma = 2 Then
            ' Code 2 returns only the base column, which is all the row overload reads for that
            ' code.
            DscTipDocumento = "TipMovimento.DscTipMov"
        ElseIf Idioma = 3 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovRO"
        ElseIf Idioma = 4 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovFR"
        ElseIf Idioma = 5 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovBR"
        ElseIf Idioma = 6 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovRU"
        ElseIf Idioma = 7 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovVN"
        ElseIf Idioma = 8 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovIT"
        ElseIf Idioma = 9 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovCZ"
        ElseIf Idioma = 10 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovPL"
        ElseIf Idioma = 11 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovNO"
        ElseIf Idioma = 12 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovTH"
        ElseIf Idioma = 13 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovDE"
        ElseIf Idioma = 14 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovCN"
        ElseIf Idioma = 15 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovSA"
        ElseIf Idioma = 16 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovNL"
        ElseIf Idioma = 17 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovHU"
        ElseIf Idioma = 18 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovHR"
        ElseIf Idioma = 19 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovBA"
        ElseIf Idioma = 20 Then
            DscTipDocumento = "TipMovimento.DscTipMov, TipMovimento.DscTipMovSR"
        Else
            ' Unknown codes also get only the base column, mirroring the row overload's final Else
            ' branch. That way a query built here never lacks a column the row overload will read.
            DscTipDocumento = "TipMovimento.DscTipMov"
        End If
    End Function

End Class
