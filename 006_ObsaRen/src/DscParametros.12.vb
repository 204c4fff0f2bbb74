' Resolves localized descriptions for Conta and Sintoma rows. It picks a language-specific column
' by the Idioma code and falls back to a base column when that column is DBNull or an empty
' string. The two DscRubrica overloads work as a pair: the one taking only a language returns a
' column list naming the base column plus that language's column, and the one taking a DataRow
' reads back exactly those columns, so their language branches must stay in step. DscSintoma
' applies the same lookup rule to Sintoma rows, with DscSintom as its base column. Both row
' readers swallow any exception and can prefix a non-empty result with " - ".
Partial Public Class DscParametros

#Region "Campos"

#Region "Rubrica"

    ''' <summary>
    ''' Descripción de la Conta según el idioma seleccionado.
    ''' </summary>
    ''' <param name="DRow">Rubrica</param>
    ''' <param name="Idioma">Idioma de salida</param>
    Public Function DscRubrica(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Stays empty when no branch assigns a value or when an exception is raised, and an empty
        ' value also suppresses the separator at the return.
        Dim DscCta As String = String.Empty

        ' IsNull and Item throw when the row's table lacks the named column, and a Nothing row
        ' throws too. The empty Catch then yields an empty result rather than a fallback, because
        ' the base-column test in the ElseIf is never reached once the language-column lookup has
        ' thrown.
        Try
            ' Each branch tests the language column first and the base column second. The IsNull
            ' test must come before the comparison, because AndAlso then skips comparing a DBNull
            ' value with a string, which the late-bound comparison would reject.
            If Idioma = TiposDeIdioma.Inglés Then
                ' Example: with Idioma = Inglés, DscContaEN = "" and DscConta_ = "Motor", this
                ' test fails on the empty string and the ElseIf yields "Motor"; with DscContaEN =
                ' "Engine" the base column is never read.
                If Not (DRow.IsNull("DscContaEN")) AndAlso DRow.Item("DscContaEN") <> "" Then
                    DscCta = DRow("DscContaEN")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Español Then
                If Not (DRow.IsNull("DscContaES")) AndAlso DRow.Item("DscContaES") <> "" Then
                    DscCta = DRow("DscContaES")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Catalan Then
                ' Catalan has no column of its own here and reads only the base DscConta_,
                ' matching the one-column list the query overload returns for it.
                If (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Rumanía Then
                If Not (DRow.IsNull("DscContaRO")) AndAlso DRow.Item("DscContaRO") <> "" Then
                    DscCta = DRow("DscContaRO")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Francés Then
                If Not (DRow.IsNull("DscContaFR")) AndAlso DRow.Item("DscContaFR") <> "" Then
                    DscCta = DRow("DscContaFR")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Brasil Then
                If Not (DRow.IsNull("DscContaBR")) AndAlso DRow.Item("DscContaBR") <> "" Then
                    DscCta = DRow("DscContaBR")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Ruso Then
                If Not (DRow.IsNull("DscContaRU")) AndAlso DRow.Item("DscContaRU") <> "" Then
                    DscCta = DRow("DscContaRU")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Vietnamita Then
                If Not (DRow.IsNull("DscContaVN")) AndAlso DRow.Item("DscContaVN") <> "" Then
                    DscCta = DRow("DscContaVN")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Italia Then
                If Not (DRow.IsNull("DscContaIT")) AndAlso DRow.Item("DscContaIT") <> "" Then
                    DscCta = DRow("DscContaIT")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.República_Checa Then
                If Not (DRow.IsNull("DscContaCZ")) AndAlso DRow.Item("DscContaCZ") <> "" Then
                    DscCta = DRow("DscContaCZ")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Polonia Then
                If Not (DRow.IsNull("DscContaPL")) AndAlso DRow.Item("DscContaPL") <> "" Then
                    DscCta = DRow("DscContaPL")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Noruega Then
                If Not (DRow.IsNull("DscContaNO")) AndAlso DRow.Item("DscContaNO") <> "" Then
                    DscCta = DRow("DscContaNO")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Tailandia Then
                If Not (DRow.IsNull("DscContaTH")) AndAlso DRow.Item("DscContaTH") <> "" Then
                    DscCta = DRow("DscContaTH")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Alemán Then
                If Not (DRow.IsNull("DscContaDE")) AndAlso DRow.Item("DscContaDE") <> "" Then
                    DscCta = DRow("DscContaDE")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.China Then
                If Not (DRow.IsNull("DscContaCN")) AndAlso DRow.Item("DscContaCN") <> "" Then
                    DscCta = DRow("DscContaCN")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Suecia Then
                If Not (DRow.IsNull("DscContaSA")) AndAlso DRow.Item("DscContaSA") <> "" Then
                    DscCta = DRow("DscContaSA")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Holanda Then
                If Not (DRow.IsNull("DscContaNL")) AndAlso DRow.Item("DscContaNL") <> "" Then
                    DscCta = DRow("DscContaNL")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Hungría Then
                If Not (DRow.IsNull("DscContaHU")) AndAlso DRow.Item("DscContaHU") <> "" Then
                    DscCta = DRow("DscContaHU")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Croacia Then
                If Not (DRow.IsNull("DscContaHR")) AndAlso DRow.Item("DscContaHR") <> "" Then
                    DscCta = DRow("DscContaHR")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Bosnia Then
                If Not (DRow.IsNull("DscContaBA")) AndAlso DRow.Item("DscContaBA") <> "" Then
                    DscCta = DRow("DscContaBA")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            ElseIf Idioma = TiposDeIdioma.Serbia Then
                If Not (DRow.IsNull("DscContaSR")) AndAlso DRow.Item("DscContaSR") <> "" Then
                    DscCta = DRow("DscContaSR")
                ElseIf (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If

            Else
                ' Any Idioma value not listed above, including integers outside the TiposDeIdioma
                ' members tested here, gets the base column only, as in the query overload's Else.
                If (Not DRow.IsNull("DscConta_")) AndAlso DRow.Item("DscConta_") <> "" Then
                    DscCta = DRow("DscConta_")
                End If
            End If
        Catch ex As Exception

        End Try

        ' The separator is added only when a description was found and Separador is True. "Motor"
        ' with True gives " - Motor", with False gives "Motor", and an empty result stays ""
        ' either way. And evaluates both operands, which has no side effect here since both are
        ' plain Booleans.
        Return If(DscCta <> "" And Separador, " - ", "") & DscCta
    End Function

    ''' <summary>
    ''' Query para la cosnutla de Contas según el idioma.
    ''' </summary>
    ''' <param name="Idioma">Idioma a consultar</param>
    Public Function DscRubrica(ByVal Idioma As Integer) As String
        ' Builds only the column list for a query on Conta, with no SELECT or FROM: always
        ' Conta.DscConta_ and, for languages that have one, the matching Conta.DscConta<suffix>.
        ' Rows fetched with this list carry exactly the columns the DataRow overload reads for the
        ' same Idioma, so adding a language means adding it to both methods with the same suffix.
        Dim Campo As String

        ' Example: Idioma = Alemán yields "Conta.DscConta_, Conta.DscContaDE". Keeping the base
        ' column in every list keeps the fallback available when the language column is null or
        ' empty.
        If Idioma = TiposDeIdioma.Inglés Then
            Campo = "Conta.DscConta_, Conta.DscContaEN"
        ElseIf Idioma = TiposDeIdioma.Español Then
            Campo = "Conta.DscConta_, Conta.DscContaES"
        ElseIf Idioma = TiposDeIdioma.Catalan Then
            Campo = "Conta.DscConta_"
        ElseIf Idioma = TiposDeIdioma.Rumanía Then
            Campo = "Conta.DscConta_, Conta.DscContaRO"
        ElseIf Idioma = TiposDeIdioma.Francés Then
            Campo = "Conta.DscConta_, Conta.DscContaFR"
        ElseIf Idioma = TiposDeIdioma.Brasil Then
            Campo = "Conta.DscConta_, Conta.DscContaBR"
        ElseIf Idioma = TiposDeIdioma.Ruso Then
            Campo = "Conta.DscConta_, Conta.DscContaRU"
        ElseIf Idioma = TiposDeIdioma.Vietnamita Then
            Campo = "Conta.DscConta_, Conta.DscContaVN"
        ElseIf Idioma = TiposDeIdioma.Italia Then
            Campo = "Conta.DscConta_, Conta.DscContaIT"
        ElseIf Idioma = TiposDeIdioma.República_Checa Then
            Campo = "Conta.DscConta_, Conta.DscContaCZ"
        ElseIf Idioma = TiposDeIdioma.Polonia Then
            Campo = "Conta.DscConta_, Conta.DscContaPL"
        ElseIf Idioma = TiposDeIdioma.Noruega Then
            Campo = "Conta.DscConta_, Conta.DscContaNO"
        ElseIf Idioma = TiposDeIdioma.Tailandia Then
            Campo = "Conta.DscConta_, Conta.DscContaTH"
        ElseIf Idioma = TiposDeIdioma.Alemán Then
            Campo = "Conta.DscConta_, Conta.DscContaDE"
        ElseIf Idioma = TiposDeIdioma.China Then
            Campo = "Conta.DscConta_, Conta.DscContaCN"
        ElseIf Idioma = TiposDeIdioma.Suecia Then
            Campo = "Conta.DscConta_, Conta.DscContaSA"
        ElseIf Idioma = TiposDeIdioma.Holanda Then
            Campo = "Conta.DscConta_, Conta.DscContaNL"
        ElseIf Idioma = TiposDeIdioma.Hungría Then
            Campo = "Conta.DscConta_, Conta.DscContaHU"
        ElseIf Idioma = TiposDeIdioma.Croacia Then
            Campo = "Conta.DscConta_, Conta.DscContaHR"
        ElseIf Idioma = TiposDeIdioma.Bosnia Then
            Campo = "Conta.DscConta_, Conta.DscContaBA"
        ElseIf Idioma = TiposDeIdioma.Serbia Then
            Campo = "Conta.DscConta_, Conta.DscContaSR"
        Else
            ' Unlisted codes select only the base column, the same list Catalan gets above, so the
            ' DataRow overload finds every column it reads for them.
            Campo = "Conta.DscConta_"
        End If

        ' Campo is assigned in every branch, so the result is never Nothing.
        Return Campo
    End Function

#End Region

#Region "DscSintoma"

    ''' <summary>
    ''' Descripción del Sintoma según el idioma seleccionado.
    ''' </summary>
    ''' <param name="DRow">Sintoma</param>
    ''' <param name="Idioma">Idioma de salida</param>
    Public Function DscSintoma(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Same lookup rule as the DataRow overload of DscRubrica, applied to DscSintom<suffix>
        ' with DscSintom as the base column; note the base name here has no trailing underscore.
        ' Catalan and unmatched codes read only DscSintom, and an empty result carries no
        ' separator.
        Dim DscSin As String = String.Empty

        ' A row from a table lacking the language column throws inside IsNull, and the empty Catch
        ' returns an empty string rather than the base value, so any query feeding this method
        ' needs both the base and the language column.
        Try
            ' As in the Conta lookup, IsNull guards each comparison so a DBNull value is never
            ' compared with a string.
            If Idioma = TiposDeIdioma.Inglés Then
                If Not (DRow.IsNull("DscSintomEN")) AndAlso DRow.Item("DscSintomEN") <> "" Then
                    DscSin = DRow("DscSintomEN")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Español Then
                If Not (DRow.IsNull("DscSintomES")) AndAlso DRow.Item("DscSintomES") <> "" Then
                    DscSin = DRow("DscSintomES")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Catalan Then
                ' Catalan skips any language column and uses the base DscSintom directly.
                If Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Rumanía Then
                If Not (DRow.IsNull("DscSintomRO")) AndAlso DRow.Item("DscSintomRO") <> "" Then
                    DscSin = DRow("DscSintomRO")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Francés Then
                ' Example: Idioma = Francés with DscSintomFR as DBNull and DscSintom = "Ruido"
                ' fails this test and returns "Ruido" from the ElseIf; with both columns DBNull,
                ' DscSin stays empty.
                If Not (DRow.IsNull("DscSintomFR")) AndAlso DRow.Item("DscSintomFR") <> "" Then
                    DscSin = DRow("DscSintomFR")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Brasil Then
                If Not (DRow.IsNull("DscSintomBR")) AndAlso DRow.Item("DscSintomBR") <> "" Then
                    DscSin = DRow("DscSintomBR")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Ruso Then
                If Not (DRow.IsNull("DscSintomRU")) AndAlso DRow.Item("DscSintomRU") <> "" Then
                    DscSin = DRow("DscSintomRU")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Vietnamita Then
                If Not (DRow.IsNull("DscSintomVN")) AndAlso DRow.Item("DscSintomVN") <> "" Then
                    DscSin = DRow("DscSintomVN")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Italia Then
                If Not (DRow.IsNull("DscSintomIT")) AndAlso DRow.Item("DscSintomIT") <> "" Then
                    DscSin = DRow("DscSintomIT")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.República_Checa Then
                If Not (DRow.IsNull("DscSintomCZ")) AndAlso DRow.Item("DscSintomCZ") <> "" Then
                    DscSin = DRow("DscSintomCZ")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Polonia Then
                If Not (DRow.IsNull("DscSintomPL")) AndAlso DRow.Item("DscSintomPL") <> "" Then
                    DscSin = DRow("DscSintomPL")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Noruega Then
                If Not (DRow.IsNull("DscSintomNO")) AndAlso DRow.Item("DscSintomNO") <> "" Then
                    DscSin = DRow("DscSintomNO")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Tailandia Then
                If Not (DRow.IsNull("DscSintomTH")) AndAlso DRow.Item("DscSintomTH") <> "" Then
                    DscSin = DRow("DscSintomTH")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Alemán Then
                If Not (DRow.IsNull("DscSintomDE")) AndAlso DRow.Item("DscSintomDE") <> "" Then
                    DscSin = DRow("DscSintomDE")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.China Then
                If Not (DRow.IsNull("DscSintomCN")) AndAlso DRow.Item("DscSintomCN") <> "" Then
                    DscSin = DRow("DscSintomCN")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Suecia Then
                ' Suecia reads the SA suffix, the same suffix the Conta lookup and its column list
                ' use for this language.
                If Not (DRow.IsNull("DscSintomSA")) AndAlso DRow.Item("DscSintomSA") <> "" Then
                    DscSin = DRow("DscSintomSA")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Holanda Then
                If Not (DRow.IsNull("DscSintomNL")) AndAlso DRow.Item("DscSintomNL") <> "" Then
                    DscSin = DRow("DscSintomNL")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Hungría Then
                If Not (DRow.IsNull("DscSintomHU")) AndAlso DRow.Item("DscSintomHU") <> "" Then
                    DscSin = DRow("DscSintomHU")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Croacia Then
                If Not (DRow.IsNull("DscSintomHR")) AndAlso DRow.Item("DscSintomHR") <> "" Then
                    DscSin = DRow("DscSintomHR")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Bosnia Then
                If Not (DRow.IsNull("DscSintomBA")) AndAlso DRow.Item("DscSintomBA") <> "" Then
                    DscSin = DRow("DscSintomBA")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            ElseIf Idioma = TiposDeIdioma.Serbia Then
                If Not (DRow.IsNull("DscSintomSR")) AndAlso DRow.Item("DscSintomSR") <> "" Then
                    DscSin = DRow("DscSintomSR")
                ElseIf Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            Else
                ' Reached only by codes matching none of the branches above; they get the base
                ' description or an empty string.
                If Not (DRow.IsNull("DscSintom")) AndAlso DRow.Item("DscSintom") <> "" Then
                    DscSin = DRow("DscSintom")
                End If
            End If
        Catch ex As Exception

        End Try

        ' Same separator rule as the Conta lookup: " - " is prefixed only to a non-empty
        ' description when Separador is True, so "Ruido" becomes " - Ruido".
        Return If(DscSin <> "" And Separador, " - ", "") & DscSin
    End Function

#End Region

#End Region

End Class
