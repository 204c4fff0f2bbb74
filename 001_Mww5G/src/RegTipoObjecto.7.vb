' Validates the type-object entry form and, when the input passes, copies its texts into the
' shared descriptor objects DscParam and DscCaracteristicas. The code field must be non-blank.
' When Tag is "IncluirTipoObjecto" or "RepetirTipoObjecto", the code must also be absent from
' TipObjeto. The description field must be non-blank. Each failure shows a LoadString message,
' focuses the offending control and returns False before any descriptor is touched. On success,
' Idioma selects which language property receives the description and the forty Car texts, and in
' insert mode empty DescricaoPT values are then filled from the same controls.
Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in a fixed order: blank code, duplicate code, blank description. The first
    ''' one that fails ends the call, so each call shows at most one message. Every False return
    ''' comes before the copying starts, so a rejected form leaves DscParam and DscCaracteristicas
    ''' exactly as they were. Once the description check passes, the method writes to them and
    ''' reaches Return True on every path. It is therefore not a read-only check: a True result
    ''' always comes with the descriptors already updated.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' Trim removes leading and trailing white space before the comparison. A code of "   "
        ' counts as blank and is rejected, while " A1 " passes. Only this test uses the trimmed
        ' text; the duplicate lookup below works from Codigo.Text as typed.
        If Codigo.Text.Trim = String.Empty Then
            ' The first LoadString key selects the message text and "F0020" the dialog caption.
            ' The same caption key is used for all three rejections in this method, so changing it
            ' affects each of them. MsgBoxStyle.Information shows a single OK button, so the call
            ' blocks until the user dismisses it, and no answer is read back.
            MsgBox(LoadString("F0558"), MsgBoxStyle.Information, LoadString("F0020"))
            ' Focus moves to the control that failed before the method returns. The immediate
            ' Return False skips the duplicate and description checks, which keeps the
            ' one-message-per-call behaviour.
            Codigo.Focus()
            Return False
        End If

        'verificar se já existe
        If Tag = "IncluirTipoObjecto" Or Tag = "RepetirTipoObjecto" Then
            ' The SQL text is built by concatenation: the code is passed through FixString and
            ' placed between single quotes after CodTipObj =. The value handed to FixString is
            ' Codigo.Text as typed, not the trimmed value tested above. Only the key column is
            ' selected, because the code only needs to know whether any matching row exists.
            Dim query As String = "SELECT CodTipObj FROM TipObjeto WHERE CodTipObj = '" & FixString(Codigo.Text) & "'"
            ' Using disposes the DataSet at End Using. It also disposes it when the Return False
            ' inside the block leaves early, so both exits release it.
            Using dsTempTipo As System.Data.DataSet = BDSelect(query)
                ' Tables.Count is tested first, and AndAlso stops there when it is zero, so
                ' Tables(0) is never indexed on a result with no tables. Any row at all, one or
                ' several, counts as an existing code; the content of the rows is never read.
                If dsTempTipo.Tables.Count <> 0 AndAlso dsTempTipo.Tables(0).Rows.Count <> 0 Then
                    ' Reached when the code is already stored. The message key differs from the
                    ' blank-code one, but the caption and the focus target are the same, so the
                    ' user is sent back to the code field either way.
                    MsgBox(LoadString("F0560"), MsgBoxStyle.Information, LoadString("F0020"))
                    Codigo.Focus()
                    ' Clear empties the DataSet before the Return; the Using block still disposes
                    ' it afterwards.
                    dsTempTipo.Clear()
                    Return False
                End If
                ' No matching row: the empty DataSet is cleared, disposed at End Using, and
                ' validation moves on to the description.
                dsTempTipo.Clear()
            End Using
        End If


        ' The description is checked only after the database lookup. A form with both a duplicate
        ' code and a blank description reports the duplicate first, and the user sees the
        ' description message only on a later call. A description of " " fails here; " Mesa "
        ' passes and is later stored trimmed as "Mesa".
        If Descricao.Text.Trim = String.Empty Then
            MsgBox(LoadString("F0559"), MsgBoxStyle.Information, LoadString("F0020"))
            ' The lookup result is not kept between calls. After the user fills in the description
            ' and validates again, TipObjeto is queried a second time before this point is
            ' reached.
            Descricao.Focus()
            Return False
        End If


        'Caracteristicas
        If Idioma = 0 Then
            ' From this point the method cannot fail: every branch of the Idioma chain writes
            ' values, and the end of the method returns True. Idioma 0 sends the values to the EN
            ' properties. Only the properties named in the chosen branch are written, so the other
            ' language properties of DscParam and of each element keep whatever they held before
            ' the call. The description is stored trimmed, unlike the characteristic texts below.
            DscParam.DescricaoEN = Descricao.Text.Trim
            ' Every characteristic line follows one rule. If the trimmed text is exactly the
            ' single character ChrW(&H1F), that character alone is stored; otherwise every
            ' ChrW(&H1F) is removed from the untrimmed text and the rest is stored with its
            ' spaces. String.Trim does not strip ChrW(&H1F), because it is not white space.
            ' Examples with Car01: " X " stores " X "; "A" & ChrW(&H1F) & "B" stores "AB"; " " &
            ' ChrW(&H1F) & " " stores ChrW(&H1F) alone; "" stores "".
            DscCaracteristicas(0).DescricaoEN = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            ' The array index is the control number minus one: Car02 goes to element 1 and Car40
            ' to element 39. DscCaracteristicas must therefore have elements 0 through 39;
            ' indexing past its size throws, and the method would end before returning a value.
            DscCaracteristicas(1).DescricaoEN = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            ' Two of the characters in a row do not count as the single-character case. Car03 =
            ' ChrW(&H1F) & ChrW(&H1F) trims to two characters, fails the equality, and Replace
            ' removes both, so element 2 receives an empty string rather than the character.
            DscCaracteristicas(2).DescricaoEN = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            ' Spaces around a lone ChrW(&H1F) still produce the single-character case. Car04 = "
            ' " & ChrW(&H1F) trims to ChrW(&H1F), so element 3 stores just that one character and
            ' the spaces are not kept.
            DscCaracteristicas(3).DescricaoEN = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            ' Trim also strips tabs and line breaks. Car05 = vbTab & ChrW(&H1F) & vbCrLf trims to
            ' the lone character and stores it, the same result as the plain-space case.
            DscCaracteristicas(4).DescricaoEN = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoEN = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoEN = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            ' Ordinary text passes through Replace unchanged because it contains no ChrW(&H1F).
            ' Car08 = "Cor" stores "Cor", and "Cor " stores "Cor " with its trailing space,
            ' because only the comparison uses Trim.
            DscCaracteristicas(7).DescricaoEN = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoEN = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoEN = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoEN = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoEN = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            ' Replace removes every occurrence, not only the first. Car13 = ChrW(&H1F) & "A" &
            ' ChrW(&H1F) & "B" & ChrW(&H1F) stores "AB" in element 12.
            DscCaracteristicas(12).DescricaoEN = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoEN = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoEN = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoEN = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoEN = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoEN = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoEN = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' A blank field is not rejected. Car20 = "" fails the equality, Replace returns "",
            ' and element 19 gets the empty string. Car20 = "   " stores three spaces, because the
            ' untrimmed text is kept. None of the forty characteristic fields is required by this
            ' method.
            DscCaracteristicas(19).DescricaoEN = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoEN = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoEN = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoEN = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoEN = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoEN = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoEN = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoEN = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoEN = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            ' The If operator evaluates only the branch it selects. When the trimmed text equals
            ' the lone character, Replace is not called at all; in every other case the first
            ' branch is skipped and only Replace runs.
            DscCaracteristicas(28).DescricaoEN = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoEN = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoEN = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoEN = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoEN = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoEN = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoEN = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoEN = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoEN = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoEN = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoEN = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            ' This is the last of the forty EN writes. The chain then jumps past End If, so no
            ' other language property is touched in this call, and the insert-mode PT fill below
            ' runs next.
            DscCaracteristicas(39).DescricaoEN = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 1 Then
            ' Idioma 1 targets the ES properties with the same trimming and character-removal
            ' rules as the EN group. EN values set by an earlier call with Idioma 0 survive,
            ' because nothing in this group touches them. Successive calls with different Idioma
            ' values therefore build up texts in different properties of the same objects.
            DscParam.DescricaoES = Descricao.Text.Trim
            ' Text followed by the character keeps its spacing: Car01 = "Alto " & ChrW(&H1F)
            ' stores "Alto " in element 0, because the character is removed and nothing is trimmed
            ' afterwards.
            DscCaracteristicas(0).DescricaoES = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoES = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoES = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoES = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoES = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoES = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoES = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoES = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoES = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoES = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoES = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoES = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoES = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoES = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoES = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoES = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoES = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoES = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoES = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' The equality test is against exactly one character. Car20 = "x" & ChrW(&H1F) trims
            ' to two characters, so it falls to Replace and element 19 stores "x".
            DscCaracteristicas(19).DescricaoES = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoES = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoES = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoES = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoES = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoES = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoES = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoES = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoES = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoES = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoES = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoES = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoES = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoES = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoES = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoES = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoES = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoES = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoES = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoES = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoES = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 2 Then
            ' Idioma 2 writes the PT properties. These are the same properties the Else branch
            ' writes for values outside 0 to 20, and the same ones the insert-mode fill examines
            ' afterwards. Because the description passed the blank check, DscParam.DescricaoPT is
            ' non-empty after this line, so the later fill never replaces it when Idioma is 2.
            DscParam.DescricaoPT = Descricao.Text.Trim
            ' When a PT characteristic comes out empty here, the insert-mode fill below treats it
            ' as empty and copies the raw control text over it. Example with Tag
            ' "IncluirTipoObjecto": Car01 = ChrW(&H1F) & ChrW(&H1F) stores "" here, and the fill
            ' then writes the two characters back into element 0.
            DscCaracteristicas(0).DescricaoPT = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoPT = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoPT = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoPT = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoPT = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoPT = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoPT = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoPT = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoPT = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoPT = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoPT = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoPT = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoPT = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoPT = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoPT = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoPT = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoPT = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoPT = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoPT = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' Text with the character in the middle is joined without a gap: Car20 = "Lin" &
            ' ChrW(&H1F) & "ha" stores "Linha".
            DscCaracteristicas(19).DescricaoPT = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoPT = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoPT = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoPT = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoPT = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoPT = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoPT = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoPT = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoPT = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoPT = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoPT = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoPT = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoPT = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoPT = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoPT = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoPT = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoPT = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoPT = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoPT = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoPT = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoPT = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 3 Then
            ' Idioma 3 writes the RO properties with the same per-field rule. Each language has
            ' its own copy of that rule, twenty-two groups including the Else branch, so a change
            ' to the rule has to be made in every group to keep all languages handled alike.
            DscParam.DescricaoRO = Descricao.Text.Trim
            ' A lone ChrW(&H1F) with no surrounding spaces is stored unchanged as that single
            ' character. This and the padded version are the only inputs for which a stored value
            ' contains ChrW(&H1F).
            DscCaracteristicas(0).DescricaoRO = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoRO = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoRO = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoRO = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoRO = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoRO = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoRO = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoRO = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoRO = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoRO = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoRO = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoRO = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoRO = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoRO = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoRO = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoRO = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoRO = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoRO = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoRO = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' Spaces between two of the characters survive: Car20 = ChrW(&H1F) & "  " & ChrW(&H1F)
            ' trims to four characters, fails the equality, and Replace leaves "  ", which element
            ' 19 stores.
            DscCaracteristicas(19).DescricaoRO = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoRO = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoRO = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoRO = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoRO = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoRO = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoRO = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoRO = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoRO = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoRO = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoRO = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoRO = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoRO = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoRO = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoRO = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoRO = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoRO = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoRO = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoRO = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoRO = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoRO = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 4 Then
            ' Idioma 4 writes the FR properties. The description's Trim applies here as in every
            ' group: "  Chaise" is stored as "Chaise" in DscParam.DescricaoFR, while the Car
            ' fields keep their spacing.
            DscParam.DescricaoFR = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoFR = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoFR = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoFR = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoFR = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoFR = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoFR = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoFR = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoFR = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoFR = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoFR = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoFR = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoFR = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoFR = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoFR = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoFR = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoFR = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoFR = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoFR = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoFR = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' A leading space survives removal: Car20 = " " & ChrW(&H1F) & "X" is longer than one
            ' character after Trim, so Replace gives " X" and element 19 stores it with the space.
            DscCaracteristicas(19).DescricaoFR = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoFR = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoFR = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoFR = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoFR = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoFR = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoFR = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoFR = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoFR = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoFR = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoFR = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoFR = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoFR = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoFR = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoFR = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoFR = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoFR = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoFR = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoFR = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoFR = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoFR = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 5 Then
            ' Idioma 5 writes the BR properties, which are separate from the PT properties written
            ' by Idioma 2. A BR text does not count for the insert-mode PT fill, so on insert with
            ' Idioma 5 any empty PT property still receives text from the same controls.
            DscParam.DescricaoBR = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoBR = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoBR = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoBR = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoBR = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoBR = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoBR = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoBR = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoBR = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoBR = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoBR = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoBR = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoBR = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoBR = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoBR = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoBR = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoBR = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoBR = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoBR = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Three of the characters give an empty string: Car19 = ChrW(&H1F) & ChrW(&H1F) &
            ' ChrW(&H1F) fails the single-character test and Replace strips all three, so element
            ' 18 stores "".
            DscCaracteristicas(18).DescricaoBR = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoBR = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoBR = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoBR = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoBR = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoBR = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoBR = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoBR = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoBR = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoBR = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoBR = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoBR = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoBR = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoBR = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoBR = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoBR = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoBR = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoBR = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoBR = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoBR = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoBR = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoBR = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 6 Then
            ' Idioma 6 writes the RU properties. Trim and Replace work on individual characters
            ' with no language rules, so Cyrillic or any other script is stored exactly as typed,
            ' apart from the removal of ChrW(&H1F).
            DscParam.DescricaoRU = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoRU = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoRU = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoRU = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoRU = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoRU = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoRU = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoRU = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoRU = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoRU = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoRU = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoRU = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoRU = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoRU = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoRU = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoRU = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoRU = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoRU = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoRU = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoRU = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' Numbers and units are plain text here: Car20 = "10 kg" stores "10 kg" in element 19.
            ' No conversion or format check is made on any characteristic.
            DscCaracteristicas(19).DescricaoRU = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoRU = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoRU = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoRU = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoRU = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoRU = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoRU = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoRU = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoRU = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoRU = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoRU = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoRU = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoRU = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoRU = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoRU = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoRU = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoRU = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoRU = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoRU = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoRU = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoRU = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 7 Then
            ' Idioma 7 writes the VN properties. Each group writes exactly forty-one properties:
            ' one on DscParam and one on each of the forty elements. Any other language property
            ' of those same objects is left alone.
            DscParam.DescricaoVN = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoVN = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoVN = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoVN = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoVN = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoVN = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoVN = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoVN = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoVN = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoVN = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoVN = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoVN = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoVN = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoVN = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoVN = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoVN = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoVN = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoVN = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoVN = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoVN = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoVN = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoVN = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoVN = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoVN = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoVN = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoVN = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoVN = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoVN = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoVN = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoVN = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoVN = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoVN = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoVN = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoVN = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoVN = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoVN = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoVN = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoVN = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoVN = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            ' Two of the characters around a space leave just the space: Car39 = ChrW(&H1F) & " "
            ' & ChrW(&H1F) trims to three characters, so Replace yields " ", which element 38
            ' stores.
            DscCaracteristicas(38).DescricaoVN = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoVN = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 8 Then
            ' Idioma 8 writes the IT properties. The chain compares Idioma with 0, 1, 2 and so on
            ' in order and stops at the first match. Each value appears once, so the order affects
            ' only how many comparisons run, not which properties are written.
            DscParam.DescricaoIT = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoIT = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoIT = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoIT = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoIT = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoIT = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoIT = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoIT = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoIT = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoIT = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoIT = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoIT = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoIT = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoIT = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoIT = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoIT = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoIT = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoIT = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoIT = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' A trailing character after text is removed while the text keeps its spaces: Car19 =
            ' "a " & ChrW(&H1F) stores "a ".
            DscCaracteristicas(18).DescricaoIT = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoIT = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoIT = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoIT = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoIT = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoIT = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoIT = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoIT = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoIT = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoIT = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoIT = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoIT = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoIT = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoIT = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoIT = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoIT = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoIT = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoIT = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoIT = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoIT = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoIT = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoIT = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 9 Then
            ' Idioma 9 writes the CZ properties. The description's Trim removes tabs as well as
            ' spaces: vbTab & "Stul" & vbTab is stored as "Stul" in DscParam.DescricaoCZ.
            DscParam.DescricaoCZ = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoCZ = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoCZ = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoCZ = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoCZ = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoCZ = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoCZ = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoCZ = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoCZ = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoCZ = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoCZ = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoCZ = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoCZ = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoCZ = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoCZ = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoCZ = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoCZ = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoCZ = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoCZ = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Line breaks inside the text are kept: only the comparison is trimmed, so Car19 = "A"
            ' & vbCrLf & "B" is stored with its line break.
            DscCaracteristicas(18).DescricaoCZ = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoCZ = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoCZ = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoCZ = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoCZ = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoCZ = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoCZ = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoCZ = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoCZ = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoCZ = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoCZ = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoCZ = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoCZ = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoCZ = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoCZ = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoCZ = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoCZ = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoCZ = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoCZ = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoCZ = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoCZ = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoCZ = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

            ' Polaco - PL
        ElseIf Idioma = 10 Then
            ' Idioma 10 writes the PL properties. The description is not put through the
            ' ChrW(&H1F) rule used for characteristics; if the description contains that character
            ' it is kept, and only leading and trailing white space is removed.
            DscParam.DescricaoPL = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoPL = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoPL = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoPL = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoPL = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoPL = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoPL = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoPL = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoPL = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoPL = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoPL = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoPL = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoPL = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoPL = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoPL = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoPL = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoPL = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoPL = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoPL = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoPL = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' Text that starts with the character loses only that character: Car20 = ChrW(&H1F) &
            ' "X" stores "X" in element 19.
            DscCaracteristicas(19).DescricaoPL = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoPL = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoPL = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoPL = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoPL = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoPL = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoPL = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoPL = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoPL = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoPL = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoPL = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoPL = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoPL = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoPL = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoPL = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoPL = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoPL = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoPL = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoPL = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoPL = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoPL = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
            ' Noruegues  NO
        ElseIf Idioma = 11 Then
            ' Idioma 11 writes the NO properties. The insert-mode fill below runs whatever branch
            ' was taken, so on insert both the NO and the PT properties of the same element can
            ' end up holding text from one control. The NO copy follows the ChrW(&H1F) rule; the
            ' PT copy does not.
            DscParam.DescricaoNO = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoNO = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoNO = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoNO = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoNO = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoNO = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoNO = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoNO = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoNO = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoNO = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoNO = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoNO = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoNO = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoNO = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoNO = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoNO = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoNO = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoNO = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoNO = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' A field left as typed but cleared by the user overwrites an older NO text with "":
            ' Car19 = "" replaces whatever element 18 held in that property.
            DscCaracteristicas(18).DescricaoNO = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoNO = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoNO = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoNO = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoNO = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoNO = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoNO = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoNO = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoNO = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoNO = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoNO = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoNO = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoNO = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoNO = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoNO = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoNO = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoNO = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoNO = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoNO = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoNO = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoNO = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoNO = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
            'Tailandes - TH
        ElseIf Idioma = 12 Then
            ' Idioma 12 writes the TH properties. Values are read from the controls' Text at the
            ' moment of the call and are not read again, so changes made in the controls
            ' afterwards reach the descriptors only when ValidarDados runs again.
            DscParam.DescricaoTH = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoTH = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoTH = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoTH = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoTH = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoTH = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoTH = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoTH = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoTH = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoTH = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoTH = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoTH = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoTH = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoTH = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoTH = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoTH = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoTH = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoTH = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoTH = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Text made only of spaces is stored with those spaces, since Car19 = "  " is not the
            ' lone character and Replace has nothing to remove.
            DscCaracteristicas(18).DescricaoTH = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoTH = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoTH = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoTH = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoTH = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoTH = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoTH = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoTH = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoTH = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoTH = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoTH = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoTH = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoTH = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoTH = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoTH = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoTH = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoTH = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoTH = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoTH = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoTH = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoTH = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoTH = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
            'Alemão - DE
        ElseIf Idioma = 13 Then
            ' Idioma 13 writes the DE properties. The duplicate check earlier does not involve
            ' Idioma: a code is looked up against TipObjeto the same way for every language.
            DscParam.DescricaoDE = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoDE = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoDE = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoDE = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoDE = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoDE = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoDE = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoDE = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoDE = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoDE = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoDE = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoDE = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoDE = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoDE = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoDE = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoDE = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoDE = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoDE = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoDE = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Several characters scattered in the text are all dropped: Car19 = "X" & ChrW(&H1F) &
            ' "Y" & ChrW(&H1F) stores "XY".
            DscCaracteristicas(18).DescricaoDE = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoDE = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoDE = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoDE = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoDE = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoDE = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoDE = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoDE = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoDE = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoDE = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoDE = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoDE = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoDE = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoDE = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoDE = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoDE = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoDE = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoDE = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoDE = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoDE = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoDE = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoDE = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 14 Then  ' Chines - CN
            ' Idioma 14 writes the CN properties. No length limit is applied to any text in this
            ' method; whatever the controls hold, minus ChrW(&H1F), is written.
            DscParam.DescricaoCN = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoCN = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoCN = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoCN = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoCN = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoCN = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoCN = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoCN = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoCN = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoCN = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoCN = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoCN = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoCN = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoCN = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoCN = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoCN = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoCN = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoCN = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoCN = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' A lone character followed by a line break is still the single-character case: Car19
            ' = ChrW(&H1F) & vbCrLf trims to ChrW(&H1F), so that character alone is stored.
            DscCaracteristicas(18).DescricaoCN = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoCN = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoCN = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoCN = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoCN = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoCN = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoCN = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoCN = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoCN = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoCN = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoCN = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoCN = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoCN = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoCN = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoCN = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoCN = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoCN = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoCN = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoCN = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoCN = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoCN = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoCN = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 15 Then ' Arabe - SA
            ' Idioma 15 writes the SA properties. Trim and Replace act on the stored character
            ' sequence regardless of text direction, so right-to-left text keeps the same
            ' character order it has in the control's Text.
            DscParam.DescricaoSA = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoSA = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoSA = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoSA = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoSA = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoSA = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoSA = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoSA = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoSA = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoSA = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoSA = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoSA = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoSA = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoSA = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoSA = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoSA = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoSA = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoSA = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoSA = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' The character inside a word with spaces around it leaves both spaces: Car19 = "a " &
            ' ChrW(&H1F) & " b" stores "a  b" with two spaces.
            DscCaracteristicas(18).DescricaoSA = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoSA = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoSA = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoSA = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoSA = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoSA = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoSA = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoSA = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoSA = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoSA = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoSA = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoSA = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoSA = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoSA = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoSA = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoSA = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoSA = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoSA = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoSA = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoSA = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoSA = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoSA = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
        ElseIf Idioma = 16 Then
            ' Idioma 16 writes the NL properties. Nothing compares the new value with the old one:
            ' writing the same text again leaves the value unchanged, and a control the user
            ' emptied replaces an earlier NL text with "".
            DscParam.DescricaoNL = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoNL = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoNL = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoNL = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoNL = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoNL = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoNL = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoNL = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoNL = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoNL = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoNL = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoNL = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoNL = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoNL = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoNL = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoNL = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoNL = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoNL = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoNL = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Only the trimmed text is compared: Car19 = "  " & ChrW(&H1F) & "  " equals the lone
            ' character after Trim, so element 18 stores just ChrW(&H1F) and the four spaces are
            ' discarded.
            DscCaracteristicas(18).DescricaoNL = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoNL = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoNL = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoNL = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoNL = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoNL = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoNL = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoNL = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoNL = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoNL = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoNL = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoNL = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoNL = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoNL = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoNL = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoNL = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoNL = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoNL = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoNL = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoNL = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoNL = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoNL = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

            ' Hungari
        ElseIf Idioma = 17 Then
            ' Idioma 17 writes the HU properties. Trim affects only the ends of the description,
            ' so "  Nagy   asztal " is stored as "Nagy   asztal" with its inner spaces intact.
            DscParam.DescricaoHU = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoHU = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoHU = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoHU = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoHU = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoHU = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoHU = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoHU = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoHU = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoHU = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoHU = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoHU = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoHU = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoHU = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoHU = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoHU = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoHU = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoHU = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoHU = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Two of the characters with text between keep that text: Car19 = ChrW(&H1F) & "ab" &
            ' ChrW(&H1F) stores "ab".
            DscCaracteristicas(18).DescricaoHU = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoHU = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoHU = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoHU = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoHU = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoHU = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoHU = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoHU = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoHU = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoHU = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoHU = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoHU = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoHU = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoHU = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoHU = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoHU = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoHU = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoHU = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoHU = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoHU = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoHU = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoHU = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
        ElseIf Idioma = 18 Then
            ' Idioma 18 writes the HR properties with the same per-field rule. A control whose
            ' Text is Nothing would make the Trim call throw, so once this group has run, every
            ' one of its forty characteristic properties holds a string, possibly empty.
            DscParam.DescricaoHR = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoHR = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoHR = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoHR = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoHR = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoHR = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoHR = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoHR = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoHR = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoHR = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoHR = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoHR = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoHR = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoHR = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoHR = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoHR = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoHR = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoHR = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoHR = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' A tab next to the character is kept when other text is present: Car19 = vbTab &
            ' ChrW(&H1F) & "Z" trims to two characters, and Replace gives vbTab & "Z".
            DscCaracteristicas(18).DescricaoHR = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoHR = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoHR = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoHR = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoHR = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoHR = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoHR = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoHR = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoHR = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoHR = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoHR = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoHR = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoHR = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoHR = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoHR = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoHR = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoHR = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoHR = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoHR = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoHR = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoHR = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoHR = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))

        ElseIf Idioma = 19 Then
            ' Idioma 19 writes the BA properties. DscParam receives one value per call and
            ' DscCaracteristicas receives forty, including fields left blank on screen, which then
            ' hold "" in their BA property.
            DscParam.DescricaoBA = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoBA = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoBA = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoBA = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoBA = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoBA = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoBA = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoBA = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoBA = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoBA = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoBA = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoBA = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoBA = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoBA = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoBA = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoBA = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoBA = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoBA = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoBA = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            ' Plain text is stored as typed: Car19 = "Aço" stores "Aço" unchanged, since no
            ' ChrW(&H1F) is present to remove.
            DscCaracteristicas(18).DescricaoBA = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(19).DescricaoBA = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoBA = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoBA = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoBA = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoBA = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoBA = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoBA = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoBA = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoBA = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoBA = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoBA = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoBA = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoBA = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoBA = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoBA = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoBA = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoBA = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoBA = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoBA = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoBA = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoBA = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
        ElseIf Idioma = 20 Then
            ' Idioma 20 writes the SR properties and is the highest value with its own group.
            ' Idioma 21 or higher, and any negative value, falls to the Else branch below.
            DscParam.DescricaoSR = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoSR = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoSR = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoSR = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoSR = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoSR = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoSR = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoSR = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoSR = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoSR = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoSR = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoSR = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoSR = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoSR = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoSR = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoSR = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoSR = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoSR = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoSR = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoSR = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' The single-character case ignores surrounding line breaks and tabs alike: Car20 =
            ' vbCrLf & ChrW(&H1F) stores ChrW(&H1F) in element 19.
            DscCaracteristicas(19).DescricaoSR = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoSR = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoSR = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoSR = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoSR = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoSR = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoSR = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoSR = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoSR = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoSR = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoSR = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoSR = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoSR = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoSR = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoSR = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoSR = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoSR = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoSR = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoSR = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoSR = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoSR = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
        Else
            ' Any Idioma not matched above writes the PT properties, with the same result as
            ' Idioma 2. A new language index added without its own ElseIf group would therefore
            ' overwrite the PT texts rather than fail.
            DscParam.DescricaoPT = Descricao.Text.Trim
            DscCaracteristicas(0).DescricaoPT = If(Car01.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car01.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(1).DescricaoPT = If(Car02.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car02.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(2).DescricaoPT = If(Car03.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car03.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(3).DescricaoPT = If(Car04.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car04.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(4).DescricaoPT = If(Car05.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car05.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(5).DescricaoPT = If(Car06.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car06.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(6).DescricaoPT = If(Car07.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car07.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(7).DescricaoPT = If(Car08.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car08.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(8).DescricaoPT = If(Car09.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car09.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(9).DescricaoPT = If(Car10.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car10.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(10).DescricaoPT = If(Car11.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car11.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(11).DescricaoPT = If(Car12.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car12.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(12).DescricaoPT = If(Car13.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car13.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(13).DescricaoPT = If(Car14.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car14.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(14).DescricaoPT = If(Car15.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car15.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(15).DescricaoPT = If(Car16.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car16.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(16).DescricaoPT = If(Car17.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car17.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(17).DescricaoPT = If(Car18.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car18.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(18).DescricaoPT = If(Car19.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car19.Text.Replace(ChrW(&H1F), ""))
            ' Same rule as in the Idioma 2 group: Car20 = ChrW(&H1F) & ChrW(&H1F) stores "" here,
            ' and on insert the fill below then puts the raw two characters back.
            DscCaracteristicas(19).DescricaoPT = If(Car20.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car20.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(20).DescricaoPT = If(Car21.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car21.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(21).DescricaoPT = If(Car22.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car22.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(22).DescricaoPT = If(Car23.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car23.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(23).DescricaoPT = If(Car24.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car24.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(24).DescricaoPT = If(Car25.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car25.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(25).DescricaoPT = If(Car26.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car26.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(26).DescricaoPT = If(Car27.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car27.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(27).DescricaoPT = If(Car28.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car28.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(28).DescricaoPT = If(Car29.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car29.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(29).DescricaoPT = If(Car30.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car30.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(30).DescricaoPT = If(Car31.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car31.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(31).DescricaoPT = If(Car32.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car32.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(32).DescricaoPT = If(Car33.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car33.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(33).DescricaoPT = If(Car34.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car34.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(34).DescricaoPT = If(Car35.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car35.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(35).DescricaoPT = If(Car36.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car36.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(36).DescricaoPT = If(Car37.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car37.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(37).DescricaoPT = If(Car38.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car38.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(38).DescricaoPT = If(Car39.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car39.Text.Replace(ChrW(&H1F), ""))
            DscCaracteristicas(39).DescricaoPT = If(Car40.Text.Trim = ChrW(&H1F), ChrW(&H1F), Car40.Text.Replace(ChrW(&H1F), ""))
        End If
        'preenche portugues se estiver vazio
        If Me.Tag = "IncluirTipoObjecto" Then
            ' The fill runs only when Tag is "IncluirTipoObjecto", not "RepetirTipoObjecto".
            ' String.IsNullOrEmpty treats both Nothing and "" as empty. Example on insert with
            ' Idioma 0 and a new DscParam whose DescricaoPT is Nothing: the EN description "Mesa"
            ' was stored above, and this line puts "Mesa" into DescricaoPT as well, trimmed like
            ' the branch value.
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim
            ' The copy takes the control text raw, without the ChrW(&H1F) rule used in the
            ' branches. With Idioma 0 and Car01 = " " & ChrW(&H1F), element 0 gets ChrW(&H1F) in
            ' EN but " " & ChrW(&H1F) in PT.
            If String.IsNullOrEmpty(DscCaracteristicas(0).DescricaoPT) Then DscCaracteristicas(0).DescricaoPT = Car01.Text
            If String.IsNullOrEmpty(DscCaracteristicas(1).DescricaoPT) Then DscCaracteristicas(1).DescricaoPT = Car02.Text
            If String.IsNullOrEmpty(DscCaracteristicas(2).DescricaoPT) Then DscCaracteristicas(2).DescricaoPT = Car03.Text
            If String.IsNullOrEmpty(DscCaracteristicas(3).DescricaoPT) Then DscCaracteristicas(3).DescricaoPT = Car04.Text
            If String.IsNullOrEmpty(DscCaracteristicas(4).DescricaoPT) Then DscCaracteristicas(4).DescricaoPT = Car05.Text
            If String.IsNullOrEmpty(DscCaracteristicas(5).DescricaoPT) Then DscCaracteristicas(5).DescricaoPT = Car06.Text
            If String.IsNullOrEmpty(DscCaracteristicas(6).DescricaoPT) Then DscCaracteristicas(6).DescricaoPT = Car07.Text
            ' A PT value of only white space is not empty to String.IsNullOrEmpty and is kept. If
            ' element 7 already holds " " in PT, Car08 is not copied over it.
            If String.IsNullOrEmpty(DscCaracteristicas(7).DescricaoPT) Then DscCaracteristicas(7).DescricaoPT = Car08.Text
            If String.IsNullOrEmpty(DscCaracteristicas(8).DescricaoPT) Then DscCaracteristicas(8).DescricaoPT = Car09.Text
            If String.IsNullOrEmpty(DscCaracteristicas(9).DescricaoPT) Then DscCaracteristicas(9).DescricaoPT = Car10.Text
            If String.IsNullOrEmpty(DscCaracteristicas(10).DescricaoPT) Then DscCaracteristicas(10).DescricaoPT = Car11.Text
            If String.IsNullOrEmpty(DscCaracteristicas(11).DescricaoPT) Then DscCaracteristicas(11).DescricaoPT = Car12.Text
            If String.IsNullOrEmpty(DscCaracteristicas(12).DescricaoPT) Then DscCaracteristicas(12).DescricaoPT = Car13.Text
            If String.IsNullOrEmpty(DscCaracteristicas(13).DescricaoPT) Then DscCaracteristicas(13).DescricaoPT = Car14.Text
            If String.IsNullOrEmpty(DscCaracteristicas(14).DescricaoPT) Then DscCaracteristicas(14).DescricaoPT = Car15.Text
            If String.IsNullOrEmpty(DscCaracteristicas(15).DescricaoPT) Then DscCaracteristicas(15).DescricaoPT = Car16.Text
            If String.IsNullOrEmpty(DscCaracteristicas(16).DescricaoPT) Then DscCaracteristicas(16).DescricaoPT = Car17.Text
            ' With Idioma 2 or the Else branch, only elements whose branch value came out as ""
            ' can change here. Example: Car18 = ChrW(&H1F) & ChrW(&H1F) stored "" above, so the
            ' raw two characters are copied into element 17.
            If String.IsNullOrEmpty(DscCaracteristicas(17).DescricaoPT) Then DscCaracteristicas(17).DescricaoPT = Car18.Text
            If String.IsNullOrEmpty(DscCaracteristicas(18).DescricaoPT) Then DscCaracteristicas(18).DescricaoPT = Car19.Text
            If String.IsNullOrEmpty(DscCaracteristicas(19).DescricaoPT) Then DscCaracteristicas(19).DescricaoPT = Car20.Text
            If String.IsNullOrEmpty(DscCaracteristicas(20).DescricaoPT) Then DscCaracteristicas(20).DescricaoPT = Car21.Text
            If String.IsNullOrEmpty(DscCaracteristicas(21).DescricaoPT) Then DscCaracteristicas(21).DescricaoPT = Car22.Text
            If String.IsNullOrEmpty(DscCaracteristicas(22).DescricaoPT) Then DscCaracteristicas(22).DescricaoPT = Car23.Text
            If String.IsNullOrEmpty(DscCaracteristicas(23).DescricaoPT) Then DscCaracteristicas(23).DescricaoPT = Car24.Text
            If String.IsNullOrEmpty(DscCaracteristicas(24).DescricaoPT) Then DscCaracteristicas(24).DescricaoPT = Car25.Text
            If String.IsNullOrEmpty(DscCaracteristicas(25).DescricaoPT) Then DscCaracteristicas(25).DescricaoPT = Car26.Text
            If String.IsNullOrEmpty(DscCaracteristicas(26).DescricaoPT) Then DscCaracteristicas(26).DescricaoPT = Car27.Text
            ' A blank control still changes the property from Nothing to "": if element 27's PT
            ' was Nothing and Car28 is "", it becomes "" after this line.
            If String.IsNullOrEmpty(DscCaracteristicas(27).DescricaoPT) Then DscCaracteristicas(27).DescricaoPT = Car28.Text
            If String.IsNullOrEmpty(DscCaracteristicas(28).DescricaoPT) Then DscCaracteristicas(28).DescricaoPT = Car29.Text
            If String.IsNullOrEmpty(DscCaracteristicas(29).DescricaoPT) Then DscCaracteristicas(29).DescricaoPT = Car30.Text
            If String.IsNullOrEmpty(DscCaracteristicas(30).DescricaoPT) Then DscCaracteristicas(30).DescricaoPT = Car31.Text
            If String.IsNullOrEmpty(DscCaracteristicas(31).DescricaoPT) Then DscCaracteristicas(31).DescricaoPT = Car32.Text
            If String.IsNullOrEmpty(DscCaracteristicas(32).DescricaoPT) Then DscCaracteristicas(32).DescricaoPT = Car33.Text
            If String.IsNullOrEmpty(DscCaracteristicas(33).DescricaoPT) Then DscCaracteristicas(33).DescricaoPT = Car34.Text
            If String.IsNullOrEmpty(DscCaracteristicas(34).DescricaoPT) Then DscCaracteristicas(34).DescricaoPT = Car35.Text
            If String.IsNullOrEmpty(DscCaracteristicas(35).DescricaoPT) Then DscCaracteristicas(35).DescricaoPT = Car36.Text
            If String.IsNullOrEmpty(DscCaracteristicas(36).DescricaoPT) Then DscCaracteristicas(36).DescricaoPT = Car37.Text
            If String.IsNullOrEmpty(DscCaracteristicas(37).DescricaoPT) Then DscCaracteristicas(37).DescricaoPT = Car38.Text
            If String.IsNullOrEmpty(DscCaracteristicas(38).DescricaoPT) Then DscCaracteristicas(38).DescricaoPT = Car39.Text
            ' This is the last of the forty fill checks. Nothing in the fill can fail, so control
            ' always reaches the Return True below.
            If String.IsNullOrEmpty(DscCaracteristicas(39).DescricaoPT) Then DscCaracteristicas(39).DescricaoPT = Car40.Text
        End If


        ' Reached on every path that passed the three checks, with the descriptors already updated
        ' for the chosen Idioma and, on insert, the empty PT properties filled.
        Return True

    End Function
End Class
